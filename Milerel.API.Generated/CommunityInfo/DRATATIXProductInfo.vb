' Exposes one product's record as data-bindable properties: a product id, seven weekday flags,
' three enforce flags with gender, grade, month and year limits, a web schedule string, three
' dates and read-only audit fields. Each accessor reads or writes the base BusinessObject through
' Getter and Setter, using a string key equal to the property name, and converts the value it
' reads with a VB cast, so the class itself keeps no instance data. The constructors only forward
' to the base, ContainerType reports DRATATIXProductInfoList, and the shared PropertyDescriptors
' builds the ordered property list used for binding.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Namespace CommunityInfo

	''' <summary>
	''' DRATATIX Product Info
	''' </summary>
	<Serializable()> _
	<Description("DRATATIX Product Info")> _
	Public Class DRATATIXProductInfo : Inherits Milerel.API.Core.BusinessObject

		''' <summary>
		''' Shared by every instance. It is used only by the two transient-property overrides, to
		''' write debug lines tagged with the object's BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = LogManager.GetCurrentClassLogger()


		''' <summary>
		''' Each constructor only forwards its arguments to the matching base constructor. This
		''' class adds no setup, so an object's initial values depend entirely on BusinessObject.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub


		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub


		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub


		Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
			MyBase.New(Schema)
		End Sub

#Region "Required for Serialization"

		''' <summary>
		''' Passes SerializationInfo and StreamingContext straight to the base. There are no
		''' instance fields here to restore, since every property value sits behind Getter and
		''' Setter.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.new(info, context)
		End Sub
#End Region

		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(DRATATIXProductInfoList)
			End Get
		End Property


		''' <summary>
		''' Contributes no transient properties of its own: it logs, then leaves the work to the
		''' base. DeserializeTransientProperties below does the same on the way back.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub


		''' <summary>
		''' Product
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ProductId() As Long
			Get
				' CLng turns a Nothing value into 0 and parses numeric strings, but a DBNull value
				' throws InvalidCastException. An unset id may therefore read as 0 or fail,
				' depending on what Getter returns.
				Return CLng(Me.Getter("ProductId"))
			End Get
			Set
				Me.Setter("ProductId", value)
			End Set
		End Property


		''' <summary>
		''' C + Mon
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXMon() As Boolean
			Get
				Return CBool(Me.Getter("DRATATIXMon"))
			End Get
			Set
				' Setter and Getter must use the same key, here the property's own name. Renaming
				' the key on one side alone would make reads miss what writes stored, and the same
				' pairing holds for every property below.
				Me.Setter("DRATATIXMon", value)
			End Set
		End Property


		''' <summary>
		''' C + Tue
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXTue() As Boolean
			Get
				Return CBool(Me.Getter("DRATATIXTue"))
			End Get
			Set
				Me.Setter("DRATATIXTue", value)
			End Set
		End Property


		''' <summary>
		''' C + Wed
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXWed() As Boolean
			Get
				Return CBool(Me.Getter("DRATATIXWed"))
			End Get
			Set
				Me.Setter("DRATATIXWed", value)
			End Set
		End Property


		''' <summary>
		''' C + Thu
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXThu() As Boolean
			Get
				Return CBool(Me.Getter("DRATATIXThu"))
			End Get
			Set
				Me.Setter("DRATATIXThu", value)
			End Set
		End Property


		''' <summary>
		''' C + Fri
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXFri() As Boolean
			Get
				Return CBool(Me.Getter("DRATATIXFri"))
			End Get
			Set
				Me.Setter("DRATATIXFri", value)
			End Set
		End Property


		''' <summary>
		''' C + Sat
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXSat() As Boolean
			Get
				Return CBool(Me.Getter("DRATATIXSat"))
			End Get
			Set
				Me.Setter("DRATATIXSat", value)
			End Set
		End Property


		''' <summary>
		''' C + Sun
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXSun() As Boolean
			Get
				Return CBool(Me.Getter("DRATATIXSun"))
			End Get
			Set
				Me.Setter("DRATATIXSun", value)
			End Set
		End Property


		''' <summary>
		''' C + Enforce Age
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXEnforceAge() As Boolean
			Get
				' Within this class the enforce flags and the limits are stored independently.
				' Setting DRATATIXEnforceAge changes none of the month or year values, and the
				' reverse.
				Return CBool(Me.Getter("DRATATIXEnforceAge"))
			End Get
			Set
				Me.Setter("DRATATIXEnforceAge", value)
			End Set
		End Property


		''' <summary>
		''' This flag determines whether to enforce a Gender restriction.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXEnforceGender() As Boolean
			Get
				Return CBool(Me.Getter("DRATATIXEnforceGender"))
			End Get
			Set
				Me.Setter("DRATATIXEnforceGender", value)
			End Set
		End Property


		''' <summary>
		''' C + Enforce Grades
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXEnforceGrade() As Boolean
			Get
				Return CBool(Me.Getter("DRATATIXEnforceGrade"))
			End Get
			Set
				Me.Setter("DRATATIXEnforceGrade", value)
			End Set
		End Property


		''' <summary>
		''' C + Min Months
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXMinMon() As Integer
			Get
				' CInt rounds fractional values to the nearest even integer, so 2.5 reads as 2 and
				' 3.5 as 4. A value above 2147483647 raises OverflowException.
				Return CInt(Me.Getter("DRATATIXMinMon"))
			End Get
			Set
				Me.Setter("DRATATIXMinMon", value)
			End Set
		End Property


		''' <summary>
		''' C + Max Months
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXMaxMon() As Integer
			Get
				Return CInt(Me.Getter("DRATATIXMaxMon"))
			End Get
			Set
				Me.Setter("DRATATIXMaxMon", value)
			End Set
		End Property


		''' <summary>
		''' C + Min Years
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXMinYrs() As Integer
			Get
				' There is no check here that MinYrs is at most MaxYrs, and none for the months
				' pair. Setting MinYrs to 10 with MaxYrs at 5 is stored as given.
				Return CInt(Me.Getter("DRATATIXMinYrs"))
			End Get
			Set
				Me.Setter("DRATATIXMinYrs", value)
			End Set
		End Property


		''' <summary>
		''' C + Max Years
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXMaxYrs() As Integer
			Get
				Return CInt(Me.Getter("DRATATIXMaxYrs"))
			End Get
			Set
				Me.Setter("DRATATIXMaxYrs", value)
			End Set
		End Property


		''' <summary>
		''' C + Remove Membership Only Date
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXRemoveMembershipOnlyDate() As Date
			Get
				' CDate of Nothing gives the default Date value instead of throwing, so an unset
				' date reads as that minimum rather than as empty. The two due dates below behave
				' the same way.
				Return CDate(Me.Getter("DRATATIXRemoveMembershipOnlyDate"))
			End Get
			Set
				Me.Setter("DRATATIXRemoveMembershipOnlyDate", value)
			End Set
		End Property


		''' <summary>
		''' C + Initial Payment Due Date
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXInitialPaymentDueDate() As Date
			Get
				Return CDate(Me.Getter("DRATATIXInitialPaymentDueDate"))
			End Get
			Set
				Me.Setter("DRATATIXInitialPaymentDueDate", value)
			End Set
		End Property


		''' <summary>
		''' C + Last Payment Due Date
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXLastPaymentDueDate() As Date
			Get
				Return CDate(Me.Getter("DRATATIXLastPaymentDueDate"))
			End Get
			Set
				Me.Setter("DRATATIXLastPaymentDueDate", value)
			End Set
		End Property


		''' <summary>
		''' Added On Date
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				' Read-only for callers: with no Set block, the audit values here change only
				' through the base's own store, never through this class.
				Return CDate(Me.Getter("AddedOn"))
			End Get
		End Property


		''' <summary>
		''' Added By Operator ID
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CStr(Me.Getter("AddedBy"))
			End Get
		End Property


		''' <summary>
		''' Changed On Date
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CDate(Me.Getter("ChangedOn"))
			End Get
		End Property


		''' <summary>
		''' Changed By Operator ID
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CStr(Me.Getter("ChangedBy"))
			End Get
		End Property


		''' <summary>
		''' Concurrency ID
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(Me.Getter("ConcurrencyId"))
			End Get
		End Property


		''' <summary>
		''' Gender Code(s)
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXGender() As String
			Get
				' Held as a single String. This class does no splitting or validation of the codes
				' it contains.
				Return CStr(Me.Getter("DRATATIXGender"))
			End Get
			Set
				Me.Setter("DRATATIXGender", value)
			End Set
		End Property


		''' <summary>
		''' Min Grade
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXMinGrade() As String
			Get
				' Grades are String while the month and year limits are Integer, so no numeric
				' conversion applies to them here.
				Return CStr(Me.Getter("DRATATIXMinGrade"))
			End Get
			Set
				Me.Setter("DRATATIXMinGrade", value)
			End Set
		End Property


		''' <summary>
		''' Max Grade
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXMaxGrade() As String
			Get
				Return CStr(Me.Getter("DRATATIXMaxGrade"))
			End Get
			Set
				Me.Setter("DRATATIXMaxGrade", value)
			End Set
		End Property


		''' <summary>
		''' Pull the schedule off the web
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXWebSchedule() As String
			Get
				Return CStr(Me.Getter("DRATATIXWebSchedule"))
			End Get
			Set
				Me.Setter("DRATATIXWebSchedule", value)
			End Set
		End Property


		''' <summary>
		''' Sets the binding order, which differs from declaration order. DRATATIXGender, DRATATIXMinGrade
		''' and DRATATIXMaxGrade follow the three enforce flags, the age limits follow them, and the
		''' audit fields come last.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim descriptions As String()
			Dim attributes(0) As System.Attribute
			' In VB the number is the upper bound, not the length: (27) gives indices 0 through
			' 27. Names go in by explicit index, and that index order is the order Sort applies to
			' the bound properties.
			Dim propertyDescriptions(27) As String
			Dim retVal As PropertyDescriptorCollection

			propertyDescriptions(0) = "ProductId"
			propertyDescriptions(1) = "DRATATIXMon"
			propertyDescriptions(2) = "DRATATIXTue"
			propertyDescriptions(3) = "DRATATIXWed"
			propertyDescriptions(4) = "DRATATIXThu"
			propertyDescriptions(5) = "DRATATIXFri"
			propertyDescriptions(6) = "DRATATIXSat"
			propertyDescriptions(7) = "DRATATIXSun"
			propertyDescriptions(8) = "DRATATIXEnforceAge"
			propertyDescriptions(9) = "DRATATIXEnforceGender"
			propertyDescriptions(10) = "DRATATIXEnforceGrade"
			propertyDescriptions(11) = "DRATATIXGender"
			propertyDescriptions(12) = "DRATATIXMinGrade"
			propertyDescriptions(13) = "DRATATIXMaxGrade"
			propertyDescriptions(14) = "DRATATIXMinMon"
			propertyDescriptions(15) = "DRATATIXMaxMon"
			propertyDescriptions(16) = "DRATATIXMinYrs"
			propertyDescriptions(17) = "DRATATIXMaxYrs"
			propertyDescriptions(18) = "DRATATIXWebSchedule"
			propertyDescriptions(19) = "DRATATIXRemoveMembershipOnlyDate"
			propertyDescriptions(20) = "DRATATIXInitialPaymentDueDate"
			propertyDescriptions(21) = "DRATATIXLastPaymentDueDate"
			propertyDescriptions(22) = "AddedOn"
			propertyDescriptions(23) = "AddedBy"
			propertyDescriptions(24) = "ChangedOn"
			propertyDescriptions(25) = "ChangedBy"
			propertyDescriptions(26) = "ConcurrencyId"

			' Every property declared above carries Bindable(True), and this one-element array
			' passes that attribute as the filter for the lookup.
			attributes(0) = New BindableAttribute(True)

			' Properties are looked up through App.TypeCache on the type that
			' App.GetAPITypeForInterface returns for this class, not on GetType directly.
			retVal = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(DRATATIXProductInfo)), attributes)
			descriptions = propertyDescriptions
			' PropertyDescriptorCollection.Sort returns a new collection rather than reordering in
			' place, hence the reassignment. Listed names come first in array order, then any
			' remaining properties in the collection's default, usually alphabetical, order.
			retVal = retVal.Sort(descriptions)
			Return retVal
		End Function

	End Class

End Namespace
