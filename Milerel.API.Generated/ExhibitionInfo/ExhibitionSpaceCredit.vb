' Defines a serializable business object for an exhibition space credit, which holds a credit
' amount along with its order line, show, organization, customer and transaction date fields. Each
' property stores and fetches its value through the base Getter and Setter under its own name and
' casts with CType; the five audit and concurrency fields have getters only. ActionCode is grouped
' under a transient heading but uses the same keyed access as the stored fields.
' PropertyDescriptors returns the Bindable properties in a fixed order for binding code, and
' unlike the two exhibition objects above, this class declares no method stubs.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ExhibitionInfo

	<Serializable(), Description("Exhibition Space Credit")> _
	Public Class ExhibitionSpaceCredit
		Inherits BusinessObject

		''' <summary>
		''' One logger is shared by all instances; only the transient-property overrides write to
		''' it.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		'****************************************************************************************
		' ----- Each object has its own constructor.  However, we have to be able to work with
		' ----- serialization which is supported by the BusinessObject base class.
		'****************************************************************************************
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Nothing is passed for the row, so the credit joins its collection without a DataRow.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.new(Schema)
		End Sub

		''' <summary>
		''' Carries the signature .NET serialization calls when restoring a self-serializing object,
		''' and forwards to the base.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Reports ExhibitionSpaceCredits to the base class as the collection type for credits.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(ExhibitionSpaceCredits)
			End Get
		End Property

		'****************************************************************************************
		' ----- This object implements both Serialization and Deserialization.  They handle the
		'		requirements for properties that are not saved to the database.
		'****************************************************************************************

		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' Logs and calls the base; ActionCode is not written explicitly here, and the base
			' call must stay for serialization to complete.
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			' ----- Must call for base object to process correctly.
			MyBase.AddTransientPropertiesForSerialization()

		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			' Reading-side counterpart of the method above; keep any transient handling in step
			' between the two.
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

			' ----- Must call base implementation.
			MyBase.DeserializeTransientProperties()

		End Sub

		'****************************************************************************************
		'	PROPERTIES
		'****************************************************************************************
		<Bindable(true)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				' Audit and concurrency values are exposed without setters, so they cannot be
				' assigned through this class.
				Return CType(Getter("AddedBy"), String)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CType(Getter("AddedOn"), Date)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable Property ARTransactionFlag() As Boolean
			Get
				' CType converts whatever Getter returns under ARTransactionFlag, so that field
				' must hold a value convertible to Boolean.
				Return CType(Getter("ARTransactionFlag"), Boolean)
			End Get
			Set(ByVal Value As Boolean)
				Setter("ARTransactionFlag", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CType(Getter("ChangedBy"), String)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CType(Getter("ChangedOn"), Date)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable Property Comments() As String
			Get
				Return CType(Getter("Comments"), String)
			End Get
			Set(ByVal Value As String)
				Setter("Comments", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CType(Getter("ConcurrencyId"), Long)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable Property CreditAmount() As Decimal
			Get
				' CreditAmount is a Decimal, so amounts are held exactly in base ten, without
				' binary floating-point rounding.
				Return CType(Getter("CreditAmount"), Decimal)
			End Get
			Set(ByVal Value As Decimal)
				Setter("CreditAmount", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property ExhibitionSpaceCreditId() As Long
			Get
				Return CType(Getter("ExhibitionSpaceCreditId"), Long)
			End Get
			Set(ByVal Value As Long)
				Setter("ExhibitionSpaceCreditId", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property LinkedOrderLineNumber() As Integer
			Get
				' LinkedOrderLineNumber, LinkedOrderNumber and LinkedShowCode use keys separate
				' from OrderLineNumber, OrderNumber and ShowCode, so setting one field of a pair
				' never changes the other.
				Return CType(Getter("LinkedOrderLineNumber"), Integer)
			End Get
			Set(ByVal Value As Integer)
				Setter("LinkedOrderLineNumber", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property LinkedOrderNumber() As String
			Get
				Return CType(Getter("LinkedOrderNumber"), String)
			End Get
			Set(ByVal Value As String)
				Setter("LinkedOrderNumber", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property LinkedShowCode() As String
			Get
				Return CType(Getter("LinkedShowCode"), String)
			End Get
			Set(ByVal Value As String)
				Setter("LinkedShowCode", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property MasterCustomerId() As String
			Get
				Return CType(Getter("MasterCustomerId"), String)
			End Get
			Set(ByVal Value As String)
				Setter("MasterCustomerId", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property OrderLineNumber() As Integer
			Get
				Return CType(Getter("OrderLineNumber"), Integer)
			End Get
			Set(ByVal Value As Integer)
				Setter("OrderLineNumber", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property OrderNumber() As String
			Get
				Return CType(Getter("OrderNumber"), String)
			End Get
			Set(ByVal Value As String)
				Setter("OrderNumber", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property OrganizationId() As String
			Get
				Return CType(Getter("OrganizationId"), String)
			End Get
			Set(ByVal Value As String)
				Setter("OrganizationId", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return CType(Getter("OrganizationUnitId"), String)
			End Get
			Set(ByVal Value As String)
				Setter("OrganizationUnitId", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property ShowCode() As String
			Get
				Return CType(Getter("ShowCode"), String)
			End Get
			Set(ByVal Value As String)
				Setter("ShowCode", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property SubCustomerId() As Integer
			Get
				Return CType(Getter("SubCustomerId"), Integer)
			End Get
			Set(ByVal Value As Integer)
				Setter("SubCustomerId", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property TransactionDate() As Date
			Get
				' TransactionDate can be set, unlike AddedOn and ChangedOn, which share the Date
				' type but have no setter.
				Return CType(Getter("TransactionDate"), Date)
			End Get
			Set(ByVal Value As Date)
				Setter("TransactionDate", Value)
			End Set
		End Property

		'****************************************************************************************
		'	TRANSIENT PROPERTIES
		'****************************************************************************************
		<Bindable(true)> _
		Public Overridable Property ActionCode() As String
			Get
				' Although grouped as transient, ActionCode goes through Getter and Setter keys
				' like the stored fields, so code reading it cannot tell it apart from them.
				Return CType(Getter("ActionCode"), String)
			End Get
			Set(ByVal Value As String)
				Setter("ActionCode", Value)
			End Set
		End Property

		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

			'****************************************************************************************
			' ----- Sorting the columns makes the column chooser look nicer, and doesn't hurt anything
			'****************************************************************************************
			Dim propInfoList As PropertyDescriptorCollection
			' ActionCode heads the list, and ARTransactionFlag follows AddedOn, which shows the
			' order ignores case: an ordinal comparison would put capital R before lowercase d.
			Dim columnList(21) As String, attributes(0) As Attribute
			columnList(0) = "ActionCode"
			columnList(1) = "AddedBy"
			columnList(2) = "AddedOn"
			columnList(3) = "ARTransactionFlag"
			columnList(4) = "ChangedBy"
			columnList(5) = "ChangedOn"
			columnList(6) = "Comments"
			columnList(7) = "ConcurrencyId"
			columnList(8) = "CreditAmount"
			columnList(9) = "ExhibitionSpaceCreditId"
			columnList(10) = "LinkedOrderLineNumber"
			columnList(11) = "LinkedOrderNumber"
			columnList(12) = "LinkedShowCode"
			columnList(13) = "MasterCustomerId"
			columnList(14) = "OrderLineNumber"
			columnList(15) = "OrderNumber"
			columnList(16) = "OrganizationId"
			columnList(17) = "OrganizationUnitId"
			columnList(18) = "ShowCode"
			columnList(19) = "SubCustomerId"
			columnList(20) = "TransactionDate"
			attributes(0) = New BindableAttribute(True)
			' Only properties carrying BindableAttribute(True) are requested, from the type that
			' GetAPITypeForInterface maps ExhibitionSpaceCredit to.
			propInfoList = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ExhibitionSpaceCredit)), attributes)
			' Every Bindable property declared in this class is named in the list, so for this
			' class alone the result follows the list order; any extra Bindable property from a
			' mapped type would come after it.
			Return propInfoList.Sort(columnList)
		End Function

	End Class
End Namespace
