' Business object for one application letter column, naming a column by ColumnKey and ColumnName
' within a ViewName and carrying a TestData value. Every property reads from and writes to the
' base object's store through Getter and Setter, and the audit and concurrency fields are
' read-only. The constructors and the two serialization overrides pass straight through to
' BusinessObject, with only a debug log added. ContainerType and PropertyDescriptors let the
' framework place the object in ApplicationLetterColumns and bind its properties in a fixed order.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ApplicationInfo
    <Serializable()> _
    <Description("Application Letter Column")> _
    Public Class ApplicationLetterColumn
        Inherits BusinessObject
        ''' <summary>
        ''' The logger is shared across instances and is created once, when the class is
        ''' initialised.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"
        ''' <summary>
        ''' Parameterless constructor; the base sets the object up without a container or row.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Attaches the object to a collection and an existing DataRow, both handed to the base
        ''' unchanged.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Called during deserialization, so the base can restore the stored values.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' The framework uses this to know which collection type holds letter columns.
                Return GetType(ApplicationLetterColumns)
            End Get
        End Property

        ''' <summary>
        ''' Adds this object's Transient Properties to the SerializationInfo
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub


        ''' <summary>
        ''' Sets this objects Transient Properties to the values from the Serialized Object.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Only logs; no transient state of this class needs to be restored beyond what the
            ' base handles.
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy As String
            Get
                ' CStr of a value that is Nothing gives Nothing, so callers may receive a null
                ' string.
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
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn As System.DateTime
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property ColumnKey As String
            Get
                ' ColumnKey and ColumnName both have setters; each write goes through Setter under
                ' its own key.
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
                ' Read-only: the concurrency value is not settable from here.
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property TestData As String
            Get
                ' TestData is stored and returned as a string, with no format check in this class.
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
            Dim BindingSort(9) As String
            Dim BindableAttributes(0) As Attribute
            ' Alphabetical name list that fixes the display order of bound columns; ConcurrencyId
            ' falls between ColumnName and TestData because of that ordering.
            BindingSort(0) = "AddedBy"
            BindingSort(1) = "AddedOn"
            BindingSort(2) = "ChangedBy"
            BindingSort(3) = "ChangedOn"
            BindingSort(4) = "ColumnKey"
            BindingSort(5) = "ColumnName"
            BindingSort(6) = "ConcurrencyId"
            BindingSort(7) = "TestData"
            BindingSort(8) = "ViewName"
            ' Bindable(True) is the only attribute in the filter array.
            BindableAttributes(0) = New BindableAttribute(True)

            ' The type looked up is the one GetAPITypeForInterface maps ApplicationLetterColumn
            ' to, not necessarily this class.
            Properties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationLetterColumn)), BindableAttributes)
            Return Properties.Sort(BindingSort)

        End Function

    End Class
End Namespace
