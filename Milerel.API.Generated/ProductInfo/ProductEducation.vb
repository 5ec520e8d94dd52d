' Represents one product education record as a typed, data-bindable business object. Every
' property is a thin wrapper that passes a string key equal to its own name to the base class
' Getter or Setter and converts the result with CType. Audit and concurrency fields are read-only
' here, and EducationCEs exposes a child ProductEducationCEs collection. The serialization
' overrides only log and delegate to the base. PropertyDescriptors gives binding code the Bindable
' properties in alphabetical order, whatever order they are declared in.
Option Explicit On
Option Infer Off
Option Strict On

Imports System
Imports System.Reflection

Imports System.ComponentModel

Imports Milerel.API.Core

Imports Milerel.Logging


Namespace ProductInfo
	<Serializable()> _
	<System.ComponentModel.Description("Product Education")> _
	Public Class ProductEducation
		Inherits BusinessObject

		''' <summary>
		''' One logger for the whole class, created at type initialization and used by every
		''' instance's debug calls.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub

		''' <summary>
		''' Used when the object is built from a DataRow inside a collection. Both arguments go
		''' straight to the base constructor without checks.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Core.Schema)
			MyBase.New(Schema)
		End Sub

		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Reports ProductEducationList as the container type for this item.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(ProductEducationList)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()

			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' Logs before delegating, so a failure inside the base deserialization still leaves a
		''' trace. The override adds no restoring work of its own.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()

			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

			MyBase.DeserializeTransientProperties()
		End Sub

		''' <summary>
		''' AddedBy through ConcurrencyId have no setter on this type, so binding code sees them as
		''' read-only values.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				  Return CType(Getter("AddedBy"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As DateTime
			Get
				  Return CType(Getter("AddedOn"), DateTime)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				  Return CType(Getter("ChangedBy"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As DateTime
			Get
				  Return CType(Getter("ChangedOn"), DateTime)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				  Return CType(Getter("ConcurrencyId"), Long)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property CourseCode() As String
			Get
				  Return CType(Getter("CourseCode"), String)
			End Get
			Set
				Setter("CourseCode", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ExamCode() As String
			Get
				  Return CType(Getter("ExamCode"), String)
			End Get
			Set
				Setter("ExamCode", Value)
			End Set
		End Property

		''' <summary>
		''' Both generate flags convert through CType, so a Nothing from Getter reads as False
		''' rather than failing.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property GenerateExamIdFlag() As Boolean
			Get
				  Return CType(Getter("GenerateExamIdFlag"), Boolean)
			End Get
			Set
				Setter("GenerateExamIdFlag", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property GeneratePasswordFlag() As Boolean
			Get
				  Return CType(Getter("GeneratePasswordFlag"), Boolean)
			End Get
			Set
				Setter("GeneratePasswordFlag", Value)
			End Set
		End Property

		''' <summary>
		''' Master and sub customer values are stored under separate keys and set independently.
		''' Nothing in this class keeps a master value and its sub value consistent with each other.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property JointSponsorMasterCustomer() As String
			Get
				  Return CType(Getter("JointSponsorMasterCustomer"), String)
			End Get
			Set
				Setter("JointSponsorMasterCustomer", Value)
			End Set
		End Property

		''' <summary>
		''' Integer conversion turns a Nothing from Getter into 0. A value too large for Integer
		''' raises OverflowException, and an unconvertible one raises InvalidCastException.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property JointSponsorSubCustomer() As Integer
			Get
				  Return CType(Getter("JointSponsorSubCustomer"), Integer)
			End Get
			Set
				Setter("JointSponsorSubCustomer", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property OrganizationId() As String
			Get
				  Return CType(Getter("OrganizationId"), String)
			End Get
			Set
				Setter("OrganizationId", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property OrganizationUnitId() As String
			Get
				  Return CType(Getter("OrganizationUnitId"), String)
			End Get
			Set
				Setter("OrganizationUnitId", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ProctorMasterCustomer() As String
			Get
				  Return CType(Getter("ProctorMasterCustomer"), String)
			End Get
			Set
				Setter("ProctorMasterCustomer", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ProctorSubCustomer() As Integer
			Get
				  Return CType(Getter("ProctorSubCustomer"), Integer)
			End Get
			Set
				Setter("ProctorSubCustomer", Value)
			End Set
		End Property

		''' <summary>
		''' ProductId is a Long here, while ProgramId below is a String. Each setter passes its
		''' value to Setter with no check in this class.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ProductId() As Long
			Get
				  Return CType(Getter("ProductId"), Long)
			End Get
			Set
				Setter("ProductId", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ProgramId() As String
			Get
				  Return CType(Getter("ProgramId"), String)
			End Get
			Set
				Setter("ProgramId", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property SponsorMasterCustomer() As String
			Get
				  Return CType(Getter("SponsorMasterCustomer"), String)
			End Get
			Set
				Setter("SponsorMasterCustomer", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property SponsorSubCustomer() As Integer
			Get
				  Return CType(Getter("SponsorSubCustomer"), Integer)
			End Get
			Set
				Setter("SponsorSubCustomer", Value)
			End Set
		End Property

		''' <summary>
		''' A Nothing from Getter converts to DateTime.MinValue, which callers may need to treat as
		''' no date.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ValidUntilDate() As DateTime
			Get
				  Return CType(Getter("ValidUntilDate"), DateTime)
			End Get
			Set
				Setter("ValidUntilDate", Value)
			End Set
		End Property

		''' <summary>
		''' The type-code properties are declared after ValidUntilDate but come first in the names
		''' list, because PropertyDescriptors orders them alphabetically, not by declaration.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ActivityTypeCode() As String
			Get
				  Return CType(Getter("ActivityTypeCode"), String)
			End Get
			Set
				Setter("ActivityTypeCode", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ContentTypeCode() As String
			Get
				  Return CType(Getter("ContentTypeCode"), String)
			End Get
			Set
				Setter("ContentTypeCode", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ExamTypeCode() As String
			Get
				  Return CType(Getter("ExamTypeCode"), String)
			End Get
			Set
				Setter("ExamTypeCode", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property PassingGradeCode() As String
			Get
				  Return CType(Getter("PassingGradeCode"), String)
			End Get
			Set
				Setter("PassingGradeCode", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property TranscriptLinkMethodCode() As String
			Get
				  Return CType(Getter("TranscriptLinkMethodCode"), String)
			End Get
			Set
				Setter("TranscriptLinkMethodCode", Value)
			End Set
		End Property

		''' <summary>
		''' Only the collection reference is read-only here. CType raises InvalidCastException if
		''' Getter returns an object that is not a ProductEducationCEs, and passes Nothing through
		''' unchanged.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property EducationCEs() As ProductEducationCEs
			Get
				  Return CType(Getter("EducationCEs"), ProductEducationCEs)
			End Get
		End Property


		''' <summary>
		''' Gets the Bindable(True) descriptors for the type App.GetAPITypeForInterface maps this
		''' class to, then reorders them using the names array.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

			Dim attrs(0) As System.Attribute

			attrs(0) = New BindableAttribute(True)
			Dim props As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Milerel.API.Generated.ProductInfo.ProductEducation)), attrs)

			Dim names(-1) As String
			' ReDim Preserve on the empty array with 26 - 1 makes the upper bound 25, so the array
			' holds 26 elements indexed 0 to 25.
			ReDim Preserve names(26 - 1)
			' Names are listed alphabetically. A new Bindable property must be added here, in its
			' alphabetical place, to join the fixed order.
			names(0) = "ActivityTypeCode"
			names(1) = "AddedBy"
			names(2) = "AddedOn"
			names(3) = "ChangedBy"
			names(4) = "ChangedOn"
			names(5) = "ConcurrencyId"
			names(6) = "ContentTypeCode"
			names(7) = "CourseCode"
			names(8) = "ExamCode"
			names(9) = "ExamTypeCode"
			names(10) = "GenerateExamIdFlag"
			names(11) = "GeneratePasswordFlag"
			names(12) = "JointSponsorMasterCustomer"
			names(13) = "JointSponsorSubCustomer"
			names(14) = "OrganizationId"
			names(15) = "OrganizationUnitId"
			names(16) = "PassingGradeCode"
			names(17) = "ProctorMasterCustomer"
			names(18) = "ProctorSubCustomer"
			names(19) = "ProductId"
			names(20) = "ProgramId"
			names(21) = "SponsorMasterCustomer"
			names(22) = "SponsorSubCustomer"
			names(23) = "TranscriptLinkMethodCode"
			names(24) = "ValidUntilDate"
			' Named descriptors come first, in array order. Any descriptor not named follows in
			' the collection's default order, in the new collection that Sort returns.
			Return props.Sort(names)
		End Function
	End Class
End Namespace
