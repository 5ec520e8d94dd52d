' Exposes one application resource row as a bindable business object. Each column-backed property
' reads or writes its column by name through the base class Getter and Setter, converting with
' CStr, CDate or CBool on every read. FullLocalPath and IsFileUploadRequired are held in plain
' fields instead of the row. They survive serialization only because
' AddTransientPropertiesForSerialization copies them into TransientPropertyList and
' DeserializeTransientProperties copies them back. PropertyDescriptors hands binding code the
' Bindable properties in a fixed order, and ContainerType pairs the class with
' ApplicationResources.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace ApplicationInfo
	''' <summary>
	''' Serializable marks the type for runtime serialization, which rebuilds instances through the
	''' (info, context) constructor further down.
	''' </summary>
	<Serializable()>
    <Description("Application Resource")>
    public class ApplicationResource
		Inherits Milerel.API.Core.BusinessObject

		''' <summary>
		''' A single logger shared by all instances; both serialization hooks write a debug entry
		''' through it, tagged with the current BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		
		Public Sub New()

		End Sub

		''' <summary>
		''' Passes Nothing as the row, so no existing DataRow is supplied, unlike the two-argument
		''' form below.
		''' </summary>
		Public Sub New(Container As BusinessObjectCollection)
		    MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
		  MyBase.New(Container, Row)
		End Sub

		Public Sub New(Schema As Schema)
		    MyBase.New(Schema)
		End Sub

		''' <summary>
		''' The base class restores state from info; this class's own field-backed values are
		''' restored in the DeserializeTransientProperties override.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
		  MyBase.New(info, context)
		End Sub

		Public Overrides ReadOnly Property ContainerType() As System.Type
    Get
      ' Names ApplicationResources as the matching collection type, so renaming either class means
      ' updating this GetType.
      Return GetType(Milerel.API.Generated.ApplicationInfo.ApplicationResources)
    End Get
    End Property

		'Supports Property Transient Behavior (SERIALIZATION SUPPORT ONLY)
		Protected Overrides Sub AddTransientPropertiesForSerialization()
		  _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")  
			' The base entries go into the list first, then this class writes its two field-backed
			' values under their property names.
			MyBase.AddTransientPropertiesForSerialization()

      'Serialize FullLocalPath
      If Me.TransientPropertyList.ContainsKey("FullLocalPath") Then
        ' Checking ContainsKey first means serializing the same object twice overwrites the stored
        ' value instead of adding a second "FullLocalPath" entry.
        Me.TransientPropertyList("FullLocalPath") = FullLocalPath
      Else
        Me.TransientPropertyList.Add("FullLocalPath", FullLocalPath)
      End If

      'Serialize IsFileUploadRequired
      If Me.TransientPropertyList.ContainsKey("IsFileUploadRequired") Then
        ' Same overwrite-or-add pattern; the key strings here must match the ones read back in
        ' DeserializeTransientProperties.
        Me.TransientPropertyList("IsFileUploadRequired") = IsFileUploadRequired
      Else
        Me.TransientPropertyList.Add("IsFileUploadRequired", IsFileUploadRequired)
      End If
		End Sub

		'Supports Property Transient Behavior (SERIALIZATION SUPPORT ONLY)
		Protected Overrides Sub DeserializeTransientProperties()
		  _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")  
			MyBase.DeserializeTransientProperties()
      ' Reads back by the same key written during serialization; CType of a Nothing entry leaves
      ' FullLocalPath as Nothing rather than String.Empty.
      FullLocalPath = CType(Me.TransientPropertyList("FullLocalPath"), String)
      ' CType of a Nothing entry to Boolean gives False, the same as an unset
      ' _IsFileUploadRequired.
      IsFileUploadRequired = CType(Me.TransientPropertyList("IsFileUploadRequired"), Boolean)
		End Sub

		'Supports Property Transient Behavior
    Friend _FullLocalPath As String = String.Empty
		''' <summary>
		''' Backed by the Friend field _FullLocalPath, which starts as String.Empty, rather than a
		''' row column, so it travels across serialization only through the transient list.
		''' </summary>
		<Bindable(true)> _
		Public Overridable Property FullLocalPath() As String
			Get
				Return _FullLocalPath
			End Get
      Set(value As String)
        _FullLocalPath = Value
      End Set
		End Property
		'Supports Property Transient Behavior
    Friend _IsFileUploadRequired As Boolean
		''' <summary>
		''' Field-backed like FullLocalPath; _IsFileUploadRequired is False until set or restored.
		''' </summary>
		<Bindable(true)> _
		Public Overridable Property IsFileUploadRequired() As Boolean
			Get
				Return _IsFileUploadRequired
			End Get
      Set(value As Boolean)
        _IsFileUploadRequired = Value
      End Set
		End Property

		''' <summary>
		''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no Setter call, so this
		''' class only ever reads those columns.
		''' </summary>
		<Bindable(true)>
    Public Overridable ReadOnly Property AddedBy() As String
      Get
        Return CStr(Me.Getter("AddedBy"))
      End Get
    End Property


		<Bindable(true)>
    Public Overridable ReadOnly Property AddedOn() As Date
      Get
        Return CDate(Me.Getter("AddedOn"))
      End Get
    End Property


		<Bindable(true)>
    Public Overridable ReadOnly Property ChangedBy() As String
      Get
        Return CStr(Me.Getter("ChangedBy"))
      End Get
    End Property


		<Bindable(true)>
    Public Overridable ReadOnly Property ChangedOn() As Date
      Get
        Return CDate(Me.Getter("ChangedOn"))
      End Get
    End Property


		''' <summary>
		''' Each read-write property passes the same literal column name to Getter and Setter, and
		''' the two strings must match for a write to land where the read looks.
		''' </summary>
		<Bindable(true)>
    Public Overridable Property Command() As String
      Get
        Return CStr(Me.Getter("Command"))
      End Get
      Set(value As String)
        Setter("Command", Value)
      End Set
    End Property


		''' <summary>
		''' Converted with CStr here, whereas ApplicationSchemaDefinition and
		''' ApplicationStandardLetter read ConcurrencyId with CLng.
		''' </summary>
		<Bindable(true)>
    Public Overridable ReadOnly Property ConcurrencyId() As String
      Get
        Return CStr(Me.Getter("ConcurrencyId"))
      End Get
    End Property


		<Bindable(true)>
    Public Overridable Property Description() As String
      Get
        Return CStr(Me.Getter("Description"))
      End Get
      Set(value As String)
        Setter("Description", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property FileName() As String
      Get
        Return CStr(Me.Getter("FileName"))
      End Get
      Set(value As String)
        Setter("FileName", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property FixedNameFlag() As Boolean
      Get
        Return CBool(Me.Getter("FixedNameFlag"))
      End Get
      Set(value As Boolean)
        Setter("FixedNameFlag", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property OverridableFlag() As Boolean
      Get
        Return CBool(Me.Getter("OverridableFlag"))
      End Get
      Set(value As Boolean)
        Setter("OverridableFlag", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property ResourceId() As String
      Get
        Return CStr(Me.Getter("ResourceId"))
      End Get
      Set(value As String)
        Setter("ResourceId", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property Subfolder() As String
      Get
        Return CStr(Me.Getter("Subfolder"))
      End Get
      Set(value As String)
        Setter("Subfolder", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property SystemFlag() As Boolean
      Get
        Return CBool(Me.Getter("SystemFlag"))
      End Get
      Set(value As Boolean)
        Setter("SystemFlag", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property TooltipText() As String
      Get
        Return CStr(Me.Getter("TooltipText"))
      End Get
      Set(value As String)
        Setter("TooltipText", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property UploadRoot() As String
      Get
        Return CStr(Me.Getter("UploadRoot"))
      End Get
      Set(value As String)
        Setter("UploadRoot", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property UserFriendlyName() As String
      Get
        Return CStr(Me.Getter("UserFriendlyName"))
      End Get
      Set(value As String)
        Setter("UserFriendlyName", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property ImageResizeCode() As String
      Get
        Return CStr(Me.Getter("ImageResizeCode"))
      End Get
      Set(value As String)
        Setter("ImageResizeCode", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property ResourceTypeCode() As String
      Get
        Return CStr(Me.Getter("ResourceTypeCode"))
      End Get
      Set(value As String)
        Setter("ResourceTypeCode", Value)
      End Set
    End Property


    ''' <summary>
    ''' Builds the descriptor list for binding. o holds BindableAttribute(True) as the attribute
    ''' filter passed to TypeCache.GetProperties, and f fixes the order of the result.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
      Dim c As PropertyDescriptorCollection
      Dim f(18) As String
      Dim o(0) As Attribute
      ' Names are listed alphabetically, not in declaration order. For example, ImageResizeCode is
      ' declared after UserFriendlyName but sits at f(9), between FixedNameFlag and
      ' OverridableFlag, and that is where it appears in the sorted collection.
      f(0) = "AddedBy"
      f(1) = "AddedOn"
      f(2) = "ChangedBy"
      f(3) = "ChangedOn"
      f(4) = "Command"
      f(5) = "ConcurrencyId"
      f(6) = "Description"
      f(7) = "FileName"
      f(8) = "FixedNameFlag"
      f(9) = "ImageResizeCode"
      f(10) = "OverridableFlag"
      f(11) = "ResourceId"
      f(12) = "ResourceTypeCode"
      f(13) = "Subfolder"
      f(14) = "SystemFlag"
      f(15) = "TooltipText"
      f(16) = "UploadRoot"
      f(17) = "UserFriendlyName"
      o(0) = New BindableAttribute(True)
      ' The type passed in is whatever App.GetAPITypeForInterface maps ApplicationResource to, so
      ' the descriptors describe that mapped type.
      c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationResource)), o)
      ' PropertyDescriptorCollection.Sort(String()) places the named properties first in the
      ' array's order. FullLocalPath and IsFileUploadRequired are Bindable but not listed, so they
      ' follow after the named ones.
      Return c.Sort(f)
    End Function

	End Class

End Namespace
