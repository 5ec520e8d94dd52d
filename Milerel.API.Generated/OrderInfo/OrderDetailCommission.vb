' Represents a commission entry on an order line as a business object. Every property maps a named
' field through the inherited Getter and Setter and converts it with CStr, CInt, CLng, CDec or
' CBool. The fields hold a commission customer given by master and sub IDs, sales rep, territory
' and team values, a split code with a Decimal percentage, and three Boolean assignment flags. The
' class keeps no state of its own, so its serialization routines only log and call the base.
' ContainerType ties it to OrderDetailCommissions, and PropertyDescriptors gives the bindable
' properties in a fixed order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging


Namespace OrderInfo

<Serializable(), Description("Order Detail Commission")> _
Public Class OrderDetailCommission
    Inherits Milerel.API.Core.BusinessObject


    ''' <summary>
    ''' Shared by every instance; used only to log entry into the two serialization routines at
    ''' Debug level with the BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Like the other overloads, this only hands the owning collection to BusinessObject.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        MyBase.New(Container)
    End Sub


    ''' <summary>
    ''' Wraps an existing DataRow together with its owning collection; both go unchanged to
    ''' BusinessObject.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub


    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub


    ''' <summary>
    ''' Deserialization signature; SerializationInfo and StreamingContext are passed straight to
    ''' BusinessObject.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub  'New


#End Region


    ''' <summary>
    ''' Tells the base class that OrderDetailCommissions is the collection type for this object.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            Return GetType(Milerel.API.Generated.OrderInfo.OrderDetailCommissions)
        End Get
    End Property


#Region " Overloadable Serialization Routines "
    ''' <summary>
    ''' Only logs and calls the base, because every value here is held through Getter/Setter rather
    ''' than in private fields.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub


    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub
#End Region


#Region " Properties "
    ''' <summary>
    ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so this class only
    ''' ever reads them.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CStr(Me.Getter("AddedBy"))
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            Return CDate(Me.Getter("AddedOn"))
        End Get
    End Property

    ''' <summary>
    ''' Each of the three AssignedTo flags is a separate Boolean field read with CBool; nothing in
    ''' this class keeps them consistent with one another.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property AssignedToBillCustomerFlag() As Boolean
        Get
            Return CBool(Me.Getter("AssignedToBillCustomerFlag"))
        End Get
        Set(ByVal value As Boolean)
            Me.Setter("AssignedToBillCustomerFlag", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property AssignedToProductFlag() As Boolean
        Get
            Return CBool(Me.Getter("AssignedToProductFlag"))
        End Get
        Set(ByVal value As Boolean)
            Me.Setter("AssignedToProductFlag", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property AssignedToShipCustomerFlag() As Boolean
        Get
            Return CBool(Me.Getter("AssignedToShipCustomerFlag"))
        End Get
        Set(ByVal value As Boolean)
            Me.Setter("AssignedToShipCustomerFlag", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CStr(Me.Getter("ChangedBy"))
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            Return CDate(Me.Getter("ChangedOn"))
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property Comments() As String
        Get
            Return CStr(Me.Getter("Comments"))
        End Get
        Set(ByVal value As String)
            Me.Setter("Comments", value)
        End Set
    End Property

    ''' <summary>
    ''' The commission customer is split across a String master ID and an Integer sub ID that are
    ''' set independently; nothing here checks that the pair names an existing customer.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property CommissionCustomerMasterCustomerId() As String
        Get
            Return CStr(Me.Getter("CommissionCustomerMasterCustomerId"))
        End Get
        Set(ByVal value As String)
            Me.Setter("CommissionCustomerMasterCustomerId", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property CommissionCustomerSubCustomerId() As Integer
        Get
            Return CInt(Me.Getter("CommissionCustomerSubCustomerId"))
        End Get
        Set(ByVal value As Integer)
            Me.Setter("CommissionCustomerSubCustomerId", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property CommissionSplitCalcCode() As String
        Get
            Return CStr(Me.Getter("CommissionSplitCalcCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("CommissionSplitCalcCode", value)
        End Set
    End Property

    ''' <summary>
    ''' Held as Decimal and converted with CDec, so fractional values keep exact decimal digits; no
    ''' range check is made here.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property CommissionSplitPercent() As Decimal
        Get
            Return CDec(Me.Getter("CommissionSplitPercent"))
        End Get
        Set(ByVal value As Decimal)
            Me.Setter("CommissionSplitPercent", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property CommissionTypeCode() As String
        Get
            Return CStr(Me.Getter("CommissionTypeCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("CommissionTypeCode", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CLng(Me.Getter("ConcurrencyId"))
        End Get
    End Property

    ''' <summary>
    ''' Writable here; Setter receives whatever Long the caller assigns.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property OrderDetailCommissionId() As Long
        Get
            Return CLng(Me.Getter("OrderDetailCommissionId"))
        End Get
        Set(ByVal value As Long)
            Me.Setter("OrderDetailCommissionId", value)
        End Set
    End Property

    ''' <summary>
    ''' Unlike in the badge and credit card classes, OrderLineNumber is a Decimal here and is read
    ''' with CDec.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property OrderLineNumber() As Decimal
        Get
            Return CDec(Me.Getter("OrderLineNumber"))
        End Get
        Set(ByVal value As Decimal)
            Me.Setter("OrderLineNumber", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property OrderNumber() As String
        Get
            Return CStr(Me.Getter("OrderNumber"))
        End Get
        Set(ByVal value As String)
            Me.Setter("OrderNumber", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property OrganizationId() As String
        Get
            Return CStr(Me.Getter("OrganizationId"))
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationId", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property OrganizationUnitId() As String
        Get
            Return CStr(Me.Getter("OrganizationUnitId"))
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationUnitId", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property ProductContractId() As Long
        Get
            Return CLng(Me.Getter("ProductContractId"))
        End Get
        Set(ByVal value As Long)
            Me.Setter("ProductContractId", value)
        End Set
    End Property

    ''' <summary>
    ''' The three SalesForceAutomation IDs are independent Long fields; setting one leaves the
    ''' others as they were.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property SalesForceAutomationSalesRepId() As Long
        Get
            Return CLng(Me.Getter("SalesForceAutomationSalesRepId"))
        End Get
        Set(ByVal value As Long)
            Me.Setter("SalesForceAutomationSalesRepId", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property SalesForceAutomationSalesRepSubsystemId() As Long
        Get
            Return CLng(Me.Getter("SalesForceAutomationSalesRepSubsystemId"))
        End Get
        Set(ByVal value As Long)
            Me.Setter("SalesForceAutomationSalesRepSubsystemId", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property SalesForceAutomationSalesTerritorySalesRepId() As Long
        Get
            Return CLng(Me.Getter("SalesForceAutomationSalesTerritorySalesRepId"))
        End Get
        Set(ByVal value As Long)
            Me.Setter("SalesForceAutomationSalesTerritorySalesRepId", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property SalesRepSalesTeam() As String
        Get
            Return CStr(Me.Getter("SalesRepSalesTeam"))
        End Get
        Set(ByVal value As String)
            Me.Setter("SalesRepSalesTeam", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property SalesRepSalesTerritory() As String
        Get
            Return CStr(Me.Getter("SalesRepSalesTerritory"))
        End Get
        Set(ByVal value As String)
            Me.Setter("SalesRepSalesTerritory", value)
        End Set
    End Property

#End Region


#Region " Property Descriptors "
    ''' <summary>
    ''' Returns descriptors for the Bindable(True) properties, sorted by the names in _Properties.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' All Bindable properties of this class appear in the list, so the result follows this
        ' order throughout.
        Dim _Properties() As String = {"AddedBy", "AddedOn", "AssignedToBillCustomerFlag", "AssignedToProductFlag", "AssignedToShipCustomerFlag", "ChangedBy", "ChangedOn", "Comments", "CommissionCustomerMasterCustomerId", "CommissionCustomerSubCustomerId", "CommissionSplitCalcCode", "CommissionSplitPercent", "CommissionTypeCode", "ConcurrencyId", "OrderDetailCommissionId", "OrderLineNumber", "OrderNumber", "OrganizationId", "OrganizationUnitId", "ProductContractId", "SalesForceAutomationSalesRepId", "SalesForceAutomationSalesRepSubsystemId", "SalesForceAutomationSalesTerritorySalesRepId", "SalesRepSalesTeam", "SalesRepSalesTerritory", Nothing}
        Dim _PropertyDescriptors As System.ComponentModel.PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.OrderInfo.OrderDetailCommission)), New System.Attribute() {New System.ComponentModel.BindableAttribute(True)})
        ' Sort returns a new collection, ordered by _Properties first and by the default order for
        ' any name not listed.
        Return _PropertyDescriptors.Sort(_Properties)
    End Function
#End Region

End Class
End Namespace
