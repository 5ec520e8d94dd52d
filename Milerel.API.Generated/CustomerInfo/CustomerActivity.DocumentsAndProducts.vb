' Defines two business objects tied to a customer activity, one for an uploaded document and one
' for a product, both built on BusinessObject. Column values are stored and read through the base
' Getter and Setter, keyed by column name, and the audit and concurrency columns are read-only.
' Each class also keeps one value that is not a column, a file-upload flag or a product name, in a
' plain field. It overrides the two transient-property hooks to copy that field into
' TransientPropertyList and back, each time after running the base hook. A shared
' PropertyDescriptors function returns the bindable properties in a fixed column order, and
' ContainerType names the matching collection class.
Imports Milerel.Logging
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core

Namespace CustomerInfo

    ''' <summary>
    ''' Customer Activity Document
    ''' </summary>
    <Serializable()>
    <Description("Customer Activity Document")>
    Public Class CustomerActivityDocument
        Inherits BusinessObject

#Region "Private Properties"
        ''' <summary>
        ''' One shared logger per class, used by the transient-property hooks to trace their calls
        ''' against the current BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#End Region

#Region "Constructors"
        ''' <summary>
        ''' The constructors only forward to BusinessObject, so an instance can be created detached,
        ''' inside a collection, bound to an existing DataRow, or from a Schema.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' The SerializationInfo and StreamingContext overload is the constructor the runtime calls
        ''' to rebuild a Serializable object that implements ISerializable.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

        ''' <summary>
        ''' Tells the base which collection type holds this object, here CustomerActivityDocuments.
        ''' </summary>
        Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(CustomerActivityDocuments)
            End Get
        End Property

#Region "TransientProperties"
        ''' <summary>
        ''' Backing field for IsFileUploadRequired. It is not read through Getter, so it survives
        ''' serialization only through the transient-property hooks below. Friend access lets code
        ''' in the same assembly set it directly.
        ''' </summary>
        Friend _IsFileUploadRequired As Boolean
        ''' <summary>
        ''' The base hook runs first so its own entries are in place before this class adds its
        ''' flag.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

            ' Update-or-add makes repeated calls safe: a second call overwrites the existing entry
            ' instead of adding the key again.
            If TransientPropertyList.ContainsKey("IsFileUploadRequired") Then
                TransientPropertyList("IsFileUploadRequired") = Me.IsFileUploadRequired
            Else
                TransientPropertyList.Add("IsFileUploadRequired", Me.IsFileUploadRequired)
            End If
        End Sub

        ''' <summary>
        ''' Reads the "IsFileUploadRequired" entry without checking for it, so the list must hold
        ''' the key. For objects this class serialized, AddTransientPropertiesForSerialization has
        ''' always added it. The stored Object is converted to Boolean when it is assigned to the
        ''' property.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

            Me.IsFileUploadRequired = TransientPropertyList("IsFileUploadRequired")
        End Sub

#End Region

#Region "Properties"

        <Bindable(True)>
        Overridable Property IsFileUploadRequired() As Boolean
            Get
                Return _IsFileUploadRequired
            End Get
            Set
                _IsFileUploadRequired = Value
            End Set
        End Property

        <Bindable(True)>
        Overridable Property CustomerActivityDocumentId() As Long
            Get
                ' Column-backed properties pass the column name as the key to Getter and Setter.
                ' CLng, CStr and CDate convert the Object returned, so each name string must match
                ' its column exactly.
                Return CLng(Me.Getter("CustomerActivityDocumentId"))
            End Get
            Set(value As Long)
                Me.Setter("CustomerActivityDocumentId", value)
            End Set
        End Property

        <Bindable(True)>
        Overridable Property CustomerActivityId() As Long
            Get
                Return CLng(Me.Getter("CustomerActivityId"))
            End Get
            Set(value As Long)
                Me.Setter("CustomerActivityId", value)
            End Set
        End Property

        <Bindable(True)>
        Overridable Property DocumentDescription() As String
            Get
                Return CStr(Me.Getter("DocumentDescription"))
            End Get
            Set(value As String)
                Me.Setter("DocumentDescription", value)
            End Set
        End Property

        <Bindable(True)>
        Overridable Property DocumentUploadPath() As String
            Get
                Return CStr(Me.Getter("DocumentUploadPath"))
            End Get
            Set(value As String)
                Me.Setter("DocumentUploadPath", value)
            End Set
        End Property

        <Bindable(True)>
        Overridable Property DocumentUploadDate() As Date
            Get
                Return CDate(Me.Getter("DocumentUploadDate"))
            End Get
            Set(value As Date)
                Me.Setter("DocumentUploadDate", value)
            End Set
        End Property

        <Bindable(True)>
        Overridable Property Comments() As String
            Get
                Return CStr(Me.Getter("Comments"))
            End Get
            Set(value As String)
                Me.Setter("Comments", value)
            End Set
        End Property

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have getters only, so callers
        ''' can read these audit values but cannot assign them through this class.
        ''' </summary>
        <Bindable(True)>
        Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)>
        Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)>
        Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)>
        Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)>
        Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property
#End Region

#Region "Property Descriptors"
        ''' <summary>
        ''' Shadows hides the base class's shared PropertyDescriptors. It collects the properties
        ''' marked Bindable(True) on the type that App.GetAPITypeForInterface returns for this
        ''' class, then orders them by the column list.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            ' VB declares arrays by upper bound, so columns(11) has indices 0 through 11. Indices
            ' 0 to 10 receive the eleven column names below.
            Dim columns(11) As String
            ' A one-element filter: only properties that carry BindableAttribute(True) are
            ' returned.
            Dim attributes(0) As Attribute
            ' IsFileUploadRequired is also Bindable but is not named in this list; only the
            ' column-backed properties are given an order.
            columns(0) = "CustomerActivityDocumentId"
            columns(1) = "CustomerActivityId"
            columns(2) = "DocumentDescription"
            columns(3) = "DocumentUploadPath"
            columns(4) = "DocumentUploadDate"
            columns(5) = "Comments"
            columns(6) = "AddedBy"
            columns(7) = "AddedOn"
            columns(8) = "ChangedBy"
            columns(9) = "ChangedOn"
            columns(10) = "ConcurrencyId"
            attributes(0) = New BindableAttribute(True)
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerActivityDocument)), attributes).Sort(columns)
        End Function
#End Region

    End Class

    ''' <summary>
    ''' Customer Activity Product
    ''' </summary>
    <Serializable()>
    <Description("Customer Activity Product")>
    Public Class CustomerActivityProduct
        Inherits BusinessObject

#Region "Private Properties"
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#End Region

#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

        ''' <summary>
        ''' Tells the base which collection type holds this object, here CustomerActivityProducts.
        ''' </summary>
        Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(CustomerActivityProducts)
            End Get
        End Property

#Region "TransientProperties"
        ''' <summary>
        ''' ProductName is a plain field, so it is carried across serialization in
        ''' TransientPropertyList.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

            ' Stores the backing field directly, because ProductName has no setter. Update-or-add
            ' keeps repeated calls from adding the key twice.
            If TransientPropertyList.ContainsKey("ProductName") Then
                TransientPropertyList("ProductName") = Me._ProductName
            Else
                TransientPropertyList.Add("ProductName", Me._ProductName)
            End If
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

            ' The key is checked first, so a list without "ProductName" leaves _ProductName as it
            ' is, and no missing entry is ever read.
            If TransientPropertyList.ContainsKey("ProductName") Then
                Me._ProductName = CStr(TransientPropertyList("ProductName"))
            End If
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' ProductName is read-only and returns this field. It starts as String.Empty and changes
        ''' only through Friend access within the assembly or through
        ''' DeserializeTransientProperties.
        ''' </summary>
        Friend _ProductName As String = String.Empty
        <Bindable(True)>
        Overridable ReadOnly Property ProductName() As String
            Get
                Return _ProductName
            End Get
        End Property

        <Bindable(True)>
        Overridable Property CustomerActivityId() As Long
            Get
                Return CLng(Me.Getter("CustomerActivityId"))
            End Get
            Set(value As Long)
                Me.Setter("CustomerActivityId", value)
            End Set
        End Property

        <Bindable(True)>
        Overridable Property ProductId() As Long
            Get
                Return CLng(Me.Getter("ProductId"))
            End Get
            Set(value As Long)
                Me.Setter("ProductId", value)
            End Set
        End Property

        <Bindable(True)>
        Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)>
        Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)>
        Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)>
        Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)>
        Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property
#End Region

#Region "Property Descriptors"
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            ' columns(7) has indices 0 through 7; indices 0 to 6 receive the seven column names
            ' below. ProductName is Bindable but is not listed here, since it is not a column.
            Dim columns(7) As String
            Dim attributes(0) As Attribute
            columns(0) = "CustomerActivityId"
            columns(1) = "ProductId"
            columns(2) = "AddedBy"
            columns(3) = "AddedOn"
            columns(4) = "ChangedBy"
            columns(5) = "ChangedOn"
            columns(6) = "ConcurrencyId"
            attributes(0) = New BindableAttribute(True)
            ' Same lookup as the document class: the bindable descriptors of the API type mapped
            ' to CustomerActivityProduct, ordered by the names above.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerActivityProduct)), attributes).Sort(columns)
        End Function
#End Region

    End Class

End Namespace
