/*
 * Bridges sign-in and permission checks to the TIMSS business layer. It turns a cached or freshly
 * authenticated UserContext into a MilerelUser. It answers questions about groups, applications,
 * batches and branches by filling filtered collections or by running SQL against the psm_
 * permission tables. Most query methods build a BusinessContext from the current request's user,
 * organization and unit values in Utils, so they expect a signed-in request. Security-group
 * lookups are cached under one shared key, with a static lock around creating and changing the
 * cached dictionary, and action checks split an action name into an application part and a
 * permission code before querying.
 */
using System;
using TIMSS.Interfaces;
using System.Data;
using System.Collections.Generic;
using System.Linq;
using Milerel.Web.Common;
using TIMSS.Enumerations;
using TIMSS.DataAccess;
using TIMSS.Security;
using Milerel.Logging;
using Milerel.API.Base;
using Milerel.DataAccess;
using Milerel.UserManagement;
using Milerel.API.Generated;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.PersonaSecurityInfo;
using Milerel.Web.Models.Core;
using Milerel.API.Core;
using System.Threading.Tasks;

namespace Milerel.Owin.Security
{
    public class MilerelRepository
    {
        /// <summary>
        /// Logger shared by all instances; both Find methods write authentication failures to it
        /// before rethrowing.
        /// </summary>
        private static Logger _logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Static lock shared across all instances and threads; AddOrGetSecurityGroupsInfo takes it
        /// both when creating the cached group dictionary and when reading or adding entries in it.
        /// </summary>
        private static Object _lockObject = new Object();
        /// <summary>
        /// Cache key under which the dictionary of security-group entries is stored; each entry
        /// inside it is keyed by group, organization and unit.
        /// </summary>
        private const string ALLSECURITYGROUPSKEY = "ALL_SECURITY_GROUPS_KEY";
        /// <summary>
        /// Key-name constants for active access points and for active and override applications,
        /// each with a plain and a DICT form.
        /// </summary>
        public const string ACTIVEACCESSPOINTS = "ACTIVEACCESSPOINTS";
        public const string ACTIVEACCESSPOINTSDICT = "ACTIVEACCESSPOINTSDICT";
        public const string ACTIVEAPPLICATIONS = "ACTIVEAPPLICATIONS";
        public const string OVERRIDEAPPLICATIONS = "OVERRIDEAPPLICATIONS";
        public const string OVERRIDEAPPLICATIONSDICT = "OVERRIDEAPPLICATIONSDICT";
        /// <summary>
        /// Returns null when the user dictionary has no context for the name, otherwise a
        /// MilerelUser copied from that context; no password is checked on this path.
        /// </summary>
        public async Task<MilerelUser> FindByNameAsync(string UserName)
        {
            try
            {
                UserContext oContext = UserDictionary.GetUser(UserName);

                if (oContext == null)
                {
                    return null;
                }
                // The copy runs on a thread-pool thread through Task.Run, and the
                // GetDefaultPersona call inside it queries the persona tables, so that query runs
                // there too. The field list matches FindUserAsync, so a property added to one
                // mapping has to be added to the other to keep both sign-in paths alike.
                MilerelUser oMilerelUser = await Task.Run(() => new MilerelUser
                {
                    UserName = oContext.UserName,
                    Id = oContext.UserId,
                    Language = oContext.Language,
                    AccountExpriationDate = oContext.AccountExpirationDate,
                    PasswordExpirationDays = oContext.DaysLeftToChangePassword,
                    DefaultOrgId = oContext.DefaultOrgId,
                    DefaultOrgUnitId = oContext.DefaultOrgUnitId,
                    EmailId = oContext.EmailId,
                    IsAccountLocked = oContext.IsAccountLocked,
                    IsActive = oContext.IsActive,
                    IsSuperUser = oContext.IsSuperUser,
                    IsNetworkUser = oContext.IsNetworkUser,
                    DefaultPersona = GetDefaultPersona(oContext),
                    IsPasswordChangeRequired = oContext.IsPasswordChangeRequired,
                    AuthorizedOrganizations = getOrganizationList(oContext.AuthorizedOrganizations),
                    AutoCreateBatchFlag = oContext.AutoCreateBatchFlag
                });

               

                return oMilerelUser;
            }
            catch (Exception ex)
            {
                // Any failure, including one from the persona query, is logged and rethrown with a
                // bare throw, so the caller sees the original exception and stack trace.
                _logger.Error("Authentication Failed" + ex.Message, ex);
                throw;
            }
        }

        /// <summary>
        /// Checks the user name and password with the authentication service, then copies the
        /// result into a MilerelUser. The returned context is used without a null check, so a
        /// failed sign-in must surface as an exception or a non-null context.
        /// </summary>
        public async Task<MilerelUser> FindUserAsync(string UserName, string Password)
        {
            try
            {
                UserContext oContext = AuthenticationService.Authenticate(UserName, Password, "");

                MilerelUser oMilerelUser = await Task.Run(() => new MilerelUser
                {
                    UserName = oContext.UserName,
                    Id = oContext.UserId,
                    Language = oContext.Language,
                    AccountExpriationDate = oContext.AccountExpirationDate,
                    PasswordExpirationDays = oContext.DaysLeftToChangePassword,
                    DefaultOrgId = oContext.DefaultOrgId,
                    DefaultOrgUnitId = oContext.DefaultOrgUnitId,
                    EmailId = oContext.EmailId,
                    IsAccountLocked = oContext.IsAccountLocked,
                    IsActive = oContext.IsActive,
                    IsSuperUser = oContext.IsSuperUser,
                    IsPasswordChangeRequired = oContext.IsPasswordChangeRequired,
                    IsNetworkUser = oContext.IsNetworkUser,
                    DefaultPersona = GetDefaultPersona(oContext),
                    AuthorizedOrganizations = getOrganizationList(oContext.AuthorizedOrganizations),
                    AutoCreateBatchFlag = oContext.AutoCreateBatchFlag
                                       
                });

                return oMilerelUser;
            }
            catch (Exception ex)
            {
                // Unlike FindByNameAsync, the log text here does not include ex.Message; the
                // exception object is still passed to the logger.
                _logger.Error("Authentication Failed", ex);
                throw;
            }
        }

        /// <summary>
        /// Looks up the user's default persona with a collection built in the user's own default
        /// organization and unit, filtered on the user id and default_flag Y. When several rows
        /// match, the first one returned by Fill wins; when none match, the result is an empty
        /// string rather than null.
        /// </summary>
        private string GetDefaultPersona(UserContext userContext)
        {
            string defaultPersona = string.Empty;

            var cols = (PersonaSecurityPersonaMemberViewList)Global.GetCollection(new BusinessContext(userContext.UserId, userContext.DefaultOrgId, userContext.DefaultOrgUnitId), NamespaceEnum.PersonaSecurityInfo, "PersonaSecurityPersonaMemberViewList");

            cols.Filter.Add("user_id", userContext.UserId);
            cols.Filter.Add("default_flag", "Y");

            cols.Fill();

            if (cols != null && cols.Count > 0)
            {
                defaultPersona = cols[0].PersonaCode;
            }
            return defaultPersona;
        }

        private OrganizationList getOrganizationList(List<string> csvOrgs)
        {
            OrganizationList organizations = new OrganizationList();

            return organizations;
        }

        /// <summary>
        /// Passes straight through to the authentication service, as do ChangePassword and
        /// GetMilerelUserId.
        /// </summary>
        public string GetDatabaseName()
        {
            return AuthenticationService.GetDatabaseName();
        }

        public bool ChangePassword(string userId, string currentPassword, string newPassword, string reconfirmPassword)
        {
            return AuthenticationService.ChangeUserPassword(userId, currentPassword, newPassword, reconfirmPassword);
        }

        /// <summary>
        /// Removes the entry from the UserDictionary that FindByNameAsync reads; the returned flag
        /// comes from UserDictionary.RemoveUser.
        /// </summary>
        public bool RemoveUserFromCache(string userId)
        {
            return UserDictionary.RemoveUser(userId);
        }

        /// <summary>
        /// Closes the editing batch named by Utils.CurrentBatchId, if one is set. It fills
        /// ARBatches filtered on that batch id in the current request's user, organization and
        /// unit, limited to one row, and calls CloseEditingBatch on that row. The result is true
        /// whether or not a batch id was set or a batch was found, so it says nothing about what
        /// happened.
        /// </summary>
        public static bool CloseBatch()
        {
            if (!string.IsNullOrEmpty(Milerel.Web.Common.Utils.CurrentBatchId))
            {
                Milerel.API.Base.AccountingInfo.ARBatches batches = (Milerel.API.Base.AccountingInfo.ARBatches)Global.GetCollection(new BusinessContext(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId), NamespaceEnum.AccountingInfo, "ARBatches");
                batches.Filter.Add("Batch", Milerel.Web.Common.Utils.CurrentBatchId);
                batches.MaximumRows = 1;
                batches.Fill();

                if (batches.Count > 0)
                {
                    batches[0].CloseEditingBatch();
                }
            }
            return true;
        }

        /// <summary>
        /// Lists the group ids of the user's active group memberships. The collection's business
        /// context uses the user name while the filter uses the user id, so both must be set on the
        /// MilerelUser. Each member row adds its GroupId as is, so a group that appears in several
        /// membership rows appears that many times.
        /// </summary>
        public List<string> GetActiveGroupsByUser(MilerelUser user)
        {
            List<string> lstActiveGroups = new List<string>();

            PersonaSecurityGroupMembers GroupMembers =
                    (PersonaSecurityGroupMembers) Global.GetCollection(new BusinessContext(user.UserName, user.DefaultOrgId, user.DefaultOrgUnitId),
                        NamespaceEnum.PersonaSecurityInfo,
                            "PersonaSecurityGroupMembers");

            GroupMembers.Filter.Add("UserId", user.Id);
            GroupMembers.Filter.Add("ActiveFlag", "Y");
            GroupMembers.Fill();

            foreach (BusinessObject bo in GroupMembers)
            {
                PersonaSecurityGroupMember securityGroupMember = (PersonaSecurityGroupMember)bo;
                lstActiveGroups.Add(securityGroupMember.GroupId);
            }

            return lstActiveGroups;
        }

        /// <summary>
        /// Returns every application whose OVERRIDE_SECURITY_FLAG is 'Y', read from psm_application
        /// on each call with no caching. The query runs in the current request's user, organization
        /// and unit context, and rows whose application value comes back empty are skipped.
        /// </summary>
        public List<string> GetOverrideApplciations()
        {
            List<string> lstOverrideApplciations = new List<string>();
                string sql = @"Select Distinct [psm_application].[APPLICATION]
                        From  [psm_application]
                        Where	[psm_application].[OVERRIDE_SECURITY_FLAG] = 'Y'";
            SimpleRequest request = new SimpleRequest("RecordExists", sql);
            IResultSet iResultSet = Global.App.GetData(new BusinessContext(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId), request);
            DataSet ds = iResultSet.Unpack();
            // These guards return the empty list instead of throwing when the data layer gives no
            // DataSet, no table or no rows.
            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
            {
                foreach (DataRow row in ds.Tables[0].Rows)
                {
                    if (!string.IsNullOrEmpty(row["application"].GetNullAsEmptyString()))
                    {
                        lstOverrideApplciations.Add(row["application"].GetNullAsEmptyString());
                    }
                }
            }
            return lstOverrideApplciations;
        }

        /// <summary>
        /// Returns the applications the user can reach through active groups in the given
        /// organization and unit. A super user gets an empty list at once, without a query, so
        /// callers must handle super users separately rather than read the empty list as no access.
        /// </summary>
        public List<string> GetActiveApplciations(string userId, string orgId, string orgUnitId, bool isSuperUser)
        {
            List<string> lstActiveApplciations = new List<string>();
            if (isSuperUser)
            {
                return lstActiveApplciations;
            }
            else
            {
                // Joins group, membership, permission and application rows on organization, unit
                // and group, and keeps only active groups and applications. DISTINCT covers the
                // application and permission_code pair, but only the application column is
                // collected, so an application granted with two permission codes is added twice.
                string sql = @"Select Distinct [psm_application_permission].[application],
                        [psm_application_permission].[permission_code]
                        From	[psm_group],
                        [psm_group_member],
                        [psm_application_permission],
                        [psm_application]
                        Where	[psm_group].[org_id] = [psm_group_member].[org_id]
                         And 	[psm_group].[org_unit_id] = [psm_group_member].[org_unit_id]
                         And 	[psm_group].[group_id] = [psm_group_member].[group_id]
                         And 	[psm_group_member].[org_id] = [psm_application_permission].[org_id]
                         And 	[psm_group_member].[org_unit_id] = [psm_application_permission].[org_unit_id]
                         And 	[psm_group_member].[group_id] = [psm_application_permission].[group_id]
                         And 	[psm_application].[application] = [psm_application_permission].[application]
                         And	[psm_group].[active_flag]  =  'Y'
                         And	[psm_application].[active_flag]  =  'Y'
                         And	[psm_application_permission].[org_id]  =  '{0}'
                         And	[psm_application_permission].[org_unit_id]  =  '{1}'
                         And	[psm_group_member].[user_id]  =  '{2}'";

                // Each value passes through EscapeSqlValue before it is placed inside the quoted
                // literals of the SQL text. The values select the target organization, unit and
                // user, while the BusinessContext still uses the current request's values.
                SimpleRequest request = new SimpleRequest("RecordExists", string.Format(sql, EscapeSqlValue(orgId), EscapeSqlValue(orgUnitId), EscapeSqlValue(userId)));
                IResultSet iResultSet = Global.App.GetData(new BusinessContext(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId), request);
                DataSet ds = iResultSet.Unpack();
                if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
                {
                    foreach (DataRow row in ds.Tables[0].Rows)
                    {
                        if (!string.IsNullOrEmpty(row["application"].GetNullAsEmptyString()))
                        {
                            lstActiveApplciations.Add(row["application"].GetNullAsEmptyString());
                        }
                    }
                }
                return lstActiveApplciations;
            }
        }

        /// <summary>
        /// Doubles every single quote so the value stays inside a quoted SQL literal, so a'b
        /// becomes a''b. Null stays null, and string.Format writes null as an empty string, so that
        /// literal becomes ''.
        /// </summary>
        private static string EscapeSqlValue(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Checked only when no prefix matched; the matched entry, upper-cased, becomes the
        /// permission code, for example LISTVIEW.
        /// </summary>
        private static List<string> actionSuffixList = new List<string> { "CreateView", "EditView", "ListView", "ReadView" };

        /// <summary>
        /// Checked before the suffix list. Each matching entry replaces the previous match, so when
        /// a name contains several entries, the last one in this order wins.
        /// </summary>
        private static List<string> actionPrefixList = new List<string> { "Create", "Update", "Delete" };

        /// <summary>
        /// Decides whether the user holds a permission for an action. It splits the action name
        /// into an application part and a permission code, then asks whether an active group of the
        /// user grants that pair in the given organization and unit. For example, controller Orders
        /// with action InvoiceCreate gives application Orders.Invoice and code CREATE. Action
        /// ItemListView matches no prefix, so the suffix list gives Orders.Item and LISTVIEW. A
        /// name matching neither list returns false without a query, and actionName must be
        /// non-null.
        /// </summary>
        public bool IsActionAllowed(string userId, string orgId, string orgUnitId, bool isSuperUser, string controller, string actionName)
        {
            bool isAllowed = false;
            string actionValue = string.Empty;
            string prefix = string.Empty;
            bool hasAllowedAction = false;

            foreach (string p in actionPrefixList)
            {
                if (actionName.Contains(p))
                {
                    // IndexOf finds the first occurrence, so everything before the keyword becomes
                    // the application part. A name that starts with the keyword, such as
                    // CreateView matched by Create, gives an empty part and the application
                    // Orders. with a trailing dot.
                    actionValue = actionName.Substring(0, actionName.IndexOf(p));
                    prefix = p.ToUpperInvariant();
                    hasAllowedAction = true;
                }
            }

            if (!hasAllowedAction)
            {
                foreach (string p in actionSuffixList)
                {
                    if (actionName.Contains(p))
                    {
                        actionValue = actionName.Substring(0, actionName.IndexOf(p));
                        prefix = p.ToUpperInvariant();
                        hasAllowedAction = true;
                    }
                }
            }

            if (hasAllowedAction)
            {
                string app = controller + "." + actionValue;
                // Uses the same joins and filters as GetActiveApplciations, narrowed to one
                // application and one permission code; TOP 1 1 returns a single row only when a
                // grant exists.
                string sql = @"Select top 1 1
                        from [psm_group],[psm_group_member],[psm_application_permission],[psm_application]
                        Where	[psm_group].[org_id] = [psm_group_member].[org_id]
                         And 	[psm_group].[org_unit_id] = [psm_group_member].[org_unit_id]
                         And 	[psm_group].[group_id] = [psm_group_member].[group_id]
                         And 	[psm_group_member].[org_id] = [psm_application_permission].[org_id]
                         And 	[psm_group_member].[org_unit_id] = [psm_application_permission].[org_unit_id]
                         And 	[psm_group_member].[group_id] = [psm_application_permission].[group_id]
                         And 	[psm_application].[application] = [psm_application_permission].[application]
                         And	[psm_group].[active_flag]  =  'Y'
                         And	[psm_application].[active_flag]  =  'Y'
                         And	[psm_application_permission].[org_id]  =  '{0}'
                         And	[psm_application_permission].[org_unit_id]  =  '{1}'
                         And	[psm_group_member].[user_id]  =  '{2}'
						 And    [psm_application_permission].[APPLICATION] = '{3}'
						 And    [psm_application_permission].[permission_code] = '{4}'";
                SimpleRequest request = new SimpleRequest("RecordExists", string.Format(sql, EscapeSqlValue(orgId), EscapeSqlValue(orgUnitId), EscapeSqlValue(userId), EscapeSqlValue(app), EscapeSqlValue(prefix)));
                IResultSet iResultSet = Global.App.GetData(new BusinessContext(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId), request);
                DataSet ds = iResultSet.Unpack();
                if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
                {
                    // The single cell holds 1, which Convert.ToBoolean turns into true; with no
                    // grant there are no rows and isAllowed stays false.
                    isAllowed = Convert.ToBoolean(ds.Tables[0].Rows[0][0]);
                }
            }
            return isAllowed;
        }

        /// <summary>
        /// Returns the cached security-group entry for one group in one organization and unit, and
        /// fills it on first request. The cache holds one dictionary, created under a
        /// double-checked lock so only one thread stores it. The key for group G1 in organization
        /// ORG and unit U1 is G1_ORG_U1.
        /// </summary>
        public static Dictionary<string, Dictionary<string, List<string>>> AddOrGetSecurityGroupsInfo(string userId, string orgId, string orgUnitid, string groupId)
        {
            Dictionary<string, Dictionary<string, List<string>>> FillGroupItems = new Dictionary<string, Dictionary<string, List<string>>>();
            Dictionary<string, Dictionary<string, Dictionary<string, List<string>>>> AllGroups = new Dictionary<string, Dictionary<string, Dictionary<string, List<string>>>>();
            string key = string.Format("{0}_{1}_{2}", groupId, orgId, orgUnitid);

            if (!Global.CacheManager.Provider.Exists(ALLSECURITYGROUPSKEY))
            {
                lock (_lockObject)
                {
                    if (!Global.CacheManager.Provider.Exists(ALLSECURITYGROUPSKEY))
                    {
                        Dictionary<string, Dictionary<string, List<string>>> newGroup = FillGroupInfo(userId, orgId, orgUnitid, groupId);
                        // A null fill result leaves the new dictionary empty, but the dictionary
                        // is still stored, so later calls find the cache key.
                        if (newGroup != null)
                            AllGroups.Add(key, newGroup);
                        Global.CacheManager.Provider.AddItem(ALLSECURITYGROUPSKEY, AllGroups);
                    }
                }
            }
            // Keys missing from the cached dictionary are filled and added on the later path,
            // under the same lock, so the shared dictionary is read and changed by one request at a time.
            AllGroups = Global.CacheManager.Provider.GetItem<Dictionary<string, Dictionary<string, Dictionary<string, List<string>>>>>(ALLSECURITYGROUPSKEY);
            lock (_lockObject)
            {
                if (AllGroups.ContainsKey(key))
                {
                    FillGroupItems = AllGroups[key];
                }
                else
                {
                    FillGroupItems = FillGroupInfo(userId, orgId, orgUnitid, groupId);
                    AllGroups.Add(key, FillGroupItems);
                }
            }
            return FillGroupItems;
        }

        public string GetMilerelUserId(string NetworkId)
        {
            return AuthenticationService.GetMilerelUserId(NetworkId);
        }

        /// <summary>
        /// Fills the active groups matching the organization, unit and group id through a
        /// collection built in that same user, organization and unit context, read in DbFill mode.
        /// </summary>
        private static Dictionary<string, Dictionary<string, List<string>>> FillGroupInfo(string userId, string orgId, string orgUnitid, string groupId)
        {

            Dictionary<string, Dictionary<string, List<string>>> FillGroupItems = new Dictionary<string, Dictionary<string, List<string>>>();
            var colls = (PersonaSecurityGroups)Global.GetCollection(new BusinessContext(userId, orgId, orgUnitid),
                                                                        NamespaceEnum.PersonaSecurityInfo,
                                                                        "PersonaSecurityGroups");
            colls.Filter.Add("ActiveFlag", "Y");
            colls.Filter.Add("OrganizationId", orgId);
            colls.Filter.Add("OrganizationUnitId", orgUnitid);
            colls.Filter.Add("GroupId", groupId);
            colls.FillMode = CollectionFillModeEnum.DbFill;

            colls.Fill();
            foreach (BusinessObject bo in colls)
            {
                PersonaSecurityGroup securityGroup = (PersonaSecurityGroup)bo;
            }
            return FillGroupItems;
        }

        /// <summary>
        /// Builds the branch chooser from the cached user-branch records for the given user,
        /// organization and unit, one BranchModel per record in the order returned. An empty cache
        /// result gives a model whose Branches list is empty but not null.
        /// </summary>
        public BranchChooserModel GetBranchChooserModel(string UserId, string OrgId, string OrgUnitId)
        {
            BranchChooserModel model = new BranchChooserModel();
            var dratatixUserBranches = CachedDRATATIXUserBranch.GetCachedData(new BusinessContext(UserId, OrgId, OrgUnitId), UserId, OrgId, OrgUnitId);

            model.Branches = new List<BranchModel>();
            BranchModel mod;
            foreach (var dratatixUserBranch in dratatixUserBranches)
            {

                mod = new BranchModel();
                mod.Branch = dratatixUserBranch.DRATATIXBranch;
                // Anything not equal to true gives "No".
                mod.AutoCreateBatch = dratatixUserBranch.DRATATIXAutoCreateBatch == true ? "Yes" : "No";
                mod.UserName = dratatixUserBranch.UserId;
                mod.GroupName = dratatixUserBranch.GroupName;
                mod.GroupID = dratatixUserBranch.GroupId;
                model.Branches.Add(mod);
            }
            return model;
        }
    }
}
