/*
 * Builds the view models for an online reporting area: the home lists (favorites, recently run,
 * organizational reports), the parameter form for one report, chooser lookups, report runs,
 * favorite reordering and a paged search over all reports. Report definitions and per-user report
 * rows come from collections fetched by name, given filters and filled. Finished view models are
 * cached in session under SessionKey plus a view-model GUID or a vmPath. GetReportDetail is
 * expected to run first, since SaveAndLoadChooser and RunReport reuse the controls it stored in
 * session. Likewise GetFavoriteDetails must cache the raw favorites before the move and delete
 * methods can act, and GetAllReports must store the search context before AllReportsLoadMore can
 * grow its page.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Milerel.Web.Models.Generated.Reporting;
using Milerel.Web.Common;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.API.Base.ReportingInfo;
using Milerel.API.Generated.ReportingInfo;
using Milerel.API.Core;
using Milerel.Web.Common.Models;
using System.Collections;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.API.Base.Lookups;
using System.Collections.Specialized;
using System.Web;
using Milerel.CacheStore.Proxy;
using Utils = Milerel.Web.Common.Utils;
using ReportingUserPersonaSecurityOnlineReportView = Milerel.API.Base.ReportingInfo.ReportingUserPersonaSecurityOnlineReportView;


namespace Milerel.Web.Repositories.Generated.Base
{
    /// <summary>
    /// SessionKey and State are not declared here, so they come from BaseControllerRepository;
    /// every method below builds its session keys from that SessionKey.
    /// </summary>
    public class ReportingRepository : BaseControllerRepository, Web.Repositories.Generated.Interfaces.IReportingRepository
    {
        /// <summary>
        /// Default home grid
        /// </summary>
        public HomeViewModel GetHomeViewModel(string vmPath, bool persistState, HomeViewModel contextData, string loadMore = null)
        {
            // The key includes the view-model GUID, so two open views with different GUIDs keep
            // separate cached models.
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            HomeViewModel retVal = null;
            // With persistState false the session is neither read nor written, and a new model is
            // built on every call.
            if (persistState)
                retVal = State.Session.Get<HomeViewModel>(sessionKey);
            if (retVal == null)
            {
                retVal = new HomeViewModel();
                retVal.ViewModelGuid = contextData.ViewModelGuid;
            }
            // The three report lists are reloaded on every call, even when the model came from
            // session, so only the GUID, VmPath and other session-held fields survive between
            // calls.
            retVal.FavoriteReports = GetFavoriteReports(contextData.UserID, contextData.ORGID, contextData.ORGUNITID);
            retVal.RecentReports = GetRecentReports(contextData);
            retVal.OrganizationalReports = GetOrganizationalReports(contextData);
            // vmPath arrives with "-" as its separator; for example "Reporting-Home" is stored as
            // "Reporting.Home".
            if (!String.IsNullOrEmpty(vmPath))
                retVal.VmPath = vmPath.Replace("-", ".");
            if (persistState)
                State.Session.Set(sessionKey, retVal);
            return retVal;
        }

        /// <summary>
        /// Each repository instance creates its own helper repositories; chooserRepostiory is given
        /// this instance's State only when first used in GetXMLGenericLookUpViewModel.
        /// </summary>
        private ISharedRepository sharedRepository = new SharedRepository();
        private IReportSearchRepository searchRepository = new ReportSearchRepository();
        private IChooserRepository chooserRepostiory = new ChooserRepository();

        /// <summary>
        /// Passes straight through to the report search repository with the same path and
        /// persistence flag.
        /// </summary>
        public Web.Models.Shared.Search.BaseSearchVM GetSearchBoxViewModel(string vmPath, bool persistState)
        {
            return searchRepository.GetSearchBoxViewModel(vmPath, persistState);
        }

        /// <summary>
        /// The favorites view returns one row per report parameter, so consecutive rows with the
        /// same OnlineReportMasterId are folded into one ReportDetail. For example, rows (master 5,
        /// caption A), (master 5, caption B), (master 7, no parameter) give two details, the first
        /// holding A and B. Folding depends on each master's rows staying adjacent after the sort
        /// by DisplayOrder.
        /// </summary>
        private List<ReportDetail> GetFavoriteReports(string userId, string orgId, string orgUnitId)
        {
            List<ReportDetail> retVal = new List<ReportDetail>();
            ReportDetail reportDetail = null;

            // Both filters must be added before Fill so only this user's favorite rows are loaded.
            ReportingUserPersonaSecurityOnlineReportViewList favorites = (ReportingUserPersonaSecurityOnlineReportViewList)Global.GetCollection(new BusinessContext(userId, orgId, orgUnitId), TIMSS.Enumerations.NamespaceEnum.ReportingInfo, "ReportingUserPersonaSecurityOnlineReportViewList");
            favorites.Filter.Add("FavoriteFlag", "Y");
            favorites.Filter.Add("UserId", userId);

            favorites.Fill();


            if (favorites != null)
            {
                // The starting value -1 makes the first row always open a new ReportDetail, as
                // long as no master id equals -1.
                int lastOnlineReportMasterId = -1;
                foreach (ReportingUserPersonaSecurityOnlineReportView item in favorites.OrderBy(order => ((ReportingUserPersonaSecurityOnlineReportView)order).DisplayOrder))
                {
                    if (lastOnlineReportMasterId != item.OnlineReportMasterId)
                    {
                        reportDetail = new ReportDetail
                        {
                            ReportID = item.ReportId,
                            ReportTitle = item.ReportTitle,
                            ReportPreviewImageUrl = GetReportPreviewImageUrl(item.ReportId),
                            OnlineReportMasterId = item.OnlineReportMasterId
                        };
                        // The parameter dictionaries are created only when the row that opens a
                        // detail has a non-blank parameter name; otherwise they stay as the
                        // ReportDetail type leaves them.
                        if (item.ParameterName != null && item.ParameterName.Trim().Length > 0)
                        {
                            reportDetail.BasicParameters = new Dictionary<string, string>();
                            reportDetail.AdvanceParameters = new Dictionary<string, string>();
                        }
                        retVal.Add(reportDetail);
                    }
                    if (item.ParameterName != null && item.ParameterName.Trim().Length > 0)
                    {
                        // Rows whose caption is blank after trimming are skipped; the caption is
                        // the key, so a repeated caption overwrites the earlier value.
                        if (item.ParamCaption != null && item.ParamCaption.Trim().Length > 0)
                        {
                            if (item.AdvancedParamFlag)
                                reportDetail.AdvanceParameters[item.ParamCaption] = item.ParameterValue;
                            else
                                reportDetail.BasicParameters[item.ParamCaption] = item.ParameterValue;
                        }
                    }
                    // Remembered so the next row with the same master id adds parameters to the
                    // same detail instead of starting a new one.
                    lastOnlineReportMasterId = item.OnlineReportMasterId;
                }
            }

            return retVal;
        }


        private List<ReportDetail> GetRecentReports(HomeViewModel contextData)
        {
            // Same folding as GetFavoriteReports, but rows are sorted by OnlineReportMasterId
            // descending, so all rows of one master are adjacent and the highest id comes first.
            List<ReportDetail> retVal = new List<ReportDetail>();
            ReportDetail reportDetail = null;

            ReportingUserPersonaSecurityRecentlyRunOnlineReportViewList recentlyRun = (ReportingUserPersonaSecurityRecentlyRunOnlineReportViewList)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.ReportingInfo, "ReportingUserPersonaSecurityRecentlyRunOnlineReportViewList");

            recentlyRun.Filter.Add("UserId", contextData.UserID);
            recentlyRun.Fill();
            if (recentlyRun != null)
            {
                int lastOnlineReportMasterId = -1;
                foreach (ReportingUserPersonaSecurityRecentlyRunOnlineReportView item in recentlyRun.OrderByDescending(sort => ((ReportingUserPersonaSecurityRecentlyRunOnlineReportView)sort).OnlineReportMasterId))
                {
                    if (lastOnlineReportMasterId != item.OnlineReportMasterId)
                    {
                        reportDetail = new ReportDetail
                        {
                            ReportID = item.ReportId,
                            ReportTitle = item.ReportTitle,
                            ReportPreviewImageUrl = GetReportPreviewImageUrl(item.ReportId),
                            OnlineReportMasterId = item.OnlineReportMasterId
                        };
                        // Here both dictionaries are always created, so the parameter assignments
                        // below never find them unset.
                        reportDetail.BasicParameters = new Dictionary<string, string>();
                        reportDetail.AdvanceParameters = new Dictionary<string, string>();
                        retVal.Add(reportDetail);
                    }
                    // Unlike the favorites list, only a null caption is skipped; an empty or blank
                    // caption is still used as a key. For example, a row with caption "Region",
                    // value "West" and AdvancedParamFlag false adds Region=West to
                    // BasicParameters.
                    if (item.ParamCaption != null && item.AdvancedParamFlag)
                        reportDetail.AdvanceParameters[item.ParamCaption] = item.ParameterValue;
                    else if (item.ParamCaption != null)
                        reportDetail.BasicParameters[item.ParamCaption] = item.ParameterValue;
                    lastOnlineReportMasterId = item.OnlineReportMasterId;
                }
            }

            return retVal;
        }

        /// <summary>
        /// Gets all online reports user can run.  This is organization agnostic filtering.
        /// </summary>
        private List<ReportDetail> GetOrganizationalReports(HomeViewModel contextData)
        {
            // Builds one ReportDetail per row in the order Fill returns them, with no folding; the
            // title comes from the report description and OnlineReportMasterId is not set.
            List<ReportDetail> retVal = new List<ReportDetail>();
            ReportDetail reportDetail = null;

            // Filtered only by user id; the business context still carries the org ids from
            // contextData.
            ReportingUserOrganizationalOnlineReportViewList recentlyRun = (ReportingUserOrganizationalOnlineReportViewList)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.ReportingInfo, "ReportingUserOrganizationalOnlineReportViewList");
            recentlyRun.Filter.Add("UserId", contextData.UserID);
            recentlyRun.Fill();
            if (recentlyRun != null)
            {
                foreach (ReportingUserOrganizationalOnlineReportView item in recentlyRun)
                {
                    reportDetail = new ReportDetail
                    {
                        ReportID = item.ReportId,
                        ReportTitle = item.ReportDescription,
                        ReportHelperText = item.ReportHelptext,
                        ReportPreviewImageUrl = GetReportPreviewImageUrl(item.ReportId)
                    };
                    retVal.Add(reportDetail);
                }
            }

            return retVal;
        }

        public ReportDetailVM GetReportDetail(string vmPath, bool persistState, ReportDetailVM contextData)
        {
            // The parameter form is built only when no cached model exists; a cached model is
            // reused as is and only gets the posted form values reapplied below.
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            ReportDetailVM retVal = null;
            ReportingApplications apps = null;
            ReportingApplication app = null;
            if (persistState)
                retVal = State.Session.Get<ReportDetailVM>(sessionKey);
            if (retVal == null)
            {
                retVal = new ReportDetailVM();
                retVal.ReportName = contextData.ReportName;
                retVal.ViewModelGuid = contextData.ViewModelGuid;

                // Looks up the report definition by its name; when several match, only the first
                // is used, and when none match the model keeps an empty parameter list.
                apps = (ReportingApplications)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.ReportingInfo, "ReportingApplications");
                apps.Filter.Add("Application", contextData.ReportName);
                apps.Fill();
                if (apps.Count > 0)
                {
                    retVal.ReportName = contextData.ReportName;
                    app = apps[0];
                    // A description passed in by the caller wins over the one stored with the
                    // report definition.
                    if (contextData.ReportDesc == null)
                        retVal.ReportDesc = app.PSMApplicationInfo.ApplicationDescription;
                    else
                        retVal.ReportDesc = contextData.ReportDesc;

                    // For example, name "AR100" and description "Aging" give "Report Submission |
                    // AR100 – Aging".
                    retVal.ReportTitle = string.Format("Report Submission | {0} – {1}", retVal.ReportName, retVal.ReportDesc);

                    // Expand loads the report's parameter definitions, which drive both the
                    // dashboard key mapping and the control list below.
                    ReportingApplicationParameters pars = app.ApplicationParameters.Expand();
                    // A dashboard posts its values keyed by parameter caption; they are re-keyed
                    // by the cleaned parameter name that the controls use as their Name. Captions
                    // with no matching parameter are dropped, and two captions that clean to the
                    // same name would make Add throw on the duplicate key.
                    if (contextData.IsNavigatingFromDashboard)
                    {
                        Dictionary<string, string> DashBoardFormColl = new Dictionary<string, string>();
                        foreach (KeyValuePair<string, string> item in contextData.FormCollection)
                        {
                            ReportingApplicationParameter dashboardParam = (ReportingApplicationParameter)pars.Where(param => ((ReportingApplicationParameter)param).ParamCaption == item.Key).FirstOrDefault();
                            if (dashboardParam != null)
                                DashBoardFormColl.Add(ReplaceSpecialCharsInJS(dashboardParam.ParameterName), item.Value);
                        }
                        contextData.FormCollection = DashBoardFormColl;
                        retVal.OnlineReportMasterId = contextData.OnlineReportMasterId;
                    }
                    foreach (ReportingApplicationParameter param in pars)
                    {
                        // Name is the cleaned form used as the HTML field name, while OrgName
                        // keeps the raw ParameterName that RunReport sends back when the report
                        // runs.
                        var prdControl = new ReportParamDetailVM()
                        {
                            Name = ReplaceSpecialCharsInJS(param.ParameterName),
                            OrgName = param.ParameterName,
                            Caption = param.ParamCaption,
                            DisplayOrder = param.DisplayOrder,
                            HelpText = param.HelpText,
                            DefaultValue = param.DefaultValue,
                            DataTypeCode = param.DatatypeCode,
                            SizeCode = param.ParamSizeCode,
                            IsRequired = param.RequiredFlag,
                            ControlTypeCode = param.WebclientControltypeCode,
                            IsMultiSelect = param.MultiSelectFlag,
                            IsReadOnly = param.ReadOnlyFlag,
                            DataFieldName = param.DatafieldName,
                            ApiPropertyName = param.ApiPropertyName,
                            IsAdvanceParam = param.AdvancedParamFlag,
                            ParamLength = param.ParamLength
                        };
                        prdControl.VmPath = vmPath.Replace("-", ".");
                        ReportParamDetailVM detail = prdControl;
                        if (!String.IsNullOrEmpty(param.ListSql))
                        {
                            if (!detail.ControlTypeCode.Equals("CHECKBOX"))
                            {
                                if (!param.ListSql.Contains("cmd://"))
                                {
                                    detail.ListSql = param.ListSql;
                                    detail.ChooserName = "SQLChooser";
                                    detail.ControlTypeCode = "COMBOBOX";
                                }
                                else
                                {
                                    detail.ControlTypeCode = "TEXTBOX";
                                    detail.ListSql = string.Empty;
                                }
                            }
                        }
                        retVal.ReportParams.Add(detail);
                    }
                }

                #region  Create report control to UI

                // Controls are created in DisplayOrder order, while ReportParams keeps the order
                // the definition returned; the control's initial value comes from the (possibly
                // re-keyed) form collection.
                foreach (var item in retVal.ReportParams.OrderBy(r => r.DisplayOrder))
                {
                    ReportBaseControlType controlInfo = GetControlInfoBasedOnType(item, contextData.FormCollection);
                    retVal.ReportControlsFromTypes.Add(controlInfo);
                }

                #endregion
            }
            // Runs for both new and cached models, so values posted with this request always
            // override what the controls held before.
            UpdateFieldsWithFormValues(retVal, contextData);
            if (!string.IsNullOrEmpty(vmPath))
                retVal.VmPath = vmPath.Replace("-", ".");
            if (persistState)
            {
                State.Session.Set(sessionKey, retVal);
            }
            return retVal;
        }

        private string ReplaceSpecialCharsInJS(string str)
        {
            var specialChars = new string[] { "@", ",", "/", "?", ":", "&", "=", "+", "$", "#", "-" };
            foreach (var charVal in specialChars)
            {
                str = str.Replace(charVal, string.Empty);
            }

            return str;
        }


        /// <summary>
        /// First normalizes the control type, then builds the matching control subclass and finally
        /// copies the fields every control shares. Org and org-unit parameters get an empty type,
        /// so they fall to the base control and carry only the id from detail as their default
        /// value.
        /// </summary>
        private ReportBaseControlType GetControlInfoBasedOnType(ReportParamDetailVM detail, Dictionary<string, string> formColl)
        {
            ReportBaseControlType control = null;
            if (detail.Name.ToUpper().Equals("ORG_ID") || detail.Name.ToUpper().Equals("ORGID"))
            {
                detail.ControlTypeCode = "";
                detail.DefaultValue = detail.ORGID;
            }
            else if (detail.Name.ToUpper().Equals("ORG_UNIT_ID") || detail.Name.ToUpper().Equals("ORGUNITID"))
            {
                detail.ControlTypeCode = "";
                detail.DefaultValue = detail.ORGUNITID;
            }
            else if ((detail.ControlTypeCode.ToUpper().Equals("COMBOBOX") || detail.ControlTypeCode.ToUpper().Equals("CBO")) && (string.IsNullOrEmpty(detail.ListSql)))
            {
                // A combobox with no list query has nothing to list, so it is shown as a textbox
                // instead.
                detail.ControlTypeCode = "TEXTBOX";
            }


            // Type codes are compared upper-cased, so "cbo" and "CBO" both give a chooser.
            switch (detail.ControlTypeCode.ToUpper())
            {
                case "COMBOBOX":
                case "CBO":
                    ReportChooserControlType chooser = new ReportChooserControlType()
                    {
                        ControlValue = GetControlValue(detail, formColl),
                        ChooserName = detail.ChooserName,
                        IsMultiSelect = detail.IsMultiSelect,
                    };
                    // A SQL chooser gets an empty SourceFieldName; any other chooser uses the
                    // parameter's cleaned Name as its source field.
                    if (!string.IsNullOrEmpty(chooser.ChooserName) && chooser.ChooserName.Equals("SQLChooser"))
                    {
                        chooser.SourceFieldName = "";
                    }
                    else
                    {
                        chooser.SourceFieldName = detail.Name;
                    }
                    control = chooser;
                    break;

                case "CHECKBOX":
                case "CHK":
                    ReportCheckBoxControlType bitValuecontrol = new ReportCheckBoxControlType();
                    string chk = GetControlValue(detail, formColl);

                    // Accepts "true"/"false" in any case through bool.TryParse, and otherwise "Y"
                    // or "N"; any other text leaves ControlValue as the checkbox type initializes
                    // it.
                    if (!string.IsNullOrEmpty(chk))
                    {
                        bool boolValue;
                        if (bool.TryParse(chk, out boolValue))
                        {
                            bitValuecontrol.ControlValue = boolValue;
                        }
                        else
                        {
                            switch (chk.ToUpper())
                            {
                                case "Y":
                                    bitValuecontrol.ControlValue = true;
                                    break;
                                case "N":
                                    bitValuecontrol.ControlValue = false;
                                    break;
                            }
                        }
                    }
                    control = bitValuecontrol;
                    break;

                case "TEXTBOX":
                case "TXTBOX":
                case "TXT":
                    ReportTextBoxControlType text = new ReportTextBoxControlType();
                    text.ControlValue = GetControlValue(detail, formColl);

                    control = text;
                    break;

                case "DATEPICKER":
                case "DTCBO":
                    ReportDateControlType date = new ReportDateControlType();
                    string dText = GetControlValue(detail, formColl);
                    // For data type "D", GetControlValue already returns an MM/dd/yyyy string or
                    // null; both an empty and an unparsable value give a null date.
                    if (!string.IsNullOrEmpty(dText))
                    {
                        DateTime temp;
                        if (DateTime.TryParse(dText, out temp))
                        {
                            date.ControlValue = temp;
                        }
                        else
                        {
                            date.ControlValue = null;
                        }
                    }
                    else
                    {
                        date.ControlValue = null;
                    }
                    control = date;
                    break;
                // Unknown codes, including the empty code given to org fields, give a base control
                // that carries only the shared fields set below.
                default:
                    control = new ReportBaseControlType();
                    break;
            }

            // Copied for every branch; IsEnable is always the opposite of IsReadOnly.
            control.DataValueType = detail.DataTypeCode;
            control.LabelText = detail.Caption;
            control.IsRequired = detail.IsRequired;
            control.DefaultValue = detail.DefaultValue;
            control.IsAdvanceParam = detail.IsAdvanceParam;
            control.ToolTip = detail.HelpText;
            control.IsReadOnly = detail.IsReadOnly;
            control.IsEnable = !detail.IsReadOnly;
            control.Name = detail.Name;
            control.OrgName = detail.OrgName;
            control.VmPath = detail.VmPath;
            control.ApiAttributes = FillAPIAttributes(detail);
            return control;
        }

        private Tuple<string, Dictionary<string, string>> ReplaceTokensInSQL(string sqlString, string orgId, string orgUnitId, string[] colNames, Dictionary<string, string> formColls)
        {
            string retVal = string.Empty;
            Dictionary<string, string> parameters = new Dictionary<string, string>();
            if (!string.IsNullOrEmpty(sqlString))
            {
                if (sqlString.Contains("#"))
                {
                    // Each split removes the "#" delimiters, so any token left unreplaced appears
                    // in the result as plain text with no markers.
                    string[] tokens = sqlString.Split(new string[] { "#" }, StringSplitOptions.RemoveEmptyEntries);
                    if (tokens != null && tokens.Length > 0)
                    {
                        // Starting at 1 and stepping by 2 visits only the text that sat between a
                        // pair of "#" signs.
                        for (int i = 1; i < tokens.Length; i += 2)
                        {
                            // Org and org-unit ids are written into the SQL as given; names are
                            // compared upper-cased, so "orgid" also matches.
                            if (tokens[i].ToUpper().Equals("ORG_ID") || tokens[i].ToUpper().Equals("ORGID"))
                            {
                                tokens[i] = orgId;
                            }
                            else if (tokens[i].ToUpper().Equals("ORG_UNIT_ID") || tokens[i].ToUpper().Equals("ORGUNITID"))
                            {
                                tokens[i] = orgUnitId;
                            }
                            else
                            {
                                // Only tokens that name one of the report's parameters are
                                // replaced, matched without regard to case; other tokens are left
                                // as they are.
                                if (colNames != null && colNames.Length > 0)
                                {
                                    if (colNames.Any(str => str.ToUpper().Equals(tokens[i].ToUpper())))
                                    {
                                        // The form lookup uses the token exactly as written in the
                                        // SQL, so a token whose case differs from the form key
                                        // stays unreplaced.
                                        if (formColls != null && formColls.ContainsKey(tokens[i]))
                                        {
                                            string formValue = formColls[tokens[i]];
                                            // Inside a quoted literal (an odd count of quotes before it) the value is text with
                                            // its quotes doubled; elsewhere it goes as the parameter @NAME.
                                            if (string.Concat(tokens.Take(i)).Count(c => c == '\'') % 2 == 1)
                                                tokens[i] = formValue != null ? formValue.Replace("'", "''") : formValue;
                                            else
                                            {
                                                parameters[tokens[i]] = formValue;
                                                tokens[i] = "@" + tokens[i];
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    // Joins the pieces with no separator, so the "#" signs do not come back.
                    retVal = string.Join(string.Empty, tokens);
                }
                else
                {
                    retVal = sqlString;
                }
            }
            return Tuple.Create(retVal, parameters);
        }


        private Dictionary<string, Hashtable> FillAPIAttributes(ReportParamDetailVM detail)
        {
            // Only required parameters get attributes, keyed by the control Name with
            // case-insensitive attribute keys; an optional parameter yields an empty dictionary,
            // so no maxlength is sent for it.
            Dictionary<string, Hashtable> retVal = new Dictionary<string, Hashtable>();
            if (detail.IsRequired)
            {
                retVal.Add(detail.Name, new Hashtable(StringComparer.OrdinalIgnoreCase)
                {
                    {"IsRequired", detail.IsRequired},
                    {"ReadOnly", detail.IsReadOnly}
                });

                // The entry for Name was added just above, so the first branch is the one taken
                // and maxlength lands in the same table. For example, a required, editable
                // parameter of length 10 gives Name → {IsRequired: true, ReadOnly: false,
                // maxlength: 10}.
                if (detail.ParamLength != 0)
                {
                    if (retVal.ContainsKey(detail.Name))
                    {
                        Hashtable htable = retVal[detail.Name];
                        if (htable == null)
                        {
                            htable = new Hashtable();
                        }
                        htable.Add("maxlength", detail.ParamLength);
                    }
                    else
                    {
                        retVal.Add(detail.Name, new Hashtable(StringComparer.OrdinalIgnoreCase) { { "maxlength", detail.ParamLength } });
                    }
                }

            }
            return retVal;
        }

        private string GetControlValue(ReportParamDetailVM detail, Dictionary<string, string> formColl)
        {
            // Picks the posted value for the control by data type code and gives a safe default
            // when the value is missing or unparsable.
            string controlValue = string.Empty;
            switch (detail.DataTypeCode)
            {
                // Numbers default to "0"; a parsable integer is written back in normal form, so
                // "007" gives "7", while "12.5" or "abc" leave "0".
                case "N":
                    controlValue = "0";
                    if (formColl != null && formColl.ContainsKey(detail.Name))
                    {
                        int tempInteger;
                        if (int.TryParse(formColl[detail.Name], out tempInteger))
                        {
                            controlValue = tempInteger.ToString();
                        }
                    }
                    break;
                // Dates default to null; a parsable value is rewritten as MM/dd/yyyy so every date
                // reaches the UI in one format.
                case "D":
                    controlValue = null;
                    if (formColl != null && formColl.ContainsKey(detail.Name))
                    {
                        DateTime temp;
                        if (DateTime.TryParse(formColl[detail.Name], out temp))
                        {
                            controlValue = temp.ToString("MM/dd/yyyy");
                        }
                    }
                    break;
                // Other types pass the posted text through unchanged, or an empty string when the
                // key is missing.
                default:
                    if (formColl != null && formColl.ContainsKey(detail.Name))
                    {
                        controlValue = formColl[detail.Name];
                    }
                    break;
            }
            return controlValue;
        }


        private GenericLookUpViewModel GetXMLGenericLookUpViewModel(string vmPath, bool persistState, GenericLookUpViewModel contextData)
        {
            // Returns an empty lookup model when there is no chooser name, so no lookup query is
            // run.
            Dictionary<string, string> formCollection = new Dictionary<string, string>();

            //If no chooser name passed in, return a blank vm - i.e do not run
            if ((contextData == null) || (contextData != null && string.IsNullOrEmpty(contextData.ChooserName)))
            {
                return new GenericLookUpViewModel();
            }

            // This key also includes vmPath, so lookups under different paths on the same view do
            // not share a cached model.
            string sessionKey = this.SessionKey + "." + vmPath + "." + contextData.ViewModelGuid;
            GenericLookUpViewModel retVal = null;
            if (persistState)
                retVal = State.Session.Get<GenericLookUpViewModel>(sessionKey);
            if (retVal == null)
            {
                // The chooser repository gets this repository's State so both read and write the
                // same session.
                if (chooserRepostiory.State == null)
                {
                    chooserRepostiory.State = State;
                }
                retVal = chooserRepostiory.GetGenericLookUpViewModel(vmPath, true, true, contextData);
                retVal.ViewModelGuid = contextData.ViewModelGuid;
                retVal.VmPath = contextData.VmPath;

            }
            Utility.CopyValues(contextData, retVal);
            retVal.VmPath = vmPath.Replace("-", ".");
            if (persistState)
                State.Session.Set(sessionKey, retVal);
            return retVal;
        }

        private void UpdateChooserVMs(string vmPath, ReportDetailVM storeObj, ReportDetailVM contextData)
        {
            // The lookup model lives under a child path; for example "Reporting-Detail" becomes
            // "Reporting-Detail.GenericLookUpControlView", later turned into dots. Passing false
            // means the lookup is rebuilt on every call instead of being taken from session.
            storeObj.GenericLookUpViewModel = GetXMLGenericLookUpViewModel(string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : vmPath + ".GenericLookUpControlView", false, contextData.GenericLookUpViewModel);
            // Links the lookup back to the report form that opened it.
            storeObj.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
        }

        public ReportDetailVM SaveAndLoadChooser(string vmPath, bool persistState, ReportDetailVM contextData)
        {
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;

            ReportDetailVM retVal = null;
            if (persistState)
            {
                retVal = State.Session.Get<ReportDetailVM>(sessionKey);
            }
            if (null == retVal)
                retVal = new ReportDetailVM();

            // Must run before UpdateChooserVMs: for the control named by the posted "ParamName",
            // it writes the token-replaced list SQL into
            // contextData.GenericLookUpViewModel.SQLQuery, which the lookup then uses. A model not
            // found in session has no controls, so this step changes nothing.
            UpdateFieldsWithFormValues(retVal, contextData);

            UpdateChooserVMs(vmPath, retVal, contextData);
            Utility.CopyValues(contextData, retVal);

            // set the vm path on the property since the method will be passed a "-" delimited string
            retVal.VmPath = vmPath.Replace("-", ".");

            // Reset Issue values
            retVal.Issues.Clear();
            // A SQL error raised by the lookup is shown on the report form as its only issue.
            if (!string.IsNullOrEmpty(retVal.GenericLookUpViewModel.SQLError))
            {
                retVal.Issues.Add(new ErrorIssueViewModel() { Message = retVal.GenericLookUpViewModel.SQLError });
            }

            if (persistState)
            {
                State.Session.Set<ReportDetailVM>(sessionKey, retVal);
            }

            return retVal;
        }

        private void UpdateFieldsWithFormValues(ReportDetailVM retVal, ReportDetailVM contextData)
        {
            // Applies posted values to the controls whose Name matches a form key exactly;
            // controls with no matching key, and base controls whose ControlType matches no case,
            // keep their values.
            if (contextData.FormCollection != null)
            {
                foreach (ReportBaseControlType ctl in retVal.ReportControlsFromTypes)
                {
                    if (contextData.FormCollection.ContainsKey(ctl.Name))
                    {
                        switch (ctl.ControlType)
                        {
                            case "ChooserType":
                                ReportChooserControlType chooserCtl = ctl as ReportChooserControlType;
                                chooserCtl.ControlValue = contextData.FormCollection[ctl.Name];
                                // A chooser holding a date is rewritten as MM/dd/yyyy when the
                                // value parses; otherwise the raw posted text stays.
                                if (chooserCtl.DataValueType.Equals("D"))
                                {
                                    if (!string.IsNullOrEmpty(contextData.FormCollection[ctl.Name]))
                                    {
                                        DateTime temp;
                                        if (DateTime.TryParse(contextData.FormCollection[ctl.Name], out temp))
                                        {
                                            chooserCtl.ControlValue = temp.ToString("MM/dd/yyyy");
                                        }
                                    }
                                }
                                // When the form says which parameter's chooser was opened,
                                // compared without regard to case, that parameter's list SQL is
                                // rebuilt with the current org ids and posted values. For example,
                                // ParamName=CUSTID with CUSTID=42 posted sets the chooser to "42"
                                // and fills the lookup's SQLQuery.
                                if (contextData.FormCollection.ContainsKey("ParamName") && !String.IsNullOrEmpty(contextData.FormCollection["ParamName"]) && ctl.Name.ToUpper().Equals(contextData.FormCollection["ParamName"].ToUpper()))
                                {
                                    ReportParamDetailVM detail = retVal.ReportParams.Where(p => p.Name.Equals(ctl.Name)).First();
                                    if (detail != null)
                                        contextData.GenericLookUpViewModel.SQLQuery = ReplaceTokensInSQL(detail.ListSql, detail.ORGID, detail.ORGUNITID, retVal.ReportParams.Select(s => s.Name).ToArray(), contextData.FormCollection);
                                }
                                break;
                            case "CheckBoxType":
                                // Only "true"/"false" are accepted here; unlike the first build,
                                // "Y"/"N" and other text leave the previous value in place.
                                if (!string.IsNullOrEmpty(contextData.FormCollection[ctl.Name]))
                                {
                                    bool boolValue;
                                    if (bool.TryParse(contextData.FormCollection[ctl.Name], out boolValue))
                                    {
                                        (ctl as ReportCheckBoxControlType).ControlValue = boolValue;
                                    }
                                }
                                break;
                            // Text is copied as posted, including an empty value.
                            case "TextBoxType":
                                (ctl as ReportTextBoxControlType).ControlValue = contextData.FormCollection[ctl.Name];
                                break;
                            // An empty or unparsable date keeps the previous value instead of
                            // clearing it.
                            case "DateType":
                                if (!string.IsNullOrEmpty(contextData.FormCollection[ctl.Name]))
                                {
                                    DateTime temp;
                                    if (DateTime.TryParse(contextData.FormCollection[ctl.Name], out temp))
                                    {
                                        (ctl as ReportDateControlType).ControlValue = temp;
                                    }
                                }
                                break;
                        }
                    }
                }
            }
        }

        public ReportDetailVM RunReport(string vmPath, bool persistState, ReportDetailVM contextData)
        {
            // Works on the model GetReportDetail cached under the same GUID key, since the
            // controls and their original parameter names come from there.
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;

            ReportDetailVM retVal = null;
            if (persistState)
            {
                retVal = State.Session.Get<ReportDetailVM>(sessionKey);
            }
            // Lookup, copied values and form values are refreshed first, so the form collection
            // read below reflects this request.
            UpdateChooserVMs(vmPath, retVal, contextData);
            Utility.CopyValues(contextData, retVal);
            UpdateFieldsWithFormValues(retVal, contextData);
            retVal.OnlineReportMasterId = contextData.OnlineReportMasterId;

            retVal.VmPath = vmPath.Replace("-", ".");
            // Form keys are cleaned control names; the report run needs the raw parameter names,
            // so each key is mapped back through its control's OrgName, and keys with no control
            // are dropped.
            NameValueCollection formCollection = new NameValueCollection();
            foreach (KeyValuePair<string, string> item in retVal.FormCollection)
            {
                if (retVal.ReportControlsFromTypes.Exists(p => p.Name.Equals(item.Key)))
                {
                    // For a report named FAC1000, checkbox values are sent as "Y" when the posted
                    // text is exactly "true" and "N" for anything else; every other report gets
                    // the posted text unchanged.
                    if (retVal.ReportName == "FAC1000" && retVal.ReportControlsFromTypes.Where(p => p.Name.Equals(item.Key)).First().ControlType == "CheckBoxType")
                        formCollection.Add(retVal.ReportControlsFromTypes.Where(p => p.Name.Equals(item.Key)).First().OrgName, item.Value == "true" ? "Y" : "N");
                    else
                        formCollection.Add(retVal.ReportControlsFromTypes.Where(p => p.Name.Equals(item.Key)).First().OrgName, item.Value);
                }
            }

            // Passes the report's name, helper text, description, favorite flag and master id
            // together with the mapped parameters.
            OnlineReportResult results = ReportingCommon.HelperObject.RunReport(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), retVal.ReportName, retVal.ReportHelperText, retVal.ReportDesc, retVal.IsFavoriteReport, retVal.OnlineReportMasterId, formCollection);
            // On success the model carries the URL of the produced report; otherwise earlier
            // issues are cleared and only the returned validation message is shown.
            if (results != null && results.Status)
            {
                retVal.ReportStatus = true;
                retVal.ReportURL = results.ReportURL;
            }
            else
            {
                retVal.Issues.Clear();
                retVal.Issues.Add(new ErrorIssueViewModel() { Message = results.ValidationMessage });
            }
            if (persistState)
            {
                State.Session.Set<ReportDetailVM>(sessionKey, retVal);
            }
            return retVal;
        }

        private string GetReportPreviewImageUrl(string reportId)
        {
            // Appends the report id and ".png" to the configured folder, falling back to the
            // built-in default folder; the folder is used as given, so it needs its trailing
            // separator, e.g. "img/" and "R1" give "img/R1.png".
            string retVal = string.Empty;
            string filePath = Utils.GetAppConfigValue<string>("ReportPreviewImagePath", "../Content/images/");
            retVal = filePath + reportId + ".png";
            return retVal;
        }

        public ReportDetailVM DirectRunReport(string vmPath, bool persistState, ReportDetailVM contextData)
        {
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;

            // Runs a report without using the session: the model is built from contextData, and
            // posted values keyed by parameter caption are mapped straight to the raw parameter
            // names.
            ReportDetailVM retVal = new ReportDetailVM();
            NameValueCollection formCollection = null;
            Utility.CopyValues(contextData, retVal);
            UpdateFieldsWithFormValues(retVal, contextData);

            // When no report definition matches the name, the parameter collection stays null and
            // is passed to the run as null.
            ReportingApplications apps = (ReportingApplications)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.ReportingInfo, "ReportingApplications");
            apps.Filter.Add("Application", contextData.ReportName);
            apps.Fill();

            if (apps.Count > 0)
            {
                ReportingApplication app = apps[0];
                ReportingApplicationParameters pars = app.ApplicationParameters.Expand();
                // Captions with no matching parameter are dropped; a caption matched by more than
                // one posted key adds several values under one name, which NameValueCollection
                // keeps together.
                formCollection = new NameValueCollection();
                foreach (KeyValuePair<string, string> item in retVal.FormCollection)
                {
                    ReportingApplicationParameter matchedParam = (ReportingApplicationParameter)pars.Where(param => ((ReportingApplicationParameter)param).ParamCaption == item.Key).FirstOrDefault();
                    if (matchedParam != null)
                        formCollection.Add(matchedParam.ParameterName, item.Value);
                }
            }

            retVal.VmPath = vmPath.Replace("-", ".");

            // Unlike RunReport, the helper text is sent empty.
            OnlineReportResult results = ReportingCommon.HelperObject.RunReport(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), retVal.ReportName, string.Empty, retVal.ReportDesc, retVal.IsFavoriteReport, retVal.OnlineReportMasterId, formCollection);
            if (results != null && results.Status)
            {
                retVal.ReportStatus = true;
                retVal.ReportURL = results.ReportURL;
            }
            else
            {
                retVal.Issues.Add(new ErrorIssueViewModel() { Message = results.ValidationMessage });
            }
            return retVal;
        }

        public ReportDetails GetFavoriteDetails(string vmPath, bool persistState, ReportDetail contextData)
        {
            // Caches both the favorites view model and the raw favorites collection, the latter
            // under the "_APIObj" suffix, so the move and delete methods can act on the same row
            // objects later.
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            ReportDetails retVal = null;
            ReportDetail reportDetail = null;
            ReportingUserPersonaSecurityOnlineReportViewList favorites = null;
            if (persistState)
            {
                retVal = State.Session.Get<ReportDetails>(sessionKey);
                favorites = State.Session.Get<ReportingUserPersonaSecurityOnlineReportViewList>(sessionKey + "_APIObj");
            }
            // On a cache hit both cached objects are reused as they are and stored again below.
            if (retVal == null)
            {
                retVal = new ReportDetails();
                retVal.ViewModelGuid = contextData.ViewModelGuid;
                favorites = (ReportingUserPersonaSecurityOnlineReportViewList)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.ReportingInfo, "ReportingUserPersonaSecurityOnlineReportViewList");
                favorites.Filter.Add("FavoriteFlag", "Y");
                favorites.Filter.Add("UserId", contextData.UserID);
                favorites.Fill();

                if (favorites != null)
                {
                    // Keeps only the first row of each master id after sorting by DisplayOrder, so
                    // a report with many parameter rows appears once, without its parameters.
                    int lastOnlineReportMasterId = -1;
                    foreach (ReportingUserPersonaSecurityOnlineReportView item in favorites.OrderBy(order => ((ReportingUserPersonaSecurityOnlineReportView)order).DisplayOrder))
                    {
                        if (lastOnlineReportMasterId != item.OnlineReportMasterId)
                        {
                            reportDetail = new ReportDetail
                            {
                                ReportID = item.ReportId,
                                ReportTitle = item.ReportTitle,
                                OnlineReportMasterId = item.OnlineReportMasterId,
                                DisplayOrder = item.DisplayOrder
                            };
                            retVal.FavoriteReportDetail.Add(reportDetail);
                        }
                        lastOnlineReportMasterId = item.OnlineReportMasterId;
                    }
                }
            }
            if (!String.IsNullOrEmpty(vmPath))
                retVal.VmPath = vmPath.Replace("-", ".");
            // Writes both keys together so the view model and the raw collection stay in step.
            if (persistState)
            {
                State.Session.Set(sessionKey, retVal);
                State.Session.Set(sessionKey + "_APIObj", favorites);
            }
            return retVal;
        }

        public void MoveFavoriteReportUp(string vmPath, bool persistState, ReportDetail contextData)
        {
            // Moves the cached favorite with the given master id up through its own MoveUp method.
            // Both cache keys are then removed so the next GetFavoriteDetails reloads and shows
            // the new order. With persistState false, no collection is read and nothing is moved.
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            ReportingUserPersonaSecurityOnlineReportView fvObj = null;
            ReportingUserPersonaSecurityOnlineReportViewList favorites = null;
            if (persistState)
                favorites = State.Session.Get<ReportingUserPersonaSecurityOnlineReportViewList>(sessionKey + "_APIObj");
            if (favorites != null)
            {
                fvObj = (ReportingUserPersonaSecurityOnlineReportView)favorites.Where(report => ((ReportingUserPersonaSecurityOnlineReportView)report).OnlineReportMasterId == contextData.OnlineReportMasterId).FirstOrDefault();
                fvObj.MoveUp();
            }
            if (persistState)
            {
                State.Session.Remove(sessionKey);
                State.Session.Remove(sessionKey + "_APIObj");
            }
        }

        public void MoveFavoriteReportDown(string vmPath, bool persistState, ReportDetail contextData)
        {
            // Mirrors MoveFavoriteReportUp but calls MoveDown on the matched favorite, then drops
            // both cache keys so the list is reloaded.
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            ReportingUserPersonaSecurityOnlineReportView fvObj = null;
            ReportingUserPersonaSecurityOnlineReportViewList favorites = null;
            if (persistState)
                favorites = State.Session.Get<ReportingUserPersonaSecurityOnlineReportViewList>(sessionKey + "_APIObj");
            if (favorites != null)
            {
                fvObj = (ReportingUserPersonaSecurityOnlineReportView)favorites.Where(report => ((ReportingUserPersonaSecurityOnlineReportView)report).OnlineReportMasterId == contextData.OnlineReportMasterId).FirstOrDefault();
                fvObj.MoveDown();
            }
            if (persistState)
            {
                State.Session.Remove(sessionKey);
                State.Session.Remove(sessionKey + "_APIObj");
            }
        }

        public void DeleteFavoriteReport(string vmPath, bool persistState, ReportDetail contextData)
        {
            // Deletes the matched cached favorite through its DeleteReport method and removes both
            // cache keys so the next favorites call reloads from the source.
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            ReportingUserPersonaSecurityOnlineReportView fvObj = null;
            ReportingUserPersonaSecurityOnlineReportViewList favorites = null;
            if (persistState)
                favorites = State.Session.Get<ReportingUserPersonaSecurityOnlineReportViewList>(sessionKey + "_APIObj");
            if (favorites != null)
            {
                fvObj = (ReportingUserPersonaSecurityOnlineReportView)favorites.Where(report => ((ReportingUserPersonaSecurityOnlineReportView)report).OnlineReportMasterId == contextData.OnlineReportMasterId).FirstOrDefault();
                fvObj.DeleteReport();
            }
            if (persistState)
            {
                State.Session.Remove(sessionKey);
                State.Session.Remove(sessionKey + "_APIObj");
            }
        }

        public bool AddToFavorite(ReportDetail contextData)
        {
            // Passes the report id, helper text and title with true, the logged-in user id from
            // Utils, and null and 0 for the other arguments, and returns the helper's result.
            return ReportingCommon.HelperObject.ExecuteOnlineReportFavoriteRecentlyRunStoredProcedure(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.ReportID, contextData.ReportHelperText, contextData.ReportTitle, null, true, Utils.LoggedInUserId, 0);
        }

       
        public AllReportVM GetAllReports(string vmPath, bool persistState, AllReportVM searchContext)
        {
            // Keyed by vmPath rather than a GUID, so every view using the same path shares one
            // cached search result.
            string sessionKey = SessionKey + "." + vmPath;
            AllReportVM retVal = null;
            if (persistState)
                retVal = State.Session.Get<AllReportVM>(sessionKey);
            // A cached result is returned as is, and a new searchContext is ignored until
            // AllReportsLoadMore removes that cache entry.
            if (retVal == null)
            {
                retVal = PopulateSearchResultsViewModel(searchContext);
                retVal.VmPath = vmPath;
                // Runs after PopulateSearchResultsViewModel, so the caller's category replaces the
                // lookup default set in GetReportCategoryList, even when the caller's value is
                // empty.
                retVal.ReportCategory = searchContext.ReportCategory;
                retVal.ReportDescription = searchContext.ReportDescription;
                if (persistState)
                    State.Session.Set(sessionKey, retVal);
                // The search context is stored whether or not persistState is set, because
                // AllReportsLoadMore reads it back from this key.
                State.Session.Set(sessionKey + ".SearchContext", searchContext);
            }
            return retVal;
        }

        public AllReportVM AllReportsLoadMore(string vmPath, bool persistState, AllReportVM searchContext)
        {
            string sessionKey = SessionKey + "." + vmPath;
            // The searchContext argument is replaced by the one GetAllReports stored, so filters
            // come from the earlier search.
            searchContext = State.Session.Get<AllReportVM>(sessionKey + ".SearchContext");
            // Widens the page instead of moving to the next one; for example PageSize 20 on page 1
            // becomes 40, returning the first 40 rows. The stored object is changed in place, so
            // the next call gives 60.
            searchContext.PageSize += 20;
            State.Session.Remove(sessionKey);
            return GetAllReports(vmPath, persistState, searchContext);
        }

        AllReportVM PopulateSearchResultsViewModel(AllReportVM searchContext)
        {
            // Runs the paged search and turns each result row into a ReportDetail, then loads the
            // category list.
            AllReportVM retVal = new AllReportVM();
            List<ReportDetail> reportCollection = new List<ReportDetail>();

            SearchObject search = ReportSearchGetData(searchContext);
            search.EnforceLimits = true;
            search.WarningLimit = 999999999;
            // The error limit comes from the APP parameter DEFAULT_MAX_QUERY_SIZE, and 0 (missing
            // or unset) falls back to 5000.
            search.ErrorLimit = CachedApplicationParameter.GetParameterValue<int>("APP", "DEFAULT_MAX_QUERY_SIZE");
            if (search.ErrorLimit == 0)
            {
                search.ErrorLimit = 5000;
            }
            search.SetColumnNameToAPIProperties = false;

            // A page number or size of 0 means "not set", giving page 1 and 20 rows.
            int targetPage = (searchContext.PageNumber == 0 ? 1 : searchContext.PageNumber);
            int rowsPerPage = (searchContext.PageSize == 0 ? 20 : searchContext.PageSize);

            search.PageNumber = targetPage;
            search.RowsPerPage = rowsPerPage;
            retVal.ErrorLimit = search.ErrorLimit;
            // Results hold only the requested page, while TotalRecordCount below counts all
            // matches.
            search.Search();

            if (search.Results.Count > 0)
            {
                for (int i = 0; i < search.Results.Count; i++)
                {
                    // Result values are read by the captions given in ReportSearchGetData, so
                    // renaming a caption there breaks these reads.
                    string reportId = search.Results[i]["ReportID"].GetNullAsEmptyString();

                    // The master id lookup runs a separate collection fill per result row, so a
                    // page of 40 rows means 40 extra queries.
                    ReportDetail srr = new ReportDetail()
                    {
                        ReportID = reportId,
                        ReportTitle = search.Results[i]["ReportDescription"].GetNullAsEmptyString(),
                        ReportCategory = search.Results[i]["ReportCategory"].GetNullAsEmptyString(),
                        ReportPreviewImageUrl = GetReportPreviewImageUrl(reportId),
                        ReportHelperText = search.Results[i]["ReportHelperText"].GetNullAsEmptyString(),
                        OnlineReportMasterId = GetOnlineReportMasterId(reportId)
                    };
                    reportCollection.Add(srr);
                }
            }

            retVal.SearchResult = reportCollection;
            // Counts all matching records, not just the rows on this page.
            retVal.SearchResultCount = search.TotalRecordCount;

            GetReportCategoryList(retVal);
            return retVal;
        }

        private SearchObject ReportSearchGetData(AllReportVM searchContext)
        {
            // The target is a read-only collection, since search results are only displayed.
            BusinessContext context = new BusinessContext(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID);
            BusinessObjectCollection tgt = Global.GetCollectionReadOnly(context, "ReportingInfo.ReportingSearchPersonaSecurityOnlineReportViewList");

            // Get a reference to our SearchObject
            SearchObject search = Global.GetSearchObject(context);
            search.Target = tgt;

            // The description filter is added as raw SQL with single quotes doubled; for example
            // O'Brien gives " DESCRIPTION like '%O''Brien%'".
            if (!string.IsNullOrEmpty(searchContext.ReportDescription))
            {
                search.AdditionalSQLFilter = string.Format(" DESCRIPTION like '%{0}%'", searchContext.ReportDescription.Replace("'", "''"));
            }

            // Only ReportCategoryCode and UserId are used in the query, each with a value from the
            // context; the other properties only shape the result columns, sorted by ReportId and
            // then Description.
            search.Parameters.Add(GetSearchProperty("ReportId", "ReportID", TIMSS.Enumerations.QueryOperatorEnum.IsEqualTo, false, false, true, 0, TIMSS.Enumerations.SortDirection.Ascending, string.Empty));
            search.Parameters.Add(GetSearchProperty("Description", "ReportDescription", TIMSS.Enumerations.QueryOperatorEnum.Contains, false, false, true, 1, TIMSS.Enumerations.SortDirection.Ascending, string.Empty));
            search.Parameters.Add(GetSearchProperty("ReportCategoryCode", "ReportCategory", TIMSS.Enumerations.QueryOperatorEnum.Contains, true, true, true, 0, TIMSS.Enumerations.SortDirection.Ascending, searchContext.ReportCategory));
            search.Parameters.Add(GetSearchProperty("HelpText", "ReportHelperText", TIMSS.Enumerations.QueryOperatorEnum.Contains, false, false, true, 0, TIMSS.Enumerations.SortDirection.Ascending, string.Empty));
            search.Parameters.Add(GetSearchProperty("UserId", "UserId", TIMSS.Enumerations.QueryOperatorEnum.Contains, true, true, true, 0, TIMSS.Enumerations.SortDirection.Ascending, searchContext.UserID));

            return search;
        }

        private int GetOnlineReportMasterId(string reportId)
        {
            // Uses the logged-in user and current org ids from Utils, not the search context, and
            // only favorite rows count. A report that is not a favorite therefore gets 0.
            ReportingUserOnlineReportMasters masters = (ReportingUserOnlineReportMasters)Global.GetCollection(new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId), TIMSS.Enumerations.NamespaceEnum.ReportingInfo, "ReportingUserOnlineReportMasters");
            masters.Filter.Add("ReportId", reportId);
            masters.Filter.Add("FavoriteFlag", "Y");
            masters.Fill();
            int retVal = 0;
            if (masters != null && masters.Count > 0)
            {
                ReportingUserOnlineReportMaster master = masters[0];
                retVal = master.OnlineReportMasterId;
            }
            return retVal;
        }

        private SearchProperty GetSearchProperty(string propertyName, string caption, TIMSS.Enumerations.QueryOperatorEnum queryOperator, bool useInQuery, bool showInQuery, bool showInResults, int sortOrder, TIMSS.Enumerations.SortDirection sortDirection, string searchValue)
        {
            // Fills a SearchProperty from the arguments with no defaults, so each caller states
            // every option.
            return new SearchProperty()
            {
                PropertyName = propertyName,
                Caption = caption,
                Operator = queryOperator,
                UseInQuery = useInQuery,
                ShowInQuery = showInQuery,
                ShowInResults = showInResults,
                SortOrder = sortOrder,
                SortDirection = sortDirection,
                Value = searchValue
            };
        }

        private void GetReportCategoryList(AllReportVM allReportVM)
        {
            Dictionary<string, object> paramColl = new Dictionary<string, object>();
            // Loads the report category code list through the lookup manager with an empty
            // parameter dictionary.
            ICodeItemList list = LookupManager.GetCodeList(new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId), Milerel.API.Core.LookupEnums.LookupType.Multiple, "ReportCategoryCodeLookup", paramColl);
            if (list != null && list.CodeList.Count > 0)
            {
                // Sets the default category only when the lookup has one; GetAllReports later
                // overwrites it with the caller's category.
                if (!String.IsNullOrEmpty(list.DefaultCode))
                        allReportVM.ReportCategory = list.DefaultCode;
                foreach (var reportCategory in list.CodeList)
                {
                    allReportVM.ReportCategoryList.Add(new LookUpTypeViewModel { Code = reportCategory.Code, Desc = reportCategory.Description });
                }
            }
        }
    }
}
