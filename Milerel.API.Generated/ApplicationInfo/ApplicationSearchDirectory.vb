' Wraps one search directory row as a bindable business object. It holds a description, a result
' return type and up to three search terms, each with an object type and a type code column. All
' properties go through the base Getter and Setter by column name. The serialization hooks add
' nothing beyond the base and only log. PropertyDescriptors reorders the properties so that each
' term's three columns appear together.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace ApplicationInfo
	<Serializable()>
    <Description("Application Search Directory")>
    public class ApplicationSearchDirectory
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
      ' Pairs this class with ApplicationSearchDirectories as its collection type.
      Return GetType(Milerel.API.Generated.ApplicationInfo.ApplicationSearchDirectories)
    End Get
    End Property

		'Supports Property Transient Behavior (SERIALIZATION SUPPORT ONLY)
		Protected Overrides Sub AddTransientPropertiesForSerialization()
		  _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")  
			' No field-backed values exist here, so only the base transient entries are written.
			MyBase.AddTransientPropertiesForSerialization()

		End Sub

		'Supports Property Transient Behavior (SERIALIZATION SUPPORT ONLY)
		Protected Overrides Sub DeserializeTransientProperties()
		  _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")  
			' Restores only what the base class handles; no extra keys are read.
			MyBase.DeserializeTransientProperties()

		End Sub

		''' <summary>
		''' The four audit columns AddedBy, AddedOn, ChangedBy and ChangedOn are read-only. Unlike
		''' the other classes in this namespace, this class has no ConcurrencyId property.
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


		''' <summary>
		''' The Id is writable and converted with CLng, so a stored value that cannot become a Long
		''' makes the getter throw.
		''' </summary>
		<Bindable(true)>
    Public Overridable Property ApplicationSearchDirectoryId() As Long
      Get
        Return CLng(Me.Getter("ApplicationSearchDirectoryId"))
      End Get
      Set(value As Long)
        Setter("ApplicationSearchDirectoryId", Value)
      End Set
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
    Public Overridable Property Description() As String
      Get
        Return CStr(Me.Getter("Description"))
      End Get
      Set(value As String)
        Setter("Description", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property SearchResultReturnType() As String
      Get
        Return CStr(Me.Getter("SearchResultReturnType"))
      End Get
      Set(value As String)
        Setter("SearchResultReturnType", Value)
      End Set
    End Property


		''' <summary>
		''' Each of the three terms has three columns: the term itself, its ObjectType and its
		''' TypeCode. The TypeCode properties are declared separately, after SearchTerm3ObjectType.
		''' </summary>
		<Bindable(true)>
    Public Overridable Property SearchTerm1() As String
      Get
        Return CStr(Me.Getter("SearchTerm1"))
      End Get
      Set(value As String)
        Setter("SearchTerm1", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property SearchTerm1ObjectType() As String
      Get
        Return CStr(Me.Getter("SearchTerm1ObjectType"))
      End Get
      Set(value As String)
        Setter("SearchTerm1ObjectType", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property SearchTerm2() As String
      Get
        Return CStr(Me.Getter("SearchTerm2"))
      End Get
      Set(value As String)
        Setter("SearchTerm2", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property SearchTerm2ObjectType() As String
      Get
        Return CStr(Me.Getter("SearchTerm2ObjectType"))
      End Get
      Set(value As String)
        Setter("SearchTerm2ObjectType", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property SearchTerm3() As String
      Get
        Return CStr(Me.Getter("SearchTerm3"))
      End Get
      Set(value As String)
        Setter("SearchTerm3", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property SearchTerm3ObjectType() As String
      Get
        Return CStr(Me.Getter("SearchTerm3ObjectType"))
      End Get
      Set(value As String)
        Setter("SearchTerm3ObjectType", Value)
      End Set
    End Property


		''' <summary>
		''' Declared apart from SearchTerm1 and SearchTerm1ObjectType, but listed beside them in
		''' PropertyDescriptors.
		''' </summary>
		<Bindable(true)>
    Public Overridable Property SearchTerm1TypeCode() As String
      Get
        Return CStr(Me.Getter("SearchTerm1TypeCode"))
      End Get
      Set(value As String)
        Setter("SearchTerm1TypeCode", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property SearchTerm2TypeCode() As String
      Get
        Return CStr(Me.Getter("SearchTerm2TypeCode"))
      End Get
      Set(value As String)
        Setter("SearchTerm2TypeCode", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property SearchTerm3TypeCode() As String
      Get
        Return CStr(Me.Getter("SearchTerm3TypeCode"))
      End Get
      Set(value As String)
        Setter("SearchTerm3TypeCode", Value)
      End Set
    End Property


    ''' <summary>
    ''' Returns the Bindable properties of the mapped type, sorted by the order in f.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
      Dim c As PropertyDescriptorCollection
      Dim f(16) As String
      Dim o(0) As Attribute
      f(0) = "AddedBy"
      f(1) = "AddedOn"
      f(2) = "ApplicationSearchDirectoryId"
      f(3) = "ChangedBy"
      f(4) = "ChangedOn"
      f(5) = "Description"
      f(6) = "SearchResultReturnType"
      ' Indices 7 to 9 hold SearchTerm1, SearchTerm1ObjectType and SearchTerm1TypeCode.
      ' SearchTerm1TypeCode therefore comes out before SearchTerm2, although it is declared after
      ' SearchTerm3ObjectType; terms 2 and 3 follow the same pattern at indices 10 to 15.
      f(7) = "SearchTerm1"
      f(8) = "SearchTerm1ObjectType"
      f(9) = "SearchTerm1TypeCode"
      f(10) = "SearchTerm2"
      f(11) = "SearchTerm2ObjectType"
      f(12) = "SearchTerm2TypeCode"
      f(13) = "SearchTerm3"
      f(14) = "SearchTerm3ObjectType"
      f(15) = "SearchTerm3TypeCode"
      o(0) = New BindableAttribute(True)
      ' The attribute array o restricts the lookup to properties marked Bindable(True), which
      ' every property of this class carries.
      c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationSearchDirectory)), o)
      ' Properties not named in f would follow the sixteen listed ones.
      Return c.Sort(f)
    End Function

	End Class

End Namespace
