' Business object for one column of an application metadata view. It names the column by
' ColumnKey, ColumnName, APIPropertyName and Application, with matching Customer values, a
' DisplayOrder and a TestData string. Values live in the base object and pass through Getter and
' Setter under string keys, with casts to String, DateTime, Long or Integer on read. The
' constructors, ContainerType and serialization hooks follow the same pattern as the rest of the
' namespace: they forward to BusinessObject and log. PropertyDescriptors exposes all fifteen
' bindable properties in a fixed order.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ApplicationInfo
    <Serializable()> _
    <Description("Application Metadata View Column")> _
    Public Class ApplicationMetadataViewColumn
        Inherits BusinessObject
        ''' <summary>
        ''' One logger per class, shared by all instances.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"
        ''' <summary>
        ''' Parameterless constructor; the base sets the object up with no container.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Both the owning collection and the backing DataRow are passed to the base.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Builds the object from a Schema without a collection.
        ''' </summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Used by the runtime when deserializing, handing the base the saved state.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' Collection type that holds these view columns.
                Return GetType(ApplicationMetadataViewColumns)
            End Get
        End Property

        ''' <summary>
        ''' Adds this object's Transient Properties to the SerializationInfo
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs, then leaves the transient properties to the base.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub


        ''' <summary>
        ''' Sets this objects Transient Properties to the values from the Serialized Object.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Only the base restores transient properties; this override adds a log line.
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn As System.DateTime
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property APIPropertyName As String
            Get
                ' APIPropertyName is stored under its own key, separate from
                ' CustomerAPIPropertyName below.
                Return CStr(Getter("APIPropertyName"))
            End Get
            Set(ByVal value As String)
                Setter("APIPropertyName", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Application As String
            Get
                Return CStr(Getter("Application"))
            End Get
            Set(ByVal value As String)
                Setter("Application", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn As System.DateTime
            Get
                ' Audit date, read-only; CDate raises InvalidCastException on a value it cannot
                ' convert.
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property ColumnKey As String
            Get
                ' ColumnKey and CustomerColumnKey are independent values with separate keys;
                ' setting one does not change the other.
                Return CStr(Getter("ColumnKey"))
            End Get
            Set(ByVal value As String)
                Setter("ColumnKey", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ColumnName As String
            Get
                Return CStr(Getter("ColumnName"))
            End Get
            Set(ByVal value As String)
                Setter("ColumnName", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                ' Concurrency value, with no setter in this class.
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property CustomerAPIPropertyName As String
            Get
                ' The customer property name is set and read like the standard one, with no check
                ' against it.
                Return CStr(Getter("CustomerAPIPropertyName"))
            End Get
            Set(ByVal value As String)
                Setter("CustomerAPIPropertyName", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CustomerColumnKey As String
            Get
                Return CStr(Getter("CustomerColumnKey"))
            End Get
            Set(ByVal value As String)
                Setter("CustomerColumnKey", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CustomerColumnName As String
            Get
                ' CustomerColumnName pairs with ColumnName, but the two are not linked in this
                ' class.
                Return CStr(Getter("CustomerColumnName"))
            End Get
            Set(ByVal value As String)
                Setter("CustomerColumnName", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DisplayOrder As Integer
            Get
                ' CInt rounds a fractional stored value to the nearest integer, with halves going
                ' to the even number, so 2.5 reads as 2; out-of-range values raise
                ' OverflowException.
                Return CInt(Getter("DisplayOrder"))
            End Get
            Set(ByVal value As Integer)
                ' The Integer is passed to Setter unchanged; this class does not check for
                ' ordering clashes.
                Setter("DisplayOrder", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TestData As String
            Get
                ' TestData is a plain string with no format rules here.
                Return CStr(Getter("TestData"))
            End Get
            Set(ByVal value As String)
                Setter("TestData", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ViewName As String
            Get
                Return CStr(Getter("ViewName"))
            End Get
            Set(ByVal value As String)
                Setter("ViewName", value)
            End Set
        End Property

        ''' <summary>Get the Property Descriptors for the properties on this object</summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim Properties As PropertyDescriptorCollection
            Dim BindingSort(15) As String
            Dim BindableAttributes(0) As Attribute
            ' The names are in alphabetical order, so APIPropertyName comes before Application
            ' because "I" sorts before "p".
            BindingSort(0) = "AddedBy"
            BindingSort(1) = "AddedOn"
            BindingSort(2) = "APIPropertyName"
            BindingSort(3) = "Application"
            BindingSort(4) = "ChangedBy"
            BindingSort(5) = "ChangedOn"
            BindingSort(6) = "ColumnKey"
            BindingSort(7) = "ColumnName"
            BindingSort(8) = "ConcurrencyId"
            ' The Customer properties sort after ConcurrencyId and before DisplayOrder.
            BindingSort(9) = "CustomerAPIPropertyName"
            BindingSort(10) = "CustomerColumnKey"
            BindingSort(11) = "CustomerColumnName"
            BindingSort(12) = "DisplayOrder"
            BindingSort(13) = "TestData"
            BindingSort(14) = "ViewName"
            ' The Bindable(True) attribute is the filter passed to the type cache.
            BindableAttributes(0) = New BindableAttribute(True)

            ' The type passed in is the one GetAPITypeForInterface maps this class to.
            Properties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationMetadataViewColumn)), BindableAttributes)
            ' The result follows the sequence in BindingSort, not the order in which the
            ' properties are declared.
            Return Properties.Sort(BindingSort)

        End Function

    End Class
End Namespace
