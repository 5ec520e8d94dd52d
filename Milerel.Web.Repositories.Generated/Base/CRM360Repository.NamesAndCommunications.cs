/*
 * Builds the CRM360 view models for one constituent's communications, involvement summary, balance
 * overview, names, aliases and salutations, and saves an edited individual name. Most getters
 * follow one pattern. The session key is SessionKey plus "." plus the view model path, and when
 * persistState is true a stored model is returned as is. Otherwise the model is built from a
 * CustomerInfo collection filtered by MasterCustomerId and SubCustomerId, then stored. The
 * communications getter differs: it keys session on the request's view model GUID, stores the
 * request context rather than the view model, and rebuilds the list on every call. The involvement
 * summary calls GetConstituentNameInfoViewModel for the record type, and the main name model
 * composes three child getters.
 */
#region

using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using Milerel.API;
using Milerel.API.Base.CustomerInfo;
using Milerel.API.Core;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.CacheStore.Proxy;
using Milerel.Web.Common;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.UI.Action;
using TIMSS.Enumerations;
using CustomerAlias = Milerel.API.Base.CustomerInfo.CustomerAlias;
using CustomerAliases = Milerel.API.Base.CustomerInfo.CustomerAliases;
using CustomerCommunications = Milerel.API.Base.CustomerInfo.CustomerCommunications;
using CustomerSalutation = Milerel.API.Base.CustomerInfo.CustomerSalutation;

#endregion

namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class CRM360Repository : BaseControllerRepository, ICRM360Repository
    {
        #region Public view model methods

        /// <summary>
        /// The communication rows are never cached; only the request context survives between
        /// calls. A context read from session, or a fresh one, is passed with contextData to
        /// Utility.CopyValues before its ids and filter are used.
        /// </summary>
        public virtual ConstituentCommunicationViewModel GetConstituentCommunicationViewModel(string vmPath, bool persistState, ConstituentCommunicationInfoRequestContext contextData)
        {
            // The GUID is appended with no "." separator, unlike the path-based keys below, so
            // calls carrying the same GUID share one stored context.
            string sessionKeyText = SessionKey + contextData.ViewModelGuid;

            ConstituentCommunicationInfoRequestContext model = null;

            if (persistState)
                model = State.Session.Get<ConstituentCommunicationInfoRequestContext>(sessionKeyText);

            if (model == null)
            {
                model = new ConstituentCommunicationInfoRequestContext();
            }

            Utility.CopyValues(contextData, model);

            var vm = new ConstituentCommunicationViewModel();

            // The collection is created under the model's user and organisation values. If the
            // result is not a CustomerCommunications, the cast gives null and the fill is skipped,
            // so the view model comes back with only VmPath and SelectedCommFilter set.
            CustomerCommunications cusCommList = Global.GetCollection(new BusinessContext(model.UserID, model.ORGID, model.ORGUNITID), NamespaceEnum.CustomerInfo, "CustomerCommunications") as CustomerCommunications;
            if (cusCommList != null)
            {
                cusCommList.Filter.Add("MasterCustomerId", model.MasterCustomerId);
                cusCommList.Filter.Add("SubCustomerId", model.SubCustomerId.ToString());
                // A blank or whitespace filter becomes "0", so the check below always passes. "0"
                // adds no filter, "1" (or " 1 " after Trim) adds PRIMARY_FLAG = Y, and any other
                // value such as "2" lists every communication.
                if (String.IsNullOrWhiteSpace(model.SelectedCommFilter))
                    model.SelectedCommFilter = "0";
                if (!string.IsNullOrEmpty(model.SelectedCommFilter))
                {
                    switch (model.SelectedCommFilter.Trim())
                    {
                        case "1": cusCommList.Filter.Add("PRIMARY_FLAG", "Y");
                            break;
                    }
                }
                cusCommList.Fill();

                if (cusCommList.Count > 0)
                {
                    var count = 0;

                    // The lookup lambdas below capture count, but FirstOrDefault runs each query
                    // at once, so they always read the current row's index.
                    while (count < cusCommList.Count)
                    {
                        var commItem = new CommunicationInfoVM
                        {
                            Formatted_Phone_Email = cusCommList[count].FormattedPhoneAddress,
                            IsPrimary = cusCommList[count].PrimaryFlag
                        };

                        // WEB and EMAIL are matched exactly and case-sensitively, while the
                        // code-list lookups below ignore case, so a code of "web" gets a Type
                        // description but not IsWebRecord.
                        if (cusCommList[count].CommTypeCode == "WEB")
                        {
                            commItem.IsWebRecord = true;
                        }
                        if (cusCommList[count].CommTypeCode == "EMAIL")
                        {
                            commItem.IsEmailRecord = true;
                        }

                        // The code list is fetched again for every row. A code that has no entry
                        // in the list leaves the description null.
                        if (!string.IsNullOrEmpty(cusCommList[count].CommTypeCode))
                            commItem.Type = (GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.CustomerCommunications.CommTypeCode").Collection).Where(c => c.Code.Equals(cusCommList[count].CommTypeCode, StringComparison.InvariantCultureIgnoreCase)).Select(c => c.Desc).FirstOrDefault();

                        if (!string.IsNullOrEmpty(cusCommList[count].CommLocationCode))
                            commItem.Location = (GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.CustomerCommunications.CommLocationCode").Collection).Where(c => c.Code.Equals(cusCommList[count].CommLocationCode, StringComparison.InvariantCultureIgnoreCase)).Select(c => c.Desc).FirstOrDefault();

                        // The country description is taken from the address code list, and
                        // CountryCode on the row receives that description, not the code itself.
                        if (!string.IsNullOrEmpty(cusCommList[count].CountryCode))
                            commItem.CountryCode = (GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.CustomerAddresses.CountryCode").Collection).Where(c => c.Code.Equals(cusCommList[count].CountryCode, StringComparison.InvariantCultureIgnoreCase)).Select(c => c.Desc).FirstOrDefault();

                        vm.CustomerCommunications.Add(commItem);

                        count ++;
                    }
                }
            }

            vm.VmPath = vmPath;
            // The filter, defaulted to "0" when blank, goes back to the view so the page shows the
            // choice that was actually applied.
            vm.SelectedCommFilter = model.SelectedCommFilter;

            // The request context is stored back under the key built from the view model GUID,
            // the same key and type that were read above.
            if (persistState)
                State.Session.Set(sessionKeyText, model);

            return vm;
        }

        /// <summary>
        /// After the first build with persistState, later calls return the stored model without
        /// reading involvements again. With persistState false, the model is rebuilt each time and
        /// nothing is stored.
        /// </summary>
        public SummaryInvolvementViewModel GetSummaryInvolvementViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {

            var sessionKeyText = SessionKey + "." + vmPath;

            SummaryInvolvementViewModel vm = null;

            if (persistState)
                vm = State.Session.Get<SummaryInvolvementViewModel>(sessionKeyText);

            if (vm == null)
            {
                vm = PopulateSummaryInvolvementViewModel(contextData);
                vm.VmPath = vmPath;

                if (persistState)
                    State.Session.Set(sessionKeyText, vm);
            }

            return vm;
        }

        /// <summary>
        /// Lists the constituent's own involvements ordered by SortOrder, then appends at most one
        /// row taken from the primary employer's or parent's involvements.
        /// </summary>
        public virtual SummaryInvolvementViewModel PopulateSummaryInvolvementViewModel(ModuleContext contextData)
        {
            var vm = new SummaryInvolvementViewModel();

            var involvements =  GetCusInvolvementData.GetData(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.ORGID, contextData.ORGUNITID, contextData.MasterCustomerId, contextData.SubCustomerId);
            

            // Items receives a deferred LINQ query, not a list. It is only turned into a List when
            // an employer row is appended below.
            vm.Items = involvements.OrderBy(o => o.SortOrder).Select(involvementData => new SummaryInvolvementItemViewModel
                                {
                                    BeginDate = involvementData.BeginDate.GetDateAsFormattedString(),
                                    EndDate = (involvementData.CycleEndDate != DateTime.MinValue &&
                                              involvementData.BeginDate != DateTime.MinValue &&
                                              involvementData.CycleEndDate >= involvementData.BeginDate
                                              )
                                              ? involvementData.CycleEndDate.GetDateAsFormattedString()
                                              : "",
                                    Name = involvementData.Membership,
                                    Status = involvementData.StatusDescription 
                                });
            


            // The name info is fetched with an empty path and persistState false, so it is read
            // fresh and not stored. Its RecordType drives the employer lookup and the row label.
            var constituentInfo = GetConstituentNameInfoViewModel("", false, contextData);
            if (constituentInfo != null)
            {
                // Only the first primary-employer row is used, and its ids replace the
                // constituent's for the second involvement query.
                var employerSummary = GetPrimaryEmployer.GetData(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.MasterCustomerId, contextData.SubCustomerId, constituentInfo.RecordType).FirstOrDefault();
                if (employerSummary != null)
                {
                    var employerInvolvements = GetCusInvolvementData.GetData(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.ORGID, contextData.ORGUNITID, employerSummary.MasterCustomerId, employerSummary.SubcustomerId);

                    if (employerInvolvements != null && employerInvolvements.Count > 0)
                    {
                        // First is reached only after the Count > 0 check, so it always has a row.
                        // Only the lowest SortOrder involvement is kept. Record type "I" labels it
                        // as the employer's membership, "C" as the parent's, and any other type
                        // leaves Name empty.
                        var employerInvolvementVm =
                            employerInvolvements.OrderBy(o => o.SortOrder)
                                                .Select(
                                                    involvementData =>
                                                    new SummaryInvolvementItemViewModel
                                                        {
                                                            BeginDate =
                                                                involvementData.BeginDate.GetDateAsFormattedString(),
                                                            EndDate =
                                                                (involvementData.CycleEndDate != DateTime.MinValue &&
                                                                 involvementData.BeginDate != DateTime.MinValue &&
                                                                 involvementData.CycleEndDate >=
                                                                 involvementData.BeginDate)
                                                                    ? involvementData.CycleEndDate.
                                                                          GetDateAsFormattedString()
                                                                    : "",
                                                            Name =  constituentInfo.RecordType == "I" ? "Employer's Membership : " + involvementData.Membership
                                                                                                     :  constituentInfo.RecordType == "C" ? "Parent's Membership : " + involvementData.Membership : string.Empty,
                                                            Status = involvementData.StatusDescription
                                                        }).First();

                        // The items are copied into a new list so the employer row ends up last,
                        // after the constituent's own sorted rows.
                        var items = new List<SummaryInvolvementItemViewModel>(vm.Items);
                        items.Add(employerInvolvementVm);
                        vm.Items = items;
                    }

                }
            }

            return vm;
        }

        /// <summary>
        /// Cached per path like the involvement summary. All figures come from the first overview
        /// row only; with no rows, the balances, amounts and scores keep their defaults and
        /// MasterCustomerId stays unset.
        /// </summary>
        public SummaryOverviewViewModel GetSummaryOverviewViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            var sessionKeyText = SessionKey + "." + vmPath;

            SummaryOverviewViewModel vm = null;

            if (persistState)
                vm = State.Session.Get<SummaryOverviewViewModel>(sessionKeyText);

            if (vm == null)
            {
                vm = new SummaryOverviewViewModel();
                vm.VmPath = vmPath;

                var overviewData =  GetOverviewData.GetData(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.MasterCustomerId, contextData.SubCustomerId, contextData.ORGID, contextData.ORGUNITID);
                if (overviewData != null && overviewData.Count > 0)
                {
                    vm.CurrentBalance = overviewData[0].CurrentBalance;
                    vm.TotalBalance = overviewData[0].TotalBalance;
                    vm.ProformaBalance = overviewData[0].ProformaBalance;
                    vm.YTDTransactionsAmount = overviewData[0].TransactionsFytd;
                    vm.LifeTimeTransactionsAmount = overviewData[0].TransactionsLifetime;
                    // The fiscal-year and lifetime scores are cast to decimal for the view model.
                    vm.YTDScore = (decimal)overviewData[0].TotalScoreFytd;
                    vm.LifeTimeScore = (decimal)overviewData[0].TotalScoreLifetime;
                    vm.MasterCustomerId = contextData.MasterCustomerId;
                }

                // Read on every build and outside the row check, so OverviewYears is set even when
                // there is no overview data.
                vm.OverviewYears = CachedApplicationParameter.GetParameterValue<int>("CUS", "CRM360_OVERVIEW_YEARS");

                if (persistState)
                    State.Session.Set(sessionKeyText, vm);
            }

            return vm;
        }

        /// <summary>
        /// Combines the name, alias and salutation parts. Each part is built with a path below this
        /// model's path and the same persistState value.
        /// </summary>
        public IndividualNameInfoMainViewModel GetIndividualNameInfoMainViewModel(string vmPath, bool persistState, ModuleContext context)
        {

            // For a path "Names", the children are keyed SessionKey +
            // ".Names.IndividualNameInfoViewModel" and so on, separate entries from this parent's
            // own key.
            var sessionKeyText = SessionKey + "." + vmPath;

            IndividualNameInfoMainViewModel model = null;

            if (persistState)
                model = State.Session.Get<IndividualNameInfoMainViewModel>(sessionKeyText);

            if (model == null)
            {
                model = new IndividualNameInfoMainViewModel();

                model.VmPath = vmPath;
                model.IndividualNameInfoViewModel = GetIndividualNameInfoViewModel(vmPath + ".IndividualNameInfoViewModel", persistState, context);
                model.ConstituentAliasViewModels = GetConstituentAliasViewModels(vmPath + ".ConstituentAliasViewModels", persistState, context);
                model.ConstituentSalutationViewModels = GetConstituentSalutationViewModels(vmPath + ".ConstituentSalutationViewModels", persistState, context);
            }

            // Unlike the other getters, this writes back whenever persistState is true, including
            // when the model was just read from session.
            if (persistState)
                State.Session.Set(sessionKeyText, model);

            return model;
        }

        public IndividualNameInfoViewModel GetIndividualNameInfoViewModel(string vmPath, bool persistState, ModuleContext context)
        {
            var sessionKeyText = SessionKey + "." + vmPath;

            IndividualNameInfoViewModel model = null;

            if (persistState)
                model = State.Session.Get<IndividualNameInfoViewModel>(sessionKeyText);

            if (model == null)
            {
                model = new IndividualNameInfoViewModel();
                model.VmPath = vmPath;

                // The collection is created with an empty BusinessContext, whereas the save method
                // uses the repository's UserID, ORGID and ORGUNITID.
                var clsIndividualCustomers = (Milerel.API.Base.CustomerInfo.IndividualCustomers)Global.GetCollection(new BusinessContext(), NamespaceEnum.CustomerInfo, "IndividualCustomers");
                if (clsIndividualCustomers != null)
                {
                    clsIndividualCustomers.Filter.Add("MasterCustomerId", context.MasterCustomerId.ToString());
                    clsIndividualCustomers.Filter.Add("SubCustomerId", context.SubCustomerId.ToString());
                    clsIndividualCustomers.Fill();

                    if (clsIndividualCustomers.Count > 0 && clsIndividualCustomers[0] != null)
                    {
                        model.FirstName = clsIndividualCustomers[0].FirstName;
                        model.LastName = clsIndividualCustomers[0].LastName;
                        model.MiddleName = clsIndividualCustomers[0].MiddleName;
                        model.NickName = clsIndividualCustomers[0].Nickname;
                        // Prefix and Suffix hold code descriptions rather than codes;
                        // SaveIndividualNameInfo maps them back to codes.
                        model.Prefix = clsIndividualCustomers[0].GetCodeDetail("NamePrefix").Description;
                        model.Suffix = clsIndividualCustomers[0].GetCodeDetail("NameSuffix").Description;
                        // Credentials are shown here, but SaveIndividualNameInfo never writes
                        // them.
                        model.Credentials = clsIndividualCustomers[0].NameCredentialsDesc;
                    }
                }

                if (persistState)
                    State.Session.Set(sessionKeyText, model);
            }

            return model;
        }

        /// <summary>
        /// Writes the edited name onto the individual the context names and saves him. Prefix and
        /// suffix are taken as codes, or as the descriptions the edit form shows them by; the
        /// messages of a failed save come back.
        /// </summary>
        public List<string> SaveIndividualNameInfo(string vmPath, ModuleContext contextData, IndividualNameInfoViewModel viewModel)
        {
            string defaultCode;
            var clsIndividualCustomers = (Milerel.API.Base.CustomerInfo.IndividualCustomers)Global.GetCollection(new BusinessContext(UserID, ORGID, ORGUNITID), NamespaceEnum.CustomerInfo, "IndividualCustomers");
            clsIndividualCustomers.Filter.Add("MasterCustomerId", contextData.MasterCustomerId);
            clsIndividualCustomers.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
            clsIndividualCustomers.Fill();
            // A missing record yields one message with the ids joined by a hyphen, for example
            // "The constituent 000123-0 was not found.".
            if (clsIndividualCustomers.Count == 0)
                return new List<string> { "The constituent " + contextData.MasterCustomerId + "-" + contextData.SubCustomerId + " was not found." };

            // A null or empty value is returned unchanged. Otherwise the first entry whose Code or
            // Desc equals the value exactly gives its Code, and a null list counts as empty. With
            // an entry Code "DR", Desc "Doctor", the value "Doctor" gives "DR" and "Dr." stays
            // "Dr.".
            Func<List<LookUpTypeViewModel>, string, string> code = (codes, value) => string.IsNullOrEmpty(value) ? value
                : (codes ?? new List<LookUpTypeViewModel>()).Where(c => c.Code == value || c.Desc == value).Select(c => c.Code).FirstOrDefault() ?? value;
            var individual = clsIndividualCustomers[0];
            individual.FirstName = viewModel.FirstName;
            individual.MiddleName = viewModel.MiddleName;
            individual.LastName = viewModel.LastName;
            individual.Nickname = viewModel.NickName;
            // The lookups are fetched with persistState false, so they are not cached. The
            // defaultCode out value is overwritten by the suffix call and never read.
            individual.NamePrefix = code(GetPrefixes(vmPath + ".GetPrefixesView", false, contextData, out defaultCode), viewModel.Prefix);
            individual.NameSuffix = code(GetSuffixes(vmPath + ".GetSuffixesView", false, contextData, out defaultCode), viewModel.Suffix);

            // An empty list tells the caller the save succeeded.
            if (clsIndividualCustomers.Save())
                return new List<string>();
            // Walks ValidationIssues by index and returns only the messages of issues not marked
            // Responded. If every issue is marked Responded, the returned list is empty.
            return Enumerable.Range(0, clsIndividualCustomers.ValidationIssues.Count).Select(i => clsIndividualCustomers.ValidationIssues[i])
                .Where(issue => !issue.Responded).Select(issue => issue.Message).ToList();
        }

        /// <summary>
        /// A company record keeps its name in LastName and its prefix in FirstName, so the view
        /// model reads those fields.
        /// </summary>
        public CompanyNameInfoViewModel GetCompanyNameInfoViewModel(string vmPath, bool persistState, ModuleContext context)
        {
            var sessionKeyText = SessionKey + "." + vmPath;

            CompanyNameInfoViewModel model = null;

            if (persistState)
                model = State.Session.Get<CompanyNameInfoViewModel>(sessionKeyText);

            if (model == null)
            {
                model = new CompanyNameInfoViewModel();
                model.VmPath = vmPath;

                var clsCompanyCustomers = (Milerel.API.Base.CustomerInfo.CompanyCustomers)Global.GetCollection(new BusinessContext(), NamespaceEnum.CustomerInfo, "CompanyCustomers");
                if (clsCompanyCustomers != null)
                {
                    clsCompanyCustomers.Filter.Add("MasterCustomerId", context.MasterCustomerId.ToString());
                    clsCompanyCustomers.Filter.Add("SubCustomerId", context.SubCustomerId.ToString());
                    clsCompanyCustomers.Fill();

                    if (clsCompanyCustomers.Count > 0 && clsCompanyCustomers[0] != null)
                    {
                        model.CompanyName = clsCompanyCustomers[0].LastName;
                        model.Prefix = clsCompanyCustomers[0].FirstName;
                    }
                }

                if (persistState)
                    State.Session.Set(sessionKeyText, model);

            }

            return model;
        }

        /// <summary>
        /// Returns null, not an empty list, when the constituent has no aliases. With persistState
        /// that null is stored, and because a null read triggers a rebuild, the next call queries
        /// again.
        /// </summary>
        public List<ConstituentAliasViewModel> GetConstituentAliasViewModels(string vmPath, bool persistState, ModuleContext contextData)
        {
            var sessionKeyText = SessionKey + "." + vmPath;

            List<ConstituentAliasViewModel> viewModel = null;
            ConstituentAliasViewModel model = null;

            if (persistState)
                viewModel = State.Session.Get<List<ConstituentAliasViewModel>>(sessionKeyText);

            if (viewModel == null)
            {
                var customerAliases = (CustomerAliases)Global.GetCollection(new BusinessContext(), NamespaceEnum.CustomerInfo, "CustomerAliases");
                if (customerAliases != null)
                {
                    customerAliases.Filter.Add("MasterCustomerId", contextData.MasterCustomerId.ToString());
                    customerAliases.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
                    customerAliases.Fill();

                    if (customerAliases.Count > 0)
                    {
                        // The list is created only once at least one alias exists, which is why a
                        // constituent without aliases yields null.
                        viewModel = new List<ConstituentAliasViewModel>();

                        foreach (CustomerAlias customerAlias in customerAliases)
                        {
                            model = new ConstituentAliasViewModel();

                            // Every item carries the list's own path as VmPath, not a per-item
                            // path.
                            model.VmPath = vmPath;

                            // AliasCode receives the code's description, not the code itself.
                            model.AliasCode = customerAlias.GetCodeDetail("AliasCode").Description;
                            model.SearchName = customerAlias.SearchName;

                            viewModel.Add(model);
                        }
                    }
                }

                if (persistState)
                    State.Session.Set(sessionKeyText, viewModel);
            }

            return viewModel;
        }

        /// <summary>
        /// Works like the alias getter. It returns null when no salutations exist, each item
        /// carries the list's path, and SalutationType holds the code description.
        /// </summary>
        public List<ConstituentSalutationViewModel> GetConstituentSalutationViewModels(string vmPath, bool persistState, ModuleContext contextData)
        {
            var sessionKeyText = SessionKey + "." + vmPath;

            List<ConstituentSalutationViewModel> viewModel = null;
            ConstituentSalutationViewModel model = null;

            if (persistState)
                viewModel = State.Session.Get<List<ConstituentSalutationViewModel>>(sessionKeyText);

            if (viewModel == null)
            {
                var customerSalutations = (CustomerSalutations)Global.GetCollection(new BusinessContext(), NamespaceEnum.CustomerInfo, "CustomerSalutations");
                if (customerSalutations != null)
                {
                    customerSalutations.Filter.Add("MasterCustomerId", contextData.MasterCustomerId.ToString());
                    customerSalutations.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
                    customerSalutations.Fill();

                    if (customerSalutations.Count > 0)
                    {
                        viewModel = new List<ConstituentSalutationViewModel>();

                        foreach (CustomerSalutation customerSalutation in customerSalutations)
                        {
                            model = new ConstituentSalutationViewModel();

                            model.VmPath = vmPath;

                            model.SalutationType = customerSalutation.GetCodeDetail("SalutationTypeCode").Description;
                            model.Salutation = customerSalutation.Salutation;
                            // IsDefault copies DefaultFlag, so the view can mark the constituent's
                            // default salutation.
                            model.IsDefault = customerSalutation.DefaultFlag;

                            viewModel.Add(model);
                        }
                    }
                }

                if (persistState)
                    State.Session.Set(sessionKeyText, viewModel);
            }

            return viewModel;
        }

        #endregion
    }
}
