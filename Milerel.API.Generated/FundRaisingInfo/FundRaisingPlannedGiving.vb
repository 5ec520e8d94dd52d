Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace FundRaisingInfo
	''' <summary>
	''' One planned or deferred gift record. Each property reads and writes its column through
	''' Getter and Setter by name. The name string must match the column and its entry in
	''' PropertyDescriptors exactly. A misspelt string still compiles but misses the column.
	''' </summary>
	<Serializable(), _
	DescriptionAttribute("Fundraising Planned Giving") _
	> _
	Public Class FundRaisingPlannedGiving
		Inherits BusinessObject

		''' <summary>
		''' Shared by every instance of this class; each message passes the calling instance's
		''' BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		#region "Constructors"
		''' <summary>
		''' The parameterless constructor only forwards to the base class, so any default state the
		''' record starts with is set up there and not here.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' The collection goes to the base class, which ties the new record to that container; this
		''' class adds no work of its own.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub

		''' <summary>
		''' The base class receives both the collection and the row, and the properties below read
		''' and write through whatever state it keeps from them.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		''' <summary>
		''' This builds the record from a Schema instead of a container, and like the other
		''' constructors it only forwards to the base.
		''' </summary>
		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Deserialization constructor. Keep this exact parameter list, because serialization
		''' rebuilds the object through it and the base class restores the stored state.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Names the collection type that holds these records. It must stay
		''' FundRaisingPlannedGivings, or the framework pairs this record with the wrong collection.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				' GetType is resolved at compile time, so renaming or removing
				' FundRaisingPlannedGivings breaks the build here instead of failing later at run
				' time.
				Return GetType(FundRaisingPlannedGivings)
			End Get
		End Property

		''' <summary>
		''' Adds no transient values of its own. Keep the base call, or the values the base class
		''' handles are left out of the serialized object.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' The debug message is written before the base call, so it still appears in the log if
			' the base serialization step throws.
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' Counterpart of AddTransientPropertiesForSerialization. Keep the base call so values
		''' written there are read back.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			' The message is logged first for the same reason as in
			' AddTransientPropertiesForSerialization: a failure in the base step still leaves this
			' message in the log.
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		#End Region

		#Region "Primary Keys and other I6 Required Properties"
		''' <summary>
		''' AddedBy, AddedOn, ChangedBy and ChangedOn have no setter. Callers can read and bind them
		''' but cannot change them through this class.
		''' </summary>
		<BindableAttribute(true)> _
		Public Overridable ReadOnly Property AddedBy() As String
				Get
					' The read goes through Getter by name, and because the property is
					' Overridable, a derived class can change what it returns.
					Return Getter("AddedBy")
				End Get
		End Property

		<BindableAttribute(true)> _
		Public Overridable ReadOnly Property AddedOn() As DateTime
				Get
					' DateTime is a value type, so if Getter hands back Nothing, the conversion
					' yields DateTime.MinValue rather than an empty value, and callers cannot tell
					' an unset date from that value.
					Return Getter("AddedOn")
				End Get
		End Property

		''' <summary>
		''' PropertyDescriptors lists only members that carry BindableAttribute(true). Dropping the
		''' attribute from a property removes that field from data binding.
		''' </summary>
		<BindableAttribute(true)> _
		Public Overridable Property AnnualIncomeAmount() As Decimal
				Get
					' The same rule holds for Decimal: a Nothing from Getter becomes 0, so a zero
					' amount and an unset amount look alike to callers.
					Return Getter("AnnualIncomeAmount")
				End Get
				Set(ByVal value As Decimal)
					' The value is already a Decimal when Setter is called, so input that cannot
					' become a Decimal fails during the call and never reaches Setter.
					Setter("AnnualIncomeAmount", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property AnnualPaymentAmount() As Decimal
				Get
					Return Getter("AnnualPaymentAmount")
				End Get
				Set(ByVal value As Decimal)
					Setter("AnnualPaymentAmount", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property AnnuityRatePct() As Decimal
				Get
					' Decimal keeps base-ten fractions exact, so a rate such as 5.25 is stored and
					' returned without binary rounding.
					Return Getter("AnnuityRatePct")
				End Get
				Set(ByVal value As Decimal)
					Setter("AnnuityRatePct", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property Beneficiary1() As String
				Get
					' The two beneficiaries are separate fixed columns, each with its own birth
					' date, rather than a list. A third would need a new property, a matching
					' column and a sortProperties entry.
					Return Getter("Beneficiary1")
				End Get
				Set(ByVal value As String)
					Setter("Beneficiary1", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property Beneficiary1BirthDate() As DateTime
				Get
					' No rule here ties Beneficiary1BirthDate to Beneficiary1, so either can be
					' set without the other.
					Return Getter("Beneficiary1BirthDate")
				End Get
				Set(ByVal value As DateTime)
					Setter("Beneficiary1BirthDate", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property Beneficiary2() As String
				Get
					Return Getter("Beneficiary2")
				End Get
				Set(ByVal value As String)
					Setter("Beneficiary2", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property Beneficiary2BirthDate() As DateTime
				Get
					Return Getter("Beneficiary2BirthDate")
				End Get
				Set(ByVal value As DateTime)
					Setter("Beneficiary2BirthDate", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable ReadOnly Property ChangedBy() As String
				Get
					' Like AddedBy, this is read only here, so whatever fills ChangedBy and
					' ChangedOn lies outside this class.
					Return Getter("ChangedBy")
				End Get
		End Property

		<BindableAttribute(true)> _
		Public Overridable ReadOnly Property ChangedOn() As DateTime
				Get
					Return Getter("ChangedOn")
				End Get
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property CharitableDeductionAmount() As Decimal
				Get
					Return Getter("CharitableDeductionAmount")
				End Get
				Set(ByVal value As Decimal)
					Setter("CharitableDeductionAmount", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property Comments() As String
				Get
					' Strings pass to Setter unchanged, and no length limit or trimming is applied
					' in this class.
					Return Getter("Comments")
				End Get
				Set(ByVal value As String)
					Setter("Comments", value)
				End Set
		End Property

		''' <summary>
		''' No setter, so neither callers nor data binding can overwrite this value through this
		''' class.
		''' </summary>
		<BindableAttribute(true)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
				Get
					Return Getter("ConcurrencyId")
				End Get
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property CostBasis() As Decimal
				Get
					' CostBasis has no link in this class to PrincipalAmount or the other amounts,
					' so each Decimal is stored on its own and nothing is derived from another.
					Return Getter("CostBasis")
				End Get
				Set(ByVal value As Decimal)
					Setter("CostBasis", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property DepreciableValueAmount() As Decimal
				Get
					Return Getter("DepreciableValueAmount")
				End Get
				Set(ByVal value As Decimal)
					Setter("DepreciableValueAmount", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property Description() As String
				Get
					Return Getter("Description")
				End Get
				Set(ByVal value As String)
					Setter("Description", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property DonorDeathDate() As DateTime
				Get
					' This class does not compare DonorDeathDate with the other dates, so an order
					' such as a death date before a transfer date is not rejected here.
					Return Getter("DonorDeathDate")
				End Get
				Set(ByVal value As DateTime)
					Setter("DonorDeathDate", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property ExecutorAddress() As String
				Get
					Return Getter("ExecutorAddress")
				End Get
				Set(ByVal value As String)
					Setter("ExecutorAddress", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property ExecutorEmailAddress() As String
				Get
					' The address is stored as given, and this class does no format check on the
					' email text.
					Return Getter("ExecutorEmailAddress")
				End Get
				Set(ByVal value As String)
					Setter("ExecutorEmailAddress", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property ExecutorFax() As String
				Get
					Return Getter("ExecutorFax")
				End Get
				Set(ByVal value As String)
					Setter("ExecutorFax", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property ExecutorName() As String
				Get
					Return Getter("ExecutorName")
				End Get
				Set(ByVal value As String)
					Setter("ExecutorName", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property ExecutorPhone() As String
				Get
					Return Getter("ExecutorPhone")
				End Get
				Set(ByVal value As String)
					Setter("ExecutorPhone", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property FirstPaymentDate() As DateTime
				Get
					Return Getter("FirstPaymentDate")
				End Get
				Set(ByVal value As DateTime)
					Setter("FirstPaymentDate", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property FundRateOfReturnPct() As Decimal
				Get
					Return Getter("FundRateOfReturnPct")
				End Get
				Set(ByVal value As Decimal)
					Setter("FundRateOfReturnPct", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property InterestRate() As Decimal
				Get
					Return Getter("InterestRate")
				End Get
				Set(ByVal value As Decimal)
					Setter("InterestRate", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property MasterCustomerId() As String
				Get
					' MasterCustomerId is a String while SubCustomerId is an Integer, and each
					' Setter takes its own type, so a caller passes the two in different forms.
					Return Getter("MasterCustomerId")
				End Get
				Set(ByVal value As String)
					Setter("MasterCustomerId", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property OrdinaryIncomeAmount() As Decimal
				Get
					Return Getter("OrdinaryIncomeAmount")
				End Get
				Set(ByVal value As Decimal)
					Setter("OrdinaryIncomeAmount", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property OrganizationId() As String
				Get
					Return Getter("OrganizationId")
				End Get
				Set(ByVal value As String)
					Setter("OrganizationId", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property OrganizationUnitId() As String
				Get
					Return Getter("OrganizationUnitId")
				End Get
				Set(ByVal value As String)
					Setter("OrganizationUnitId", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property PayoutRate() As Decimal
				Get
					' PayoutRate and AnnuityRatePct are separate Decimal columns, and this class
					' computes neither one from the other.
					Return Getter("PayoutRate")
				End Get
				Set(ByVal value As Decimal)
					Setter("PayoutRate", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property PlanId() As String
				Get
					' PlanId is passed to Setter as given, and nothing here checks that it is
					' unique or nonempty.
					Return Getter("PlanId")
				End Get
				Set(ByVal value As String)
					Setter("PlanId", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property PlannedGivingProfessionalMasterCustomerId() As String
				Get
					Return Getter("PlannedGivingProfessionalMasterCustomerId")
				End Get
				Set(ByVal value As String)
					Setter("PlannedGivingProfessionalMasterCustomerId", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property PlannedGivingProfessionalName() As String
				Get
					Return Getter("PlannedGivingProfessionalName")
				End Get
				Set(ByVal value As String)
					Setter("PlannedGivingProfessionalName", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property PlannedGivingProfessionalSubCustomerId() As Integer
				Get
					' This is an Integer like SubCustomerId, and like it, it becomes 0 if Getter
					' returns Nothing.
					Return Getter("PlannedGivingProfessionalSubCustomerId")
				End Get
				Set(ByVal value As Integer)
					Setter("PlannedGivingProfessionalSubCustomerId", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property PlanStatusDate() As DateTime
				Get
					Return Getter("PlanStatusDate")
				End Get
				Set(ByVal value As DateTime)
					Setter("PlanStatusDate", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property PrincipalAmount() As Decimal
				Get
					Return Getter("PrincipalAmount")
				End Get
				Set(ByVal value As Decimal)
					Setter("PrincipalAmount", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property RecordCreationDate() As DateTime
				Get
					' Unlike AddedOn, this date has a setter, so callers and data binding can
					' write it directly.
					Return Getter("RecordCreationDate")
				End Get
				Set(ByVal value As DateTime)
					Setter("RecordCreationDate", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property SalvageValueAmount() As Decimal
				Get
					Return Getter("SalvageValueAmount")
				End Get
				Set(ByVal value As Decimal)
					Setter("SalvageValueAmount", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property StaffAssigned() As String
				Get
					Return Getter("StaffAssigned")
				End Get
				Set(ByVal value As String)
					Setter("StaffAssigned", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property StaffUserId() As String
				Get
					Return Getter("StaffUserId")
				End Get
				Set(ByVal value As String)
					Setter("StaffUserId", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property SubCustomerId() As Integer
				Get
					Return Getter("SubCustomerId")
				End Get
				Set(ByVal value As Integer)
					Setter("SubCustomerId", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property TaxFreePortionAmount() As Decimal
				Get
					Return Getter("TaxFreePortionAmount")
				End Get
				Set(ByVal value As Decimal)
					Setter("TaxFreePortionAmount", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property TermsInYears() As Integer
				Get
					Return Getter("TermsInYears")
				End Get
				Set(ByVal value As Integer)
					' The parameter is an Integer, so a Decimal passed in is rounded by Visual
					' Basic's conversion with halves going to the even neighbour. For example, 2.5
					' becomes 2 and 3.5 becomes 4 before Setter sees it.
					Setter("TermsInYears", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property TransferDate() As DateTime
				Get
					Return Getter("TransferDate")
				End Get
				Set(ByVal value As DateTime)
					Setter("TransferDate", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property Trustee() As String
				Get
					' Trustee is a single String column, and its content is not parsed or split
					' here.
					Return Getter("Trustee")
				End Get
				Set(ByVal value As String)
					Setter("Trustee", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property UsefulLifeInYears() As Integer
				Get
					Return Getter("UsefulLifeInYears")
				End Get
				Set(ByVal value As Integer)
					' UsefulLifeInYears follows the same whole-number rounding as TermsInYears,
					' and no range check against zero or negative values happens in this class.
					Setter("UsefulLifeInYears", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property ValuationDate() As DateTime
				Get
					Return Getter("ValuationDate")
				End Get
				Set(ByVal value As DateTime)
					Setter("ValuationDate", value)
				End Set
		End Property

		''' <summary>
		''' Appeal through PlanTypeCode are declared after the alphabetical block. Binding order
		''' comes from the name list in PropertyDescriptors, not from declaration order.
		''' </summary>
		<BindableAttribute(true)> _
		Public Overridable Property Appeal() As String
				Get
					' Appeal sits at index 5 in sortProperties, so it is bound sixth even though
					' it is declared after ValuationDate.
					Return Getter("Appeal")
				End Get
				Set(ByVal value As String)
					Setter("Appeal", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property AssetTypeCode() As String
				Get
					' AssetTypeCode takes index 6, right after Appeal, which keeps the list
					' alphabetical across the late-declared block.
					Return Getter("AssetTypeCode")
				End Get
				Set(ByVal value As String)
					Setter("AssetTypeCode", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property Campaign() As String
				Get
					Return Getter("Campaign")
				End Get
				Set(ByVal value As String)
					Setter("Campaign", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property Fund() As String
				Get
					' Fund is index 27, just before FundRateOfReturnPct, because a name that is a
					' prefix of another sorts first.
					Return Getter("Fund")
				End Get
				Set(ByVal value As String)
					Setter("Fund", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property PayoutFrequencyCode() As String
				Get
					' PayoutFrequencyCode is a free string here, and this class does not check it
					' against any list of codes.
					Return Getter("PayoutFrequencyCode")
				End Get
				Set(ByVal value As String)
					Setter("PayoutFrequencyCode", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property PlanStatusCode() As String
				Get
					' PlanStatusCode, at index 40, falls between
					' PlannedGivingProfessionalSubCustomerId and PlanStatusDate.
					Return Getter("PlanStatusCode")
				End Get
				Set(ByVal value As String)
					Setter("PlanStatusCode", value)
				End Set
		End Property

		<BindableAttribute(true)> _
		Public Overridable Property PlanTypeCode() As String
				Get
					' PlanTypeCode is the last property declared and takes index 42, right after
					' PlanStatusDate.
					Return Getter("PlanTypeCode")
				End Get
				Set(ByVal value As String)
					Setter("PlanTypeCode", value)
				End Set
		End Property

		''' <summary>
		''' Returns this record's bindable properties in a fixed order for data binding. It is
		''' Shared, so callers need no instance.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' This variable holds the unsorted descriptors until the final Sort call, which builds
			' the returned collection from them.
			Dim baseDescriptors As PropertyDescriptorCollection

			' Names listed here come first, in this order. Any bindable property left out follows
			' after them, sorted by name. A new property needs its name added here to get a fixed
			' place.
			Dim sortProperties(55) As String
			' The number in Dim sortProperties(55) is the last index, not the count, so the array
			' has 56 slots. A new name must use an index within that bound, or the bound must be
			' raised.
			sortProperties(0) = "AddedBy"
			sortProperties(1) = "AddedOn"
			sortProperties(2) = "AnnualIncomeAmount"
			sortProperties(3) = "AnnualPaymentAmount"
			sortProperties(4) = "AnnuityRatePct"
			sortProperties(5) = "Appeal"
			sortProperties(6) = "AssetTypeCode"
			sortProperties(7) = "Beneficiary1"
			sortProperties(8) = "Beneficiary1BirthDate"
			sortProperties(9) = "Beneficiary2"
			sortProperties(10) = "Beneficiary2BirthDate"
			sortProperties(11) = "Campaign"
			sortProperties(12) = "ChangedBy"
			sortProperties(13) = "ChangedOn"
			sortProperties(14) = "CharitableDeductionAmount"
			sortProperties(15) = "Comments"
			sortProperties(16) = "ConcurrencyId"
			sortProperties(17) = "CostBasis"
			sortProperties(18) = "DepreciableValueAmount"
			sortProperties(19) = "Description"
			sortProperties(20) = "DonorDeathDate"
			sortProperties(21) = "ExecutorAddress"
			sortProperties(22) = "ExecutorEmailAddress"
			sortProperties(23) = "ExecutorFax"
			sortProperties(24) = "ExecutorName"
			sortProperties(25) = "ExecutorPhone"
			sortProperties(26) = "FirstPaymentDate"
			sortProperties(27) = "Fund"
			sortProperties(28) = "FundRateOfReturnPct"
			sortProperties(29) = "InterestRate"
			sortProperties(30) = "MasterCustomerId"
			sortProperties(31) = "OrdinaryIncomeAmount"
			sortProperties(32) = "OrganizationId"
			sortProperties(33) = "OrganizationUnitId"
			sortProperties(34) = "PayoutFrequencyCode"
			sortProperties(35) = "PayoutRate"
			sortProperties(36) = "PlanId"
			' This list follows case-insensitive alphabetical order. PlannedGivingProfessional
			' names at 37 to 39 come before PlanStatusCode at 40 because lowercase n ranks before
			' s. Under ordinal ordering, uppercase S would sort ahead of lowercase n. New names
			' should follow the same case-insensitive order.
			sortProperties(37) = "PlannedGivingProfessionalMasterCustomerId"
			sortProperties(38) = "PlannedGivingProfessionalName"
			sortProperties(39) = "PlannedGivingProfessionalSubCustomerId"
			sortProperties(40) = "PlanStatusCode"
			sortProperties(41) = "PlanStatusDate"
			sortProperties(42) = "PlanTypeCode"
			sortProperties(43) = "PrincipalAmount"
			sortProperties(44) = "RecordCreationDate"
			sortProperties(45) = "SalvageValueAmount"
			sortProperties(46) = "StaffAssigned"
			sortProperties(47) = "StaffUserId"
			sortProperties(48) = "SubCustomerId"
			sortProperties(49) = "TaxFreePortionAmount"
			sortProperties(50) = "TermsInYears"
			sortProperties(51) = "TransferDate"
			sortProperties(52) = "Trustee"
			sortProperties(53) = "UsefulLifeInYears"
			' ValuationDate takes index 54, so 55 names fill indexes 0 through 54. A name added
			' next would go at index 55, which the declared bound already allows.
			sortProperties(54) = "ValuationDate"

			' This filter keeps only properties that carry BindableAttribute(true); properties
			' without it never reach the sort.
			Dim attributes(0) As Attribute
			' Dim attributes(0) declares a single slot, index 0, so the filter holds exactly this
			' one attribute.
			attributes(0) = New BindableAttribute(true)

			' Descriptors come from the type that Global.App.GetAPITypeForInterface maps this
			' class to, so the list holds the properties that type exposes.
			baseDescriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(FundRaisingPlannedGiving)), attributes)

			' Sort returns a new collection in the given order and leaves baseDescriptors as it
			' was.
			Return baseDescriptors.Sort(sortProperties)
		End Function

		#End Region


	End Class
End Namespace
