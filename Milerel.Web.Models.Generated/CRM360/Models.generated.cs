/*
 * Defines data-only view models and request contexts for a constituent CRM module and an
 * accounting batch module. The types hold no logic beyond a few constructors that pre-create lists
 * and one computed date flag, so whatever code fills a model is also what reads it back. The two
 * namespaces each have their own ModuleContext base: in CRM360 it carries a MasterCustomerId plus
 * SubCustomerId pair, and in AccountingBatch.Contexts it carries a Batch id. Models derive from
 * one of these contexts, from BaseViewModel or BaseSearchVM, or directly from BaseSharedViewModel.
 * ApiMap attributes tie properties to API field names, and companion List properties hold the
 * lookup options for coded fields. Every class is partial, so other declarations of the same class
 * can add members.
 */
using Newtonsoft.Json;
using NJsonSchema.Annotations;
using Milerel.Web.Common;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.CustomerAddress;
using Milerel.Web.Models.Shared.Search;
using Milerel.Web.Models.Shared.ValidationIssues;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Security.Principal;
using System.Collections;
using System.Web.Script.Serialization;
namespace Milerel.Web.Models.Generated.CRM360
{
    #region Models

    [Serializable]
    public partial class IndividualNameAndAddressViewModel: ConstituentNameAndAddressViewModel
    {
        /// <summary>
        /// These backing fields are public, so a caller can reach the same list instance either
        /// through the field or through its property (Prefixes, Suffixes, NameCredentials,
        /// CredentialCodes); replacing one replaces the other.
        /// </summary>
        public List<LookUpTypeViewModel> _prefixes;
        public List<LookUpTypeViewModel> _suffixes;
        /// <summary>
        /// Unlike the other three lookup lists, credentials are held as plain strings rather than
        /// LookUpTypeViewModel entries.
        /// </summary>
        public List<string> _nameCredentials;
        public List<LookUpTypeViewModel> _credentialCodes;
        /// <summary>
        /// ApiMap names the API field for each property. For most fields the names match, but
        /// Credentials maps to "NameCredentials", Suffix to "NameSuffix" and Prefix to
        /// "NamePrefix", so renaming a property here does not change its API name.
        /// </summary>
        [ApiMap("FirstName")]
        public string FirstName { get; set; }
        [ApiMap("MiddleName")]
        public string MiddleName { get; set; }
        [ApiMap("Nickname")]
        public string Nickname { get; set; }
        [ApiMap("LastName")]
        public string LastName { get; set; }
        [ApiMap("NameCredentials")]
        public string Credentials { get; set; }
        [ApiMap("NameSuffix")]
        public string Suffix { get; set; }
        [ApiMap("NamePrefix")]
        public string Prefix { get; set; }
        [ApiMap("GenderCode")]
        public string GenderCode { get; set; }
        /// <summary>
        /// GenderCodeList has no ApiMap; it carries the selectable options next to the mapped
        /// GenderCode value.
        /// </summary>
        public List<LookUpTypeViewModel> GenderCodeList { get; set; }
        /// <summary>
        /// Nullable, so an unknown birth date stays null instead of defaulting to
        /// DateTime.MinValue.
        /// </summary>
        [ApiMap("BirthDate")]
        public DateTime? BirthDate { get; set; }
        /// <summary>
        /// DefaultCredential and DefaultSuffix have no ApiMap attribute, so they are not tied to an
        /// API field the way the name fields are.
        /// </summary>
        public string DefaultCredential { get; set; }
        public string DefaultSuffix { get; set; }
        /// <summary>
        /// Of the four lookup fields above, only _suffixes is created here; Prefixes,
        /// NameCredentials and CredentialCodes return null until something assigns them. The
        /// address placeholder, constituent class list and base.Issues list are also created up
        /// front, so a new model can be read without null checks on those members.
        /// </summary>
        public IndividualNameAndAddressViewModel()
        {
            CustomerAddressPlaceHolderInfoViewModel = new Milerel.Web.Models.Shared.CustomerAddress.CustomerAddressPlaceHolderInfoVM();
            _constituentClasses = new List<Milerel.Web.Models.Core.LookUpTypeViewModel>();
            _suffixes = new List<Milerel.Web.Models.Core.LookUpTypeViewModel>();
            base.Issues = new List<Milerel.Web.Models.Shared.ValidationIssues.BaseIssueViewModel>();
        }
        public List<Milerel.Web.Models.Core.LookUpTypeViewModel> Prefixes
        {
            get { return this._prefixes; }

            set { this._prefixes = value; }
        }
        public List<Milerel.Web.Models.Core.LookUpTypeViewModel> Suffixes
        {
            get { return this._suffixes; }

            set { this._suffixes = value; }
        }
        public List<string> NameCredentials
        {
            get { return this._nameCredentials; }

            set { this._nameCredentials = value; }
        }
        public List<Milerel.Web.Models.Core.LookUpTypeViewModel> CredentialCodes
        {
            get { return this._credentialCodes; }

            set { this._credentialCodes = value; }
        }
        //based on this flag, controller will create/overwrite communication records
        public bool? IsCommunicationRecordToBeCreated { get; set; }
    }

    public partial class IndividualNameInfoMainViewModel: BaseViewModel
    {
        /// <summary>
        /// Groups one name record with its salutation and alias lists and the prefix and suffix
        /// options; there is no constructor, so every list starts null.
        /// </summary>
        public IndividualNameInfoViewModel IndividualNameInfoViewModel { get; set; }
        public List<ConstituentSalutationViewModel> ConstituentSalutationViewModels { get; set; }
        public List<ConstituentAliasViewModel> ConstituentAliasViewModels { get; set; }
        public List<Milerel.Web.Models.Core.LookUpTypeViewModel> Prefixes { get; set; }
        public List<Milerel.Web.Models.Core.LookUpTypeViewModel> Suffixes { get; set; }
    }

    public partial class IndividualNameInfoViewModel: BaseViewModel
    {
        /// <summary>
        /// None of these properties carries ApiMap, unlike the matching name fields on
        /// IndividualNameAndAddressViewModel, and the nickname property here is spelled NickName.
        /// </summary>
        public string Credentials { get; set; }
        public string Prefix { get; set; }
        public string Suffix { get; set; }
        public string FirstName { get; set; }
        public string MiddleName { get; set; }
        public string LastName { get; set; }
        public string NickName { get; set; }
    }

    [Serializable]
    public partial class JoinInformationOverviewViewModel: Contexts.ModuleContext
    {
    }

    [Serializable]
    public partial class LatestOrdersAndDonations: BaseViewModel
    {
        /// <summary>
        /// A string Date and a DateTime OrderDate are both carried, as are both OrderNumber and
        /// OrderNo.
        /// </summary>
        public string Date { get; set; }
        public DateTime OrderDate { get; set; }
        public string OrderNumber { get; set; }
        public string Description { get; set; }
        public string LineNumber { get; set; }
        public string OrderNo { get; set; }
    }

    [Serializable]
    public partial class LatestReceipts: BaseViewModel
    {
        /// <summary>
        /// ReceiptNumber is a long, and ReceiptDate is non-nullable, so an unset date reads as
        /// DateTime.MinValue.
        /// </summary>
        public long ReceiptNumber { get; set; }
        public DateTime ReceiptDate { get; set; }
        public string ReceiptDetails { get; set; }
        public string ProductDetails { get; set; }
    }

    [Serializable]
    public partial class MainViewModel: BaseViewModel
    {
        /// <summary>
        /// The constructor is empty, so SearchBoxView, HomeView and DetailView stay null until
        /// assigned.
        /// </summary>
        public MainViewModel()
        {
        }
        public Milerel.Web.Models.Shared.Search.BaseSearchVM SearchBoxView { get; set; }
        public HomeViewModel HomeView { get; set; }
        public DetailViewModel DetailView { get; set; }
    }

    [Serializable]
    public partial class OrderModel: BaseViewModel
    {
        /// <summary>
        /// Several values come in pairs: OrderDate with OrderDateString, and each of
        /// ActualTotalAmount, LineBalance and OpenBalance with a *String counterpart below. The
        /// string forms are set separately and are not derived here.
        /// </summary>
        public DateTime OrderDate { get; set; }
        public string OrderDateString { get; set; }
        public string OrderNumber { get; set; }
        /// <summary>
        /// The order line number is a decimal, not an integer.
        /// </summary>
        public decimal OrderLineNumber { get; set; }
        public string ShortName { get; set; }
        public string ProductName { get; set; }
        public string Subsystem { get; set; }
        public string LineStatusDescription { get; set; }
        public string FulfillStatusDescription { get; set; }
        public decimal ActualTotalAmount { get; set; }
        public decimal LineBalance { get; set; }
        public decimal OpenBalance { get; set; }
        public decimal BalLessDefinitionReceipt { get; set; }
        public long OrderQuantity { get; set; }
        public string InvoiceNumber { get; set; }
        /// <summary>
        /// InvoiceDate is non-nullable, so an order with no invoice shows DateTime.MinValue unless
        /// the filling code sets it.
        /// </summary>
        public DateTime InvoiceDate { get; set; }
        public string BillLabelName { get; set; }
        /// <summary>
        /// Bill-to and ship-to parties are each identified by a master id string plus an integer
        /// sub id, the same pairing ModuleContext uses for the current constituent.
        /// </summary>
        public string BillMasterCustomerId { get; set; }
        public int BillSubCustomerId { get; set; }
        public string CustomerName { get; set; }
        public string ShipMasterCustomerId { get; set; }
        public int ShipSubCustomerId { get; set; }
        public string ProductCode { get; set; }
        public string ParentProduct { get; set; }
        public string RateStructure { get; set; }
        public string RateCode { get; set; }
        public long AdvContractID { get; set; }
        /// <summary>
        /// Nullable bool, so it has three states: true, false, or null when not set.
        /// </summary>
        public bool? HasInvoiceURL { get; set; }
        public string ActualTotalAmountString { get; set; }
        public string LineBalanceString { get; set; }
        public string OpenBalanceString { get; set; }
    }

    [Serializable]
    public partial class OrdersAndDonationsViewModel: BaseSearchVM
    {
        /// <summary>
        /// [NonSerialized] keeps SubsystemList and Orders out of binary serialization of this
        /// [Serializable] class. The attribute applies only to fields, which is why these two are
        /// fields rather than auto-properties. BinaryFormatter does not run constructors, so after
        /// such a round trip both fields are null.
        /// </summary>
        [NonSerialized]
        public List<LookUpTypeViewModel> SubsystemList;
        [NonSerialized]
        public List<OrderModel> Orders;
        /// <summary>
        /// Only SubsystemList is created here; Orders stays null until a search result is assigned.
        /// </summary>
        public OrdersAndDonationsViewModel()
        {
            SubsystemList = new List<LookUpTypeViewModel>();
        }
        public DateTime OrderDateFrom { get; set; }
        public DateTime OrderDateTo { get; set; }
        public string OrderFilter { get; set; }
        public bool HasMoreOrders { get; set; }
        public int MaxRecordsReturn { get; set; }
        public string CurrencySymbol { get; set; }
        public bool OnlyOpenBalance { get; set; }
        /// <summary>
        /// Each total has a decimal value and a separately set string form; CurrencySymbol travels
        /// with them.
        /// </summary>
        public decimal TotalOrderAmount { get; set; }
        public decimal TotalBalanceAmount { get; set; }
        public decimal CurrentBalanceDue { get; set; }
        public string TotalOrderAmountString { get; set; }
        public string TotalBalanceAmountString { get; set; }
        public string CurrentBalanceDueString { get; set; }
        public string Subsystem { get; set; }
    }

    [Serializable]
    public partial class CustomerDemographicsOverviewViewModel: Contexts.ModuleContext
    {
    }

    [Serializable]
    public partial class ProfileInfoViewModel: Contexts.ModuleContext
    {
    }

    [Serializable]
    public partial class SearchListOfConstituentsViewModel: BaseViewModel
    {
    }

    [Serializable]
    public partial class SummaryInvolvementItemViewModel: BaseViewModel
    {
        public string Name { get; set; }
        public string Status { get; set; }
        public string BeginDate { get; set; }
        public string EndDate { get; set; }
    }

    [Serializable]
    public partial class SummaryInvolvementViewModel: BaseViewModel
    {
        public IEnumerable<SummaryInvolvementItemViewModel> Items { get; set; }
    }

    [Serializable]
    public partial class SummaryOverviewViewModel: BaseViewModel
    {
        /// <summary>
        /// All amounts and scores are non-nullable decimals, so an unfilled model reports 0 rather
        /// than "unknown".
        /// </summary>
        public string MasterCustomerId { get; set; }
        public decimal CurrentBalance { get; set; }
        public decimal TotalBalance { get; set; }
        public decimal ProformaBalance { get; set; }
        public decimal YTDTransactionsAmount { get; set; }
        public decimal LifeTimeTransactionsAmount { get; set; }
        public decimal YTDScore { get; set; }
        public decimal LifeTimeScore { get; set; }
        public int OverviewYears { get; set; }
    }

    #endregion
}
namespace Milerel.Web.Models.Generated.CRM360.Contexts
{
    #region Models

    [Serializable]
    public partial class ConstituentCommunicationInfoRequestContext: ModuleContext
    {
        /// <summary>
        /// Adds only the selected communication filter to the customer identity inherited from
        /// ModuleContext.
        /// </summary>
        public string SelectedCommFilter { get; set; }
    }

    [Serializable]
    public partial class IndividualParentSearchContext: ModuleContext
    {
        /// <summary>
        /// Holds the parent constituent's id and name plus choices about linking to the parent.
        /// SelectedAddressId is a non-nullable long, so "no address chosen" reads as 0.
        /// </summary>
        public string ParentConstituentId { get; set; }
        public string ParentConstituentName { get; set; }
        public bool LinkConstituentToParentAddress { get; set; }
        public bool CreateEmployerEmployeeRel { get; set; }
        public bool IsConstituentRelatedToParent { get; set; }
        public long SelectedAddressId { get; set; }
        public bool IsSecondaryAddressSelected { get; set; }
    }
    public partial class IndividualContactInformationContext
    {
    }

    [Serializable]
    public partial class ModuleContext: Milerel.Web.Models.Shared.BaseSharedViewModel
    {
        /// <summary>
        /// MasterCustomerId and SubCustomerId together identify a constituent, and both are
        /// API-mapped. ConstituentName, PrimaryJobTitle and CustomerType carry no ApiMap. Every
        /// CRM360 type that derives from this context inherits the pair.
        /// </summary>
        [ApiMap("MasterCustomerId")]
        public string MasterCustomerId { get; set; }
        [ApiMap("SubCustomerId")]
        public int SubCustomerId { get; set; }
        public string ConstituentName { get; set; }
        public string PrimaryJobTitle { get; set; }
        public string CustomerType { get; set; }
    }

    public partial class PhoneStructureContext: ModuleContext
    {
        /// <summary>
        /// Adds a country code to the inherited customer identity.
        /// </summary>
        public string CountryCode { get; set; }
    }

    public partial class SearchCriteria
    {
        /// <summary>
        /// Search criteria fields are free text except BirthDate, which is a non-nullable DateTime
        /// and therefore reads as DateTime.MinValue when no date is given.
        /// </summary>
        public string SearchString { get; set; }
        public string ConstituentId { get; set; }
        public string ConstituentPhone { get; set; }
        public string ConstituentEmailAddress { get; set; }
        public string ConstituentClass { get; set; }
        public string ConstituentCountry { get; set; }
        public string MiddleName { get; set; }
        public DateTime BirthDate { get; set; }
        /// <summary>
        /// ConstituentBranch holds the branch code as text.
        /// </summary>
        public string ConstituentBranch { get; set; }
        public string ConstituentStatus { get; set; }
    }

    #endregion
}
namespace Milerel.Web.Models.Generated.AccountingBatch
{
    #region Models

    [Serializable]
    public partial class AccountingBatchDetailListModel
    {
        /// <summary>
        /// Has no base class. Counts are longs while control amounts are held as strings, so any
        /// arithmetic on them needs parsing first.
        /// </summary>
        public string Batch { get; set; }
        public string ReceiptType { get; set; }
        public string ReceiptTypeDesc { get; set; }
        public string CurrencyCode { get; set; }
        public string ReceiptGLAccount { get; set; }
        public long ControlCount { get; set; }
        public long ControlCountDiff { get; set; }
        public string ActualControlAmount { get; set; }
        public string ActualControlAmountDiff { get; set; }
    }

    [Serializable]
    public partial class BatchSummaryDetailInfoModel: BaseViewModel
    {
        /// <summary>
        /// Each control figure appears three times: as entered, as calculated, and as a difference.
        /// Counts are longs and amounts are strings. The differences are stored values, not
        /// computed in this class.
        /// </summary>
        public string ReceiptType { get; set; }
        public string ReceiptTypeDesc { get; set; }
        public string ReceiptGLAccount { get; set; }
        public long ControlCount { get; set; }
        public long ControlCalculatedCount { get; set; }
        public long ControlCountDiff { get; set; }
        public string BaseControlAmount { get; set; }
        public string BaseControlCalculatedAmount { get; set; }
        public string BaseControlAmountDiff { get; set; }
        public string ActualControlAmount { get; set; }
        public string ActualControlCalculatedAmount { get; set; }
        public string ActualControlAmountDiff { get; set; }
    }

    [Serializable]
    public partial class BatchSummaryInfoModel: Milerel.Web.Models.Generated.AccountingBatch.Contexts.ModuleContext
    {
        public string Batch { get; set; }
        public DateTime BatchDate { get; set; }
        public DateTime PostDate { get; set; }
        /// <summary>
        /// PostDate is non-nullable, so an unset date equals DateTime.MinValue. On a new model this
        /// returns false, and once PostDate is given a real date it returns true. It has no setter,
        /// so deserializers cannot write it.
        /// </summary>
        public bool PostDateAvailable { get { return PostDate != DateTime.MinValue; } }
        public string BatchStatusCode { get; set; }
        public string BatchStatusDesc { get; set; }
        public string BatchTypeCode { get; set; }
        public string BatchtTypeDesc { get; set; }
        public string BatchtDesc { get; set; }
        public bool PosFlag { get; set; }
        public string PosCountryCode { get; set; }
        public string PosCountryDesc { get; set; }
        public string PosCity { get; set; }
        public string PosState { get; set; }
        public string PosCounty { get; set; }
        public string PosZipCode { get; set; }
        public string PosWarehouseId { get; set; }
        public string PosWarehouseDesc { get; set; }
        /// <summary>
        /// BatchDetailInfo has no initializer and starts null.
        /// </summary>
        public List<BatchSummaryDetailInfoModel> BatchDetailInfo { get; set; }
    }

    [Serializable]
    public partial class BatchInfoViewModel: Milerel.Web.Models.Generated.AccountingBatch.Contexts.ModuleContext
    {
    }

    [Serializable]
    public partial class AccountingBatchDetailModel: Milerel.Web.Models.Generated.AccountingBatch.Contexts.ModuleContext
    {
        public string BatchTypeCode { get; set; }
        public string BatchStatusCode { get; set; }
        /// <summary>
        /// A code property and its Desc companion use the same ApiMap name, and the Desc one adds
        /// the true argument; ReceiptTypeCodeList holds the options for the code. The same pattern
        /// repeats for CurrencyCode here and for the coded fields of AccountingBatchModel.
        /// </summary>
        [ApiMap("ReceiptTypeCode")]
        public string ReceiptTypeCode { get; set; }
        [ApiMap("ReceiptTypeCode", true)]
        public string ReceiptTypeCodeDesc { get; set; }
        [ApiMap("CurrencyCode")]
        public string CurrencyCode { get; set; }
        [ApiMap("CurrencyCode", true)]
        public string CurrencyCodeDesc { get; set; }
        [ApiMap("DebitAccount")]
        public string DebitAccount { get; set; }
        /// <summary>
        /// ControlCount, Xrate and ActualControlAmount are nullable, so an unentered value stays
        /// null rather than 0.
        /// </summary>
        [ApiMap("ControlCount")]
        public long? ControlCount { get; set; }
        [ApiMap("Xrate")]
        public decimal? Xrate { get; set; }
        [ApiMap("ActualControlAmount")]
        public decimal? ActualControlAmount { get; set; }
        public List<LookUpTypeViewModel> ReceiptTypeCodeList { get; set; }
        public List<LookUpTypeViewModel> CurrencyCodeList { get; set; }
        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }
        /// <summary>
        /// ScriptIgnore makes JavaScriptSerializer leave EditingDetailIndex out of its output, so
        /// the index stays on the server side of that serializer.
        /// </summary>
        [ScriptIgnore]
        public int EditingDetailIndex { get; set; }
        public bool Refresh { get; set; }
    }

    [Serializable]
    public partial class AccountingBatchModel: Milerel.Web.Models.Generated.AccountingBatch.Contexts.ModuleContext
    {
        /// <summary>
        /// Every coded field below has a mapped code, a mapped Desc variant and an unmapped option
        /// list; PosCity, PosPostalCode, PosCounty and Comments have no Desc or list.
        /// </summary>
        [ApiMap("EditingOperator")]
        public string EditingOperator { get; set; }
        [ApiMap("EditingOperator", true)]
        public string EditingOperatorDesc { get; set; }
        [ApiMap("BatchTypeCode")]
        public string BatchTypeCode { get; set; }
        [ApiMap("BatchTypeCode", true)]
        public string BatchTypeCodeDesc { get; set; }
        [ApiMap("EditingUserGroup")]
        public string EditingUserGroup { get; set; }
        [ApiMap("EditingUserGroup", true)]
        public string EditingUserGroupDesc { get; set; }
        /// <summary>
        /// BatchDate, PostDate and the flags are nullable, so a model that has not been loaded
        /// holds nulls rather than default dates or false.
        /// </summary>
        [ApiMap("BatchDate")]
        public DateTime? BatchDate { get; set; }
        [ApiMap("CCSettledFlag")]
        public bool? CCSettledFlag { get; set; }
        [ApiMap("BatchStatusCode")]
        public string BatchStatusCode { get; set; }
        [ApiMap("BatchStatusCode", true)]
        public string BatchStatusCodeDesc { get; set; }
        [ApiMap("PosFlag")]
        public bool? PosFlag { get; set; }
        [ApiMap("PostDate")]
        public DateTime? PostDate { get; set; }
        [ApiMap("Comments")]
        public string Comments { get; set; }
        [ApiMap("PosCountryCode")]
        public string PosCountryCode { get; set; }
        [ApiMap("PosCountryCode", true)]
        public string PosCountryCodeDesc { get; set; }
        [ApiMap("PosCity")]
        public string PosCity { get; set; }
        [ApiMap("PosState")]
        public string PosState { get; set; }
        [ApiMap("PosState", true)]
        public string PosStateDesc { get; set; }
        [ApiMap("PosPostalCode")]
        public string PosPostalCode { get; set; }
        [ApiMap("PosCounty")]
        public string PosCounty { get; set; }
        [ApiMap("PosWarehouseId")]
        public string PosWarehouseId { get; set; }
        [ApiMap("PosWarehouseId", true)]
        public string PosWarehouseIdDesc { get; set; }
        public List<LookUpTypeViewModel> EditingOperatorList { get; set; }
        public List<LookUpTypeViewModel> BatchTypeCodeList { get; set; }
        public List<LookUpTypeViewModel> EditingUserGroupList { get; set; }
        public List<LookUpTypeViewModel> PosCountryCodeList { get; set; }
        public List<LookUpTypeViewModel> PosStateList { get; set; }
        public List<LookUpTypeViewModel> PosWarehouseIdList { get; set; }
        /// <summary>
        /// BatchDetail has no initializer and starts null.
        /// </summary>
        public List<AccountingBatchDetailListModel> BatchDetail { get; set; }
    }

    [Serializable]
    public partial class ValidationViewModel: Milerel.Web.Models.Generated.AccountingBatch.Contexts.ModuleContext
    {
        /// <summary>
        /// Only BatchAction is exposed to JavaScriptSerializer. The previous action, the previous
        /// batch id, the current open batch and the question flag are marked ScriptIgnore, so that
        /// serializer's output does not carry them.
        /// </summary>
        public string BatchAction { get; set; }
        [ScriptIgnore]
        public string PreviousBatchAction { get; set; }
        [ScriptIgnore]
        public string PreviousBatchId { get; set; }
        [ScriptIgnore]
        public string CurrentOpenBatch { get; set; }
        [ScriptIgnore]
        public bool? AskCloseOpenQuestion { get; set; }
    }
    [Serializable]
    public partial class DetailViewModel: Milerel.Web.Models.Generated.AccountingBatch.Contexts.ModuleContext
    {
        /// <summary>
        /// Non-nullable, so an unset batch date reads as DateTime.MinValue.
        /// </summary>
        public DateTime BatchDate { get; set; }
    }

    [Serializable]
    public partial class HomeViewModel: BaseSharedViewModel
    {
        /// <summary>
        /// Both lists are created here, so a new HomeViewModel can be enumerated without null
        /// checks. AccountingBatch resolves to the class declared below in this namespace.
        /// </summary>
        public HomeViewModel()
        {
            AvailableBatches = new List<AccountingBatch>();
            EditBatches = new List<AccountingBatch>();
        }
        public List<AccountingBatch> AvailableBatches { get; set; }
        public List<AccountingBatch> EditBatches { get; set; }
    }

    [Serializable]
    public partial class AccountingBatch: BaseSharedViewModel
    {
        /// <summary>
        /// One batch entry shown in the home lists: its id, type code and date.
        /// </summary>
        public string Batch { get; set; }
        public string BatchTypeCode { get; set; }
        public DateTime BatchDate { get; set; }
    }
    [Serializable]
    public partial class MainViewModel: BaseSharedViewModel
    {
        /// <summary>
        /// LoadedView is a free string, and HasBatchActionError is nullable, so it also has a null
        /// "not set" state.
        /// </summary>
        public Milerel.Web.Models.Shared.Search.BaseSearchVM SearchBoxView { get; set; }
        public string LoadedView { get; set; }
        public bool? HasBatchActionError { get; set; }
    }

    #endregion
}
namespace Milerel.Web.Models.Generated.AccountingBatch.Contexts
{
    #region Models

    [Serializable]
    public partial class ModuleContext: Milerel.Web.Models.Shared.BaseSharedViewModel
    {
        /// <summary>
        /// Batch is the API-mapped batch id shared by the six AccountingBatch models that derive
        /// from this context. HomeViewModel, AccountingBatch and MainViewModel derive from
        /// BaseSharedViewModel directly and do not inherit it.
        /// </summary>
        [ApiMap("Batch")]
        public string Batch { get; set; }
    }

    #endregion
}
