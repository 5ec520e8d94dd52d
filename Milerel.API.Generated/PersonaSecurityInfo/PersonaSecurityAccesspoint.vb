' Wraps one accesspoint record as a bindable business object. Its typed properties read and write
' named fields through the base class Getter and Setter. Constructors can create it empty, attach
' it to a PersonaSecurityAccesspoints collection with or without an existing DataRow, build it
' from a Schema, or restore it during serialization. The code, the description and three flags are
' writable, while the added, changed and concurrency audit values have getters only. The shared
' PropertyDescriptors function gives binding code the Bindable(True) properties in a fixed order.
Imports Milerel.API.Core

Namespace PersonaSecurityInfo

  <Serializable()> _
  <System.ComponentModel.Description("Persona Security Accesspoint")> _
  Public Class PersonaSecurityAccesspoint
    Inherits BusinessObject

    ''' <summary>
    ''' One logger shared by all instances of this class, used only by the two serialization hooks
    ''' below.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
      ' Passes Nothing as the row, so the object joins the collection without an existing DataRow
      ' behind it.
      MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
      MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
      MyBase.New(Schema)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      ' Serialization constructor that the runtime calls when rebuilding a Serializable instance;
      ' the base class restores the state from info and context.
      MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType() As System.Type
      Get
        ' Reports PersonaSecurityAccesspoints as the collection type for this object.
        Return GetType(PersonaSecurityAccesspoints)
      End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
      ' Logs before delegating, so the debug entry is written even if the base call throws.
      _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
      MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
      _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
      MyBase.DeserializeTransientProperties()
    End Sub
    <ComponentModel.Bindable(True)> _
    Public Overridable Property AccesspointCode() As String
      Get
        Return CStr(Getter("AccesspointCode"))
      End Get
      Set(value As String)
        Setter("AccesspointCode", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property AccesspointDescription() As String
      Get
        Return CStr(Getter("AccesspointDescription"))
      End Get
      Set(value As String)
        Setter("AccesspointDescription", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property ActiveFlag() As Boolean
      Get
        ' If Getter returns Nothing for this field, CBool yields False rather than failing.
        Return CBool(Getter("ActiveFlag"))
      End Get
      Set(value As Boolean)
        Setter("ActiveFlag", value)
      End Set
    End Property
    ''' <summary>
    ''' The audit properties from here to ConcurrencyId have no setter, so callers of this class
    ''' cannot assign them; their values come only through the base class.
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
        ' If Getter returns Nothing, CDate yields the default DateTime rather than failing.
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
        Return CLng(Getter("ConcurrencyId"))
      End Get
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property AdministrativeFlag() As Boolean
      Get
        Return CBool(Getter("AdministrativeFlag"))
      End Get
      Set(value As Boolean)
        Setter("AdministrativeFlag", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property EntityAccesspointFlag() As Boolean
      Get
        Return CBool(Getter("EntityAccesspointFlag"))
      End Get
      Set(value As Boolean)
        Setter("EntityAccesspointFlag", value)
      End Set
    End Property

    Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
      ' A VB array bound is the last index, so this array has eleven slots. Names fill indices 0
      ' to 9, and index 10 stays Nothing, so a new property name can go at index 10 without
      ' resizing.
      Dim propertyNames(10) As String
      Dim attributes(0) As Attribute
      propertyNames(0) = "AccesspointCode"
      propertyNames(1) = "AccesspointDescription"
      propertyNames(2) = "ActiveFlag"
      propertyNames(3) = "AddedBy"
      propertyNames(4) = "AddedOn"
      propertyNames(5) = "ChangedBy"
      propertyNames(6) = "ChangedOn"
      propertyNames(7) = "ConcurrencyId"
      propertyNames(8) = "AdministrativeFlag"
      propertyNames(9) = "EntityAccesspointFlag"
      ' Only properties marked Bindable(True) pass this filter; every property above carries that
      ' attribute, while ContainerType does not.
      attributes(0) = New System.ComponentModel.BindableAttribute(True)
      ' The type is resolved through App before its properties are read, and Sort puts the
      ' descriptors in the order of propertyNames rather than in declaration order.
      Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(PersonaSecurityAccesspoint)), attributes).Sort(propertyNames)
    End Function
  End Class
End Namespace
