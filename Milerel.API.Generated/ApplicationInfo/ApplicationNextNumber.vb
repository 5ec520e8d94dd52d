' Wraps one record holding a TableName, ColumnName and NextId, plus audit and concurrency columns,
' as a business object. Each typed property reads or writes a column by name through the base
' class's Getter and Setter and converts the raw value with CStr, CDate or CLng. ContainerType
' links the object to the ApplicationNextNumbers collection class. The two serialization overrides
' only log and then defer to the base. PropertyDescriptors builds the list of bindable properties
' in a fixed order.
Imports Milerel.Logging

Namespace ApplicationInfo

    ''' <summary>
    ''' The Description attribute supplies a readable type name. Serializable works with the
    ''' info/context constructor below so that the base class can serialize instances.
    ''' </summary>
    <System.ComponentModel.Description("Application Next Number")>
    <Serializable()> _
    Public Class ApplicationNextNumber
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' The field is Shared and set once at type initialization, so every instance writes to the
        ''' same logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors "
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection)
            ' Passes Nothing for the row argument of the two-argument base constructor.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection, Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

        ''' <summary>This property indicates what type of BusinessObjectCollection this BusinessObject belongs to</summary>
        ''' <value>A Type that is subclass of BusinessObjectCollection</value>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Returns the Type itself and creates no instance. This is the only place the
                ' class names its collection, so it must follow any rename of that collection.
                Return GetType(ApplicationNextNumbers)
            End Get
        End Property


        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Adds nothing beyond the debug line. All serialization work comes from the base call.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As System.String
            Get
                ' The audit fields have no setter, so this class can read them but never assign
                ' them. If Getter yields DBNull instead of Nothing, CStr throws
                ' InvalidCastException.
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As System.DateTime
            Get
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As System.String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As System.DateTime
            Get
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ColumnName() As System.String
            Get
                Return CStr(Me.Getter("ColumnName"))
            End Get
            Set(ByVal value As System.String)
                Me.Setter("ColumnName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As System.Int64
            Get
                ' CLng turns a Nothing from Getter into 0. The property is read-only, so callers
                ' cannot change the concurrency value through it.
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NextId() As System.Int64
            Get
                ' Setting NextId passes an Int64 straight to Setter without any range or sign
                ' check.
                Return CLng(Me.Getter("NextId"))
            End Get
            Set(ByVal value As System.Int64)
                Me.Setter("NextId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property TableName() As System.String
            Get
                Return CStr(Me.Getter("TableName"))
            End Get
            Set(ByVal value As System.String)
                Me.Setter("TableName", value)
            End Set
        End Property


        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim pdc As System.ComponentModel.PropertyDescriptorCollection
            ' The names are alphabetical, which here matches declaration order.
            ' PropertyDescriptorCollection.Sort places these names first, in the order given.
            Dim sortedColumnNames As String() = New String() {"AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ColumnName", "ConcurrencyId", "NextId", "TableName", Nothing}
            Dim attributes As System.Attribute() = New System.Attribute() {New System.ComponentModel.BindableAttribute(True)}
            ' The type comes from GetAPITypeForInterface rather than being used directly, so the
            ' descriptors belong to whatever API type the application maps to this class.
            ' Bindable(True) is passed as the attribute filter, so a new property needs that
            ' attribute to match.
            pdc = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationNextNumber)), attributes)
            Return pdc.Sort(sortedColumnNames)
        End Function

    End Class

End Namespace
