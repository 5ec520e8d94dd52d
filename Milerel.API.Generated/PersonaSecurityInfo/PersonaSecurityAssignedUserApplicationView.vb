' Exposes one row of an assigned user application view as a bindable business object. Each row
' carries OrganizationId, OrganizationUnitId and UserId together with the application type,
' application and permission codes and their descriptions. All nine properties are strings, each
' read through Getter and written through Setter under its own field name, and there are no audit
' or concurrency fields. Instances report PersonaSecurityAssignedUserApplicationViewList as their
' collection type. PropertyDescriptors returns the properties in a fixed order that moves
' ApplicationTypeCode ahead of its description.
Imports Milerel.API.Core

Namespace PersonaSecurityInfo

  <Serializable()> _
  <System.ComponentModel.Description("Persona Security Assigned User Application View")> _
  Public Class PersonaSecurityAssignedUserApplicationView
    Inherits BusinessObject

    ''' <summary>
    ''' Logger shared across instances, used by the serialization hooks only.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
      ' Container without a DataRow; the base class receives Nothing for the row.
      MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
      MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
      MyBase.New(Schema)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      ' Deserialization constructor; the base class restores the state from info and context.
      MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType() As System.Type
      Get
        ' Reports PersonaSecurityAssignedUserApplicationViewList as the collection type for this
        ' object.
        Return GetType(PersonaSecurityAssignedUserApplicationViewList)
      End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
      _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
      ' Log before delegating to the base class.
      MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
      _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
      ' Log before delegating to the base class restore.
      MyBase.DeserializeTransientProperties()
    End Sub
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
    Public Overridable Property UserId() As String
      Get
        Return CStr(Getter("UserId"))
      End Get
      Set(value As String)
        Setter("UserId", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property ApplicationTypeDescription() As String
      Get
        ' Declared before ApplicationTypeCode, but PropertyDescriptors lists the code first.
        Return CStr(Getter("ApplicationTypeDescription"))
      End Get
      Set(value As String)
        Setter("ApplicationTypeDescription", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property Application() As String
      Get
        ' Uses the same Application field name as PersonaSecurityApplication and
        ' PersonaSecurityApplicationPermission.
        Return CStr(Getter("Application"))
      End Get
      Set(value As String)
        Setter("Application", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property ApplicationDescription() As String
      Get
        Return CStr(Getter("ApplicationDescription"))
      End Get
      Set(value As String)
        Setter("ApplicationDescription", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property PermissionCode() As String
      Get
        ' The code and its description are both settable here, and nothing in this class keeps
        ' them consistent with each other.
        Return CStr(Getter("PermissionCode"))
      End Get
      Set(value As String)
        Setter("PermissionCode", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property PermissionDescription() As String
      Get
        Return CStr(Getter("PermissionDescription"))
      End Get
      Set(value As String)
        Setter("PermissionDescription", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property ApplicationTypeCode() As String
      Get
        Return CStr(Getter("ApplicationTypeCode"))
      End Get
      Set(value As String)
        Setter("ApplicationTypeCode", value)
      End Set
    End Property

    Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
      ' Upper bound 9 means ten slots; nine names fill indices 0 to 8, and index 9 stays Nothing.
      Dim propertyNames(9) As String
      Dim attributes(0) As Attribute
      propertyNames(0) = "OrganizationId"
      propertyNames(1) = "OrganizationUnitId"
      propertyNames(2) = "UserId"
      ' Listed fourth, ahead of ApplicationTypeDescription, though declared last.
      propertyNames(3) = "ApplicationTypeCode"
      propertyNames(4) = "ApplicationTypeDescription"
      propertyNames(5) = "Application"
      propertyNames(6) = "ApplicationDescription"
      propertyNames(7) = "PermissionCode"
      propertyNames(8) = "PermissionDescription"
      attributes(0) = New System.ComponentModel.BindableAttribute(True)
      ' Descriptors are filtered to Bindable(True) and ordered by propertyNames.
      Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(PersonaSecurityAssignedUserApplicationView)), attributes).Sort(propertyNames)
    End Function
  End Class
End Namespace
