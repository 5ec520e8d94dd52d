' Wraps one task of a fundraising moves plan as a bindable business object whose typed properties
' read fields through the inherited Getter and write them through the inherited Setter, so the
' field values are kept by the base class. The five constructors cover a fresh object, membership
' in a collection with or without a DataRow, creation from a Schema, and rebuilding from
' serialized data. Task flow is stored only as data: the next task on success or failure is a
' plain name, and ordering is an integer. This class does not resolve or check either.
' PropertyDescriptors returns the bindable properties sorted by a fixed name list for data-binding
' code.
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Logging
Imports System.Runtime.Serialization
Imports System.ComponentModel

Namespace FundRaisingInfo
<Serializable(), Description("Fund Raising Prospect Moves Plan Task")> _
Public Class FundRaisingProspectMovesPlanTask
    Inherits BusinessObject

#Region " Class Member Declarations "
    ''' <summary>
    ''' A single logger is shared by all instances and is used only to trace the
    ''' transient-serialization overrides.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region " Constructors "
    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Passes Nothing for the row to the base constructor, attaching the object to the collection
    ''' without supplying an existing DataRow.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Lets the base class rebuild the object from serialized data, so this signature must stay as
    ''' it is for deserialization to work.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region
#Region " Overridable Methods "
    ''' <summary>
    ''' Reports FundRaisingProspectMovesPlanTasks as the collection type for this object, and that
    ''' type must change together with any renamed collection class.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As System.Type
        Get
            Return GetType(FundRaisingProspectMovesPlanTasks)
        End Get
    End Property

    ''' <summary>
    ''' Logs, then delegates, and dropping the base call would bypass whatever the base class does
    ''' with transient properties before serialization.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Same pattern as above on the deserialization side, with a log line followed by the base
    ''' behaviour.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

#End Region



#Region " Public Properties "
    ''' <summary>
    ''' The audit fields and ConcurrencyId below have getters only, so their values can come only
    ''' from what Getter returns, never from callers of this class.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CType(Getter("AddedBy"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            Return CType(Getter("AddedOn"), Date)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Getter("ChangedBy"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            Return CType(Getter("ChangedOn"), Date)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CType(Getter("ConcurrencyId"), Long)
        End Get
    End Property

    ''' <summary>
    ''' If Getter yields Nothing, CType to Boolean gives False, so an unset flag reads the same as a
    ''' cleared one.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property ConsiderPlanCompletedFlag() As Boolean
        Get
            Return CType(Getter("ConsiderPlanCompletedFlag"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Setter("ConsiderPlanCompletedFlag", Value)
        End Set
    End Property

    ''' <summary>
    ''' Stored independently of ProjectedCompletionDate, and nothing in this class derives one from
    ''' the other or rejects zero or negative day counts.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property DurationInDays() As Integer
        Get
            Return CType(Getter("DurationInDays"), Integer)
        End Get
        Set(ByVal Value As Integer)
            Setter("DurationInDays", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property EmailSentFlag() As Boolean
        Get
            Return CType(Getter("EmailSentFlag"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Setter("EmailSentFlag", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property FundRaisingProspectMovesPlanId() As Long
        Get
            Return CType(Getter("FundRaisingProspectMovesPlanId"), Long)
        End Get
        Set(ByVal Value As Long)
            Setter("FundRaisingProspectMovesPlanId", Value)
        End Set
    End Property

    ''' <summary>
    ''' Holds a task name as text, not a reference, so renaming the target task leaves this value
    ''' unchanged and unchecked here.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property IfNotSuccessfulNextTaskName() As String
        Get
            Return CType(Getter("IfNotSuccessfulNextTaskName"), String)
        End Get
        Set(ByVal Value As String)
            Setter("IfNotSuccessfulNextTaskName", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property IfSuccessfulNextTaskName() As String
        Get
            Return CType(Getter("IfSuccessfulNextTaskName"), String)
        End Get
        Set(ByVal Value As String)
            Setter("IfSuccessfulNextTaskName", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ProductId() As Long
        Get
            Return CType(Getter("ProductId"), Long)
        End Get
        Set(ByVal Value As Long)
            Setter("ProductId", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ProjectedCompletionDate() As Date
        Get
            Return CType(Getter("ProjectedCompletionDate"), Date)
        End Get
        Set(ByVal Value As Date)
            Setter("ProjectedCompletionDate", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property TaskDescription() As String
        Get
            Return CType(Getter("TaskDescription"), String)
        End Get
        Set(ByVal Value As String)
            Setter("TaskDescription", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property TaskName() As String
        Get
            Return CType(Getter("TaskName"), String)
        End Get
        Set(ByVal Value As String)
            Setter("TaskName", Value)
        End Set
    End Property

    ''' <summary>
    ''' A plain Integer passed straight to Setter, with no check here for duplicates or range among
    ''' the plan's tasks.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property TaskSortOrder() As Integer
        Get
            Return CType(Getter("TaskSortOrder"), Integer)
        End Get
        Set(ByVal Value As Integer)
            Setter("TaskSortOrder", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property TaskStatusDate() As Date
        Get
            Return CType(Getter("TaskStatusDate"), Date)
        End Get
        Set(ByVal Value As Date)
            Setter("TaskStatusDate", Value)
        End Set
    End Property

    ''' <summary>
    ''' Declared after TaskStatusDate, yet PropertyDescriptors lists it between
    ''' IfSuccessfulNextTaskName and ProductId, so binding order follows the name array and not
    ''' declaration order.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property LetterId() As String
        Get
            Return CType(Getter("LetterId"), String)
        End Get
        Set(ByVal Value As String)
            Setter("LetterId", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property TaskStatusCode() As String
        Get
            Return CType(Getter("TaskStatusCode"), String)
        End Get
        Set(ByVal Value As String)
            Setter("TaskStatusCode", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property TaskTypeCode() As String
        Get
            Return CType(Getter("TaskTypeCode"), String)
        End Get
        Set(ByVal Value As String)
            Setter("TaskTypeCode", Value)
        End Set
    End Property

#End Region

#Region "PropertyDescriptors"
    ''' <summary>
    ''' Builds the binding view of this type by asking App.TypeCache for the properties of the type
    ''' App.GetAPITypeForInterface maps this class to, with BindableAttribute(True) as the filter.
    ''' The result is then reordered by the name array.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim _sortArray As String() = New String(20) {}
        Dim _atts(0) As Attribute

        ' Alphabetical order is kept throughout, for example TaskStatusCode before TaskStatusDate,
        ' and a property missing from this list would fall after the listed ones when sorted.
        _sortArray(0) = "AddedBy"
        _sortArray(1) = "AddedOn"
        _sortArray(2) = "ChangedBy"
        _sortArray(3) = "ChangedOn"
        _sortArray(4) = "ConcurrencyId"
        _sortArray(5) = "ConsiderPlanCompletedFlag"
        _sortArray(6) = "DurationInDays"
        _sortArray(7) = "EmailSentFlag"
        _sortArray(8) = "FundRaisingProspectMovesPlanId"
        _sortArray(9) = "IfNotSuccessfulNextTaskName"
        _sortArray(10) = "IfSuccessfulNextTaskName"
        _sortArray(11) = "LetterId"
        _sortArray(12) = "ProductId"
        _sortArray(13) = "ProjectedCompletionDate"
        _sortArray(14) = "TaskDescription"
        _sortArray(15) = "TaskName"
        _sortArray(16) = "TaskSortOrder"
        _sortArray(17) = "TaskStatusCode"
        _sortArray(18) = "TaskStatusDate"
        _sortArray(19) = "TaskTypeCode"
        ' The one-element attribute array holds the filter passed to GetProperties, matching the
        ' <Bindable(True)> attribute on each public property here.
        _atts(0) = New BindableAttribute(True)

        Return (App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(FundRaisingProspectMovesPlanTask)), _atts)).Sort(_sortArray)

    End Function
#End Region

End Class
End Namespace
