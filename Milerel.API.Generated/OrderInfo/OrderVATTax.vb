' Represents one order VAT tax record, with a rate, a category code and a liability account for a
' country, company, organization and date range, as a business object. Every property reads or
' writes its value by name through the inherited Getter and Setter, so the instance has no fields
' of its own apart from the shared logger. The constructors forward to the base for empty,
' collection-bound, row-backed, schema-based or deserialized instances. PropertyDescriptors
' returns the bindable properties in a fixed order for display or binding. The serialization hooks
' only log and then defer to the base class.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace OrderInfo
    <Global.System.Serializable(),
     Global.System.ComponentModel.Description("Order VAT Tax")>
    Public Class OrderVATTax
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' The logger is created once for the class rather than once per instance, and only the
        ''' serialization overrides write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            ' Passes Nothing for the row, so the object is tied to a container without a source
            ' row at construction.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As Global.System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            ' The runtime calls this constructor when it deserializes the object. All restoring of
            ' values is left to the base constructor.
            MyBase.New(info, context)

        End Sub

        Public Overrides ReadOnly Property ContainerType As Global.System.Type
            Get
                ' Reports the collection type that goes with this item. It is one of the plural
                ' types the Container constructors accept.
                Return GetType(OrderVATTaxes)
            End Get
        End Property

#Region "Extensibility Method Definitions"
#End Region

#Region "Serialization"
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The message carries BusinessContext, so log output can be traced to the context this
            ' object belongs to.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            ' Calling the base is what restores the transient values. An override that left the
            ' call out would only log.
            MyBase.DeserializeTransientProperties()
        End Sub
#End Region

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' Read-only, like AddedOn, ChangedBy and ChangedOn. Callers can see these values
                ' but cannot assign them through this class.
                Return CType(Me.Getter("AddedBy"), String)
            End Get
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Me.Getter("AddedOn"), Date)
            End Get
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Me.Getter("ChangedBy"), String)
            End Get
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Me.Getter("ChangedOn"), Date)
            End Get
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property CompanyNumber() As String
            Get
                Return CType(Me.Getter("CompanyNumber"), String)
            End Get
            Set(ByVal value As String)
                ' The stored value is cast to String, so a Nothing value stays Nothing and is not
                ' turned into an empty string.
                Me.Setter("CompanyNumber", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' ConcurrencyId has no setter. If Getter returns Nothing, the Long cast gives 0.
                Return CType(Me.Getter("ConcurrencyId"), Long)
            End Get
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property CountryCode() As String
            Get
                Return CType(Me.Getter("CountryCode"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("CountryCode", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property EffectiveBeginDate() As Date
            Get
                Return CType(Me.Getter("EffectiveBeginDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me.Setter("EffectiveBeginDate", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property EffectiveEndDate() As Date
            Get
                Return CType(Me.Getter("EffectiveEndDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me.Setter("EffectiveEndDate", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property LiabilityAccount() As String
            Get
                Return CType(Me.Getter("LiabilityAccount"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("LiabilityAccount", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property OrderVATTaxId() As Long
            Get
                ' Unlike ConcurrencyId, this Long identifier can be set. A missing value reads as
                ' 0.
                Return CType(Me.Getter("OrderVATTaxId"), Long)
            End Get
            Set(ByVal value As Long)
                Me.Setter("OrderVATTaxId", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property OrganizationId() As String
            Get
                Return CType(Me.Getter("OrganizationId"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("OrganizationId", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Me.Getter("OrganizationUnitId"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("OrganizationUnitId", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property VATCategoryCode() As String
            Get
                Return CType(Me.Getter("VATCategoryCode"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("VATCategoryCode", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property VATPct() As Decimal
            Get
                ' CType from Object converts at run time, so a stored value of another numeric
                ' type also works. For example, a boxed Double 20.5 reads back as 20.5D.
                Return CType(Me.Getter("VATPct"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me.Setter("VATPct", value)
            End Set
        End Property

        '''<summary>
        '''Returns a collection of property descriptors.  Omits those that are flagged as hidden.
        '''</summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            ' The filter matches the Bindable(True) attribute placed on every public property in
            ' this class, including the read-only ones.
            Dim properties = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderVATTax)),
                New Attribute() {New BindableAttribute(True)})

            Dim propsInOrder As String() = New String(15) {}

            ' The names are in alphabetical order, and each must match the property name exactly
            ' to be placed by Sort.
            propsInOrder(0) = "AddedBy"
            propsInOrder(1) = "AddedOn"
            propsInOrder(2) = "ChangedBy"
            propsInOrder(3) = "ChangedOn"
            propsInOrder(4) = "CompanyNumber"
            propsInOrder(5) = "ConcurrencyId"
            propsInOrder(6) = "CountryCode"
            propsInOrder(7) = "EffectiveBeginDate"
            propsInOrder(8) = "EffectiveEndDate"
            propsInOrder(9) = "LiabilityAccount"
            propsInOrder(10) = "OrderVATTaxId"
            propsInOrder(11) = "OrganizationId"
            propsInOrder(12) = "OrganizationUnitId"
            propsInOrder(13) = "VATCategoryCode"
            propsInOrder(14) = "VATPct"

            ' Returns a new collection sorted with the listed names first. Any bindable property
            ' missing from the list comes after them, in alphabetical order.
            Return properties.Sort(propsInOrder)
        End Function

    End Class
End Namespace
