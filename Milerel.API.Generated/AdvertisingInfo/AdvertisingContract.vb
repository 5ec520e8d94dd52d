Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace AdvertisingInfo
	''' <summary>
	''' Holds the scalar contract columns, three customer links each keyed by a master ID plus sub
	''' ID pair, and three child lists. None of the links or lists are named in the display order.
	''' </summary>
	<Serializable> _
	<Description("Advertising Contract")>
	Public Class AdvertisingContract
		Inherits Milerel.API.Core.BusinessObject

		Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		#Region " Constructors "

		Public Sub New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub
		
		''' <summary>
		''' Visual Basic does not inherit constructors, so this type needs its own (info, context)
		''' constructor to pass serialized state to the base.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		#End Region

		#Region " Methods "

		''' <summary>
		''' The same list type is used as the container by the constructors that take a
		''' BusinessObjectCollection.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(AdvertisingContracts)
			End Get
		End Property

		''' <summary>Adds transient properties to the serialization list.</summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			' This only logs and then calls the base. Removing the base call would drop the
			' inherited transient properties from serialization.
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>Deserializes transient properties from the serialization list.</summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		#End Region

		#Region " Properties "

        ''' <summary>
        ''' Contract ID: Unique identifier for the advertising contract. Used to identify and retrieve contract data.
        ''' </summary>
        ''' <value>ContractId maps to the ContractId column in the AdvertisingContract table. The column is of type long.</value>
        ''' <returns>long</returns>
        ''' <remarks>The DbType is: Int64</remarks>
        <Bindable(True)>
        Public Overridable Property ContractId() As Long
            Get
                ' CLng turns Nothing into 0, so a contract whose ID Getter returns as Nothing
                ' reads as 0.
                Return CLng(Getter("ContractId"))
            End Get
            Set(ByVal value As Long)
                Setter("ContractId", value)
            End Set
        End Property

        ''' <summary>
        ''' Legal Entity: References the business entity responsible for processing the contract. It should align with an existing record in the Organization table of Milerel.
        ''' </summary>
        ''' <value>OrganizationId maps to the OrganizationId column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:6</remarks>
        <Bindable(True)>
        Public Overridable Property OrganizationId() As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set(ByVal value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        ''' <summary>
        ''' Division: Refers to a subsidiary or business unit of the legal entity, which corresponds to an existing record in the OrganizationUnit table.
        ''' </summary>
        ''' <value>OrganizationUnitId maps to the OrganizationUnitId column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:6</remarks>
        <Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set(ByVal value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        ''' <summary>
        ''' PO #: The Purchase Order number or unique reference associated with the contract.
        ''' </summary>
        ''' <value>PONumber maps to the PONumber column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:20</remarks>
        <Bindable(True)>
        Public Overridable Property PONumber() As String
            Get
                Return CStr(Getter("PONumber"))
            End Get
            Set(ByVal value As String)
                Setter("PONumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Advertiser ID: The master customer ID of the advertiser. This forms part of the composite relationship with the AdvertiserSubCustomerId.
        ''' </summary>
        ''' <value>AdvertiserMasterCustomerId maps to the AdvertiserMasterCustomerId column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:50</remarks>
        <Bindable(True)>
        Public Overridable Property AdvertiserMasterCustomerId() As String
            Get
                Return CStr(Getter("AdvertiserMasterCustomerId"))
            End Get
            Set(ByVal value As String)
                ' This writes only the master half of the advertiser key. AdvertiserSubCustomerId
                ' holds the other half, and SetAdvertiserCustomer takes both together.
                Setter("AdvertiserMasterCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' Advertiser Sub ID: The subsidiary or sub-entity ID of the advertiser. Combined with AdvertiserMasterCustomerId, it uniquely identifies the advertiser customer.
        ''' </summary>
        ''' <value>AdvertiserSubCustomerId maps to the AdvertiserSubCustomerId column in the AdvertisingContract table. The column is of type int.</value>
        ''' <returns>int</returns>
        ''' <remarks>The DbType is: Int32, Length:4</remarks>
        <Bindable(True)>
        Public Overridable Property AdvertiserSubCustomerId() As Integer
            Get
                ' CInt turns Nothing into 0, so an unset sub ID and a sub ID of 0 read the same.
                Return CInt(Getter("AdvertiserSubCustomerId"))
            End Get
            Set(ByVal value As Integer)
                Setter("AdvertiserSubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' Bill To ID: The master customer ID of the entity billed for the advertising. Forms the composite relationship with the BillSubCustomerId.
        ''' </summary>
        ''' <value>BillMasterCustomerId maps to the BillMasterCustomerId column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:50</remarks>
        <Bindable(True)>
        Public Overridable Property BillMasterCustomerId() As String
            Get
                Return CStr(Getter("BillMasterCustomerId"))
            End Get
            Set(ByVal value As String)
                ' This writes only the master half of the bill-to key. It pairs with
                ' BillSubCustomerId, and SetBillCustomer takes both.
                Setter("BillMasterCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' Bill Sub ID: The subsidiary ID of the entity billed for the advertising. Combined with BillMasterCustomerId, it uniquely identifies the billing customer.
        ''' </summary>
        ''' <value>BillSubCustomerId maps to the BillSubCustomerId column in the AdvertisingContract table. The column is of type int.</value>
        ''' <returns>int</returns>
        ''' <remarks>The DbType is: Int32, Length:4</remarks>
        <Bindable(True)>
        Public Overridable Property BillSubCustomerId() As Integer
            Get
                Return CInt(Getter("BillSubCustomerId"))
            End Get
            Set(ByVal value As Integer)
                Setter("BillSubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' Agency ID: The master customer ID of the advertising agency. Forms part of the composite relationship with AgencySubCustomerId.
        ''' </summary>
        ''' <value>AgencyMasterCustomerId maps to the AgencyMasterCustomerId column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:50</remarks>
        <Bindable(True)>
        Public Overridable Property AgencyMasterCustomerId() As String
            Get
                Return CStr(Getter("AgencyMasterCustomerId"))
            End Get
            Set(ByVal value As String)
                ' This writes only the master half of the agency key. It pairs with
                ' AgencySubCustomerId, and SetAgencyCustomer takes both.
                Setter("AgencyMasterCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' Agency Sub ID: The subsidiary or sub-entity ID of the advertising agency. Along with AgencyMasterCustomerId, it creates a unique identifier for the agency customer.
        ''' </summary>
        ''' <value>AgencySubCustomerId maps to the AgencySubCustomerId column in the AdvertisingContract table. The column is of type int.</value>
        ''' <returns>int</returns>
        ''' <remarks>The DbType is: Int32, Length:4</remarks>
        <Bindable(True)>
        Public Overridable Property AgencySubCustomerId() As Integer
            Get
                Return CInt(Getter("AgencySubCustomerId"))
            End Get
            Set(ByVal value As Integer)
                Setter("AgencySubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' Agency Discount %: Represents the percentage discount override for the advertising agency, if applicable.
        ''' </summary>
        ''' <value>OverrideAgencyDiscountPercent maps to the OverrideAgencyDiscountPercent column in the AdvertisingContract table. The column is of type decimal.</value>
        ''' <returns>decimal</returns>
        ''' <remarks>The DbType is: Decimal</remarks>
        <Bindable(True)>
        Public Overridable Property OverrideAgencyDiscountPercent() As Decimal
            Get
                ' CDec turns Nothing into 0, so from this getter an unset override cannot be told
                ' apart from an explicit 0 percent.
                Return CDec(Getter("OverrideAgencyDiscountPercent"))
            End Get
            Set(ByVal value As Decimal)
                Setter("OverrideAgencyDiscountPercent", value)
            End Set
        End Property

        ''' <summary>
        ''' Effective Date: The start date from which the contract terms take effect.
        ''' </summary>
        ''' <value>EffectiveDate maps to the EffectiveDate column in the AdvertisingContract table. The column is of type DateTime.</value>
        ''' <returns>DateTime</returns>
        ''' <remarks>The DbType is: DateTime</remarks>
        <Bindable(True)>
        Public Overridable Property EffectiveDate() As Date
            Get
                Return CDate(Getter("EffectiveDate"))
            End Get
            Set(ByVal value As Date)
                ' This writes the column directly. It does not go through SetEffectiveDate, which
                ' always throws in this class.
                Setter("EffectiveDate", value)
            End Set
        End Property

        ''' <summary>
        ''' Expiration Date: The end date when the contract terms expire.
        ''' </summary>
        ''' <value>ExpirationDate maps to the ExpirationDate column in the AdvertisingContract table. The column is of type DateTime.</value>
        ''' <returns>DateTime</returns>
        ''' <remarks>The DbType is: DateTime</remarks>
        <Bindable(True)>
        Public Overridable Property ExpirationDate() As Date
            Get
                Return CDate(Getter("ExpirationDate"))
            End Get
            Set(ByVal value As Date)
                Setter("ExpirationDate", value)
            End Set
        End Property

        ''' <summary>
        ''' Contract Status Date
        ''' </summary>
        ''' <value>ContractStatusDate maps to the ContractStatusDate column in the AdvertisingContract table. The column is of type DateTime.</value>
        ''' <returns>DateTime</returns>
        <Bindable(True)>
        Public Overridable Property ContractStatusDate() As Date
            Get
                Return CDate(Getter("ContractStatusDate"))
            End Get
            Set(ByVal value As Date)
                Setter("ContractStatusDate", value)
            End Set
        End Property

        ''' <summary>
        ''' Rate Structure: Specifies whether this contract is a rate card-based contract or a web rate-based contract. The two options are the only two valid options.
        ''' </summary>
        ''' <value>RateStructure maps to the RateStructure column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:6</remarks>
        <Bindable(True)>
        Public Overridable Property RateStructure() As String
            Get
                Return CStr(Getter("RateStructure"))
            End Get
            Set(ByVal value As String)
                Setter("RateStructure", value)
            End Set
        End Property

        ''' <summary>
        ''' Frequency Commitment: The number of advertisements or ad placements committed to by the advertiser under the contract.
        ''' </summary>
        ''' <value>FrequencyCommitment maps to the FrequencyCommitment column in the AdvertisingContract table. The column is of type decimal.</value>
        ''' <returns>decimal</returns>
        ''' <remarks>The DbType is: Decimal</remarks>
        <Bindable(True)>
        Public Overridable Property FrequencyCommitment() As Decimal
            Get
                ' CDec turns Nothing into 0, so a missing commitment reads as zero placements.
                Return CDec(Getter("FrequencyCommitment"))
            End Get
            Set(ByVal value As Decimal)
                Setter("FrequencyCommitment", value)
            End Set
        End Property

        ''' <summary>
        ''' Tear Sheets-Advertiser #: The number of tear sheets (proof of advertisement) provided to the advertiser.
        ''' </summary>
        ''' <value>TearSheetAdvertiserQuantity maps to the TearSheetAdvertiserQuantity column in the AdvertisingContract table. The column is of type decimal.</value>
        ''' <returns>decimal</returns>
        ''' <remarks>The DbType is: Decimal</remarks>
        <Bindable(True)>
        Public Overridable Property TearSheetAdvertiserQuantity() As Decimal
            Get
                Return CDec(Getter("TearSheetAdvertiserQuantity"))
            End Get
            Set(ByVal value As Decimal)
                Setter("TearSheetAdvertiserQuantity", value)
            End Set
        End Property

        ''' <summary>
        ''' Tear Sheets-Agency #: The number of tear sheets provided to the advertising agency, if any.
        ''' </summary>
        ''' <value>TearSheetAgencyQuantity maps to the TearSheetAgencyQuantity column in the AdvertisingContract table. The column is of type decimal.</value>
        ''' <returns>decimal</returns>
        ''' <remarks>The DbType is: Decimal</remarks>
        <Bindable(True)>
        Public Overridable Property TearSheetAgencyQuantity() As Decimal
            Get
                Return CDec(Getter("TearSheetAgencyQuantity"))
            End Get
            Set(ByVal value As Decimal)
                Setter("TearSheetAgencyQuantity", value)
            End Set
        End Property

        ''' <summary>
        ''' Added By
        ''' </summary>
        ''' <value>AddedBy maps to the AddedBy column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:50</remarks>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        ''' <summary>
        ''' Added On
        ''' </summary>
        ''' <value>AddedOn maps to the AddedOn column in the AdvertisingContract table. The column is of type DateTime.</value>
        ''' <returns>DateTime</returns>
        ''' <remarks>The DbType is: DateTime</remarks>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        ''' <summary>
        ''' Changed By
        ''' </summary>
        ''' <value>ChangedBy maps to the ChangedBy column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:50</remarks>
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        ''' <summary>
        ''' Changed On
        ''' </summary>
        ''' <value>ChangedOn maps to the ChangedOn column in the AdvertisingContract table. The column is of type DateTime.</value>
        ''' <returns>DateTime</returns>
        ''' <remarks>The DbType is: DateTime</remarks>
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        ''' <summary>
        ''' Concurrency ID
        ''' </summary>
        ''' <value>ConcurrencyId maps to the ConcurrencyId column in the AdvertisingContract table. The column is of type long.</value>
        ''' <returns>long</returns>
        ''' <remarks>The DbType is: Int64</remarks>
        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        ''' <summary>
        ''' Actual Frequency: Represents the actual frequency of ad placements used for revenue calculation.
        ''' </summary>
        ''' <value>ActualFrequency maps to the ActualFrequency column in the AdvertisingContract table. The column is of type decimal.</value>
        ''' <returns>decimal</returns>
        ''' <remarks>The DbType is: Decimal</remarks>
        <Bindable(True)>
        Public Overridable Property ActualFrequency() As Decimal
            Get
                Return CDec(Getter("ActualFrequency"))
            End Get
            Set(ByVal value As Decimal)
                Setter("ActualFrequency", value)
            End Set
        End Property

        ''' <summary>
        ''' Earned Pages: Indicates the number of pages that the contract has earned or utilized.
        ''' </summary>
        ''' <value>EarnedPages maps to the EarnedPages column in the AdvertisingContract table. The column is of type decimal.</value>
        ''' <returns>decimal</returns>
        ''' <remarks>The DbType is: Decimal</remarks>
        <Bindable(True)>
        Public Overridable Property EarnedPages() As Decimal
            Get
                Return CDec(Getter("EarnedPages"))
            End Get
            Set(ByVal value As Decimal)
                Setter("EarnedPages", value)
            End Set
        End Property

        ''' <summary>
        ''' Comments: Free-form text about the contract.
        ''' </summary>
        ''' <value>Comments maps to the Comments column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        <Bindable(True)>
        Public Overridable Property Comments() As String
            Get
                Return CStr(Getter("Comments"))
            End Get
            Set(ByVal value As String)
                Setter("Comments", value)
            End Set
        End Property

        ''' <summary>
        ''' Advertiser Commitment #: The advertiser's total commitment in terms of quantity, used for reporting purposes.
        ''' </summary>
        ''' <value>AdvertiserCommitmentQuantity maps to the AdvertiserCommitmentQuantity column in the AdvertisingContract table. The column is of type long.</value>
        ''' <returns>long</returns>
        ''' <remarks>The DbType is: Int64, Length:8</remarks>
        <Bindable(True)>
        Public Overridable Property AdvertiserCommitmentQuantity() As Long
            Get
                Return CLng(Getter("AdvertiserCommitmentQuantity"))
            End Get
            Set(ByVal value As Long)
                Setter("AdvertiserCommitmentQuantity", value)
            End Set
        End Property

        ''' <summary>
        ''' Give Agency Discount: Indicates if the agency discount should be applied to this contract.
        ''' </summary>
        ''' <value>GiveAgencyDiscountFlag maps to the GiveAgencyDiscountFlag column in the AdvertisingContract table. The column is of type boolean.</value>
        ''' <returns>boolean</returns>
        ''' <remarks>The DbType is: Boolean</remarks>
        <Bindable(True)>
        Public Overridable Property GiveAgencyDiscountFlag() As Boolean
            Get
                ' CBool turns Nothing into False, so an unset flag reads as no agency discount.
                Return CBool(Getter("GiveAgencyDiscountFlag"))
            End Get
            Set(value As Boolean)
                Setter("GiveAgencyDiscountFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' References the unique identifier associated with the billing address for the contract.
        ''' </summary>
        ''' <value>ContractBillAddressId maps to the ContractBillAddressId column in the AdvertisingContract table. The column is of type long.</value>
        ''' <returns>long</returns>
        ''' <remarks>The DbType is: Int64, Length:8</remarks>
        <Bindable(True)>
        Public Overridable Property ContractBillAddressId() As Long
            Get
                Return CLng(Getter("ContractBillAddressId"))
            End Get
            Set(ByVal value As Long)
                ' This writes the column directly. It does not go through
                ' SetContractBillAddressId, which always throws in this class.
                Setter("ContractBillAddressId", value)
            End Set
        End Property

        ''' <summary>
        ''' Agency Commission %: Defines the commission percentage allocated to the advertising agency under this contract, if specified.
        ''' </summary>
        ''' <value>OverrideAgencyCommissionPercent maps to the OverrideAgencyCommissionPercent column in the AdvertisingContract table. The column is of type decimal.</value>
        ''' <returns>decimal</returns>
        ''' <remarks>The DbType is: Decimal</remarks>
        <Bindable(True)>
        Public Overridable Property OverrideAgencyCommissionPercent() As Decimal
            Get
                Return CDec(Getter("OverrideAgencyCommissionPercent"))
            End Get
            Set(ByVal value As Decimal)
                Setter("OverrideAgencyCommissionPercent", value)
            End Set
        End Property

        ''' <summary>
        ''' Links back to the original contract document, useful for contract renewal processes.
        ''' </summary>
        ''' <value>LinkedFromContractId maps to the LinkedFromContractId column in the AdvertisingContract table. The column is of type long.</value>
        ''' <returns>long</returns>
        ''' <remarks>The DbType is: Int64</remarks>
        <Bindable(True)>
        Public Overridable Property LinkedFromContractId() As Long
            Get
                ' CLng turns Nothing into 0, so a contract with no link back reads as 0, not as a
                ' missing value.
                Return CLng(Getter("LinkedFromContractId"))
            End Get
            Set(ByVal value As Long)
                Setter("LinkedFromContractId", value)
            End Set
        End Property

        ''' <summary>
        ''' Links to the renewed contract document, used in instances where the contract has been renewed.
        ''' </summary>
        ''' <value>LinkedToContractId maps to the LinkedToContractId column in the AdvertisingContract table. The column is of type long.</value>
        ''' <returns>long</returns>
        ''' <remarks>The DbType is: Int64</remarks>
        <Bindable(True)>
        Public Overridable Property LinkedToContractId() As Long
            Get
                ' The same CLng rule applies: a contract that has not been renewed reads 0 when
                ' Getter returns Nothing.
                Return CLng(Getter("LinkedToContractId"))
            End Get
            Set(ByVal value As Long)
                Setter("LinkedToContractId", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates if the contract is considered the primary among a group of related contracts.
        ''' </summary>
        ''' <value>PrimaryContractForGroupedContractsFlag maps to the PrimaryContractForGroupedContractsFlag column in the AdvertisingContract table. The column is of type boolean.</value>
        ''' <returns>boolean</returns>
        ''' <remarks>The DbType is: Boolean, Length:1</remarks>
        <Bindable(True)>
        Public Overridable Property PrimaryContractForGroupedContractsFlag() As Boolean
            Get
                ' CBool turns Nothing into False, so a contract not marked as primary reads the
                ' same as an unset one.
                Return CBool(Getter("PrimaryContractForGroupedContractsFlag"))
            End Get
            Set(value As Boolean)
                Setter("PrimaryContractForGroupedContractsFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Total of the actual frequencies of all related contracts within the group.
        ''' </summary>
        ''' <value>ActualTotalGroupedContractsFrequency maps to the ActualTotalGroupedContractsFrequency column in the AdvertisingContract table. The column is of type decimal.</value>
        ''' <returns>decimal</returns>
        ''' <remarks>The DbType is: Decimal</remarks>
        <Bindable(True)>
        Public Overridable Property ActualTotalGroupedContractsFrequency() As Decimal
            Get
                Return CDec(Getter("ActualTotalGroupedContractsFrequency"))
            End Get
            Set(ByVal value As Decimal)
                Setter("ActualTotalGroupedContractsFrequency", value)
            End Set
        End Property

        ''' <summary>
        ''' Contract Class Code
        ''' </summary>
        ''' <value>ContractClassCode maps to the ContractClassCode column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:20</remarks>
        <Bindable(True)>
        Public Overridable Property ContractClassCode() As String
            Get
                Return CStr(Getter("ContractClassCode"))
            End Get
            Set(ByVal value As String)
                Setter("ContractClassCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Contract Status Code
        ''' </summary>
        ''' <value>ContractStatusCode maps to the ContractStatusCode column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:20</remarks>
        <Bindable(True)>
        Public Overridable Property ContractStatusCode() As String
            Get
                Return CStr(Getter("ContractStatusCode"))
            End Get
            Set(ByVal value As String)
                ' This writes the column directly. It does not go through SetContractStatusCode,
                ' which always throws in this class.
                Setter("ContractStatusCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Rate Code: Specifies the rate card rate code in the case of a rate card-based contract, or the web rate code in the case of a web-rate based contract.
        ''' </summary>
        ''' <value>RateCode maps to the RateCode column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:20</remarks>
        <Bindable(True)>
        Public Overridable Property RateCode() As String
            Get
                Return CStr(Getter("RateCode"))
            End Get
            Set(ByVal value As String)
                Setter("RateCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Frequency Rule Code
        ''' </summary>
        ''' <value>FrequencyRuleCode maps to the FrequencyRuleCode column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:20</remarks>
        <Bindable(True)>
        Public Overridable Property FrequencyRuleCode() As String
            Get
                Return CStr(Getter("FrequencyRuleCode"))
            End Get
            Set(ByVal value As String)
                Setter("FrequencyRuleCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Rate Card Year
        ''' </summary>
        ''' <value>RateCardYearCode maps to the RateCardYearCode column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:20</remarks>
        <Bindable(True)>
        Public Overridable Property RateCardYearCode() As String
            Get
                Return CStr(Getter("RateCardYearCode"))
            End Get
            Set(ByVal value As String)
                Setter("RateCardYearCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Web Rate code: Specifies the web rate code in the case of a web-rate based contract
        ''' </summary>
        ''' <value>WebRateCode maps to the WebRateCode column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:20</remarks>
        <Bindable(True)>
        Public Overridable Property WebRateCode() As String
            Get
                Return CStr(Getter("WebRateCode"))
            End Get
            Set(ByVal value As String)
                Setter("WebRateCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Code for the frequency status of the contract.
        ''' </summary>
        ''' <value>FrequencyStatusCode maps to the FrequencyStatusCode column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:20</remarks>
        <Bindable(True)>
        Public Overridable Property FrequencyStatusCode() As String
            Get
                Return CStr(Getter("FrequencyStatusCode"))
            End Get
            Set(ByVal value As String)
                Setter("FrequencyStatusCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Contract Status Reason Code
        ''' </summary>
        ''' <value>ContractStatusReasonCode maps to the ContractStatusReasonCode column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:20</remarks>
        <Bindable(True)>
        Public Overridable Property ContractStatusReasonCode() As String
            Get
                Return CStr(Getter("ContractStatusReasonCode"))
            End Get
            Set(ByVal value As String)
                Setter("ContractStatusReasonCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Bill Address Type Code
        ''' </summary>
        ''' <value>ContractBillAddressTypeCode maps to the ContractBillAddressTypeCode column in the AdvertisingContract table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:20</remarks>
        <Bindable(True)>
        Public Overridable Property ContractBillAddressTypeCode() As String
            Get
                Return CStr(Getter("ContractBillAddressTypeCode"))
            End Get
            Set(ByVal value As String)
                Setter("ContractBillAddressTypeCode", value)
            End Set
        End Property

        #End Region

        #Region " Foreign Key Object Properties "

        ''' <summary>AdvertiserCustomerInfo</summary>
        ''' <value>AdvertiserMasterCustomerId and AdvertiserSubCustomerId columns linking to an instance of CustomerInfo.Customer </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AdvertiserCustomerInfo() As CustomerInfo.Customer
            Get
                ' Only the Getter supplies this object, and there is no setter. DirectCast passes
                ' Nothing through and throws InvalidCastException for any other type.
                Return DirectCast(Getter("AdvertiserCustomerInfo"), CustomerInfo.Customer)
            End Get
        End Property

        ''' <summary>AgencyCustomerInfo</summary>
        ''' <value>AgencyMasterCustomerId and AgencySubCustomerId columns linking to an instance of CustomerInfo.Customer </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AgencyCustomerInfo() As CustomerInfo.Customer
            Get
                ' The same rule as AdvertiserCustomerInfo applies. The key is the
                ' AgencyMasterCustomerId and AgencySubCustomerId pair.
                Return DirectCast(Getter("AgencyCustomerInfo"), CustomerInfo.Customer)
            End Get
        End Property

        ''' <summary>BillToCustomerInfo</summary>
        ''' <value>BillMasterCustomerId and BillSubCustomerId columns linking to an instance of CustomerInfo.Customer </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property BillToCustomerInfo() As CustomerInfo.Customer
            Get
                ' The same rule as AdvertiserCustomerInfo applies. The key is the
                ' BillMasterCustomerId and BillSubCustomerId pair.
                Return DirectCast(Getter("BillToCustomerInfo"), CustomerInfo.Customer)
            End Get
        End Property

        #End Region

        #Region " Child Properties "

        ''' <summary>
        ''' Child Advertising Contract Media
        ''' </summary>
        ''' <value>Child Advertising Contract Media for MediaList to Advertising Contract Media</value>
        ''' <returns>AdvertisingContractMediaList</returns>
        <Bindable(True)> _
        Public Overridable ReadOnly Property MediaList() As AdvertisingContractMediaList
            Get
                ' This is read-only, so the list reference cannot be replaced through this
                ' property. Its type is the one AdvertisingContractMedia returns as ContainerType.
                Return DirectCast(Getter("MediaList"), AdvertisingContractMediaList)
            End Get
        End Property

        ''' <summary>
        ''' Child Order Master
        ''' </summary>
        ''' <value>Child Order Master for OrderMasters to Order Master</value>
        ''' <returns>Milerel.API.Generated.OrderInfo.OrderMasters</returns>
        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderMasters() As OrderInfo.OrderMasters
            Get
                Return DirectCast(Getter("OrderMasters"), OrderInfo.OrderMasters)
            End Get
        End Property

        ''' <summary>
        ''' Child Advertising Contract Sales Rep
        ''' </summary>
        ''' <value>Child Advertising Contract Sales Rep for SalesReps to Advertising Contract Sales Rep</value>
        ''' <returns>AdvertisingContractSalesReps</returns>
        <Bindable(True)> _
        Public Overridable ReadOnly Property SalesReps() As AdvertisingContractSalesReps
            Get
                Return DirectCast(Getter("SalesReps"), AdvertisingContractSalesReps)
            End Get
        End Property

        #End Region

        #Region " Static PropertyDescriptors  "

        ''' <summary>
        ''' This is Shared, so the type named at the call picks it, not the runtime type of an
        ''' instance.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' New String(43) gives forty-four slots, and indexes 0 through 42 are filled below.
            ' Adding a field means adding an entry and keeping the bound in step.
            Dim order As String() = New String(43) {}
            Dim attributes As Attribute() = New Attribute(0) {}
            order(0) = "ContractId"
            order(1) = "OrganizationId"
            order(2) = "OrganizationUnitId"
            order(3) = "PONumber"
            order(4) = "AdvertiserMasterCustomerId"
            order(5) = "AdvertiserSubCustomerId"
            order(6) = "BillMasterCustomerId"
            order(7) = "BillSubCustomerId"
            order(8) = "AgencyMasterCustomerId"
            order(9) = "AgencySubCustomerId"
            order(10) = "OverrideAgencyDiscountPercent"
            order(11) = "EffectiveDate"
            order(12) = "ExpirationDate"
            ' ContractClassCode is declared near the end of the class but shows at position 13.
            ' Moving declarations in the file does not change the display; only this list does.
            order(13) = "ContractClassCode"
            order(14) = "ContractStatusCode"
            order(15) = "ContractStatusDate"
            order(16) = "RateStructure"
            order(17) = "RateCode"
            order(18) = "FrequencyCommitment"
            order(19) = "FrequencyRuleCode"
            order(20) = "RateCardYearCode"
            order(21) = "WebRateCode"
            order(22) = "TearSheetAdvertiserQuantity"
            order(23) = "TearSheetAgencyQuantity"
            order(24) = "FrequencyStatusCode"
            ' The audit fields sit in the middle of the order, after FrequencyStatusCode and
            ' before ActualFrequency, not at the end.
            order(25) = "AddedBy"
            order(26) = "AddedOn"
            order(27) = "ChangedBy"
            order(28) = "ChangedOn"
            order(29) = "ConcurrencyId"
            order(30) = "ActualFrequency"
            order(31) = "EarnedPages"
            order(32) = "Comments"
            order(33) = "AdvertiserCommitmentQuantity"
            order(34) = "ContractStatusReasonCode"
            order(35) = "GiveAgencyDiscountFlag"
            order(36) = "ContractBillAddressId"
            order(37) = "ContractBillAddressTypeCode"
            order(38) = "OverrideAgencyCommissionPercent"
            order(39) = "LinkedFromContractId"
            order(40) = "LinkedToContractId"
            order(41) = "PrimaryContractForGroupedContractsFlag"
            order(42) = "ActualTotalGroupedContractsFrequency"
            ' Every property in this class carries Bindable(True), the same attribute passed here
            ' as the filter.
            attributes(0) = New BindableAttribute(True)
            Dim pdc As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(AdvertisingContract)), attributes)
            ' Listed names come first, in array order. Any descriptor not listed, such as the
            ' customer links or child lists, follows alphabetically, so AdvertiserCustomerInfo
            ' would precede SalesReps.
            Return pdc.Sort(order)
        End Function
        #End Region

        #Region " Action Methods "
        ''' <summary>
        ''' On this class this always throws. Only an override in a derived class gives it behavior.
        ''' It takes the master and sub IDs together to match the two-column key, but the plain
        ''' property setters for those columns do not call it.
        ''' </summary>
        Public Overridable Sub SetAdvertiserCustomer(ByVal AdvertiserMastCustId As String, ByVal AdvertiserSubCustId As Integer)
            Throw New NotImplementedException(" SetAdvertiserCustomer is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
        ''' <summary>
        ''' This always throws unless overridden. It takes both halves of the agency key, while
        ''' AgencyMasterCustomerId and AgencySubCustomerId can still be set one at a time.
        ''' </summary>
        Public Overridable Sub SetAgencyCustomer(ByVal AgencyMastCustId As String, ByVal AgencySubCustId As Integer)
            Throw New NotImplementedException(" SetAgencyCustomer is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
        ''' <summary>
        ''' This always throws unless overridden. It takes both halves of the bill-to key in one
        ''' call.
        ''' </summary>
        Public Overridable Sub SetBillCustomer(ByVal BillMastCustId As String, ByVal BillSubCustId As Integer)
            Throw New NotImplementedException(" SetBillCustomer is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
        ''' <summary>
        ''' This always throws unless overridden. The ContractBillAddressId property setter writes
        ''' the same column without calling it.
        ''' </summary>
        Public Overridable Sub SetContractBillAddressId(ByVal value As Long)
            Throw New NotImplementedException(" SetContractBillAddressId is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
        ''' <summary>
        ''' This always throws unless overridden. The ContractStatusCode property setter writes the
        ''' same column without calling it.
        ''' </summary>
        Public Overridable Sub SetContractStatusCode(ByVal value As String)
            Throw New NotImplementedException(" SetContractStatusCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
        ''' <summary>
        ''' This always throws unless overridden. The EffectiveDate property setter writes the same
        ''' column without calling it.
        ''' </summary>
        Public Overridable Sub SetEffectiveDate(ByVal value As Date)
            Throw New NotImplementedException(" SetEffectiveDate is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        #End Region

    End Class
End Namespace
