' Wraps one application record as a bindable business object whose properties map one to one onto
' named fields, read with Getter and written with Setter. Besides the Application key, its
' description and ApplicationTypeCode, it carries seven Boolean flags. Each flag is read through
' CBool, so a Nothing from Getter reads as False. The audit fields and ConcurrencyId are get-only.
' Constructors attach it to a PersonaSecurityApplications collection, build it from a Schema or
' restore it from serialized state. PropertyDescriptors gives binding code its properties in a
' fixed order that differs from the declaration order.
Imports Milerel.API.Core

Namespace PersonaSecurityInfo

  <Serializable()> _
  <System.ComponentModel.Description("Persona Security Application")> _
  Public Class PersonaSecurityApplication
    Inherits BusinessObject

    ''' <summary>
    ''' Shared by all instances and written to only by the two serialization hooks below.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
      MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
      ' Passes both the collection and an existing DataRow straight to the base class.
      MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
      MyBase.New(Schema)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      ' The runtime calls this when a serialized instance is rebuilt; the base constructor reads
      ' info and context.
      MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType() As System.Type
      Get
        ' Reports PersonaSecurityApplications as the collection type for this object.
        Return GetType(PersonaSecurityApplications)
      End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
      ' The debug entry comes before the base call, so the log shows the hook was entered even if
      ' the base class fails.
      _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
      MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
      _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
      MyBase.DeserializeTransientProperties()
    End Sub
    <ComponentModel.Bindable(True)> _
    Public Overridable Property Application() As String
      Get
        ' The field is named Application, the same as the property;
        ' PersonaSecurityApplicationPermission and the assigned user application view use that
        ' field name too.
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
    Public Overridable Property ActiveFlag() As Boolean
      Get
        Return CBool(Getter("ActiveFlag"))
      End Get
      Set(value As Boolean)
        Setter("ActiveFlag", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
      Get
        Return CStr(Getter("AddedBy"))
      End Get
    End Property
    ''' <summary>
    ''' AddedOn and ChangedOn go through CDate, so a Nothing from Getter becomes the default
    ''' DateTime.
    ''' </summary>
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
    ''' <summary>
    ''' Get-only, so this class gives callers no way to change the concurrency value.
    ''' </summary>
    <ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
      Get
        Return CLng(Getter("ConcurrencyId"))
      End Get
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property StandaloneFlag() As Boolean
      Get
        Return CBool(Getter("StandaloneFlag"))
      End Get
      Set(value As Boolean)
        Setter("StandaloneFlag", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property OverrideSecurityFlag() As Boolean
      Get
        Return CBool(Getter("OverrideSecurityFlag"))
      End Get
      Set(value As Boolean)
        Setter("OverrideSecurityFlag", value)
      End Set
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
    Public Overridable Property EnforceSegmentation() As Boolean
      Get
        Return CBool(Getter("EnforceSegmentation"))
      End Get
      Set(value As Boolean)
        Setter("EnforceSegmentation", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property AdvanceSearchFlag() As Boolean
      Get
        Return CBool(Getter("AdvanceSearchFlag"))
      End Get
      Set(value As Boolean)
        Setter("AdvanceSearchFlag", value)
      End Set
    End Property
    <ComponentModel.Bindable(True)> _
    Public Overridable Property AllowUserViewFlag() As Boolean
      Get
        Return CBool(Getter("AllowUserViewFlag"))
      End Get
      Set(value As Boolean)
        Setter("AllowUserViewFlag", value)
      End Set
    End Property
    ''' <summary>
    ''' Declared last but listed third in PropertyDescriptors, so it appears right after the
    ''' description when bound.
    ''' </summary>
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
      ' Upper bound 15 yields sixteen slots; fifteen names fill indices 0 to 14, and index 15
      ' stays Nothing.
      Dim propertyNames(15) As String
      Dim attributes(0) As Attribute
      propertyNames(0) = "Application"
      propertyNames(1) = "ApplicationDescription"
      ' ApplicationTypeCode sits here rather than at its declaration position, so Sort places it
      ' beside the application name and description.
      propertyNames(2) = "ApplicationTypeCode"
      propertyNames(3) = "ActiveFlag"
      propertyNames(4) = "AddedBy"
      propertyNames(5) = "AddedOn"
      propertyNames(6) = "ChangedBy"
      propertyNames(7) = "ChangedOn"
      propertyNames(8) = "ConcurrencyId"
      propertyNames(9) = "StandaloneFlag"
      propertyNames(10) = "OverrideSecurityFlag"
      propertyNames(11) = "AdministrativeFlag"
      propertyNames(12) = "EnforceSegmentation"
      propertyNames(13) = "AdvanceSearchFlag"
      propertyNames(14) = "AllowUserViewFlag"
      ' Keeps only properties marked Bindable(True); all fifteen properties above carry it.
      attributes(0) = New System.ComponentModel.BindableAttribute(True)
      ' Sort applies the propertyNames order to the descriptors found for the type that App
      ' resolves from this class.
      Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(PersonaSecurityApplication)), attributes).Sort(propertyNames)
    End Function
  End Class
End Namespace
