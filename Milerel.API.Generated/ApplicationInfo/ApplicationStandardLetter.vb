' Wraps one standard letter row as a bindable business object. Its properties cover a letter id,
' type code, description and file name, organization and organization unit ids, a view name, a
' subsystem and several flags. Every property maps to a row column through the base Getter and
' Setter, and the audit columns and ConcurrencyId can only be read. The serialization hooks add no
' transient values, and PropertyDescriptors returns the Bindable properties in the order listed in
' f.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace ApplicationInfo
	<Serializable()>
    <Description("Application Standard Letter")>
    public class ApplicationStandardLetter
		Inherits Milerel.API.Core.BusinessObject

		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		
		Public Sub New()

		End Sub

		Public Sub New(Container As BusinessObjectCollection)
		    MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
		  MyBase.New(Container, Row)
		End Sub

		Public Sub New(Schema As Schema)
		    MyBase.New(Schema)
		End Sub

		Public Sub New(info As SerializationInfo, context As StreamingContext)
		  MyBase.New(info, context)
		End Sub

		Public Overrides ReadOnly Property ContainerType() As System.Type
    Get
      ' Pairs this class with ApplicationStandardLetters as its collection type.
      Return GetType(Milerel.API.Generated.ApplicationInfo.ApplicationStandardLetters)
    End Get
    End Property

		'Supports Property Transient Behavior (SERIALIZATION SUPPORT ONLY)
		Protected Overrides Sub AddTransientPropertiesForSerialization()
		  _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")  
			' No field-backed values exist here, so the base transient list is all that gets
			' built.
			MyBase.AddTransientPropertiesForSerialization()

		End Sub

		'Supports Property Transient Behavior (SERIALIZATION SUPPORT ONLY)
		Protected Overrides Sub DeserializeTransientProperties()
		  _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")  
			' Nothing beyond the base restore runs, matching the empty serialization hook above.
			MyBase.DeserializeTransientProperties()

		End Sub

		''' <summary>
		''' CBool turns a stored numeric value into True for any nonzero number; the same holds for
		''' PersonalizedFlag and UpdateLastUsedAcsFlag.
		''' </summary>
		<Bindable(true)>
    Public Overridable Property ActiveFlag() As Boolean
      Get
        Return CBool(Me.Getter("ActiveFlag"))
      End Get
      Set(value As Boolean)
        Setter("ActiveFlag", Value)
      End Set
    End Property


		''' <summary>
		''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setters, so they are
		''' read but never written through this class.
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


		<Bindable(true)>
    Public Overridable ReadOnly Property ConcurrencyId() As Long
      Get
        ' Read as a Long with CLng, as in ApplicationSchemaDefinition; a value that cannot be
        ' converted makes the getter throw.
        Return CLng(Me.Getter("ConcurrencyId"))
      End Get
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
    Public Overridable Property LetterDescription() As String
      Get
        Return CStr(Me.Getter("LetterDescription"))
      End Get
      Set(value As String)
        Setter("LetterDescription", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property LetterId() As String
      Get
        Return CStr(Me.Getter("LetterId"))
      End Get
      Set(value As String)
        Setter("LetterId", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property OrganizationId() As String
      Get
        Return CStr(Me.Getter("OrganizationId"))
      End Get
      Set(value As String)
        Setter("OrganizationId", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property OrganizationUnitId() As String
      Get
        Return CStr(Me.Getter("OrganizationUnitId"))
      End Get
      Set(value As String)
        Setter("OrganizationUnitId", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property PersonalizedFlag() As Boolean
      Get
        Return CBool(Me.Getter("PersonalizedFlag"))
      End Get
      Set(value As Boolean)
        Setter("PersonalizedFlag", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property UpdateLastUsedAcsFlag() As Boolean
      Get
        Return CBool(Me.Getter("UpdateLastUsedAcsFlag"))
      End Get
      Set(value As Boolean)
        Setter("UpdateLastUsedAcsFlag", Value)
      End Set
    End Property


		''' <summary>
		''' Declared after UpdateLastUsedAcsFlag, yet placed at f(9) between LetterId and
		''' OrganizationId, because f is alphabetical.
		''' </summary>
		<Bindable(true)>
    Public Overridable Property LetterTypeCode() As String
      Get
        Return CStr(Me.Getter("LetterTypeCode"))
      End Get
      Set(value As String)
        Setter("LetterTypeCode", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property Subsystem() As String
      Get
        Return CStr(Me.Getter("Subsystem"))
      End Get
      Set(value As String)
        Setter("Subsystem", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property ViewName() As String
      Get
        Return CStr(Me.Getter("ViewName"))
      End Get
      Set(value As String)
        Setter("ViewName", Value)
      End Set
    End Property


    ''' <summary>
    ''' Builds the sorted descriptor list used for binding, from the Bindable(True) properties of
    ''' the mapped type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
      Dim c As PropertyDescriptorCollection
      Dim f(16) As String
      Dim o(0) As Attribute
      ' Order is alphabetical, so ActiveFlag comes first here just as it is declared first.
      f(0) = "ActiveFlag"
      f(1) = "AddedBy"
      f(2) = "AddedOn"
      f(3) = "ChangedBy"
      f(4) = "ChangedOn"
      f(5) = "ConcurrencyId"
      f(6) = "FileName"
      f(7) = "LetterDescription"
      f(8) = "LetterId"
      f(9) = "LetterTypeCode"
      f(10) = "OrganizationId"
      f(11) = "OrganizationUnitId"
      f(12) = "PersonalizedFlag"
      f(13) = "Subsystem"
      f(14) = "UpdateLastUsedAcsFlag"
      f(15) = "ViewName"
      o(0) = New BindableAttribute(True)
      ' GetAPITypeForInterface picks the type whose properties are read, and o limits them to
      ' those marked Bindable(True).
      c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationStandardLetter)), o)
      ' Sort(f) returns the sixteen listed properties in the array's order, followed by any
      ' unlisted ones.
      Return c.Sort(f)
    End Function

	End Class

End Namespace
