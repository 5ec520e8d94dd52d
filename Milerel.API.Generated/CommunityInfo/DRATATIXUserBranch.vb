' Exposes a user's group and branch record as bindable properties: user and group identifiers, a
' set of Boolean flags, organisation ids, a branch string, an auto-create flag and read-only audit
' fields. Every accessor goes through the base BusinessObject's Getter and Setter under a key
' equal to the property name and casts the value it reads, so the class holds no instance data.
' The constructors and the transient-serialization overrides only forward to the base,
' ContainerType reports DRATATIXUserBranches, and PropertyDescriptors supplies the binding order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Namespace CommunityInfo

	''' <summary>
	''' User Branch
	''' </summary>
	<Serializable()> _
	<Description("User Branch")> _
	Public Class DRATATIXUserBranch : Inherits Milerel.API.Core.BusinessObject

		''' <summary>
		''' One logger per class, shared across instances. It only writes the debug lines in the two
		''' transient-property overrides.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = LogManager.GetCurrentClassLogger()


		''' <summary>
		''' Like the other constructors here, it passes straight to the base. No values are set in
		''' this class, so a new object starts with whatever the base provides.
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
		''' Needed when the base deserializes through a (SerializationInfo, StreamingContext)
		''' constructor. It forwards both unchanged, as this class has no instance fields to read.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.new(info, context)
		End Sub
#End Region

		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(DRATATIXUserBranches)
			End Get
		End Property


		''' <summary>
		''' Adds nothing to the transient set: it logs at debug level, then calls the base. The
		''' matching restore below does the same.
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
		''' Application user ID
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property UserId() As String
			Get
				' Getter's result goes through CStr, so a numeric value stored under UserId comes
				' back in string form; for example, 42 reads as "42".
				Return CStr(Me.Getter("UserId"))
			End Get
			Set
				Me.Setter("UserId", value)
			End Set
		End Property


		''' <summary>
		''' Business group ID
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property GroupId() As String
			Get
				Return CStr(Me.Getter("GroupId"))
			End Get
			Set
				Me.Setter("GroupId", value)
			End Set
		End Property


		''' <summary>
		''' Business group name
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property GroupName() As String
			Get
				Return CStr(Me.Getter("GroupName"))
			End Get
			Set
				Me.Setter("GroupName", value)
			End Set
		End Property


		''' <summary>
		''' Business group Description
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property GroupDescription() As String
			Get
				Return CStr(Me.Getter("GroupDescription"))
			End Get
			Set
				Me.Setter("GroupDescription", value)
			End Set
		End Property


		''' <summary>
		''' Active Flag
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ActiveFlag() As Boolean
			Get
				' CBool gives False for Nothing and True for any non-zero number, so a stored 1 or
				' -1 both read as True. A DBNull value would throw InvalidCastException.
				Return CBool(Me.Getter("ActiveFlag"))
			End Get
			Set
				Me.Setter("ActiveFlag", value)
			End Set
		End Property


		''' <summary>
		''' Uses application designer flag
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property UseApplicationDesignerFlag() As Boolean
			Get
				' The designer and tool flags are independent here: setting one leaves the others
				' and ActiveFlag unchanged.
				Return CBool(Me.Getter("UseApplicationDesignerFlag"))
			End Get
			Set
				Me.Setter("UseApplicationDesignerFlag", value)
			End Set
		End Property


		''' <summary>
		''' Use database designer flag
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property UseDbDesignerFlag() As Boolean
			Get
				Return CBool(Me.Getter("UseDbDesignerFlag"))
			End Get
			Set
				Me.Setter("UseDbDesignerFlag", value)
			End Set
		End Property


		''' <summary>
		''' Use toolbar designer flag
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property UseToolbarDesignerFlag() As Boolean
			Get
				Return CBool(Me.Getter("UseToolbarDesignerFlag"))
			End Get
			Set
				Me.Setter("UseToolbarDesignerFlag", value)
			End Set
		End Property


		''' <summary>
		''' Publish screens flag
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property PublishScreensFlag() As Boolean
			Get
				Return CBool(Me.Getter("PublishScreensFlag"))
			End Get
			Set
				Me.Setter("PublishScreensFlag", value)
			End Set
		End Property


		''' <summary>
		''' Added By Operator ID
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				' The audit properties have no Set block, so callers cannot change them through
				' this class; their values come only from the base's store.
				Return CStr(Me.Getter("AddedBy"))
			End Get
		End Property


		''' <summary>
		''' Added On Date
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CDate(Me.Getter("AddedOn"))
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
		''' Changed On Date
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CDate(Me.Getter("ChangedOn"))
			End Get
		End Property


		''' <summary>
		''' Concurrency ID
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				' Read with CLng. With no setter, this class never changes the value between
				' reads.
				Return CLng(Me.Getter("ConcurrencyId"))
			End Get
		End Property


		''' <summary>
		''' Organization
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property OrganizationId() As String
			Get
				' Organization ids are String, not numeric, and are passed to Setter without
				' trimming or checks.
				Return CStr(Me.Getter("OrganizationId"))
			End Get
			Set
				Me.Setter("OrganizationId", value)
			End Set
		End Property


		''' <summary>
		''' OrganizationUnit
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return CStr(Me.Getter("OrganizationUnitId"))
			End Get
			Set
				Me.Setter("OrganizationUnitId", value)
			End Set
		End Property


		''' <summary>
		''' Use debug tools flag
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property UseDebugToolsFlag() As Boolean
			Get
				Return CBool(Me.Getter("UseDebugToolsFlag"))
			End Get
			Set
				Me.Setter("UseDebugToolsFlag", value)
			End Set
		End Property


		''' <summary>
		''' Use style designer flag
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property UseStyleDesignerFlag() As Boolean
			Get
				Return CBool(Me.Getter("UseStyleDesignerFlag"))
			End Get
			Set
				Me.Setter("UseStyleDesignerFlag", value)
			End Set
		End Property


		''' <summary>
		''' Use web designer flag
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property UseWebDesignerFlag() As Boolean
			Get
				Return CBool(Me.Getter("UseWebDesignerFlag"))
			End Get
			Set
				Me.Setter("UseWebDesignerFlag", value)
			End Set
		End Property


		''' <summary>
		''' C + Branch
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXBranch() As String
			Get
				Return CStr(Me.Getter("DRATATIXBranch"))
			End Get
			Set
				Me.Setter("DRATATIXBranch", value)
			End Set
		End Property


		''' <summary>
		''' C + Auto Create Batch
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXAutoCreateBatch() As Boolean
			Get
				' Stored independently of DRATATIXBranch: this class does not require a branch
				' when the flag is True.
				Return CBool(Me.Getter("DRATATIXAutoCreateBatch"))
			End Get
			Set
				Me.Setter("DRATATIXAutoCreateBatch", value)
			End Set
		End Property


		''' <summary>
		''' Returns the bindable properties in declaration order. The organisation fields, the later
		''' designer flags, DRATATIXBranch and DRATATIXAutoCreateBatch follow the audit fields.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim descriptions As String()
			Dim attributes(0) As System.Attribute
			' Upper bound 21 in VB, so indices 0 through 21 exist. Names are placed by explicit
			' index, and that index order is what Sort applies.
			Dim propertyDescriptions(21) As String
			Dim retVal As PropertyDescriptorCollection

			' Positions follow declaration order, which is why the audit fields sit at indices 9
			' to 13. Moving an entry reorders the bound columns.
			propertyDescriptions(0) = "UserId"
			propertyDescriptions(1) = "GroupId"
			propertyDescriptions(2) = "GroupName"
			propertyDescriptions(3) = "GroupDescription"
			propertyDescriptions(4) = "ActiveFlag"
			propertyDescriptions(5) = "UseApplicationDesignerFlag"
			propertyDescriptions(6) = "UseDbDesignerFlag"
			propertyDescriptions(7) = "UseToolbarDesignerFlag"
			propertyDescriptions(8) = "PublishScreensFlag"
			propertyDescriptions(9) = "AddedBy"
			propertyDescriptions(10) = "AddedOn"
			propertyDescriptions(11) = "ChangedBy"
			propertyDescriptions(12) = "ChangedOn"
			propertyDescriptions(13) = "ConcurrencyId"
			propertyDescriptions(14) = "OrganizationId"
			propertyDescriptions(15) = "OrganizationUnitId"
			propertyDescriptions(16) = "UseDebugToolsFlag"
			propertyDescriptions(17) = "UseStyleDesignerFlag"
			propertyDescriptions(18) = "UseWebDesignerFlag"
			propertyDescriptions(19) = "DRATATIXBranch"
			propertyDescriptions(20) = "DRATATIXAutoCreateBatch"

			' Each of the twenty-one properties above carries Bindable(True), and this is the
			' filter handed to App.TypeCache.
			attributes(0) = New BindableAttribute(True)

			' The lookup runs on the type that App.GetAPITypeForInterface returns for
			' DRATATIXUserBranch, not on the class itself, so the descriptors come from that type.
			retVal = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(DRATATIXUserBranch)), attributes)
			descriptions = propertyDescriptions
			' Sort returns a new collection instead of changing retVal in place, which is why the
			' result is reassigned. Unlisted properties follow the listed ones in the default,
			' usually alphabetical, order.
			retVal = retVal.Sort(descriptions)
			Return retVal
		End Function

	End Class

End Namespace
