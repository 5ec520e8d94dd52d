' Holds a customer's balance figures as Decimal properties over the base class value store: total,
' current and proforma balances plus lifetime and fiscal-year-to-date transaction amounts. Each
' writable property pairs a Setter and a Getter on one key string, while AddedOn and ChangedOn can
' only be read. Constructors forward to the base. PropertyDescriptors returns the bindable
' properties in a fixed order.
Imports System.ComponentModel

Namespace CustomerInfo
'************************************************************************
' ProjectSection section of the configuration file 
' is used to define Project specific information.
'
' For customizations add a CustomerBalanceInfo.vb file in ..\Customer
'
' Properties:
' Customer - Customer specific logic goes here (.vb file only)
' Create Path - Path where new entity code will be generated
' Use <Entity> - enables or disables the class for 
'  this project.
' Projection - used to control the projected property
'	names and include joined parent table relationships 
'	in the generated projection.
'************************************************************************

<System.Serializable(),  _
 Description("Customer Balance Info")>  _
Public Class CustomerBalanceInfo
	Inherits Milerel.API.Core.BusinessObject
    ''' <summary>
    ''' One logger, created once for the type, shared by all instances.
    ''' </summary>
    Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Joins a collection without a row; Nothing is passed as the row.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Hands the collection and an existing data row to the base unchanged.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub

    ''' <summary>
    ''' Builds the object from a schema only.
    ''' </summary>
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.new(Schema)
    End Sub

    ''' <summary>
    ''' Matches the signature that .NET custom serialization uses to rebuild an object; restoring
    ''' state is left to the base.
    ''' </summary>
    Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            ' CustomerBalanceInfoList is named as the collection type for these objects.
            Return GetType(CustomerBalanceInfoList)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Logs, then defers to the base. This class adds no transient values of its own.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        ' Logs, then lets the base restore the transient values.
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

    <Bindable(True)> Public Overridable Property MasterCustomerId() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("MasterCustomerId")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("MasterCustomerId", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property SubCustomerId() As Integer
        Get
            Dim Value As Integer
            Value = MyBase.Getter("SubCustomerId")
            Return Value
        End Get
        Set(ByVal Value As Integer)
            MyBase.Setter("SubCustomerId", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property OrganizationId() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("OrganizationId")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("OrganizationId", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property OrganizationUnitId() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("OrganizationUnitId")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("OrganizationUnitId", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property TotalBalance() As Decimal
        Get
            Dim Value As Decimal
            ' Converts Getter's result to Decimal. A Nothing result becomes 0, so an unset balance
            ' reads the same as a balance of zero.
            Value = MyBase.Getter("TotalBalance")
            Return Value
        End Get
        Set(ByVal Value As Decimal)
            ' Stores the Decimal under "TotalBalance", the same key the getter reads. No range or
            ' sign check is done here, so negative amounts go straight to the base.
            MyBase.Setter("TotalBalance", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property CurrentBalance() As Decimal
        Get
            Dim Value As Decimal
            Value = MyBase.Getter("CurrentBalance")
            Return Value
        End Get
        Set(ByVal Value As Decimal)
            MyBase.Setter("CurrentBalance", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property TransactionsLifetime() As Decimal
        Get
            Dim Value As Decimal
            Value = MyBase.Getter("TransactionsLifetime")
            Return Value
        End Get
        Set(ByVal Value As Decimal)
            MyBase.Setter("TransactionsLifetime", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property TransactionsFiscalYearToDate() As Decimal
        Get
            Dim Value As Decimal
            Value = MyBase.Getter("TransactionsFiscalYearToDate")
            Return Value
        End Get
        Set(ByVal Value As Decimal)
            MyBase.Setter("TransactionsFiscalYearToDate", Value)
        End Set
    End Property

    ''' <summary>
    ''' AddedOn and ChangedOn have no setter. A Nothing from Getter converts to Date.MinValue.
    ''' </summary>
    <Bindable(True)> Public Overridable ReadOnly Property AddedOn() As Date
        Get
            Dim Value As Date
            Value = MyBase.Getter("AddedOn")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            Dim Value As Date
            Value = MyBase.Getter("ChangedOn")
            Return Value
        End Get
    End Property

    ''' <summary>
    ''' Declared last, and also listed last (index 10) in PropertyDescriptors.
    ''' </summary>
    <Bindable(True)> Public Overridable Property ProformaBalance() As Decimal
        Get
            Dim Value As Decimal
            Value = MyBase.Getter("ProformaBalance")
            Return Value
        End Get
        Set(ByVal Value As Decimal)
            MyBase.Setter("ProformaBalance", Value)
        End Set
    End Property

    ''' <summary>
    ''' Shadows hides the base's shared PropertyDescriptors, so only calls through
    ''' CustomerBalanceInfo reach this version. Properties come from the type that
    ''' App.GetAPITypeForInterface maps this class to, and Sort puts the names in propertyOrder
    ''' first, in array order.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim descriptors As PropertyDescriptorCollection
        ' The bound is an inclusive upper index, so this allocates indices 0 through 11. The names
        ' below fill 0 through 10.
        Dim propertyOrder(11) As String
        Dim attributes(0) As Attribute
        propertyOrder(0) = "MasterCustomerId"
        propertyOrder(1) = "SubCustomerId"
        propertyOrder(2) = "OrganizationId"
        propertyOrder(3) = "OrganizationUnitId"
        propertyOrder(4) = "TotalBalance"
        propertyOrder(5) = "CurrentBalance"
        propertyOrder(6) = "TransactionsLifetime"
        propertyOrder(7) = "TransactionsFiscalYearToDate"
        propertyOrder(8) = "AddedOn"
        propertyOrder(9) = "ChangedOn"
        propertyOrder(10) = "ProformaBalance"
        ' A single Bindable(True) attribute goes to TypeCache.GetProperties. Every property here
        ' carries that mark.
        attributes(0) = New BindableAttribute(True)
        descriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerBalanceInfo)), attributes)
        ' Sort returns a new, reordered collection, and callers get that result.
        Return descriptors.Sort(propertyOrder)
    End Function

End Class
End Namespace
