' Represents one subcode record as a serializable BusinessObject whose typed properties keep no
' values themselves. Each property forwards a name string to the base Getter or Setter and
' converts the returned Object with CStr, CBool, CInt or CDate. Constructors pass their arguments
' on to the matching base constructor, and ContainerType names the collection class. The
' serialization hooks only log before deferring to the base. PropertyDescriptors filters the
' type's properties on Bindable(True) and orders them by a fixed list of twenty-one names.
Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.Core
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace ApplicationInfo

    ''' <summary> Application Subcode</summary>
	<Serializable>
	<Description("Application Subcode")>
	Public Class ApplicationSubcode
		Inherits BusinessObject

		''' <summary>
		''' One logger is shared by every instance, and each call tags its message with the
		''' instance's BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(Container As BusinessObjectCollection)
			' Supplies Nothing for the row, so the object is created inside the collection with no
			' DataRow attached yet.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(Schema As Schema)
			MyBase.New(Schema)
		End Sub

		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			' Deserialization arguments go unchanged to the base constructor, and nothing specific
			' to this class is restored here.
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Written as System.Type because this class declares its own property named Type. Inside
		''' the class a bare Type would resolve to that String property, not to System.Type.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType As System.Type
			Get
				Return GetType(ApplicationSubcodes)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			' Only logging is added here, and the base call carries all the actual work, so it
			' must not be removed.
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		''' <summary>
		''' AccessPointCode's getter hands Getter's Object result to CStr, so a Nothing result comes
		''' back as Nothing, not as an empty string. The same pattern holds for the other String
		''' properties.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property AccessPointCode As String
			Get
				Return CStr(Getter("AccessPointCode"))
			End Get
			Set
				Setter("AccessPointCode", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property ActiveFlag As Boolean
			Get
				Return CBool(Getter("ActiveFlag"))
			End Get
			Set
				Setter("ActiveFlag", Value)
			End Set
		End Property

		''' <summary>
		''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId are read-only here. This class
		''' offers no way to assign them, and their values arrive only through Getter.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AddedBy As String
			Get
				Return CStr(Getter("AddedBy"))
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property AddedOn As Date
			Get
				Return CDate(Getter("AddedOn"))
			End Get
		End Property

		<Bindable(True)>
		Public Overridable Property AutoPopulateFlag As Boolean
			Get
				Return CBool(Getter("AutoPopulateFlag"))
			End Get
			Set
				Setter("AutoPopulateFlag", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property AvailableToWebFlag As Boolean
			Get
				Return CBool(Getter("AvailableToWebFlag"))
			End Get
			Set
				Setter("AvailableToWebFlag", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property ChangedBy As String
			Get
				Return CStr(Getter("ChangedBy"))
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property ChangedOn As Date
			Get
				Return CDate(Getter("ChangedOn"))
			End Get
		End Property

		<Bindable(True)>
		Public Overridable Property Code As String
			Get
				Return CStr(Getter("Code"))
			End Get
			Set
				Setter("Code", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property ConcurrencyId As Long
			Get
				Return CLng(Getter("ConcurrencyId"))
			End Get
		End Property

		<Bindable(True)>
		Public Overridable Property Description As String
			Get
				Return CStr(Getter("Description"))
			End Get
			Set
				Setter("Description", Value)
			End Set
		End Property

		''' <summary>
		''' CInt rounds instead of truncating and sends halves to the even integer, so a stored 2.5
		''' reads as 2 and 3.5 as 4. A Nothing result reads as 0.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property DisplayOrder As Integer
			Get
				Return CInt(Getter("DisplayOrder"))
			End Get
			Set
				Setter("DisplayOrder", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property Option1 As String
			Get
				Return CStr(Getter("Option1"))
			End Get
			Set
				Setter("Option1", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property Option2 As String
			Get
				Return CStr(Getter("Option2"))
			End Get
			Set
				Setter("Option2", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property Option3 As String
			Get
				Return CStr(Getter("Option3"))
			End Get
			Set
				Setter("Option3", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property ScreenRestriction As String
			Get
				Return CStr(Getter("ScreenRestriction"))
			End Get
			Set
				Setter("ScreenRestriction", Value)
			End Set
		End Property

		''' <summary>
		''' Unlike AddedOn and ChangedOn, StatusChangeDate can be set. If Getter hands back a
		''' string, CDate parses it using the current culture's date format.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property StatusChangeDate As Date
			Get
				Return CDate(Getter("StatusChangeDate"))
			End Get
			Set
				Setter("StatusChangeDate", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property Subcode As String
			Get
				Return CStr(Getter("Subcode"))
			End Get
			Set
				Setter("Subcode", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property Subsystem As String
			Get
				Return CStr(Getter("Subsystem"))
			End Get
			Set
				Setter("Subsystem", Value)
			End Set
		End Property

		''' <summary>
		''' Declaring a property named Type hides System.Type by simple name throughout this class,
		''' which is why ContainerType spells out the full name.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property Type As String
			Get
				Return CStr(Getter("Type"))
			End Get
			Set
				Setter("Type", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property UserInstruction As String
			Get
				Return CStr(Getter("UserInstruction"))
			End Get
			Set
				Setter("UserInstruction", Value)
			End Set
		End Property

		Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
			Const AccessPointCodePropertyName As String = "AccessPointCode"
			Const ActiveFlagPropertyName As String = "ActiveFlag"
			Const AddedByPropertyName As String = "AddedBy"
			Const AddedOnPropertyName As String = "AddedOn"
			Const AutoPopulateFlagPropertyName As String = "AutoPopulateFlag"
			Const AvailableToWebFlagPropertyName As String = "AvailableToWebFlag"
			Const ChangedByPropertyName As String = "ChangedBy"
			Const ChangedOnPropertyName As String = "ChangedOn"
			Const CodePropertyName As String = "Code"
			Const ConcurrencyIdPropertyName As String = "ConcurrencyId"
			Const DescriptionPropertyName As String = "Description"
			Const DisplayOrderPropertyName As String = "DisplayOrder"
			Const Option1PropertyName As String = "Option1"
			Const Option2PropertyName As String = "Option2"
			Const Option3PropertyName As String = "Option3"
			Const ScreenRestrictionPropertyName As String = "ScreenRestriction"
			Const StatusChangeDatePropertyName As String = "StatusChangeDate"
			Const SubcodePropertyName As String = "Subcode"
			Const SubsystemPropertyName As String = "Subsystem"
			Const TypePropertyName As String = "Type"
			Const UserInstructionPropertyName As String = "UserInstruction"
			' The Bindable(True) filter admits each of the twenty-one data properties and leaves
			' out ContainerType. Sort lists the given names first in this alphabetical order, then
			' any others by name. A property added without the attribute never appears here, and
			' one added without a name in this array falls in after the listed ones.
			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationSubcode)), New Attribute() {New BindableAttribute(True)}).Sort(New String() {AccessPointCodePropertyName,
							ActiveFlagPropertyName,
							AddedByPropertyName,
							AddedOnPropertyName,
							AutoPopulateFlagPropertyName,
							AvailableToWebFlagPropertyName,
							ChangedByPropertyName,
							ChangedOnPropertyName,
							CodePropertyName,
							ConcurrencyIdPropertyName,
							DescriptionPropertyName,
							DisplayOrderPropertyName,
							Option1PropertyName,
							Option2PropertyName,
							Option3PropertyName,
							ScreenRestrictionPropertyName,
							StatusChangeDatePropertyName,
							SubcodePropertyName,
							SubsystemPropertyName,
							TypePropertyName,
							UserInstructionPropertyName})
		End Function

	End Class
End Namespace
