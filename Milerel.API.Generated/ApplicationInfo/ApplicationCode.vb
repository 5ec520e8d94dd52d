' Defines ApplicationCode, a serializable BusinessObject whose typed properties each read or write
' one named value through the base class's Getter and Setter, converting the result with CType.
' Instances can be built empty, attached to a BusinessObjectCollection with or without a DataRow,
' from a Schema, or from serialization data, and each constructor only forwards its arguments to
' the base. The shared PropertyDescriptors function gathers the Bindable(True) properties and
' returns them in the order its name list gives. The two resource methods throw on every call,
' leaving that behavior to an overriding class.
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.Logging

Namespace ApplicationInfo
	''' <summary>
	''' Serializable marks the type for .NET serialization, and the Description text is the name
	''' that component-model tools show for it.
	''' </summary>
	<Serializable(),
			System.ComponentModel.Description("Application Code")>  _
	Public Class ApplicationCode
		Inherits Milerel.API.Core.BusinessObject

		''' <summary>
		''' Shared, so one logger serves every ApplicationCode instance; within this class it is
		''' written to only by the two serialization hooks below.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As API.Core.BusinessObjectCollection)
			' Passes Nothing for the row argument, the same base constructor that the next
			' overload calls with a real DataRow.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(Schema As Milerel.API.Core.Schema)
			MyBase.New(Schema)
		End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            ' This has the signature .NET serialization uses to rebuild ISerializable objects, and
            ' all restoring of state is left to the base.
            MyBase.New(info, context)
        End Sub

		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				' Overrides the base property so that it reports ApplicationCodes as this object's
				' container type; the type named here and the collection type have to stay in
				' step.
				Return GetType(ApplicationCodes)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' Writes one debug line tagged with the object's BusinessContext, then delegates. This
			' override adds no transient properties of its own, so all the real work happens in
			' the base call.
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			' Same pattern as the hook above: one debug line, then the base does the restoring.
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		<Bindable(True)>  _
		Public Overridable Property AccessPointCode() As String
			Get
				' Each accessor casts whatever Getter returns for its string key, so the key has
				' to match the stored name exactly; the compiler cannot check these strings.
				Return CType(Getter("AccessPointCode"), String)
			End Get
			Set(value As String)
				Setter("AccessPointCode", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property ActiveFlag() As Boolean
			Get
				' If Getter returns Nothing, CType to Boolean yields False rather than raising an
				' error.
				Return CType(Getter("ActiveFlag"), Boolean)
			End Get
			Set(value As Boolean)
				Setter("ActiveFlag", value)
			End Set
		End Property

		''' <summary>
		''' There is no setter, so callers of this class cannot assign AddedBy, AddedOn, ChangedBy,
		''' ChangedOn or ConcurrencyId through it.
		''' </summary>
		<Bindable(True)>  _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CType(Getter("AddedBy"), String)
			End Get
		End Property

		<Bindable(True)>  _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				' If Getter returns Nothing, the Date cast yields 1/1/0001 00:00:00
				' (Date.MinValue) rather than an error.
				Return CType(Getter("AddedOn"), Date)
			End Get
		End Property

		<Bindable(True)>  _
		Public Overridable Property AutoPopulateFlag() As Boolean
			Get
				Return CType(Getter("AutoPopulateFlag"), Boolean)
			End Get
			Set(value As Boolean)
				Setter("AutoPopulateFlag", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property AvailableToWebFlag() As Boolean
			Get
				Return CType(Getter("AvailableToWebFlag"), Boolean)
			End Get
			Set(value As Boolean)
				Setter("AvailableToWebFlag", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CType(Getter("ChangedBy"), String)
			End Get
		End Property

		<Bindable(True)>  _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CType(Getter("ChangedOn"), Date)
			End Get
		End Property

		<Bindable(True)>  _
		Public Overridable Property DRATATIXClOption1() As String
			Get
				Return CType(Getter("DRATATIXClOption1"), String)
			End Get
			Set(value As String)
				Setter("DRATATIXClOption1", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property DRATATIXClOption4() As String
			Get
				Return CType(Getter("DRATATIXClOption4"), String)
			End Get
			Set(value As String)
				Setter("DRATATIXClOption4", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property Code() As String
			Get
				Return CType(Getter("Code"), String)
			End Get
			Set(value As String)
				Setter("Code", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				' Long cast: a Nothing from Getter reads as 0.
				Return CType(Getter("ConcurrencyId"), Long)
			End Get
		End Property

		<Bindable(True)>  _
		Public Overridable Property Description() As String
			Get
				Return CType(Getter("Description"), String)
			End Get
			Set(value As String)
				Setter("Description", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property DisplayOrder() As Integer
			Get
				' Integer cast: a Nothing from Getter reads as 0.
				Return CType(Getter("DisplayOrder"), Integer)
			End Get
			Set(value As Integer)
				Setter("DisplayOrder", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property HelpText() As String
			Get
				Return CType(Getter("HelpText"), String)
			End Get
			Set(value As String)
				Setter("HelpText", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property Option1() As String
			Get
				Return CType(Getter("Option1"), String)
			End Get
			Set(value As String)
				Setter("Option1", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property Option2() As String
			Get
				Return CType(Getter("Option2"), String)
			End Get
			Set(value As String)
				Setter("Option2", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property Option3() As String
			Get
				Return CType(Getter("Option3"), String)
			End Get
			Set(value As String)
				Setter("Option3", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property Option5() As String
			Get
				Return CType(Getter("Option5"), String)
			End Get
			Set(value As String)
				Setter("Option5", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property Option6() As String
			Get
				Return CType(Getter("Option6"), String)
			End Get
			Set(value As String)
				Setter("Option6", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property PrimarySubcode() As String
			Get
				Return CType(Getter("PrimarySubcode"), String)
			End Get
			Set(value As String)
				Setter("PrimarySubcode", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property ResourceId() As Long
			Get
				' Settable Long, unlike ConcurrencyId; a Nothing from Getter reads as 0.
				Return CType(Getter("ResourceId"), Long)
			End Get
			Set(value As Long)
				Setter("ResourceId", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property ScreenRestriction() As String
			Get
				Return CType(Getter("ScreenRestriction"), String)
			End Get
			Set(value As String)
				Setter("ScreenRestriction", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property StatusChangeDate() As Date
			Get
				Return CType(Getter("StatusChangeDate"), Date)
			End Get
			Set(value As Date)
				Setter("StatusChangeDate", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property SubcodeOption1Caption() As String
			Get
				Return CType(Getter("SubcodeOption1Caption"), String)
			End Get
			Set(value As String)
				Setter("SubcodeOption1Caption", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property SubcodeOption1RequiredFlag() As Boolean
			Get
				Return CType(Getter("SubcodeOption1RequiredFlag"), Boolean)
			End Get
			Set(value As Boolean)
				Setter("SubcodeOption1RequiredFlag", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property SubcodeOption2Caption() As String
			Get
				Return CType(Getter("SubcodeOption2Caption"), String)
			End Get
			Set(value As String)
				Setter("SubcodeOption2Caption", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property SubcodeOption2RequiredFlag() As Boolean
			Get
				Return CType(Getter("SubcodeOption2RequiredFlag"), Boolean)
			End Get
			Set(value As Boolean)
				Setter("SubcodeOption2RequiredFlag", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property SubcodeOption3Caption() As String
			Get
				Return CType(Getter("SubcodeOption3Caption"), String)
			End Get
			Set(value As String)
				Setter("SubcodeOption3Caption", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property SubcodeOption3RequiredFlag() As Boolean
			Get
				Return CType(Getter("SubcodeOption3RequiredFlag"), Boolean)
			End Get
			Set(value As Boolean)
				Setter("SubcodeOption3RequiredFlag", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property SystemFlag() As Boolean
			Get
				Return CType(Getter("SystemFlag"), Boolean)
			End Get
			Set(value As Boolean)
				Setter("SystemFlag", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property Type() As String
			Get
				Return CType(Getter("Type"), String)
			End Get
			Set(value As String)
				Setter("Type", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property UserInstruction() As String
			Get
				Return CType(Getter("UserInstruction"), String)
			End Get
			Set(value As String)
				Setter("UserInstruction", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property Subsystem() As String
			Get
				Return CType(Getter("Subsystem"), String)
			End Get
			Set(value As String)
				Setter("Subsystem", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable ReadOnly Property ApplicationType() As ApplicationType
			Get
				' Returns another business object through the same keyed Getter, with no setter.
				' CType throws InvalidCastException at run time if the stored value is some other
				' type.
				Return CType(Me.Getter("ApplicationType"), ApplicationType)
			End Get
		End Property

		<Bindable(True)>  _
		Public Overridable ReadOnly Property ResourceInfo() As ApplicationResource
			Get
				' Same read-only keyed lookup as ApplicationType, cast to ApplicationResource.
				Return CType(Me.Getter("ResourceInfo"), ApplicationResource)
			End Get
		End Property

		''' <summary>
		''' Shadows hides the base class's shared PropertyDescriptors, so this ordering applies only
		''' when the call resolves through ApplicationCode, or through a derived type that does not
		''' shadow it again.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim c As System.ComponentModel.PropertyDescriptorCollection
			' The names listed below set the order of the returned descriptors. A new Bindable
			' property left off this list still appears, but only after all the listed ones.
			Dim orderFilter As String() = New String(34) {}
			Dim attrFilter As Attribute() = New Attribute(0) {}
			' Names are kept in case-insensitive alphabetical order. For example, DRATATIXClOption1
			' precedes Code because 'm' comes before 'o', and Subsystem precedes SystemFlag. The
			' list, not declaration order, sets the display order.
			orderFilter(0) = "AccessPointCode"
			orderFilter(1) = "ActiveFlag"
			orderFilter(2) = "AddedBy"
			orderFilter(3) = "AddedOn"
			orderFilter(4) = "AutoPopulateFlag"
			orderFilter(5) = "AvailableToWebFlag"
			orderFilter(6) = "ChangedBy"
			orderFilter(7) = "ChangedOn"
			orderFilter(8) = "DRATATIXClOption1"
			orderFilter(9) = "DRATATIXClOption4"
			orderFilter(10) = "Code"
			orderFilter(11) = "ConcurrencyId"
			orderFilter(12) = "Description"
			orderFilter(13) = "DisplayOrder"
			orderFilter(14) = "HelpText"
			orderFilter(15) = "Option1"
			orderFilter(16) = "Option2"
			orderFilter(17) = "Option3"
			orderFilter(18) = "Option5"
			orderFilter(19) = "Option6"
			orderFilter(20) = "PrimarySubcode"
			orderFilter(21) = "ResourceId"
			orderFilter(22) = "ScreenRestriction"
			orderFilter(23) = "StatusChangeDate"
			orderFilter(24) = "SubcodeOption1Caption"
			orderFilter(25) = "SubcodeOption1RequiredFlag"
			orderFilter(26) = "SubcodeOption2Caption"
			orderFilter(27) = "SubcodeOption2RequiredFlag"
			orderFilter(28) = "SubcodeOption3Caption"
			orderFilter(29) = "SubcodeOption3RequiredFlag"
			orderFilter(30) = "Subsystem"
			orderFilter(31) = "SystemFlag"
			orderFilter(32) = "Type"
			orderFilter(33) = "UserInstruction"
			' This single attribute filter matches the <Bindable(True)> tag that each data
			' property above carries.
			attrFilter(0) = New BindableAttribute(True)
			' Descriptors are read for the type that App.GetAPITypeForInterface returns for
			' ApplicationCode, rather than directly from GetType.
			c = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationCode)), attrFilter)
			' Sort places the named properties first, in list order, and then any remaining ones
			' alphabetically. For example, ApplicationType and ResourceInfo are Bindable but
			' unlisted, so they come last, with ApplicationType first.
			Return c.Sort(orderFilter)

		End Function

		''' <summary>
		''' Throws NotImplementedException on every call. Because the method is Overridable, a
		''' derived class can replace it, and the message refers callers to the base layer's method.
		''' </summary>
		Public Overridable Sub AddResource(FilePath As String)
			Throw New NotImplementedException(" AddResource is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub

		''' <summary>
		''' Same as AddResource: it throws on every call unless a derived class overrides it.
		''' </summary>
		Public Overridable Sub DeleteResource()
			Throw New NotImplementedException(" DeleteResource is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub
   End Class
End Namespace
