' Exposes a customer sale camphist record as typed properties whose values live in the
' BusinessObject base. Each getter casts what Getter returns for the property's own name, and each
' setter passes the value to Setter under that same name, so this class stores no fields of its
' own. The constructors only forward to the base, which sets the object up empty, attached to a
' container, wrapping a DataRow, from a Schema, or from serialized data. PropertyDescriptors
' collects the Bindable properties and returns them in a fixed order. The two serialization hooks
' only log and then defer to the base.
Imports System.ComponentModel

Imports Milerel.API.Core
Imports Milerel.Contract.Core
Imports Milerel.Contract.Entities

Imports Milerel.Logging

Namespace CommunityInfo

	''' <summary>
	''' Serializable pairs with the SerializationInfo constructor below, and Description supplies
	''' the text that describes this type.
	''' </summary>
	<Serializable> _
	<Description("Customer Sale Camphist Info")> _
	Public Class DRATATIXCustomerSaleCamphistInfo
		Inherits BusinessObject

		''' <summary>
		''' One logger shared by every instance, used only by the two serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "CTor Suite"
		''' <summary>
		''' Creates an instance with no container or row and leaves all setup to the base
		''' constructor.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub

		''' <summary>
		''' Attaches the object to a collection with no backing row by passing Nothing as the row to
		''' the two-argument base constructor.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub

		''' <summary>
		''' Attaches to a collection and passes an existing DataRow to the base constructor along
		''' with it.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		''' <summary>
		''' Builds the object from a Schema alone, with no container.
		''' </summary>
		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Standard deserialization constructor signature; all restoring from info and context is
		''' done by the base.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
#End Region

#Region "Relationship to other objects"
		''' <summary>
		''' Ties this class to its list type, so both must be kept in step if either is renamed.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(DRATATIXCustomerSaleCamphistInfoList)
			End Get
		End Property

#End Region

#Region "Transient Property Serialization Procs"
		''' <summary>
		''' Adds no transient properties of its own. Because this override replaces the base method,
		''' the base call is the only thing that does the work, so it must stay.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()

			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			MyBase.AddTransientPropertiesForSerialization()

		End Sub

		''' <summary>
		''' This is the reading counterpart of the hook above and likewise only logs and then runs
		''' the base. Any transient property added to the write hook would need matching restore
		''' code here.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()

			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

			MyBase.DeserializeTransientProperties()

		End Sub
#End Region

#Region "Delegating Property Getters/Setters"
		''' <summary>
		''' Each property below follows one pattern: the getter casts Getter's result for the
		''' property's name, and the setter hands the value to Setter under the same name. The
		''' string key, the property name and the entry in the PropertyDescriptors sort list share
		''' one spelling, so keep all three in step when renaming.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property MasterCustomerId() As String 
			Get
				' If Getter returns Nothing, CType gives Nothing for a String, so callers get
				' Nothing rather than an empty string.
				Return CType(Getter("MasterCustomerId"),String)
			End Get
			Set (value As String)
				Setter("MasterCustomerId",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property SubCustomerId() As Integer 
			Get
				' For an Integer, CType turns a Nothing from Getter into 0, so a missing value and
				' a real 0 look the same to callers.
				Return CType(Getter("SubCustomerId"),Integer)
			End Get
			Set (value As Integer)
				Setter("SubCustomerId",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistTripType() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistTripType"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistTripType",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistTripTypePartner() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistTripTypePartner"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistTripTypePartner",value)
			End Set
		End Property

		''' <summary>
		''' Like every year field in this class, VolunteerYear is a String, so nothing here checks
		''' that it holds a number; any text passed to the setter goes to Setter unchanged.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistVolunteerYear() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistVolunteerYear"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistVolunteerYear",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistVolunteer() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistVolunteer"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistVolunteer",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistYear() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistYear"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistYear",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistYphistory() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistYphistory"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistYphistory",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistAlumini() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistAlumini"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistAlumini",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistBoard() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistBoard"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistBoard",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistBoardYear() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistBoardYear"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistBoardYear",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistCallvol() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistCallvol"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistCallvol",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistCamperYr() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistCamperYr"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistCamperYr",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistCamperYrPartner() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistCamperYrPartner"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistCamperYrPartner",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistCaphistory() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistCaphistory"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistCaphistory",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistDivision() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistDivision"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistDivision",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistFwsStaff() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistFwsStaff"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistFwsStaff",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistFwsStaffYear() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistFwsStaffYear"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistFwsStaffYear",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistFwsStaffYearPartner() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistFwsStaffYearPartner"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistFwsStaffYearPartner",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistName() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistName"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistName",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistParent() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistParent"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistParent",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistParentYear() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistParentYear"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistParentYear",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistParentYearPartner() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistParentYearPartner"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistParentYearPartner",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistStaffYear() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistStaffYear"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistStaffYear",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistStaffYearPartner() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistStaffYearPartner"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistStaffYearPartner",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSaleCamphistSummerStaffAlumini() As String 
			Get
				Return CType(Getter("DRATATIXSaleCamphistSummerStaffAlumini"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSaleCamphistSummerStaffAlumini",value)
			End Set
		End Property

		''' <summary>
		''' The five audit properties from here on are ReadOnly. They have no setter, so their
		''' values come only from what the base holds and cannot be assigned through this class.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As Date 
			Get
				' For a Date, CType maps Nothing to Date.MinValue, so an AddedOn that was never
				' filled reads as that minimum date rather than failing.
				Return CType(Getter("AddedOn"),Date)
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String 
			Get
				Return CType(Getter("AddedBy"),String)
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As Date 
			Get
				Return CType(Getter("ChangedOn"),Date)
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String 
			Get
				Return CType(Getter("ChangedBy"),String)
			End Get
		End Property

		''' <summary>
		''' Read as a Long, so CType turns a Nothing from Getter into 0.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long 
			Get
				Return CType(Getter("ConcurrencyId"),Long)
			End Get
		End Property

#End Region

#Region "Property Descriptors"
		''' <summary>
		''' Returns the Bindable properties of the type that App maps this class to, ordered for
		''' display rather than by declaration.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' Only properties carrying Bindable(True) pass this filter, so a new property left
			' without the attribute will not appear in the result.
			Dim pdc As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXCustomerSaleCamphistInfo)), New Attribute() {New BindableAttribute(True)})
			' Sort returns a new collection in which the names in the array come first, in array
			' order, followed by any remaining properties in default sorted order. Here
			' MasterCustomerId is first and ConcurrencyId is the last named entry. A property
			' added to the class but not to this array therefore lands after ConcurrencyId.
			Return pdc.Sort(New String(){"MasterCustomerId","SubCustomerId","DRATATIXSaleCamphistTripType","DRATATIXSaleCamphistTripTypePartner","DRATATIXSaleCamphistVolunteerYear","DRATATIXSaleCamphistVolunteer","DRATATIXSaleCamphistYear","DRATATIXSaleCamphistYphistory","DRATATIXSaleCamphistAlumini","DRATATIXSaleCamphistBoard","DRATATIXSaleCamphistBoardYear","DRATATIXSaleCamphistCallvol","DRATATIXSaleCamphistCamperYr","DRATATIXSaleCamphistCamperYrPartner","DRATATIXSaleCamphistCaphistory","DRATATIXSaleCamphistDivision","DRATATIXSaleCamphistFwsStaff","DRATATIXSaleCamphistFwsStaffYear","DRATATIXSaleCamphistFwsStaffYearPartner","DRATATIXSaleCamphistName","DRATATIXSaleCamphistParent","DRATATIXSaleCamphistParentYear","DRATATIXSaleCamphistParentYearPartner","DRATATIXSaleCamphistStaffYear","DRATATIXSaleCamphistStaffYearPartner","DRATATIXSaleCamphistSummerStaffAlumini","AddedOn","AddedBy","ChangedOn","ChangedBy","ConcurrencyId",Nothing})
		End Function
#End Region

	End Class

End Namespace
