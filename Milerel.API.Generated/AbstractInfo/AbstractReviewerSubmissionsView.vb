' Exposes one reviewer assignment record as a business object whose read-only typed properties
' each fetch a named field through the base class Getter and convert it with a Visual Basic
' conversion function. Unlike the author view, it has no writable property and never calls Setter.
' The constructors forward directly to BusinessObject, ContainerType names
' AbstractReviewerSubmissionsViewList as the holding collection, and the serialization overrides
' log and then call the base. PropertyDescriptors returns the Bindable(True) properties in a fixed
' order that puts the assignment and review fields ahead of the submission fields.
Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API
Imports Milerel.Core
Imports Milerel.API.Core
Imports Milerel.ApplicationFramework
Imports Milerel.Contract.ApplicationMessage
Imports Milerel.Framework
Imports Milerel.Logging
Imports TIMSS.Shared
Imports Milerel.DataTypes.MilerelDataTypes

Namespace AbstractInfo

    ''' <summary>
    ''' Serializable permits runtime serialization, and Description supplies "Abstract Reviewer
    ''' Submissions View" as display text to component-model tools.
    ''' </summary>
    <Serializable(), System.ComponentModel.Description("Abstract Reviewer Submissions View")> _
    Public Class AbstractReviewerSubmissionsView
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' One logger for the whole class, created when the type is initialized and used only by
        ''' the two serialization overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row to the base constructor, so the object starts attached to a
        ''' collection but without a DataRow from this call.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Collection and DataRow go unchanged to the base constructor.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub
        ''' <summary>
        ''' Deserialization constructor; the base class restores the object from the serialized
        ''' state and context.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Must name AbstractReviewerSubmissionsViewList, the collection type the framework uses
        ''' for these objects; a different type here ties the object to the wrong container.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(AbstractReviewerSubmissionsViewList)
            End Get
        End Property

        ''' <summary>
        ''' Adds a debug entry and changes nothing else; dropping the MyBase call would skip the
        ''' base class's transient-property handling during serialization.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Counterpart of the override above, run on the deserialization side: log, then defer to
        ''' the base class.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Read-only, unlike the matching identifier in the author view. CLng rounds a fractional
        ''' field to even (4.5 gives 4) and raises InvalidCastException on a nonnumeric string.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property AbstractSubmissionReviewerId As Long
            Get
                Return CLng(Getter("AbstractSubmissionReviewerId"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property MasterCustomerId As String
            Get
                Return CStr(Getter("MasterCustomerId"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property SubCustomerId As Integer
            Get
                ' CInt raises OverflowException for a value outside the Int32 range, and converts
                ' Nothing to 0.
                Return CInt(Getter("SubCustomerId"))
            End Get
        End Property

        ''' <summary>
        ''' CDate parses string input with the current culture and turns Nothing into midnight of 1
        ''' January 0001, so an unset date is indistinguishable from that value.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property AssignmentDate As Date
            Get
                Return CDate(Getter("AssignmentDate"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property AssignmentStatusDate As Date
            Get
                Return CDate(Getter("AssignmentStatusDate"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ReviewDueDate As Date
            Get
                Return CDate(Getter("ReviewDueDate"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ReviewReceivedDate As Date
            Get
                Return CDate(Getter("ReviewReceivedDate"))
            End Get
        End Property

        ''' <summary>
        ''' CDec converts Nothing to 0, so a reviewer with no stored score reads as 0 rather than as
        ''' missing.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property ReviewerAverageScore As Decimal
            Get
                Return CDec(Getter("ReviewerAverageScore"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property AbstractSubmissionId As Long
            Get
                Return CLng(Getter("AbstractSubmissionId"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property OrganizationId As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property OrganizationUnitId As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property AbstractCallCode As String
            Get
                Return CStr(Getter("AbstractCallCode"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property SubmissionTypeCode As String
            Get
                Return CStr(Getter("SubmissionTypeCode"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property SubmissionDate As Date
            Get
                Return CDate(Getter("SubmissionDate"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ExternalStatusDate As Date
            Get
                Return CDate(Getter("ExternalStatusDate"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property InternalStatusDate As Date
            Get
                Return CDate(Getter("InternalStatusDate"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property AlternateSubmissionNumber As String
            Get
                Return CStr(Getter("AlternateSubmissionNumber"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property LengthInMinutes As Integer
            Get
                Return CInt(Getter("LengthInMinutes"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property Title As String
            Get
                Return CStr(Getter("Title"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property SubmissionAverageScore As Decimal
            Get
                Return CDec(Getter("SubmissionAverageScore"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property CallTypeCode As String
            Get
                Return CStr(Getter("CallTypeCode"))
            End Get
        End Property

        ''' <summary>
        ''' CStr leaves Nothing as Nothing, so this and the other code properties can return Nothing
        ''' when the field is empty.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property AssignmentStatusCode As String
            Get
                Return CStr(Getter("AssignmentStatusCode"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property AssignmentStatusReasonCode As String
            Get
                Return CStr(Getter("AssignmentStatusReasonCode"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ReviewerRoleCode As String
            Get
                Return CStr(Getter("ReviewerRoleCode"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ExternalStatusCode As String
            Get
                Return CStr(Getter("ExternalStatusCode"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property InternalStatusCode As String
            Get
                Return CStr(Getter("InternalStatusCode"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property PrimaryTopicCode As String
            Get
                Return CStr(Getter("PrimaryTopicCode"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property CategoryCode As String
            Get
                Return CStr(Getter("CategoryCode"))
            End Get
        End Property

        ''' <summary>
        ''' Finds the API type mapped to this class through App.GetAPITypeForInterface and asks
        ''' App.TypeCache for its properties carrying BindableAttribute(True); only those can appear
        ''' in the result, whatever the list below contains.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim baseProps As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(AbstractReviewerSubmissionsView)), New Attribute() {New BindableAttribute(True)})
            ' Sort with a name array puts these names first in this order and any other bindable
            ' properties after them in default order. So the assignment and review fields follow
            ' SubCustomerId directly, and CallTypeCode comes second although it is declared late;
            ' a new property missing from this list lands after all listed ones.
            Dim sortedNames() As String = {"AbstractSubmissionReviewerId", _
                                           "CallTypeCode", _
                                           "MasterCustomerId", _
                                           "SubCustomerId", _
                                           "AssignmentDate", _
                                           "AssignmentStatusCode", _
                                           "AssignmentStatusDate", _
                                           "AssignmentStatusReasonCode", _
                                           "ReviewerRoleCode", _
                                           "ReviewDueDate", _
                                           "ReviewReceivedDate", _
                                           "ReviewerAverageScore", _
                                           "AbstractSubmissionId", _
                                           "OrganizationId", _
                                           "OrganizationUnitId", _
                                           "AbstractCallCode", _
                                           "SubmissionTypeCode", _
                                           "SubmissionDate", _
                                           "ExternalStatusCode", _
                                           "ExternalStatusDate", _
                                           "InternalStatusCode", _
                                           "InternalStatusDate", _
                                           "AlternateSubmissionNumber", _
                                           "PrimaryTopicCode", _
                                           "CategoryCode", _
                                           "LengthInMinutes", _
                                           "Title", _
                                           "SubmissionAverageScore", _
                                           Nothing
                                          }
            ' The sorted result is a new collection; baseProps keeps its original order.
            Return baseProps.Sort(sortedNames)
        End Function

    End Class

End Namespace
