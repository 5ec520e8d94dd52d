Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Namespace CommunityInfo

	''' <summary>
	''' Product Class Question
	''' </summary>
	<Serializable()> _
	<Description("Product Class Question")> _
	Public Class DRATATIXProductClassQuestion : Inherits Milerel.API.Core.BusinessObject

		Private Shared ReadOnly _logger As Milerel.Logging.Logger = LogManager.GetCurrentClassLogger()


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
		''' Constructors are not inherited in Visual Basic, so this serialization constructor has to
		''' be declared here for the base to receive the stored state when an instance is restored.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.new(info, context)
		End Sub
#End Region

		''' <summary>
		''' Names the collection class that holds these records; keep it in step if that collection
		''' class is renamed.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(DRATATIXProductClassQuestions)
			End Get
		End Property


		''' <summary>
		''' The override only adds a debug trace. The call to the base must stay so the base still
		''' does its own transient handling.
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
		''' Organization
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property OrganizationId() As String
			Get
				Return CStr(Me.Getter("OrganizationId"))
			End Get
			Set
				Me.Setter("OrganizationId", value)
			End Set
		End Property


		''' <summary>
		''' Organization Unit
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
		''' Product Class Question ID
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ProductClassQuestionId() As Long
			Get
				' If Getter returns Nothing this reads as 0; a DBNull value would throw
				' InvalidCastException instead.
				Return CLng(Me.Getter("ProductClassQuestionId"))
			End Get
			Set
				Me.Setter("ProductClassQuestionId", value)
			End Set
		End Property


		''' <summary>
		''' Product Code Form Description
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property FormDescription() As String
			Get
				Return CStr(Me.Getter("FormDescription"))
			End Get
			Set
				Me.Setter("FormDescription", value)
			End Set
		End Property


		''' <summary>
		''' Category Code (Product Subclass Code)
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ProductSubclassCode() As String
			Get
				Return CStr(Me.Getter("ProductSubclassCode"))
			End Get
			Set
				Me.Setter("ProductSubclassCode", value)
			End Set
		End Property


		''' <summary>
		''' Is Active
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property IsActive() As Boolean
			Get
				' CBool reads Nothing as False, so a missing value looks the same as an inactive
				' record.
				Return CBool(Me.Getter("IsActive"))
			End Get
			Set
				Me.Setter("IsActive", value)
			End Set
		End Property


		''' <summary>
		''' Operator who created the record (SYS_USER_TABLE or CONTACT record that must exist in tbl_Operator table
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				' There is no setter, so callers of this class cannot change the audit values.
				Return CStr(Me.Getter("AddedBy"))
			End Get
		End Property


		''' <summary>
		''' Date/time the record was first created (stored in GMT)
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CDate(Me.Getter("AddedOn"))
			End Get
		End Property


		''' <summary>
		''' Operator who changed the record most recently (SYS_USER_TABLE or CONTACT record that must exist in tbl_Operator table)
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CStr(Me.Getter("ChangedBy"))
			End Get
		End Property


		''' <summary>
		''' Date/time the record was last changed Stored in GMT for access throughout the PBO API
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CDate(Me.Getter("ChangedOn"))
			End Get
		End Property


		''' <summary>
		''' Used as a silent concurrency check number. Cannot be set by user, will be incremented automatically by the system. (An 8-byte number that is incremented each time the record is modified)
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(Me.Getter("ConcurrencyId"))
			End Get
		End Property


		''' <summary>
		''' Product Code (what value to filter by)
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ProductClassCode() As String
			Get
				Return CStr(Me.Getter("ProductClassCode"))
			End Get
			Set
				Me.Setter("ProductClassCode", value)
			End Set
		End Property


		''' <summary>
		''' Subsystem
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property Subsystem() As String
			Get
				Return CStr(Me.Getter("Subsystem"))
			End Get
			Set
				Me.Setter("Subsystem", value)
			End Set
		End Property


		''' <summary>
		''' Returns the bindable properties in a fixed order. The list below sets that order, not
		''' the order of declaration; here Subsystem comes before ProductClassCode.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim descriptions As String()
			Dim attributes(0) As System.Attribute
			' The number is the highest index, not the count, so (13) gives slots 0 to 13. Raise
			' it when adding a name past the last slot.
			Dim propertyDescriptions(13) As String
			Dim retVal As PropertyDescriptorCollection

            propertyDescriptions(0) = "OrganizationId"
			propertyDescriptions(1) = "OrganizationUnitId"
			propertyDescriptions(2) = "ProductClassQuestionId"
			propertyDescriptions(3) = "FormDescription"
			propertyDescriptions(4) = "ProductSubclassCode"
			propertyDescriptions(5) = "IsActive"
			propertyDescriptions(6) = "AddedBy"
			propertyDescriptions(7) = "AddedOn"
			propertyDescriptions(8) = "ChangedBy"
			propertyDescriptions(9) = "ChangedOn"
			propertyDescriptions(10) = "ConcurrencyId"
			propertyDescriptions(11) = "Subsystem"
			propertyDescriptions(12) = "ProductClassCode"

			' Every property of this class carries Bindable(True) to match this attribute; keep it
			' on any new property.
			attributes(0) = New BindableAttribute(True)

			retVal = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(DRATATIXProductClassQuestion)), attributes)
            ' This is the same array, not a copy.
            descriptions = propertyDescriptions
            ' PropertyDescriptorCollection.Sort returns a new collection and leaves the old one
            ' unchanged, hence the reassignment. Listed names come first in list order, and the
            ' rest follow in the default order, usually alphabetical. A name that does not match a
            ' property exactly loses its place.
            retVal = retVal.Sort(descriptions)
			Return retVal
		End Function

	End Class

End Namespace
