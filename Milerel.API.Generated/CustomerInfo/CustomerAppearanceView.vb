' Wraps one read-only row of customer appearance data as a business object. It also keeps a
' MeetingName value in a field of its own. Every other typed property reads its value through the
' base Getter with a fixed key string, so each key must keep matching the name the base stores the
' value under. The constructors only forward their arguments to the base, which holds the
' container, row, schema or serialized state. PropertyDescriptors builds the bindable property
' list and sorts it into a fixed display order.
Imports System.ComponentModel

Namespace CustomerInfo
'************************************************************************
' ProjectSection section of the configuration file 
' is used to define Project specific information.
'
' For customizations add a CustomerAppearanceView.vb file in ..\Customer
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
 Description("Customer Appearance View")>  _
Public Class CustomerAppearanceView
	Inherits Milerel.API.Core.BusinessObject
    ''' <summary>
    ''' Backing value for MeetingName. It starts as an empty string rather than Nothing, and unlike
    ''' every other property it is not read through Getter. Friend scope lets code in the same
    ''' assembly assign it, while this class only reads it.
    ''' </summary>
    Friend _MeetingName As String = String.Empty
    ''' <summary>
    ''' Shared, so all instances write their debug lines through one logger that is created once for
    ''' the type.
    ''' </summary>
    Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Creates an object with no container and no row.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Ties the object to a collection without a row by passing Nothing for the row to the
    ''' two-argument base constructor.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Ties the object to its collection and to an existing data row, handing both to the base
    ''' unchanged.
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
    ''' Matches the constructor signature that .NET custom serialization uses to rebuild an object,
    ''' and leaves all restoring of state to the base.
    ''' </summary>
    Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Overrides the base member to name CustomerAppearanceViewList as the collection type for
    ''' these objects.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            Return GetType(CustomerAppearanceViewList)
        End Get
    End Property

    ''' <summary>
    ''' Adds a debug line, then defers to the base. This class registers no transient values of its
    ''' own, so what gets serialized is whatever the base writes.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Mirrors the hook above on the reading side: it logs first, then lets the base restore the
    ''' transient values.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

    '-- Projected Property
    '     MeetingName
    '-- End Projected Property
    <Bindable(True)> Public Overridable ReadOnly Property MeetingName() As String
        Get
            ' Returns the field directly, so the result stays String.Empty until code in the
            ' assembly assigns _MeetingName.
            Return Me._MeetingName
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property TableName() As String
        Get
            Dim Value As String
            ' The assignment converts Getter's result to the declared type, and every property
            ' below follows this pattern. A Nothing result becomes Nothing for a String, 0 for
            ' numeric types and the minimum Date for dates.
            Value = MyBase.Getter("TableName")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property MasterCustomerId() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("MasterCustomerId")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property SubCustomerId() As Integer
        Get
            Dim Value As Integer
            Value = MyBase.Getter("SubCustomerId")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property Evaluation() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("Evaluation")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property StartTimeOffset() As Integer
        Get
            Dim Value As Integer
            Value = MyBase.Getter("StartTimeOffset")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property Duration() As Integer
        Get
            Dim Value As Integer
            Value = MyBase.Getter("Duration")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property ProductId() As Long
        Get
            Dim Value As Long
            Value = MyBase.Getter("ProductId")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property ParentProduct() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("ParentProduct")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property ProductCode() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("ProductCode")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property LongName() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("LongName")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property StartDate() As Date
        Get
            Dim Value As Date
            Value = MyBase.Getter("StartDate")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property StartTime() As Date
        Get
            Dim Value As Date
            Value = MyBase.Getter("StartTime")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property AbstractId() As Long
        Get
            Dim Value As Long
            Value = MyBase.Getter("AbstractId")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property Title() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("Title")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property CusrelationCode() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("CusrelationCode")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property RelationStatusCode() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("RelationStatusCode")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property GradeCode() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("GradeCode")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property AbstractVersionCode() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("AbstractVersionCode")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property ProductClassCode() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("ProductClassCode")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property Product() As ProductInfo.Product
        Get
            Dim Value As ProductInfo.Product
            ' Uses the same Getter with the key "Product". The assignment casts the result to
            ' ProductInfo.Product, so the stored value has to be that type or Nothing.
            Value = MyBase.Getter("Product")
            Return Value
        End Get
    End Property

    ''' <summary>
    ''' Shadows hides the base's shared PropertyDescriptors: a call through CustomerAppearanceView
    ''' gets this list, while a call through BusinessObject gets the base one. The properties are
    ''' read from the type that App.GetAPITypeForInterface maps this class to. Sort then moves the
    ''' names in propertyOrder to the front, in array order.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim descriptors As PropertyDescriptorCollection
        ' VB array bounds are inclusive upper indices, so this allocates indices 0 through 19. The
        ' index given to each name sets its display position, not the order the properties are
        ' declared in the class.
        Dim propertyOrder(19) As String
        Dim attributes(0) As Attribute
        propertyOrder(0) = "TableName"
        propertyOrder(1) = "MasterCustomerId"
        propertyOrder(2) = "SubCustomerId"
        ' For example, CusrelationCode is declared after Title in the class but sorts fourth,
        ' right after SubCustomerId.
        propertyOrder(3) = "CusrelationCode"
        propertyOrder(4) = "Evaluation"
        propertyOrder(5) = "RelationStatusCode"
        propertyOrder(6) = "GradeCode"
        propertyOrder(7) = "StartTimeOffset"
        propertyOrder(8) = "Duration"
        propertyOrder(9) = "AbstractVersionCode"
        propertyOrder(10) = "ProductId"
        propertyOrder(11) = "ParentProduct"
        propertyOrder(12) = "ProductCode"
        propertyOrder(13) = "LongName"
        propertyOrder(14) = "ProductClassCode"
        propertyOrder(15) = "StartDate"
        propertyOrder(16) = "StartTime"
        propertyOrder(17) = "AbstractId"
        ' MeetingName and Product carry Bindable(True) but are not listed here, so Sort places
        ' them after these 19 names, in the collection's default order.
        propertyOrder(18) = "Title"
        ' The attribute array holds a single Bindable(True), which is passed to
        ' TypeCache.GetProperties along with the type.
        attributes(0) = New BindableAttribute(True)
        descriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerAppearanceView)), attributes)
        ' Sort returns a reordered collection. Callers receive that result, not the unsorted
        ' descriptors.
        Return descriptors.Sort(propertyOrder)
    End Function

End Class
End Namespace
