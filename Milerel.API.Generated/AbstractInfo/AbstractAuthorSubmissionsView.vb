' Exposes one author submission record as a business object whose typed properties each read a
' named field through the base class Getter and convert it with a Visual Basic conversion
' function. Only AbstractSubmissionAuthorId can be assigned, writing back through Setter; every
' other property is read-only. The constructors forward straight to BusinessObject, ContainerType
' names the collection class that holds these objects, and the two serialization overrides only
' log before deferring to the base. PropertyDescriptors collects the properties marked
' Bindable(True) and returns them in a fixed order.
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
    ''' Serializable allows runtime serialization of instances, and the Description attribute gives
    ''' component-model tools the display text "Abstract Author Submissions View".
    ''' </summary>
    <Serializable(), System.ComponentModel.Description("Abstract Author Submissions View")> _
    Public Class AbstractAuthorSubmissionsView
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' Created once when the type is initialized and shared by every instance; the
        ''' serialization overrides below write their debug entries through it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Attaches the new object to a collection but passes Nothing as the row, so no DataRow
        ''' comes from this constructor.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Both the owning collection and the DataRow are handed unchanged to the base constructor.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub
        ''' <summary>
        ''' Deserialization constructor with the standard SerializationInfo and StreamingContext
        ''' signature; the base class rebuilds the object's state from them.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Tells the framework which collection type holds these objects; it must name
        ''' AbstractAuthorSubmissionsViewList, or the object is tied to the wrong container class.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(AbstractAuthorSubmissionsViewList)
            End Get
        End Property

        ''' <summary>
        ''' Only adds a debug log entry; the MyBase call must stay, because without it the base
        ''' class's handling of transient properties during serialization is skipped.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Mirrors the override above for the reverse step: log, then let the base class restore
        ''' the transient properties.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' The only writable property here. The getter converts the stored field with CLng, so a
        ''' fractional value is rounded to even (2.5 gives 2, 3.5 gives 4) and a nonnumeric string
        ''' raises InvalidCastException. The setter stores under the same field name, so the two
        ''' strings must match exactly.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property AbstractSubmissionAuthorId As Long
            Get
                Return CLng(Getter("AbstractSubmissionAuthorId"))
            End Get
            Set(ByVal value As Long)
                Setter("AbstractSubmissionAuthorId", value)
            End Set
        End Property

        ''' <summary>
        ''' If Getter returns Nothing, CStr passes it through, so callers of this and the other
        ''' string properties can receive Nothing.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property MasterCustomerId As String
            Get
                Return CStr(Getter("MasterCustomerId"))
            End Get
        End Property

        ''' <summary>
        ''' CInt raises OverflowException for a stored value outside the Int32 range; a Nothing
        ''' field converts to 0.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property SubCustomerId As Integer
            Get
                Return CInt(Getter("SubCustomerId"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property FirstName As String
            Get
                Return CStr(Getter("FirstName"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property LastName As String
            Get
                Return CStr(Getter("LastName"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property LabelName As String
            Get
                Return CStr(Getter("LabelName"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property EmailAddress As String
            Get
                Return CStr(Getter("EmailAddress"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property Phone As String
            Get
                Return CStr(Getter("Phone"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property Fax As String
            Get
                Return CStr(Getter("Fax"))
            End Get
        End Property

        ''' <summary>
        ''' CBool turns numeric 0 into False and any other number into True; a string must be
        ''' "True", "False" or numeric, or InvalidCastException is raised.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property PrimaryAuthorFlag As Boolean
            Get
                Return CBool(Getter("PrimaryAuthorFlag"))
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

        ''' <summary>
        ''' CDate parses a string field using the current culture; a Nothing field converts to the
        ''' default Date, midnight of 1 January 0001, rather than failing.
        ''' </summary>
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

        ''' <summary>
        ''' CDec turns a Nothing field into 0, so a missing score reads the same as a real score of
        ''' zero.
        ''' </summary>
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

        <Bindable(True)>
        Public Overridable ReadOnly Property AuthorRoleCode As String
            Get
                Return CStr(Getter("AuthorRoleCode"))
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
        ''' Maps this class to its API type through App.GetAPITypeForInterface, asks App.TypeCache
        ''' for that type's properties, filtered to those carrying BindableAttribute(True), and
        ''' returns them reordered. A property that loses Bindable(True) drops out of the result
        ''' even if it is listed below.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim baseProps As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(AbstractAuthorSubmissionsView)), New Attribute() {New BindableAttribute(True)})
            ' Sort with a name array places the named properties first in exactly this order, then
            ' the rest in the collection's default order. CallTypeCode is declared near the end
            ' yet comes second; a new bindable property left out of this list still appears, but
            ' after all listed ones.
            Dim sortedNames() As String = {"AbstractSubmissionAuthorId", _
                                           "CallTypeCode", _
                                           "MasterCustomerId", _
                                           "SubCustomerId", _
                                           "FirstName", _
                                           "LastName", _
                                           "LabelName", _
                                           "EmailAddress", _
                                           "Phone", _
                                           "Fax", _
                                           "PrimaryAuthorFlag", _
                                           "AuthorRoleCode", _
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
            ' Sort returns a new collection and leaves baseProps in its original order.
            Return baseProps.Sort(sortedNames)
        End Function

    End Class

End Namespace
