' Wraps one accesspoint permission record as a bindable business object over named base class
' fields. The record ties an AccesspointCode to a GroupId, an OrganizationId and an
' OrganizationUnitId. Each getter converts what Getter returns for its field name with CStr, CDate
' or CLng, and each setter hands the value to Setter under the same name. When a container is
' given, the constructors attach the object to PersonaSecurityAccesspointPermissions. Audit and
' concurrency values are read-only here, and PropertyDescriptors returns the bindable properties
' in a fixed order.
Imports Milerel.API.Core

Namespace PersonaSecurityInfo

  <Serializable()> _
  <System.ComponentModel.Description("Persona Security Accesspoint Permission")> _
  Public Class PersonaSecurityAccesspointPermission
    Inherits BusinessObject

    ''' <summary>
    ''' Class-wide logger used only for the serialization debug entries.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
      ' No DataRow is supplied, so the base class receives Nothing for the row.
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
        ' Reports PersonaSecurityAccesspointPermissions as the collection type for this object.
        Return GetType(PersonaSecurityAccesspointPermissions)
      End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
      ' Logs first, then lets the base class add the transient properties.
      _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
      MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
      ' Same pattern on the way back: log, then let the base class restore the transient
      ' properties.
      _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
      MyBase.DeserializeTransientProperties()
    End Sub
    <ComponentModel.Bindable(True)> _
    Public Overridable Property GroupId() As String
      Get
        Return CStr(Getter("GroupId"))
      End Get
      Set(value As String)
        Setter("GroupId", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property AccesspointCode() As String
      Get
        ' Uses the same field name as PersonaSecurityAccesspoint, so both objects read a field
        ' called AccesspointCode.
        Return CStr(Getter("AccesspointCode"))
      End Get
      Set(value As String)
        Setter("AccesspointCode", value)
      End Set
    End Property
    ''' <summary>
    ''' The audit properties from here to ConcurrencyId have no setter, so they change only through
    ''' the base class.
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
        ' If Getter returns Nothing, CLng yields 0.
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
      ' Upper bound 9 gives ten slots; nine names fill indices 0 to 8, and index 9 stays Nothing.
      Dim propertyNames(9) As String
      Dim attributes(0) As Attribute
      propertyNames(0) = "GroupId"
      propertyNames(1) = "AccesspointCode"
      propertyNames(2) = "AddedBy"
      propertyNames(3) = "AddedOn"
      propertyNames(4) = "ChangedBy"
      propertyNames(5) = "ChangedOn"
      propertyNames(6) = "ConcurrencyId"
      propertyNames(7) = "OrganizationId"
      propertyNames(8) = "OrganizationUnitId"
      ' Filters to Bindable(True) properties, which covers all nine declared above.
      attributes(0) = New System.ComponentModel.BindableAttribute(True)
      ' Descriptors come back ordered as listed in propertyNames, with any remaining ones after
      ' them.
      Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(PersonaSecurityAccesspointPermission)), attributes).Sort(propertyNames)
    End Function
  End Class
End Namespace
