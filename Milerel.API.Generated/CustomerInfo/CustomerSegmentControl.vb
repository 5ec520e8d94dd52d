' Wraps one customer segment control record as a bindable business object. Its row-backed
' properties read and write named values through the base class's Getter and Setter, converting
' them with CStr, CLng, CInt, CBool or CDate. Two values are held in fields instead. The
' profile-edit flag crosses serialization through the transient property list. The read-only
' qualifier description can only be filled by code in the same assembly, through its Friend field.
' PropertyDescriptors gives binding code the bindable properties in a fixed order, and
' ContainerType ties each instance to the CustomerSegmentControls collection.
Imports System.ComponentModel
Imports System.Data
Imports System.Resources
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging
Imports TIMSS.Shared

Namespace CustomerInfo
<Serializable, Description("Customer Segment Control")> _
Public Class CustomerSegmentControl
    Inherits Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' One logger shared by all instances; only the two transient property overrides write to it,
    ''' one debug entry per call, tagged with BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Property Declarations "
  ''' <summary>
  ''' Backs CanEditIndividualProfileFlag. It is not read through Getter, so it survives
  ''' serialization only because AddTransientPropertiesForSerialization copies it into
  ''' TransientPropertyList and DeserializeTransientProperties reads it back.
  ''' </summary>
  Friend _CanEditIndividualProfileFlag As Boolean
  ''' <summary>
  ''' Starts as an empty string rather than Nothing, so QualifierDescription returns a usable string
  ''' before anything assigns it. Being Friend, it can be written only from this assembly, since the
  ''' public property has no setter.
  ''' </summary>
  Friend _QualifierDescription As String = String.Empty
#End Region

#Region " New BusinessObjectName( ) "

  Public Sub New()

    MyBase.New()

  End Sub

  ''' <summary>
  ''' Passes Nothing as the row, so the base receives a container but no DataRow; use the next
  ''' overload when a row already exists.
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
  ''' Deserialization constructor. The runtime calls it with the SerializationInfo and
  ''' StreamingContext when rebuilding an instance, and both go straight to the base.
  ''' </summary>
  Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

    MyBase.New(info, context)

  End Sub

#End Region


#Region " ContainerType "

  ''' <summary>
  ''' Tells the base which collection type holds objects of this class; it must name the
  ''' CustomerSegmentControls collection.
  ''' </summary>
  Public Overrides ReadOnly Property ContainerType() As System.Type

    Get

      Return GetType(CustomerSegmentControls)

    End Get

  End Property

#End Region


#Region " Transient Property Overrides "

  ''' <summary>
  ''' Base entries go in first, then the flag is stored under the key CanEditIndividualProfileFlag.
  ''' Checking ContainsKey lets a repeated call overwrite the entry instead of adding the same key
  ''' twice. The key string must match the one DeserializeTransientProperties reads.
  ''' </summary>
  Protected Overrides Sub AddTransientPropertiesForSerialization()

    _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

    MyBase.AddTransientPropertiesForSerialization()

    If TransientPropertyList.ContainsKey("CanEditIndividualProfileFlag") Then
      TransientPropertyList("CanEditIndividualProfileFlag") = Me.CanEditIndividualProfileFlag
    Else
      TransientPropertyList.Add("CanEditIndividualProfileFlag", Me.CanEditIndividualProfileFlag)
    End If
  End Sub

  ''' <summary>
  ''' Runs the base restore first, then copies the flag back by the same key. The stored Object is
  ''' converted to Boolean on assignment.
  ''' </summary>
  Protected Overrides Sub DeserializeTransientProperties()

    _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

    MyBase.DeserializeTransientProperties()

    Me.CanEditIndividualProfileFlag = TransientPropertyList("CanEditIndividualProfileFlag")
  End Sub

#End Region


  #Region "Business Properties and Methods "

  ''' <summary>
  ''' Changing this only updates _CanEditIndividualProfileFlag; no Setter call is made, unlike the
  ''' row-backed properties below.
  ''' </summary>
  <Bindable(True)> _
  Public Overridable Property CanEditIndividualProfileFlag As Boolean
    Get
      Return _CanEditIndividualProfileFlag
    End Get
    Set(value As Boolean)
      _CanEditIndividualProfileFlag = value
    End Set
  End Property

  ''' <summary>
  ''' The value comes only from _QualifierDescription, and the name is absent from the sort list in
  ''' PropertyDescriptors.
  ''' </summary>
  <Bindable(True)> _
  Public Overridable ReadOnly Property QualifierDescription As String
    Get
      Return _QualifierDescription
    End Get
  End Property

  ''' <summary>
  ''' Every row-backed property below follows one pattern. The getter fetches by a name string equal
  ''' to the property name and converts the result. The setter hands the value to Setter under that
  ''' name. If Getter returned Nothing, CLng, CInt and CBool would yield 0 or False, CDate the
  ''' minimum DateTime, and CStr Nothing.
  ''' </summary>
  <Bindable(True)> _
  Public Overridable Property CustomerSegmentControlId() As Long
    Get
      Return CLng(Me.Getter("CustomerSegmentControlId"))
    End Get
    Set(ByVal Value As Long)
      Me.Setter("CustomerSegmentControlId", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property OrganizationId() As String
    Get
      Return CStr(Me.Getter("OrganizationId"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("OrganizationId", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property OrganizationUnitId() As String
    Get
      Return CStr(Me.Getter("OrganizationUnitId"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("OrganizationUnitId", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property UserId() As String
    Get
      Return CStr(Me.Getter("UserId"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("UserId", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property MasterCustomerId() As String
    Get
      Return CStr(Me.Getter("MasterCustomerId"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("MasterCustomerId", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property SubCustomerId() As Integer
    Get
      Return CInt(Me.Getter("SubCustomerId"))
    End Get
    Set(ByVal Value As Integer)
      Me.Setter("SubCustomerId", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property SegmentQualifier1() As String
    Get
      Return CStr(Me.Getter("SegmentQualifier1"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("SegmentQualifier1", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property SegmentQualifier2() As String
    Get
      Return CStr(Me.Getter("SegmentQualifier2"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("SegmentQualifier2", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property SegmentControlFlag() As Boolean
    Get
      Return CBool(Me.Getter("SegmentControlFlag"))
    End Get
    Set(ByVal Value As Boolean)
      Me.Setter("SegmentControlFlag", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property WebSegmentControlFlag() As Boolean
    Get
      Return CBool(Me.Getter("WebSegmentControlFlag"))
    End Get
    Set(ByVal Value As Boolean)
      Me.Setter("WebSegmentControlFlag", Value)
    End Set
  End Property

  ''' <summary>
  ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have getters only, so callers of this
  ''' class cannot assign them.
  ''' </summary>
  <Bindable(True)> _
  Public Overridable ReadOnly Property AddedBy() As String
    Get
      Return CStr(Me.Getter("AddedBy"))
    End Get
  End Property

  <Bindable(True)> _
  Public Overridable ReadOnly Property AddedOn() As DateTime
    Get
      Return CDate(Me.Getter("AddedOn"))
    End Get
  End Property

  <Bindable(True)> _
  Public Overridable ReadOnly Property ChangedBy() As String
    Get
      Return CStr(Me.Getter("ChangedBy"))
    End Get
  End Property

  <Bindable(True)> _
  Public Overridable ReadOnly Property ChangedOn() As DateTime
    Get
      Return CDate(Me.Getter("ChangedOn"))
    End Get
  End Property

  <Bindable(True)> _
  Public Overridable ReadOnly Property ConcurrencyId() As Long
    Get
      Return CLng(Me.Getter("ConcurrencyId"))
    End Get
  End Property

  <Bindable(True)> _
  Public Overridable Property ReadOnlyFlag() As Boolean
    Get
      Return CBool(Me.Getter("ReadOnlyFlag"))
    End Get
    Set(ByVal Value As Boolean)
      Me.Setter("ReadOnlyFlag", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property CanAddMemberFlag() As Boolean
    Get
      Return CBool(Me.Getter("CanAddMemberFlag"))
    End Get
    Set(ByVal Value As Boolean)
      Me.Setter("CanAddMemberFlag", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property CanRemoveMemberFlag() As Boolean
    Get
      Return CBool(Me.Getter("CanRemoveMemberFlag"))
    End Get
    Set(ByVal Value As Boolean)
      Me.Setter("CanRemoveMemberFlag", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property CanPlaceOrderFlag() As Boolean
    Get
      Return CBool(Me.Getter("CanPlaceOrderFlag"))
    End Get
    Set(ByVal Value As Boolean)
      Me.Setter("CanPlaceOrderFlag", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property CanEditSegmentOwnerFlag() As Boolean
    Get
      Return CBool(Me.Getter("CanEditSegmentOwnerFlag"))
    End Get
    Set(ByVal Value As Boolean)
      Me.Setter("CanEditSegmentOwnerFlag", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property CanAssignGroupManager() As Boolean
    Get
      Return CBool(Me.Getter("CanAssignGroupManager"))
    End Get
    Set(ByVal Value As Boolean)
      Me.Setter("CanAssignGroupManager", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property BeginDate() As DateTime
    Get
      Return CDate(Me.Getter("BeginDate"))
    End Get
    Set(ByVal Value As DateTime)
      Me.Setter("BeginDate", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property EndDate() As DateTime
    Get
      Return CDate(Me.Getter("EndDate"))
    End Get
    Set(ByVal Value As DateTime)
      Me.Setter("EndDate", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property SegmentRuleCode() As String
    Get
      Return CStr(Me.Getter("SegmentRuleCode"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("SegmentRuleCode", Value)
    End Set
  End Property

  #End Region


  #Region "Client Code Region "
  
  #End Region

#Region "Property Descriptors"
  ''' <summary>
  ''' Names 24 properties in display order and fetches the properties of the API type that App maps
  ''' from CustomerSegmentControl. It returns them sorted by that order. A name string that does not
  ''' match a property exactly simply takes no place.
  ''' </summary>
  Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

    Dim pdc As PropertyDescriptorCollection
    Dim atts(0) As Attribute
    Dim SortOrder(24) As String

    SortOrder(0) = "CustomerSegmentControlId"
    SortOrder(1) = "OrganizationId"
    SortOrder(2) = "OrganizationUnitId"
    SortOrder(3) = "UserId"
    SortOrder(4) = "MasterCustomerId"
    SortOrder(5) = "SubCustomerId"
    SortOrder(6) = "SegmentRuleCode"
    SortOrder(7) = "SegmentQualifier1"
    SortOrder(8) = "SegmentQualifier2"
    SortOrder(9) = "SegmentControlFlag"
    SortOrder(10) = "WebSegmentControlFlag"
    SortOrder(11) = "AddedBy"
    SortOrder(12) = "AddedOn"
    SortOrder(13) = "ChangedBy"
    SortOrder(14) = "ChangedOn"
    SortOrder(15) = "ConcurrencyId"
    SortOrder(16) = "ReadOnlyFlag"
    SortOrder(17) = "CanAddMemberFlag"
    SortOrder(18) = "CanRemoveMemberFlag"
    SortOrder(19) = "CanPlaceOrderFlag"
    SortOrder(20) = "CanEditSegmentOwnerFlag"
    SortOrder(21) = "CanAssignGroupManager"
    SortOrder(22) = "BeginDate"
    SortOrder(23) = "EndDate"

    ' The one-element attribute array passed to TypeCache.GetProperties holds
    ' BindableAttribute(True), the attribute every property above carries.
    atts(0) = New BindableAttribute(True)

    pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CustomerInfo.CustomerSegmentControl)), atts)
    ' PropertyDescriptorCollection.Sort puts the named properties first, in array order, and any
    ' others after them alphabetically. For example, CanEditIndividualProfileFlag and
    ' QualifierDescription, if present, are unlisted, so both follow EndDate, with
    ' CanEditIndividualProfileFlag first.
    Return pdc.Sort(SortOrder)

  End Function

#End Region


End Class

End Namespace
