' Represents one order VAT tax master record, identified by a Long id and holding company,
' country, organization and VAT category codes, as a business object. Each property reads or
' writes a named value through the inherited Getter and Setter rather than through fields. The
' constructors forward to the base for empty, collection-bound, row-backed, schema-based or
' deserialized instances. PropertyDescriptors returns the bindable properties in a set order, and
' the serialization hooks log and then defer to the base.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace OrderInfo
    <Global.System.Serializable(),
     Global.System.ComponentModel.Description("Order VAT Tax Master")>
    Public Class OrderVATTaxMaster
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' One logger is shared by all instances of this class. Only the two serialization
        ''' overrides use it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            ' The row argument is Nothing, so the container and row constructor of the base runs
            ' with no source row.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As Global.System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            ' Used when the object is deserialized. The base constructor restores the state, and
            ' nothing extra happens here.
            MyBase.New(info, context)

        End Sub

        Public Overrides ReadOnly Property ContainerType As Global.System.Type
            Get
                ' Names the collection type that goes with this item.
                Return GetType(OrderVATTaxMasters)
            End Get
        End Property

#Region "Extensibility Method Definitions"
#End Region

#Region "Serialization"
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The debug line goes out before the base adds its transient values. The base call
            ' must stay, or those values would be left out.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
#End Region

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Me.Getter("AddedBy"), String)
            End Get
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                ' If Getter returns Nothing, this Date cast gives Date.MinValue, and ChangedOn
                ' behaves the same way.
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
                Me.Setter("CompanyNumber", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' Read-only. A Nothing value reads as 0 through the Long cast.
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
        Public Overridable Property OrderVATTaxMasterId() As Long
            Get
                Return CType(Me.Getter("OrderVATTaxMasterId"), Long)
            End Get
            Set(ByVal value As Long)
                ' The identifier can be set, unlike ConcurrencyId. The same name string is used
                ' for both the read and the write.
                Me.Setter("OrderVATTaxMasterId", value)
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

        '''<summary>
        '''Returns a collection of property descriptors.  Omits those that are flagged as hidden.
        '''</summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            ' Collects the properties of the API type mapped from this class that carry
            ' Bindable(True), as every public property here does.
            Dim properties = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderVATTaxMaster)),
                New Attribute() {New BindableAttribute(True)})

            Dim propsInOrder As String() = New String(11) {}

            ' The names are listed alphabetically. A new bindable property needs its name added
            ' here to get a fixed place.
            propsInOrder(0) = "AddedBy"
            propsInOrder(1) = "AddedOn"
            propsInOrder(2) = "ChangedBy"
            propsInOrder(3) = "ChangedOn"
            propsInOrder(4) = "CompanyNumber"
            propsInOrder(5) = "ConcurrencyId"
            propsInOrder(6) = "CountryCode"
            propsInOrder(7) = "OrderVATTaxMasterId"
            propsInOrder(8) = "OrganizationId"
            propsInOrder(9) = "OrganizationUnitId"
            propsInOrder(10) = "VATCategoryCode"

            ' Sort returns a new collection with these names first and any others after them in
            ' alphabetical order.
            Return properties.Sort(propsInOrder)
        End Function

    End Class
End Namespace
