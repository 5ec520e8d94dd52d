' Exposes one row of an assigned user accesspoint view as a bindable business object. Each row
' pairs a UserId, OrganizationId and OrganizationUnitId with an Accesspoint and its Description.
' All five properties are strings, read through Getter and written through Setter by field name,
' and there are no audit or concurrency fields. Instances report
' PersonaSecurityAssignedUserAccesspointViewList as their collection type, and PropertyDescriptors
' returns the five properties in declaration order.
Imports Milerel.API.Core

Namespace PersonaSecurityInfo

  <Serializable()> _
  <System.ComponentModel.Description("Persona Security Assigned User Accesspoint View")> _
  Public Class PersonaSecurityAssignedUserAccesspointView
    Inherits BusinessObject

    ''' <summary>
    ''' Class-wide logger used only by the serialization hooks.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
      ' No DataRow is given, so the base class receives Nothing for it.
      MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
      MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
      MyBase.New(Schema)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType() As System.Type
      Get
        ' Reports PersonaSecurityAssignedUserAccesspointViewList as the collection type for this
        ' object.
        Return GetType(PersonaSecurityAssignedUserAccesspointViewList)
      End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
      _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
      ' Log, then let the base class add the transient properties.
      MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
      _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
      MyBase.DeserializeTransientProperties()
    End Sub
    <ComponentModel.Bindable(True)> _
    Public Overridable Property UserId() As String
      Get
        ' CStr leaves a Nothing from Getter as Nothing, so callers may get Nothing back.
        Return CStr(Getter("UserId"))
      End Get
      Set(value As String)
        Setter("UserId", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property OrganizationId() As String
      Get
        Return CStr(Getter("OrganizationId"))
      End Get
      Set(value As String)
        Setter("OrganizationId", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property OrganizationUnitId() As String
      Get
        Return CStr(Getter("OrganizationUnitId"))
      End Get
      Set(value As String)
        Setter("OrganizationUnitId", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property Description() As String
      Get
        Return CStr(Getter("Description"))
      End Get
      Set(value As String)
        Setter("Description", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property Accesspoint() As String
      Get
        ' The field is named Accesspoint here, not AccesspointCode as in the accesspoint objects,
        ' so the two are read by different field names.
        Return CStr(Getter("Accesspoint"))
      End Get
      Set(value As String)
        Setter("Accesspoint", value)
      End Set
    End Property

    Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
      ' Upper bound 5 gives six slots; five names fill indices 0 to 4, and index 5 stays Nothing.
      Dim propertyNames(5) As String
      Dim attributes(0) As Attribute
      propertyNames(0) = "UserId"
      propertyNames(1) = "OrganizationId"
      propertyNames(2) = "OrganizationUnitId"
      propertyNames(3) = "Description"
      propertyNames(4) = "Accesspoint"
      attributes(0) = New System.ComponentModel.BindableAttribute(True)
      ' Keeps the Bindable(True) properties and orders them by propertyNames.
      Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(PersonaSecurityAssignedUserAccesspointView)), attributes).Sort(propertyNames)
    End Function
  End Class
End Namespace
