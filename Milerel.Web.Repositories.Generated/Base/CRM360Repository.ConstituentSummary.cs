/*
 * Builds the view models behind a constituent summary screen and its related panels. Each model is
 * cached in the session under SessionKey plus the caller's vmPath. Every Get method follows the
 * same sequence: when persistState is true it first tries the session, and only on a miss does it
 * build a fresh model and, again only when persistState is true, store it back. The summary method
 * does most of the work: it loads the customer, an SSO account, code-list descriptions, filtered
 * communications and relationships, employer and involvement data, and engagement scores from a
 * private helper. The other methods fill a few fields from context, cached application parameters
 * or one customer query.
 */
using System;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Collections.Generic;
using TIMSS.Enumerations;
using TIMSS.SSOWebService;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.API.Base.CustomerInfo;
using Milerel.API.Generated;
using Milerel.API.Generated.DatabaseInfo.Functions.ScalarValued;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Core;
using Milerel.API.Generated.CustomerInfo;
using Milerel.Logging;
using Milerel.BusinessHelper;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Models.Core;

using Milerel.API.Community;
using System.Web;
using Milerel.Web.UI.Action;
using Utils = Milerel.Web.Common.Utils;

namespace Milerel.Web.Repositories.Generated.Base
{
    #region BASE CRM360Repository LEVEL

    public partial class CRM360Repository : BaseControllerRepository, ICRM360Repository
    {
        /// <summary>
        /// Gets the constituent summary view model
        /// </summary>
        /// <param name="vmPath">hierarchical path of each view model</param>
        /// <param name="persistState">should view model state be persisted</param>
        /// <param name="contextData">module context to hold data being passed</param>
        /// <returns>ConstituentSummaryViewModel</returns>
        public virtual ConstituentSummaryViewModel GetConstituentSummaryViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            // The key joins SessionKey and vmPath with a dot, so panels with different paths never
            // share a cached model. For vmPath "Main.Summary" the key is SessionKey followed by
            // ".Main.Summary".
            string sessionKeyForState = SessionKey + "." + vmPath;
            ConstituentSummaryViewModel returnVal = null;

            // When persistState is false the session is neither read nor written, so every call
            // rebuilds the model from its data sources.
            if (persistState)
                returnVal = this.State.Session.Get<ConstituentSummaryViewModel>(sessionKeyForState);

            // Null means persistence is off or nothing is cached under this key; both cases build
            // from scratch. A cached model is returned as stored, so data changed since then is
            // not reflected until the session entry is replaced.
            if (returnVal == null)
            {
                returnVal = new ConstituentSummaryViewModel();

                returnVal.VmPath = vmPath;
                returnVal.MasterCustomerId = contextData.MasterCustomerId;
                returnVal.PrimaryJobTitle = contextData.PrimaryJobTitle;
                // Every later customer field depends on this lookup. If it yields null, the model
                // keeps only VmPath, MasterCustomerId and PrimaryJobTitle and is still cached and
                // returned.
                IndividualCustomer individualCustomer = getIndividualCustomer(contextData.MasterCustomerId.ToString(), contextData.SubCustomerId, contextData.UserID, contextData.ORGID, contextData.ORGUNITID);

                if (individualCustomer != null)
                {
                    returnVal.ConstituentName = individualCustomer.LabelName;
                    // The nickname is added in parentheses only when it is present and differs
                    // from FirstName by a case-sensitive comparison. LabelName "Robert Smith",
                    // FirstName "Robert" and Nickname "Bob" give "Robert Smith (Bob)"; Nickname
                    // "Robert" gives just "Robert Smith".
                    returnVal.TitleName = string.IsNullOrEmpty(individualCustomer.Nickname) || (individualCustomer.FirstName == individualCustomer.Nickname) ? individualCustomer.LabelName : individualCustomer.LabelName + " (" + individualCustomer.Nickname + ")";
                    returnVal.Useconstituentimages = CachedApplicationParameter.GetParameterValue<bool>("CUS", "USE_CONSTITUENT_IMAGES");
                    // Appending the current tick count makes each built URL differ, so the browser
                    // requests the image again instead of reusing a cached copy.
                    returnVal.ImageUrl = Utils.GetImageUrl(individualCustomer.ImageId, individualCustomer.RecordType) + "?Bust=" + DateTime.Now.Ticks;
                    // This web user id is only the starting value; it is overwritten below by the
                    // SSO user name when the SSO lookup reports an existing user.
                    returnVal.WebLogin = individualCustomer.WebUserID;
                    returnVal.CanCreateSSOLogin = individualCustomer.CanCreateSSOLogin;
                    returnVal.ChildAge18 = individualCustomer.ChildAge18;

                    SSOCustomerGetResult ssoCustomer = CommonHelper.GetSSOCustomerRecordByVendorCustomerId(contextData.MasterCustomerId, contextData.SubCustomerId, new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID));
                    if (ssoCustomer != null)
                    {
                        // The credentials flag, SSO user name and disabled flag are set only when
                        // a record is found and UserExists is true; otherwise
                        // IsConstituentWebCredentialsCreated keeps its default.
                        if (ssoCustomer.UserExists)
                        {
                            returnVal.IsConstituentWebCredentialsCreated = true;
                            returnVal.WebLogin = ssoCustomer.UserName;
                            returnVal.IsAccountDisabled = ssoCustomer.DisableAccountFlag;
                        }
                    }

                    returnVal.ConstituentClass = individualCustomer.CustomerClassCode;
                    returnVal.RecordType = individualCustomer.RecordType;

                    //get display value for onstituent class
                    List<LookUpTypeViewModel> componentCustomerClass = this.GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.CustomerActivities.CustomerClassCode").Collection;
                    // The class code is replaced by its description only when a matching code
                    // exists, compared case-insensitively; an empty or unknown code stays as the
                    // raw code. The Any check ensures the FirstOrDefault below finds a row, so
                    // reading Desc does not hit null.
                    if (!string.IsNullOrEmpty(returnVal.ConstituentClass) && componentCustomerClass != null && componentCustomerClass.Any(c => c.Code.Equals(returnVal.ConstituentClass, StringComparison.InvariantCultureIgnoreCase)))
                    {
                        returnVal.ConstituentClass = componentCustomerClass.FirstOrDefault(c => c.Code.Equals(returnVal.ConstituentClass, StringComparison.InvariantCultureIgnoreCase)).Desc;
                    }
                    returnVal.PrimaryEmailAddress = individualCustomer.PrimaryEmailAddress;
                    returnVal.PrimaryPhone = individualCustomer.PrimaryPhone;
                    returnVal.PrimaryMobilePhone = individualCustomer.PrimaryMobilePhone;
                    returnVal.PrimaryUrl = individualCustomer.PrimaryUrl;
                    returnVal.PreferredMethod = CustomerCommon.HelperObject.GetPreferredCommMethodCodeGroup(individualCustomer);

                    // The three filters limit the fill to primary, active communications of type
                    // WEB. Only the first returned row supplies the location description; with no
                    // rows PrimaryUrlCommLocation stays unset.
                    individualCustomer.Communications.Filter.Add("CommTypeCode", "WEB");
                    individualCustomer.Communications.Filter.Add("PrimaryFlag", "Y");
                    individualCustomer.Communications.Filter.Add("ActiveFlag", "Y");
                    individualCustomer.Communications.Fill();
                    if (individualCustomer.Communications.Count > 0)
                    {
                        returnVal.PrimaryUrlCommLocation = individualCustomer.Communications[0].GetCodeDetail("CommLocationCode").Description;
                    }

                    // Only relationships in effect now are counted: begun on or before now and
                    // with no end date or one on or after now. The dates are written into the
                    // filter text in the culture-independent sortable form.
                    individualCustomer.Relationships.Filter.Add(new FilterItem("(BEGIN_DATE <= '" + DateTime.Now.ToString("s", CultureInfo.InvariantCulture) + "' AND (END_DATE IS NULL OR END_DATE >= '" + DateTime.Now.ToString("s", CultureInfo.InvariantCulture) + "'))"));
                    // Only the number of rows matching the date filter is kept; the view model
                    // receives a count, not the relationships themselves.
                    individualCustomer.Relationships.Fill();
                    returnVal.Relationships = individualCustomer.Relationships.Count;

                    List<LookUpTypeViewModel> componentCustomerStatus = this.GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.IndividualCustomers.CustomerStatusCode").Collection;
                    // The status check against "ACTIVE" is case-sensitive, while the code-list
                    // match below ignores case. Status text is set only for non-ACTIVE customers
                    // whose code appears in the list; otherwise CustomerStatusText stays unset.
                    if (individualCustomer.CustomerStatusCode != "ACTIVE" && componentCustomerStatus != null)
                    {
                        var status = componentCustomerStatus.FirstOrDefault(c => c.Code.Equals(individualCustomer.CustomerStatusCode, StringComparison.InvariantCultureIgnoreCase));

                        if (status != null)
                        {
                            returnVal.CustomerStatusText = status.Desc;
                        }
                    }

                    // A null or empty age becomes an empty string, so the view always receives a
                    // non-null Age.
                    returnVal.Age = !string.IsNullOrEmpty(individualCustomer.DRATATIXAge) ? individualCustomer.DRATATIXAge : string.Empty;
                    returnVal.Gender = individualCustomer.GetCodeDetail("GenderCode").Description;

                    DateTime lastorderDt = GetLastRefreshDate.GetData(individualCustomer.BusinessContext, individualCustomer.MasterCustomerId, individualCustomer.SubCustomerId);

                    // DateTime.MinValue is treated as "no refresh date" and leaves
                    // OverviewUpdateDate null. Any other value is formatted with "g", the current
                    // culture's short date and short time pattern.
                    returnVal.OverviewUpdateDate = (lastorderDt != DateTime.MinValue) ? lastorderDt.ToString("g") : null;

                    // Only the first employer row is used, and an empty result leaves the employer
                    // name unset. The same row is reused in the record-type branch below.
                    GetPrimaryEmployerOutput primaryEmployer = GetPrimaryEmployer.GetData(individualCustomer.BusinessContext, individualCustomer.MasterCustomerId, individualCustomer.SubCustomerId, individualCustomer.RecordType).FirstOrDefault();
                    if (primaryEmployer != null)
                        returnVal.PrimaryEmployerName = primaryEmployer.EmployerLabelName;

                    returnVal.DefaultBillTo = individualCustomer.DRATATIXDefaultBillToLabelName;
                    returnVal.DefaultBillToMcid = individualCustomer.DRATATIXDefaultBillToMasterCustomerId;
                    // The default bill-to sub id is stored as text, unlike the numeric sub ids
                    // used for the primary contact.
                    returnVal.DefaultBillToScid = individualCustomer.DRATATIXDefaultBillToSubCustomerId.ToString();

                    if (individualCustomer.PrimaryAddress != null)
                    {
                        returnVal.FormattedAddress = individualCustomer.PrimaryAddress.AddressLabel;
                        // IsBadAddress is true only for the exact status code "BAD". Without a
                        // primary address, both this flag and FormattedAddress keep their
                        // defaults.
                        returnVal.IsBadAddress = individualCustomer.PrimaryAddress.AddressStatusCode == "BAD";
                    }

                    //get primary contact from corporation record
                    if (individualCustomer.RecordType == "C")
                    {
                        // For record type C, the primary contact fields come from the record's
                        // PrimaryContactCustomer. For type I, the branch below fills
                        // PrimaryContactMasterCustomerId and PrimaryContactSubCustomerId with the
                        // employer's ids, so these fields mean different things depending on
                        // record type.
                        if (individualCustomer.PrimaryContactCustomer != null)
                        {
                            returnVal.PrimaryContact = individualCustomer.PrimaryContactCustomer.LastFirstName;
                            returnVal.PrimaryContactMasterCustomerId = individualCustomer.PrimaryContactCustomer.MasterCustomerId;
                            returnVal.PrimaryContactSubCustomerId = individualCustomer.PrimaryContactCustomer.SubCustomerId;
                        }
                    }
                    //get primary employer from individual record
                    else if (individualCustomer.RecordType == "I")
                    {
                        if (primaryEmployer != null)
                        {
                            // This repeats the employer name already set above. The point of the
                            // branch is to store the employer's ids in the primary contact id
                            // fields.
                            returnVal.PrimaryEmployerName = primaryEmployer.EmployerLabelName;
                            returnVal.PrimaryContactMasterCustomerId = primaryEmployer.MasterCustomerId;
                            returnVal.PrimaryContactSubCustomerId = primaryEmployer.SubcustomerId;
                        }
                    }


                    List<GetCusInvolvementDataOutput> cusinvolvementData = GetCusInvolvementData.GetData(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.ORGID, contextData.ORGUNITID, contextData.MasterCustomerId, contextData.SubCustomerId);
                    // MembershipStatus is the status of the lowest-SortOrder involvement, ignoring
                    // COMMITTEE rows. Rows with SortOrder 2 "Active" and 1 "Lapsed" give "Lapsed";
                    // with no non-committee rows it is null.
                    returnVal.MembershipStatus = cusinvolvementData.Where(o => o.RecordTypeCode != "COMMITTEE").OrderBy(o => o.SortOrder).Select(involvementData => involvementData.StatusDescription).FirstOrDefault();

                    //Recent Customer history
                    if (individualCustomer.RecordType == "I" || individualCustomer.RecordType == "C")
                    {
                        // The recent-item entry is saved under "CRM360". Its display text is the
                        // label name and record type joined by ";", and its key is the master and
                        // sub ids joined by " | ", for example "Jane Doe;I" and "000123 | 0".
                        RecentItemHistory.SaveRecentItemsForUser(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), "CRM360", individualCustomer.LabelName + ";" + individualCustomer.RecordType, individualCustomer.MasterCustomerId + " | " + individualCustomer.SubCustomerId.ToString());
                        returnVal.BillPrimaryEmployerFlag = (bool)individualCustomer.GetPropertyValue("BillPrimaryEmployerFlag");
                    }

                    // Item1 is the fiscal-year-to-date score and Item2 the lifetime score, both
                    // already rounded to whole numbers.
                    Tuple<int, int> customerScores = GetEngagementScore(individualCustomer);
                    returnVal.EngagementScoreThisYear = customerScores.Item1;
                    returnVal.EngagementTotalScore = customerScores.Item2;
                }

                // The model is cached even when the customer lookup returned null, so an empty
                // summary persists for this key until the entry is replaced.
                if (persistState)
                    this.State.Session.Set<ConstituentSummaryViewModel>(sessionKeyForState, returnVal);
            }

            return returnVal;
        }

        /// <summary>
        /// Return the constituent engagement score passing an individualCustomer info
        /// </summary>
        private Tuple<int, int> GetEngagementScore(IndividualCustomer customer)
        {
            // Scores are produced only when this parameter equals "Y", ignoring case, and the
            // customer has a CustomerScore; otherwise the method returns (0, 0).
            string calculateScore = Milerel.CacheStore.Proxy.CachedApplicationParameter.GetParameterValue<string>("CUS", "CALCULATE_CRM360_ENGAGEMENT_SCORE_POINTS");
            var rollUpEmployees = Milerel.CacheStore.Proxy.CachedApplicationParameter.GetParameterValue<string>("CUS", "CRM360_ROLLUP_EMPLOYEES_TO_EMPLOYER");

            if (customer.CustomerScore != null && String.Equals(calculateScore, "Y", StringComparison.InvariantCultureIgnoreCase))
            {
                var score = customer.CustomerScore;
                // Corporate records (C) add their employees' rollup totals only when the rollup
                // parameter is "Y". This check ignores case using the current culture, while the
                // score flag above uses the invariant culture.
                if (String.Equals(customer.RecordType, "C", StringComparison.CurrentCultureIgnoreCase) && String.Equals(rollUpEmployees, "Y", StringComparison.CurrentCultureIgnoreCase))
                {
                    // Totals are summed before rounding half to even. FYTD 10.5 + 2.0 = 12.5
                    // rounds to 12, and lifetime 40.5 + 1.0 = 41.5 rounds to 42.
                    return new Tuple<int, int>((int)Math.Round(score.TotalScoreFYTD + customer.CustomerScoreRollup.TotalScoreFYTD, MidpointRounding.ToEven), (int)Math.Round(score.TotalScoreLifetime + customer.CustomerScoreRollup.TotalScoreLifetime, MidpointRounding.ToEven));
                }
                return new Tuple<int, int>((int)Math.Round(score.TotalScoreFYTD, MidpointRounding.ToEven), (int)Math.Round(score.TotalScoreLifetime, MidpointRounding.ToEven));
            }

            // Returning zeros instead of null lets the caller read Item1 and Item2 without a null
            // check.
            return new Tuple<int, int>(0, 0);
        }

        /// <summary>
        /// Gets the constituent creation view model
        /// </summary>
        /// <param name="vmPath">hierarchical path of each view model</param>
        /// <param name="persistState">should view model state be persisted</param>
        /// <param name="contextData">module context to hold data being passed</param>
        /// <returns>ConstituentCreationViewModel</returns>
        public virtual ConstituentCreationViewModel GetConstituentCreationViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            string sessionKeyForState = SessionKey + "." + vmPath;
            ConstituentCreationViewModel returnVal = null;

            if (persistState)
            {
                returnVal = this.State.Session.Get<ConstituentCreationViewModel>(sessionKeyForState);
            }

            if (returnVal == null)
            {
                returnVal = new ConstituentCreationViewModel();

                returnVal.VmPath = vmPath;
                // Only the customer id length comes from the cached CUSTOMER_ID_LENGTH parameter,
                // read as a 16-bit integer; contextData is not used by this method.
                returnVal.MasterCustomerIdLength = Milerel.CacheStore.Proxy.CachedApplicationParameter.GetParameterValue<Int16>("CUS", "CUSTOMER_ID_LENGTH");


                if (persistState)
                    this.State.Session.Set<ConstituentCreationViewModel>(sessionKeyForState, returnVal);
            }

            return returnVal;
        }

        /// <summary>
        /// Gets the SpeakingEngagements view model
        /// </summary>
        /// <param name="vmPath">hierarchical path of each view model</param>
        /// <param name="persistState">should view model state be persisted</param>
        /// <param name="contextData">module context to hold data being passed</param>
        /// <returns>SpeakingEngagementsViewModel</returns>
        public SpeakingEngagementsViewModel GetSpeakingEngagementViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            string sessionKeyForState = SessionKey + "." + vmPath;
            SpeakingEngagementsViewModel returnVal = null;

            if (persistState)
            {
                returnVal = this.State.Session.Get<SpeakingEngagementsViewModel>(sessionKeyForState);
            }

            if (returnVal == null)
            {
                // The business context is built from the repository's own UserID, ORGID and
                // ORGUNITID, not from contextData.
                string isConatabsFlow = CachedApplicationSubsystem.GetCachedData(new BusinessContext(this.UserID, this.ORGID, this.ORGUNITID), "ABS").LicenseKey;
                returnVal = new SpeakingEngagementsViewModel();

                returnVal.VmPath = vmPath;
                returnVal.MasterCustomerId = contextData.MasterCustomerId;
                returnVal.SubCustomerId = contextData.SubCustomerId;
                // A license key equal to "YES", ignoring case, selects the "ABSTRACT" table
                // filter. Any other value, including null, selects "PRODUCT_ABSTRACT".
                returnVal.TableNameFilter = string.Equals(isConatabsFlow, "YES", StringComparison.InvariantCultureIgnoreCase) ? "ABSTRACT" : "PRODUCT_ABSTRACT";

                if (persistState)
                    this.State.Session.Set<SpeakingEngagementsViewModel>(sessionKeyForState, returnVal);
            }

            return returnVal;
        }
        

        /// <summary>
        /// Gets the constituent profile info view model
        /// </summary>
        /// <param name="vmPath">hierarchical path of each view model</param>
        /// <param name="persistState">should view model state be persisted</param>
        /// <param name="contextData">module context to hold data being passed</param>
        /// <returns>ConstituentProfileInfoViewModel</returns>
        public virtual ConstituentProfileInfoViewModel GetConstituentProfileInfoViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            string sessionKeyForState = SessionKey + "." + vmPath;
            ConstituentProfileInfoViewModel returnVal = null;

            if (persistState)
                returnVal = this.State.Session.Get<ConstituentProfileInfoViewModel>(sessionKeyForState);

            if (returnVal == null)
            {
                // The nested name view is requested with persistState false and vmPath plus
                // ".IndividualNameInfoView". It therefore gets no session entry of its own and is
                // cached only inside this model.
                returnVal = new ConstituentProfileInfoViewModel();

                //initialize sub view model(s)
                returnVal.IndividualNameInfoMainView = GetIndividualNameInfoMainViewModel(vmPath + ".IndividualNameInfoView", false, contextData);

                returnVal.VmPath = vmPath;

                if (persistState)
                    this.State.Session.Set<ConstituentProfileInfoViewModel>(sessionKeyForState, returnVal);
            }

            return returnVal;
        }

        /// <summary>
        /// Gets the constituent involvement view model
        /// </summary>
        /// <param name="vmPath">hierarchical path of each view model</param>
        /// <param name="persistState">should view model state be persisted</param>
        /// <param name="contextData">module context to hold data being passed</param>
        /// <returns>ConstituentInvolvementViewModel</returns>
        public virtual ConstituentInvolvementViewModel GetConstituentInvolvementViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            string sessionKeyForState = SessionKey + "." + vmPath;
            ConstituentInvolvementViewModel returnVal = null;

            if (persistState)
                returnVal = this.State.Session.Get<ConstituentInvolvementViewModel>(sessionKeyForState);

            if (returnVal == null)
            {
                // This model carries only VmPath; no involvement data is loaded here.
                returnVal = new ConstituentInvolvementViewModel();

                returnVal.VmPath = vmPath;

                if (persistState)
                    this.State.Session.Set<ConstituentInvolvementViewModel>(sessionKeyForState, returnVal);
            }

            return returnVal;
        }

        /// <summary>
        /// Gets the constituent name info view model
        /// </summary>
        /// <param name="vmPath">hierarchical path of each view model</param>
        /// <param name="persistState">should view model state be persisted</param>
        /// <param name="contextData">module context to hold data being passed</param>
        /// <returns>ConstituentNameInfoViewModel</returns>
        public virtual ConstituentNameInfoViewModel GetConstituentNameInfoViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            string sessionKeyForState = SessionKey + "." + vmPath;
            ConstituentNameInfoViewModel returnVal = null;

            if (persistState)
                returnVal = this.State.Session.Get<ConstituentNameInfoViewModel>(sessionKeyForState);

            if (returnVal == null)
            {
                returnVal = new ConstituentNameInfoViewModel();

                returnVal.VmPath = vmPath;
                // The collection is obtained with a default BusinessContext rather than the user
                // and organization ids carried in contextData.
                Milerel.API.Base.CustomerInfo.IndividualCustomers customerCollection = (Milerel.API.Base.CustomerInfo.IndividualCustomers)Global.GetCollection(new BusinessContext(), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "IndividualCustomers");

                if (customerCollection != null)
                {
                    // The query is narrowed to one master and sub id pair, and only the first
                    // returned row is copied. No match, or a null collection, leaves the name
                    // fields unset.
                    customerCollection.Filter.Add("MasterCustomerId", contextData.MasterCustomerId.ToString());
                    customerCollection.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
                    customerCollection.Fill();

                    if (customerCollection.Count > 0)
                    {
                        returnVal.LabelName = customerCollection[0].LabelName;
                        returnVal.CustomerClass = customerCollection[0].CustomerClassCode;
                        // MasterCustomerId is taken from the returned row, not from contextData,
                        // so it is set only when a row is found.
                        returnVal.MasterCustomerId = customerCollection[0].MasterCustomerId;
                        returnVal.RecordType = customerCollection[0].RecordType;
                    }
                }
                if (persistState)
                    this.State.Session.Set<ConstituentNameInfoViewModel>(sessionKeyForState, returnVal);
            }

            return returnVal;
        }


        /// <summary>
        /// Gets the constituent name info view model
        /// </summary>
        /// <param name="contextData">module context to hold data being passed</param>
        /// <returns>ConstituentNameInfoViewModel</returns>
        public virtual ConstituentNameInfoViewModel PopulateConstituentNameInfoViewModel(ModuleContext contextData)
        {
            // This returns a new model with no fields set; contextData is not read.
            return new ConstituentNameInfoViewModel();
        }
    }
    #endregion
}
