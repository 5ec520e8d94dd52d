' Represents one activity record under a fundraising appeal as a bindable business object. Every
' value is stored in the BusinessObject base and reached by string key through Getter and Setter.
' The constructors and serialization hooks only forward to the base, with the hooks logging first.
' PropertyDescriptors hands binding code the Bindable properties in the order of its name list,
' which has to track the property keys declared here.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace FundRaisingInfo
''' <summary>
''' Fundraising Appeal Activity
''' </summary>
<Serializable, _
Description("Fundraising Appeal Activity")> _
Public Class FundRaisingAppealActivity
    Inherits Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' One logger is shared by every instance of this class; each message is tagged with the
    ''' calling object's BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region " ObjectInfo properties "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container)
    End Sub

    ''' <summary>
    ''' Attaches the object to a collection and a DataRow at once; the base alone decides how Row
    ''' feeds the property values.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Uses the deserialization constructor signature; all state restoration is the base's job.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType As Type
        Get
            Return GetType(FundRaisingAppealActivities)
        End Get
    End Property


    ''' <summary>
    ''' Logs, then lets the base add its transient values. The class adds none itself, so this
    ''' override and the next change only logging.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()
    End Sub

#End Region

#Region " BusinessObject properties "

    ''' <summary>
    ''' Each key string below must equal both the base's field name and the matching keep entry; a
    ''' misspelling compiles but breaks that link.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property ActivityDate() As DateTime
        Get
            Return Getter("ActivityDate")
        End Get
        Set(ByVal value As DateTime)
            Setter("ActivityDate", value)
        End Set
    End Property

    ''' <summary>
    ''' The audit and concurrency fields are read-only here, so only the base's storage can change
    ''' them.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return Getter("AddedBy")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As DateTime
        Get
            Return Getter("AddedOn")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property Appeal() As String
        Get
            Return Getter("Appeal")
        End Get
        Set(ByVal value As String)
            Setter("Appeal", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property Campaign() As String
        Get
            Return Getter("Campaign")
        End Get
        Set(ByVal value As String)
            Setter("Campaign", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return Getter("ChangedBy")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As DateTime
        Get
            Return Getter("ChangedOn")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Int64
        Get
            Return Getter("ConcurrencyId")
        End Get
    End Property

    ''' <summary>
    ''' ContactCount accepts any Integer, including zero or negative values; nothing is validated
    ''' before Setter.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property ContactCount() As Integer
        Get
            Return Getter("ContactCount")
        End Get
        Set(ByVal value As Integer)
            Setter("ContactCount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property Description() As String
        Get
            Return Getter("Description")
        End Get
        Set(ByVal value As String)
            Setter("Description", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property Fund() As String
        Get
            Return Getter("Fund")
        End Get
        Set(ByVal value As String)
            Setter("Fund", value)
        End Set
    End Property

    ''' <summary>
    ''' Unlike the read-only audit fields, this Int64 identifier has a setter, so callers can
    ''' overwrite it; this class does nothing to keep it unique.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property FundRaisingAppealActivityId() As Int64
        Get
            Return Getter("FundRaisingAppealActivityId")
        End Get
        Set(ByVal value As Int64)
            Setter("FundRaisingAppealActivityId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property KeyCode() As String
        Get
            Return Getter("KeyCode")
        End Get
        Set(ByVal value As String)
            Setter("KeyCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ListCode() As String
        Get
            Return Getter("ListCode")
        End Get
        Set(ByVal value As String)
            Setter("ListCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property MarketCode() As String
        Get
            Return Getter("MarketCode")
        End Get
        Set(ByVal value As String)
            Setter("MarketCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationId() As String
        Get
            Return Getter("OrganizationId")
        End Get
        Set(ByVal value As String)
            Setter("OrganizationId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationUnitId() As String
        Get
            Return Getter("OrganizationUnitId")
        End Get
        Set(ByVal value As String)
            Setter("OrganizationUnitId", value)
        End Set
    End Property

    ''' <summary>
    ''' Although AppealActivityCode is declared last, the keep list puts it at index 4, between
    ''' Appeal and Campaign, because that list is sorted by name.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property AppealActivityCode() As String
        Get
            Return Getter("AppealActivityCode")
        End Get
        Set(ByVal value As String)
            Setter("AppealActivityCode", value)
        End Set
    End Property
#End Region

#Region " Methods "

    ''' <summary>
    ''' Builds the ordered set of Bindable(True) property descriptors for this class, for use by
    ''' binding code.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim keep(18) As String
        Dim attribs(0) As Attribute
        keep(0) = "ActivityDate"
        keep(1) = "AddedBy"
        keep(2) = "AddedOn"
        keep(3) = "Appeal"
        keep(4) = "AppealActivityCode"
        keep(5) = "Campaign"
        keep(6) = "ChangedBy"
        keep(7) = "ChangedOn"
        keep(8) = "ConcurrencyId"
        keep(9) = "ContactCount"
        keep(10) = "Description"
        keep(11) = "Fund"
        keep(12) = "FundRaisingAppealActivityId"
        keep(13) = "KeyCode"
        keep(14) = "ListCode"
        keep(15) = "MarketCode"
        keep(16) = "OrganizationId"
        keep(17) = "OrganizationUnitId"
        attribs(0) = New BindableAttribute(True)
        ' Reads the descriptors for the type App maps FundRaisingAppealActivity to, using the
        ' BindableAttribute filter in attribs, and then reorders them to match keep.
        Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(FundRaisingAppealActivity)), attribs).Sort(keep)
    End Function
#End Region

End Class

End Namespace
