' Wraps one detail entry of a membership directory setup section as a serializable BusinessObject.
' Each mapped property passes its own name to the inherited Getter and converts the result with a
' VB conversion function. Each writable property hands the new value to Setter under the same
' name. Every constructor forwards its arguments unchanged to the base, so the base decides how a
' DataRow, Schema or serialization data fills the object. PropertyDescriptors returns the Bindable
' properties in a fixed order.
Imports Milerel.API.Core
Imports Milerel.API.Requests
Imports Milerel.API.Business.Requests
Imports Milerel.API.Core.Requests
Imports System.ComponentModel
Imports Milerel.Logging

Namespace MembershipInfo  '- Define namespace
''' <summary>
''' Membership Dir Setup Detail Section Detail
''' </summary>
<Serializable(),Description("Membership Dir Setup Detail Section Detail")>
Public Class MembershipDirSetupDetailSectionDetail 
	Inherits BusinessObject
'--- begin attributes
'--- end attributes

	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region "Constructors"
	''' <summary>
	''' Represents a specific version of a MembershipDirSetupDetailSectionDetail.
	''' </summary>
	Public Sub New()
		' Supplies no container, row or schema, so any starting values come from the parameterless
		' base constructor.
		MyBase.New()
	End Sub

	''' <summary>
	''' Represents a specific version of a MembershipDirSetupDetailSectionDetail.
	''' </summary>
	''' <param name="Container"></param>
	Public Sub New(ByVal Container As BusinessObjectCollection)
		' Behaves the same as the Container, Row overload called with Row set to Nothing.
		MyBase.New(Container, Nothing)
	End Sub

	''' <summary>
	''' Represents a specific version of a MembershipDirSetupDetailSectionDetail.
	''' </summary>
	''' <param name="Container"></param>
	''' <param name="Row"></param>
	Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
		MyBase.New(Container, Row)
	End Sub

	''' <summary>
	''' Represents a specific version of a MembershipDirSetupDetailSectionDetail.
	''' </summary>
	''' <param name="Schema"></param>
	Public Sub New(ByVal Schema As Schema)
		MyBase.New(Schema)
	End Sub

	''' <summary>
	''' Represents a specific version of a MembershipDirSetupDetailSectionDetail.
	''' </summary>
	''' <param name="info"></param>
	''' <param name="context"></param>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		' Has the signature the runtime looks for when deserializing a custom-serialized object;
		' info and context go to the base untouched.
		MyBase.New(info, context)
	End Sub
#End Region

	''' <summary>
	''' Names MembershipDirSetupDetailSectionDetails as the collection type for this item, the
	''' counterpart of the Container argument the constructors accept.
	''' </summary>
	Public Overrides ReadOnly Property ContainerType As Type
		Get
			Return GetType(MembershipDirSetupDetailSectionDetails)
		End Get
	End Property

	Protected Overrides Sub AddTransientPropertiesForSerialization()
		' Adds only a debug log line; the MyBase call must stay, or the base's transient-property
		' work would be skipped.
		_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		MyBase.AddTransientPropertiesForSerialization()
	End Sub

	Protected Overrides Sub DeserializeTransientProperties()
		_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
		MyBase.DeserializeTransientProperties()
	End Sub


#Region "Mapped Properties"
	<Bindable(True)>
	Public Overridable ReadOnly Property AddedBy() As String
		Get
			' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so they can
			' be read here but not changed through this class.
			Return CStr(Getter("AddedBy"))
		End Get
	End Property

	<Bindable(True)>
	Public Overridable ReadOnly Property AddedOn() As Date
		Get
			Return CDate(Getter("AddedOn"))
		End Get
	End Property

	<Bindable(True)>
	Public Overridable Property AppearsInPageHeaderFlag() As Boolean
		Get
			' CBool turns Nothing into False, but a value it cannot convert, such as DBNull,
			' raises InvalidCastException.
			Return CBool(Getter("AppearsInPageHeaderFlag"))
		End Get
		Set(value As Boolean)
			Setter("AppearsInPageHeaderFlag", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property CaptionText() As String
		Get
			Return CStr(Getter("CaptionText"))
		End Get
		Set(value As String)
			Setter("CaptionText", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable ReadOnly Property ChangedBy() As String
		Get
			Return CStr(Getter("ChangedBy"))
		End Get
	End Property

	<Bindable(True)>
	Public Overridable ReadOnly Property ChangedOn() As Date
		Get
			Return CDate(Getter("ChangedOn"))
		End Get
	End Property

	<Bindable(True)>
	Public Overridable Property ColumnName() As String
		Get
			Return CStr(Getter("ColumnName"))
		End Get
		Set(value As String)
			Setter("ColumnName", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable ReadOnly Property ConcurrencyId() As String
		Get
			Return CStr(Getter("ConcurrencyId"))
		End Get
	End Property

	<Bindable(True)>
	Public Overridable Property DisplayFlag() As Boolean
		Get
			Return CBool(Getter("DisplayFlag"))
		End Get
		Set(value As Boolean)
			Setter("DisplayFlag", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property MembershipDirSetupDetailSectionDetailId() As Long
		Get
			' CLng turns Nothing into 0 and raises OverflowException for a value outside Long
			' range.
			Return CLng(Getter("MembershipDirSetupDetailSectionDetailId"))
		End Get
		Set(value As Long)
			Setter("MembershipDirSetupDetailSectionDetailId", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property MembershipDirSetupDetailSectionId() As Long
		Get
			Return CLng(Getter("MembershipDirSetupDetailSectionId"))
		End Get
		Set(value As Long)
			Setter("MembershipDirSetupDetailSectionId", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property MembershipDirSetupId() As Long
		Get
			Return CLng(Getter("MembershipDirSetupId"))
		End Get
		Set(value As Long)
			Setter("MembershipDirSetupId", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property SortOrder() As Integer
		Get
			' CInt rounds fractions to the nearest even integer, so a stored 2.5 reads as 2 and
			' 3.5 reads as 4. A value outside Integer range raises OverflowException.
			Return CInt(Getter("SortOrder"))
		End Get
		Set(value As Integer)
			Setter("SortOrder", value)
		End Set
	End Property
#End Region

#Region "Property Descriptors"
	''' <summary>
	''' Reads the properties from the API type that App resolves for this class, not from the class
	''' itself.
	''' </summary>
	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		' This had to be added because new BO's and properties are not yet part of the assembly served up.
		Dim propertyNames As String() = {"AddedBy", "AddedOn", "AppearsInPageHeaderFlag", "CaptionText", "ChangedBy", "ChangedOn", "ColumnName", "ConcurrencyId", "DisplayFlag", "MembershipDirSetupDetailSectionDetailId", "MembershipDirSetupDetailSectionId", "MembershipDirSetupId", "SortOrder", Nothing}
		' Used as the attribute filter, so the request is for properties marked Bindable(True), as
		' every mapped property above is.
		Dim attributes As Attribute() = {New BindableAttribute(True)}

		Dim propsCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MembershipDirSetupDetailSectionDetail)), attributes)
		' The result follows propertyNames, which lists all thirteen mapped properties
		' alphabetically.
		Return propsCollection.Sort(propertyNames)
	End Function
#End Region
End Class
End Namespace
