' Wraps one row of a customer segment member view as a bindable business object with eight
' properties. Each is read from the base class's Getter by its own name, converted with CStr or
' CDec, and written back through Setter. It holds no private state besides the logger, so the
' transient property overrides only log and call the base. ContainerType ties instances to
' CustomerSegmentMemberViewList, and PropertyDescriptors returns the bindable properties in the
' order listed there.
Imports System.ComponentModel
Imports System.Data
Imports System.Resources
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging
Imports TIMSS.Shared

Namespace CustomerInfo
<Serializable, Description("Customer Segment Member View")> _
Public Class CustomerSegmentMemberView
    Inherits Milerel.API.Core.BusinessObject

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " New BusinessObjectName( ) "

  Public Sub New()

    MyBase.New()

  End Sub

  ''' <summary>
  ''' Passes Nothing as the row, so the base gets a container only.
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
  ''' Deserialization constructor; the runtime supplies info and context, which go unchanged to the
  ''' base.
  ''' </summary>
  Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

    MyBase.New(info, context)

  End Sub

#End Region


#Region " ContainerType "

  ''' <summary>
  ''' Links this type to CustomerSegmentMemberViewList as its holding collection.
  ''' </summary>
  Public Overrides ReadOnly Property ContainerType() As System.Type

    Get

      Return GetType(CustomerSegmentMemberViewList)

    End Get

  End Property

#End Region


#Region " Transient Property Overrides "

  ''' <summary>
  ''' Adds no entries of its own beyond the base, since this class keeps no field-backed property
  ''' values.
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
  ''' The name string is SubcustomerId with a lower-case c, matching the property. CDec converts the
  ''' value, so an Integer such as 3 from CustomerSegmentMember's SubCustomerId becomes 3D without
  ''' loss.
  ''' </summary>
  <Bindable(True)> _
  Public Overridable Property SubcustomerId() As Decimal
    Get
      Return CDec(Me.Getter("SubcustomerId"))
    End Get
    Set(ByVal Value As Decimal)
      Me.Setter("SubcustomerId", Value)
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
  Public Overridable Property SegmentDescription() As String
    Get
      Return CStr(Me.Getter("SegmentDescription"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("SegmentDescription", Value)
    End Set
  End Property

  #End Region


  #Region "Client Code Region "
  
  #End Region


#Region "Property Descriptors"
  ''' <summary>
  ''' Eight names fix the order of the returned descriptors. Properties of the API type App maps
  ''' from this class are fetched with a BindableAttribute(True) argument, then sorted: listed names
  ''' first in this order, any others alphabetically after them.
  ''' </summary>
  Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

    Dim pdc As PropertyDescriptorCollection
    Dim atts(0) As Attribute
    Dim SortOrder(8) As String

    SortOrder(0) = "OrganizationId"
    SortOrder(1) = "OrganizationUnitId"
    SortOrder(2) = "MasterCustomerId"
    SortOrder(3) = "SubcustomerId"
    SortOrder(4) = "SegmentRuleCode"
    SortOrder(5) = "SegmentQualifier1"
    SortOrder(6) = "SegmentQualifier2"
    SortOrder(7) = "SegmentDescription"

    atts(0) = New BindableAttribute(True)

    pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CustomerInfo.CustomerSegmentMemberView)), atts)
    Return pdc.Sort(SortOrder)

  End Function

#End Region


End Class

End Namespace
