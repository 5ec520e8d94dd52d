' Holds default GL account numbers for products, one string per posting purpose such as AR,
' discounts, deferrals, cancellations, write-offs and trades, alongside organization, organization
' unit and subsystem fields. Each property reads or writes a field of the same name through the
' base Getter and Setter; only the audit fields and ConcurrencyId are read-only. Instances belong
' to GLProductAccountDefaults and come from the standard BusinessObject constructors, including
' one for deserialization. PropertyDescriptors returns the Bindable properties in alphabetical
' order ignoring case, which puts Subsystem among the S names although it is declared last.
Imports System.Runtime.Serialization
Imports System.Data
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Contract

Namespace GeneralLedgerInfo
    <Serializable()> _
    <Description("GL Product Account Default")>
    Public Class GLProductAccountDefault

        Inherits BusinessObject


        ''' <summary>
        ''' Class-wide logger; the serialization hooks below write Debug messages with the
        ''' instance's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Joins a GLProductAccountDefaults collection without a DataRow; the base gets Nothing
            ' for the row.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            ' Wraps an existing DataRow owned by the given collection.
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            ' Builds the object from a Schema instead of a collection or row.
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Signature used when the object is rebuilt from SerializationInfo; the work happens
            ' in the base.
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' The owning collection type is GLProductAccountDefaults.
                Return GetType(GLProductAccountDefaults)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' Logs and calls the base; no product-specific transient values are added, so the
            ' serialized state is the base's.
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            ' Reading-side counterpart of AddTransientPropertiesForSerialization; anything one of
            ' them adds, the other must restore.
            MyBase.DeserializeTransientProperties()
        End Sub


        ''' <summary>
        ''' Read-only audit value; with no setter it cannot be assigned through this class.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property
        ''' <summary>
        ''' The account properties from here on are unchecked strings; Setter receives each value as
        ''' given, including Nothing.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property AgencyDeferredDiscAccount() As String
            Get
                Return CType(Getter("AgencyDeferredDiscAccount"), String)
            End Get
            Set(Value As String)
                Setter("AgencyDeferredDiscAccount", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property AgencyDiscAccount() As String
            Get
                Return CType(Getter("AgencyDiscAccount"), String)
            End Get
            Set(Value As String)
                Setter("AgencyDiscAccount", Value)
            End Set
        End Property
        ''' <summary>
        ''' ARAccount follows both Agency properties in declaration and descriptor order, since the
        ''' names list compares without case: "Ag" comes before "AR".
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property ARAccount() As String
            Get
                Return CType(Getter("ARAccount"), String)
            End Get
            Set(Value As String)
                Setter("ARAccount", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property CancellationAccount() As String
            Get
                Return CType(Getter("CancellationAccount"), String)
            End Get
            Set(Value As String)
                Setter("CancellationAccount", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' Read-only Long; CType turns a Nothing from Getter into 0.
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable Property DeferredDiscountAccount() As String
            Get
                Return CType(Getter("DeferredDiscountAccount"), String)
            End Get
            Set(Value As String)
                Setter("DeferredDiscountAccount", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property DeferredShippingAccount() As String
            Get
                Return CType(Getter("DeferredShippingAccount"), String)
            End Get
            Set(Value As String)
                Setter("DeferredShippingAccount", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property DiscountAccount() As String
            Get
                Return CType(Getter("DiscountAccount"), String)
            End Get
            Set(Value As String)
                Setter("DiscountAccount", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property FundRaisingAssetAccount() As String
            Get
                Return CType(Getter("FundRaisingAssetAccount"), String)
            End Get
            Set(Value As String)
                Setter("FundRaisingAssetAccount", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property InKindExpenseAccount() As String
            Get
                Return CType(Getter("InKindExpenseAccount"), String)
            End Get
            Set(Value As String)
                Setter("InKindExpenseAccount", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set(Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PPLAccount() As String
            Get
                Return CType(Getter("PPLAccount"), String)
            End Get
            Set(Value As String)
                Setter("PPLAccount", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property SpaceCreditAccount() As String
            Get
                Return CType(Getter("SpaceCreditAccount"), String)
            End Get
            Set(Value As String)
                Setter("SpaceCreditAccount", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property TradeForServicesAccount() As String
            Get
                Return CType(Getter("TradeForServicesAccount"), String)
            End Get
            Set(Value As String)
                Setter("TradeForServicesAccount", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property WriteoffAccount() As String
            Get
                Return CType(Getter("WriteoffAccount"), String)
            End Get
            Set(Value As String)
                Setter("WriteoffAccount", Value)
            End Set
        End Property
        ''' <summary>
        ''' Subsystem is declared last, but the names list puts it between SpaceCreditAccount and
        ''' TradeForServicesAccount.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property Subsystem() As String
            Get
                Return CType(Getter("Subsystem"), String)
            End Get
            Set(Value As String)
                Setter("Subsystem", Value)
            End Set
        End Property

        ''' <summary>
        ''' Collects descriptors for the Bindable(True) properties of the resolved API type and
        ''' returns them in the order of the names array below.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim p As Integer = 21
            Dim names As String() = New String(p) {}
            Dim attributes As Attribute() = New Attribute(0) {}
            names(0) = "AddedBy"
            names(1) = "AddedOn"
            names(2) = "AgencyDeferredDiscAccount"
            names(3) = "AgencyDiscAccount"
            names(4) = "ARAccount"
            names(5) = "CancellationAccount"
            names(6) = "ChangedBy"
            names(7) = "ChangedOn"
            names(8) = "ConcurrencyId"
            names(9) = "DeferredDiscountAccount"
            names(10) = "DeferredShippingAccount"
            names(11) = "DiscountAccount"
            names(12) = "FundRaisingAssetAccount"
            names(13) = "InKindExpenseAccount"
            names(14) = "OrganizationId"
            names(15) = "OrganizationUnitId"
            names(16) = "PPLAccount"
            names(17) = "SpaceCreditAccount"
            ' Subsystem takes index 18, so everything from TradeForServicesAccount on moves one
            ' slot later than declaration order.
            names(18) = "Subsystem"
            names(19) = "TradeForServicesAccount"
            names(20) = "WriteoffAccount"
            attributes(0) = New BindableAttribute(True)
            ' Because the filter is BindableAttribute(True), a property added to this class
            ' appears in bound views only if it carries that attribute, and at a chosen position
            ' only if its name is also placed in the list.
            Dim pdc As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(GLProductAccountDefault)), attributes)
            ' Sort returns a new collection in which the 21 listed names come first in array
            ' order, and any other Bindable property follows sorted by name.
            Return pdc.Sort(names)
        End Function

    End Class
End Namespace
