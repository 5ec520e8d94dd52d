' Wraps one customer segment member record as a bindable business object. Each property reads its
' value from the base class's Getter by a name matching the property and converts it with CStr,
' CLng, CInt or CDate. Each setter hands the new value to Setter under the same name. Unlike
' CustomerSegmentControl it keeps no field-backed values, so its transient property overrides add
' nothing but a debug log line before deferring to the base. ContainerType links instances to the
' CustomerSegmentMembers collection, and PropertyDescriptors returns the bindable properties in a
' fixed order for data binding.
Imports System.ComponentModel
Imports System.Data
Imports System.Resources
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging
Imports TIMSS.Shared

Namespace CustomerInfo
<Serializable, Description("Customer Segment Member")> _
Public Class CustomerSegmentMember
    Inherits Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' Shared by all instances; used only by the two transient property overrides.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " New BusinessObjectName( ) "

  Public Sub New()

    MyBase.New()

  End Sub

  ''' <summary>
  ''' Passes Nothing for the row, so only the container reaches the base.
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
  ''' Deserialization constructor the runtime calls when rebuilding an instance; info and context go
  ''' straight to the base.
  ''' </summary>
  Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

    MyBase.New(info, context)

  End Sub

#End Region


#Region " ContainerType "

  ''' <summary>
  ''' Names CustomerSegmentMembers as the collection type that holds these objects.
  ''' </summary>
  Public Overrides ReadOnly Property ContainerType() As System.Type

    Get

      Return GetType(CustomerSegmentMembers)

    End Get

  End Property

#End Region


#Region " Transient Property Overrides "

  ''' <summary>
  ''' Only logs and defers to the base. A new field-backed property would need its own key written
  ''' here and read back in DeserializeTransientProperties, as CustomerSegmentControl does for its
  ''' flag.
  ''' </summary>
  Protected Overrides Sub AddTransientPropertiesForSerialization()

    _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

    MyBase.AddTransientPropertiesForSerialization()


  End Sub

  Protected Overrides Sub DeserializeTransientProperties()

    _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

    MyBase.DeserializeTransientProperties()

 
  End Sub

#End Region


  #Region "Business Properties and Methods "

  <Bindable(True)> _
  Public Overridable Property CustomerSegmentId() As Long
    Get
      Return CLng(Me.Getter("CustomerSegmentId"))
    End Get
    Set(ByVal Value As Long)
      Me.Setter("CustomerSegmentId", Value)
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
  Public Overridable Property MasterCustomerId() As String
    Get
      Return CStr(Me.Getter("MasterCustomerId"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("MasterCustomerId", Value)
    End Set
  End Property

  ''' <summary>
  ''' Integer here, whereas CustomerSegmentMemberView exposes its SubcustomerId as Decimal, so
  ''' copying a view value into this property goes through a conversion; CInt rounds a fractional
  ''' Decimal to the nearest even integer, e.g. 2.5 becomes 2.
  ''' </summary>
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
  Public Overridable Property SegmentLinkId1() As String
    Get
      Return CStr(Me.Getter("SegmentLinkId1"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("SegmentLinkId1", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property SegmentLinkId2() As String
    Get
      Return CStr(Me.Getter("SegmentLinkId2"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("SegmentLinkId2", Value)
    End Set
  End Property

  ''' <summary>
  ''' The audit fields and ConcurrencyId below have getters only, so this class offers no way to
  ''' assign them.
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
  ''' Lists 15 property names in display order and fetches the properties of the API type App maps
  ''' from CustomerSegmentMember, passing a BindableAttribute(True) argument. It then sorts them by
  ''' that list. Sort places any property not listed after the listed ones, alphabetically.
  ''' </summary>
  Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

    Dim pdc As PropertyDescriptorCollection
    Dim atts(0) As Attribute
    Dim SortOrder(15) As String

    SortOrder(0) = "CustomerSegmentId"
    SortOrder(1) = "OrganizationId"
    SortOrder(2) = "OrganizationUnitId"
    SortOrder(3) = "MasterCustomerId"
    SortOrder(4) = "SubCustomerId"
    SortOrder(5) = "SegmentRuleCode"
    SortOrder(6) = "SegmentQualifier1"
    SortOrder(7) = "SegmentQualifier2"
    SortOrder(8) = "SegmentLinkId1"
    SortOrder(9) = "SegmentLinkId2"
    SortOrder(10) = "AddedBy"
    SortOrder(11) = "AddedOn"
    SortOrder(12) = "ChangedBy"
    SortOrder(13) = "ChangedOn"
    SortOrder(14) = "ConcurrencyId"

    atts(0) = New BindableAttribute(True)

    ' The type passed in is this class, but the descriptors come from whatever type
    ' GetAPITypeForInterface returns for it.
    pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CustomerInfo.CustomerSegmentMember)), atts)
    Return pdc.Sort(SortOrder)

  End Function

#End Region


End Class

End Namespace
