' Represents one dated basis entry for a customer as a business object over the base class value
' store. An entry has a category and type code, a basis date and Decimal value, and a start and
' end date, alongside read-only audit fields and ConcurrencyId. Writable properties send values to
' Setter and read them back through Getter under the same key string. This class does not compare
' StartDate with EndDate; each date is stored exactly as given. Constructors forward to the base,
' and PropertyDescriptors returns the bindable properties in a fixed order.
Imports System.ComponentModel

Namespace CustomerInfo
'************************************************************************
' ProjectSection section of the configuration file 
' is used to define Project specific information.
'
' For customizations add a CustomerBasisHistory.vb file in ..\Customer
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
 Description("Customer Basis History")>  _
Public Class CustomerBasisHistory
	Inherits Milerel.API.Core.BusinessObject
    ''' <summary>
    ''' One logger, created once for the type, serves every instance.
    ''' </summary>
    Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Joins a collection without a row by passing Nothing as the row.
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
    ''' Builds the object from a schema alone, with no container.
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
            ' CustomerBasisHistories is named as the collection type for these objects.
            Return GetType(CustomerBasisHistories)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Logs, then defers to the base. No transient values are added here.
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

    <Bindable(True)> Public Overridable Property StartDate() As Date
        Get
            Dim Value As Date
            ' Converts Getter's result to Date. A Nothing result becomes Date.MinValue, so an
            ' unset start date shows as 1/1/0001.
            Value = MyBase.Getter("StartDate")
            Return Value
        End Get
        Set(ByVal Value As Date)
            ' Passes the date to the base under the same key the getter uses. Nothing here checks
            ' it against EndDate.
            MyBase.Setter("StartDate", Value)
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

    <Bindable(True)> Public Overridable Property EndDate() As Date
        Get
            Dim Value As Date
            Value = MyBase.Getter("EndDate")
            Return Value
        End Get
        Set(ByVal Value As Date)
            ' Stored as given, so an EndDate earlier than StartDate is accepted by this class.
            MyBase.Setter("EndDate", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property BasisDate() As Date
        Get
            Dim Value As Date
            Value = MyBase.Getter("BasisDate")
            Return Value
        End Get
        Set(ByVal Value As Date)
            MyBase.Setter("BasisDate", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property BasisValue() As Decimal
        Get
            Dim Value As Decimal
            ' A Nothing from Getter converts to 0, so an unset basis value reads as zero.
            Value = MyBase.Getter("BasisValue")
            Return Value
        End Get
        Set(ByVal Value As Decimal)
            MyBase.Setter("BasisValue", Value)
        End Set
    End Property

    ''' <summary>
    ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so this class
    ''' offers no way to write them.
    ''' </summary>
    <Bindable(True)> Public Overridable ReadOnly Property AddedBy() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("AddedBy")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property AddedOn() As Date
        Get
            Dim Value As Date
            Value = MyBase.Getter("AddedOn")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("ChangedBy")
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

    <Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Dim Value As Long
            Value = MyBase.Getter("ConcurrencyId")
            Return Value
        End Get
    End Property

    ''' <summary>
    ''' Declared near the end, but PropertyDescriptors sorts it at index 2, right after the two
    ''' customer keys.
    ''' </summary>
    <Bindable(True)> Public Overridable Property BasisCategoryCode() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("BasisCategoryCode")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("BasisCategoryCode", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property BasisTypeCode() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("BasisTypeCode")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("BasisTypeCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' Shadows hides the base's shared PropertyDescriptors, so only calls through
    ''' CustomerBasisHistory get this list. Properties come from the type that
    ''' App.GetAPITypeForInterface maps this class to, filtered by Bindable(True), and Sort puts the
    ''' names in propertyOrder first, in array order.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim descriptors As PropertyDescriptorCollection
        ' The bound is an inclusive upper index, so this allocates indices 0 through 14. The names
        ' below fill 0 through 13.
        Dim propertyOrder(14) As String
        Dim attributes(0) As Attribute
        propertyOrder(0) = "MasterCustomerId"
        propertyOrder(1) = "SubCustomerId"
        ' For example, BasisCategoryCode and BasisTypeCode are declared after the audit fields,
        ' yet here they take indices 2 and 6. Display order follows this array.
        propertyOrder(2) = "BasisCategoryCode"
        propertyOrder(3) = "StartDate"
        propertyOrder(4) = "OrganizationId"
        propertyOrder(5) = "EndDate"
        propertyOrder(6) = "BasisTypeCode"
        propertyOrder(7) = "BasisDate"
        propertyOrder(8) = "BasisValue"
        ' The read-only audit fields take indices 9 to 13, so they sort after every editable
        ' value.
        propertyOrder(9) = "AddedBy"
        propertyOrder(10) = "AddedOn"
        propertyOrder(11) = "ChangedBy"
        propertyOrder(12) = "ChangedOn"
        propertyOrder(13) = "ConcurrencyId"
        attributes(0) = New BindableAttribute(True)
        descriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerBasisHistory)), attributes)
        ' Sort returns a new, reordered collection, and that is what callers receive.
        Return descriptors.Sort(propertyOrder)
    End Function

End Class
End Namespace
