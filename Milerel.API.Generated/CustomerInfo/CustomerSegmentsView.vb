' Wraps one row of a customer segments view as a bindable business object with ten properties.
' Each is read from the base class's Getter by a name equal to the property, converted with CStr
' or CDec, and written back through Setter. It keeps no private state besides the logger, so its
' transient property overrides only log and call the base. ContainerType ties it to
' CustomerSegmentsViewList. PropertyDescriptors hands binding code its bindable properties in the
' order named there, from the organization keys through the segment owner's identifiers.
Imports System.ComponentModel
Imports System.Data
Imports System.Resources
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging
Imports TIMSS.Shared

Namespace CustomerInfo
<Serializable, Description("Customer Segments View")> _
Public Class CustomerSegmentsView
    Inherits Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' Used only by the two transient property overrides, for one debug entry per call.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " New BusinessObjectName( ) "

  Public Sub New()

    MyBase.New()

  End Sub

  ''' <summary>
  ''' Passes Nothing as the row, so the base receives a container without a DataRow.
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
  ''' Deserialization constructor; info and context pass straight to the base.
  ''' </summary>
  Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

    MyBase.New(info, context)

  End Sub

#End Region


#Region " ContainerType "

  ''' <summary>
  ''' Names CustomerSegmentsViewList as the collection type for these objects.
  ''' </summary>
  Public Overrides ReadOnly Property ContainerType() As System.Type

    Get

      Return GetType(CustomerSegmentsViewList)

    End Get

  End Property

#End Region


#Region " Transient Property Overrides "

  ''' <summary>
  ''' Nothing is added past the base entries, as no property here is held in a field.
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

  ''' <summary>
  ''' Read and written under its own name string, distinct from SegmentDescription, so the two are
  ''' separate values to Getter and Setter.
  ''' </summary>
  <Bindable(True)> _
  Public Overridable Property SegmentActualDescription() As String
    Get
      Return CStr(Me.Getter("SegmentActualDescription"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("SegmentActualDescription", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property Subsystem() As String
    Get
      Return CStr(Me.Getter("Subsystem"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("Subsystem", Value)
    End Set
  End Property

  <Bindable(True)> _
  Public Overridable Property SegmentOwnerMasterCustomerId() As String
    Get
      Return CStr(Me.Getter("SegmentOwnerMasterCustomerId"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("SegmentOwnerMasterCustomerId", Value)
    End Set
  End Property

  ''' <summary>
  ''' Decimal via CDec, like SubcustomerId in CustomerSegmentMemberView, while
  ''' SegmentOwnerMasterCustomerId beside it is a String.
  ''' </summary>
  <Bindable(True)> _
  Public Overridable Property SegmentOwnerSubcustomerId() As Decimal
    Get
      Return CDec(Me.Getter("SegmentOwnerSubcustomerId"))
    End Get
    Set(ByVal Value As Decimal)
      Me.Setter("SegmentOwnerSubcustomerId", Value)
    End Set
  End Property

  #End Region


  #Region "Client Code Region "
  
  #End Region


#Region "Property Descriptors"
  ''' <summary>
  ''' Builds a ten-name order list and fetches the properties of the API type App maps from
  ''' CustomerSegmentsView with a BindableAttribute(True) argument. It sorts them with listed names
  ''' first in this order; any unlisted property follows alphabetically.
  ''' </summary>
  Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

    Dim pdc As PropertyDescriptorCollection
    Dim atts(0) As Attribute
    Dim SortOrder(10) As String

    SortOrder(0) = "OrganizationId"
    SortOrder(1) = "OrganizationUnitId"
    SortOrder(2) = "SegmentRuleCode"
    SortOrder(3) = "SegmentQualifier1"
    SortOrder(4) = "SegmentQualifier2"
    SortOrder(5) = "SegmentDescription"
    SortOrder(6) = "SegmentActualDescription"
    SortOrder(7) = "Subsystem"
    SortOrder(8) = "SegmentOwnerMasterCustomerId"
    SortOrder(9) = "SegmentOwnerSubcustomerId"

    atts(0) = New BindableAttribute(True)

    pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CustomerInfo.CustomerSegmentsView)), atts)
    Return pdc.Sort(SortOrder)

  End Function

#End Region


End Class

End Namespace
