' Wraps one application permission record as a bindable business object. The record links a
' PermissionCode and an Application to a GroupId, an OrganizationId and an OrganizationUnitId.
' Properties convert base class field values with CStr, CDate or CLng and write back through
' Setter under the same field name. The audit fields and ConcurrencyId have getters only.
' Constructors attach it to PersonaSecurityApplicationPermissions, and PropertyDescriptors lists
' its ten bindable properties in a fixed order.
Imports Milerel.API.Core

Namespace PersonaSecurityInfo

  <Serializable()> _
  <System.ComponentModel.Description("Persona Security Application Permission")> _
  Public Class PersonaSecurityApplicationPermission
    Inherits BusinessObject

    ''' <summary>
    ''' One logger per class, used by the serialization hooks only.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
      ' Builds the object inside a collection with no DataRow; the base class gets Nothing for the
      ' row.
      MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
      MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
      MyBase.New(Schema)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      ' Deserialization constructor; the base class handles all restored state.
      MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType() As System.Type
      Get
        ' Reports PersonaSecurityApplicationPermissions as the collection type for this object.
        Return GetType(PersonaSecurityApplicationPermissions)
      End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
      _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
      ' Log, then delegate; the base class does the actual work of adding transient properties.
      MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
      _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
      ' Log, then delegate; the base class restores the transient properties.
      MyBase.DeserializeTransientProperties()
    End Sub
    <ComponentModel.Bindable(True)> _
    Public Overridable Property Application() As String
      Get
        ' Uses the same field name as PersonaSecurityApplication.Application. Each get or set is a
        ' lookup by this string, so a misspelt name would not be caught at compile time.
        Return CStr(Getter("Application"))
      End Get
      Set(value As String)
        Setter("Application", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property PermissionCode() As String
      Get
        Return CStr(Getter("PermissionCode"))
      End Get
      Set(value As String)
        Setter("PermissionCode", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property GroupId() As String
      Get
        Return CStr(Getter("GroupId"))
      End Get
      Set(value As String)
        Setter("GroupId", value)
      End Set
    End Property
    ''' <summary>
    ''' The audit properties from here to ConcurrencyId are get-only.
    ''' </summary>
    <ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
      Get
        Return CStr(Getter("AddedBy"))
      End Get
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As DateTime
      Get
        Return CDate(Getter("AddedOn"))
      End Get
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
      Get
        Return CStr(Getter("ChangedBy"))
      End Get
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As DateTime
      Get
        Return CDate(Getter("ChangedOn"))
      End Get
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
      Get
        ' CLng turns a Nothing from Getter into 0.
        Return CLng(Getter("ConcurrencyId"))
      End Get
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

    Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
      ' Upper bound 10 means eleven slots; ten names fill indices 0 to 9, and index 10 stays
      ' Nothing.
      Dim propertyNames(10) As String
      Dim attributes(0) As Attribute
      propertyNames(0) = "Application"
      propertyNames(1) = "PermissionCode"
      propertyNames(2) = "GroupId"
      propertyNames(3) = "AddedBy"
      propertyNames(4) = "AddedOn"
      propertyNames(5) = "ChangedBy"
      propertyNames(6) = "ChangedOn"
      propertyNames(7) = "ConcurrencyId"
      propertyNames(8) = "OrganizationId"
      propertyNames(9) = "OrganizationUnitId"
      ' The filter keeps Bindable(True) properties, which is every property declared above.
      attributes(0) = New System.ComponentModel.BindableAttribute(True)
      ' The result follows the propertyNames order, which here matches the declaration order.
      Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(PersonaSecurityApplicationPermission)), attributes).Sort(propertyNames)
    End Function
  End Class
End Namespace
