/*
 * Connects a web login view model to the SSO account functions in CommonHelper. GetWebCredentials
 * reads the SSO record for a customer and fills a WebLoginViewModel. The caller later passes that
 * model to SaveWebCredentials, which creates the login when IsAccountCreated is false and updates
 * it otherwise, or to EnableDisableAccountWebCredentials or ResetPassword. Each SSO call gets a
 * BusinessContext built from the model's UserID, ORGID and ORGUNITID. The three methods that
 * change the account catch exceptions from their SSO calls, add them with SSO messages to the
 * model's Issues, and return the same model.
 */
using System;
using Milerel.API.Core;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Models.Shared.WebLogin;
using Milerel.Web.Repositories.Shared.Interfaces;
using TIMSS.Enumerations;
using Milerel.Web.Models.Shared.WebLogin.Context;
using Milerel.Web.UI.Action;
using Milerel.Web.Models.Shared;

namespace Milerel.Web.Repositories.Shared
{
    public class WebLoginRepository : BaseControllerRepository, IWebLoginRepository
    {
        /// <summary>
        /// Builds the model from the SSO record when one exists for the customer IDs. Otherwise it
        /// builds it from the caller's context, so a new login can start with suggested values.
        /// </summary>
        public WebLoginViewModel GetWebCredentials(string vmPath, bool persistState, WebLoginContext context)
        {
            WebLoginViewModel loginViewModel = null;
            // A null result and a result whose UserExists is false are treated the same way: both
            // take the else branch.
            var result = CommonHelper.GetSSOCustomerRecordByVendorCustomerId(context.MasterCustomerId, context.SubCustomerId, new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID));
            if (result != null && result.UserExists)
            {
                // For an existing account, the stored email fills both EmailAddress and
                // NewEmailAddress, so the two start out equal. IsAccountEnabled is the inverse of
                // DisableAccountFlag.
                loginViewModel = 
                    new WebLoginViewModel()
                    {
                        IsAccountCreated = true,
                        IsAccountEnabled = !result.DisableAccountFlag,
                        EmailAddress = result.Email,
                        NewEmailAddress = result.Email,
                        WebUserName = result.UserName,
                        Password = string.Empty
                    };
            }
            else
            {
                // With no account yet, values come from the context and EmailAddress is left
                // unset. IsAccountCreated being false sends the next SaveWebCredentials call into
                // the create branch.
                loginViewModel = new WebLoginViewModel()
                {
                    NewEmailAddress = context.PrimaryEmailAddress,
                    Password = string.Empty,
                    WebUserName = context.UserName,
                    IsAccountCreated = false,
                    IsAccountEnabled = false
                };
            }

            // These are set in both branches because SaveWebCredentials reads them when the model
            // comes back.
            loginViewModel.PrimaryEmailAddress = context.PrimaryEmailAddress;
            loginViewModel.MasterCustomerId = context.MasterCustomerId;
            loginViewModel.SubCustomerId = context.SubCustomerId;

            return loginViewModel;
        }

        /// <summary>
        /// Creates or updates the SSO login described by the model and returns the same instance.
        /// IsAccountCreated selects the branch. When false, it checks that WebUserName is free and
        /// then creates the login. When true, it updates the login, checking the name only when
        /// IsUserNameUpdated is set.
        /// </summary>
        public WebLoginViewModel SaveWebCredentials(string vmPath, bool persistState, WebLoginViewModel loginViewModel)
        {
            string msg = string.Empty;
            // Cleared first so the returned Issues hold only problems from this call.
            loginViewModel.Issues.Clear();
            if (!loginViewModel.IsAccountCreated)
            {
                bool isSuccess = false;
                try
                {
                    var busCtx = new BusinessContext(loginViewModel.UserID, loginViewModel.ORGID, loginViewModel.ORGUNITID);
                    // The helper fills msg by ref. AlreadyExists reports that text as an issue and
                    // NotExists goes on to create the login. Any other response leaves the model
                    // as it was, apart from the blanked password.
                    switch (CommonHelper.DoesSSOUserNameExists(loginViewModel.WebUserName, loginViewModel.MasterCustomerId, loginViewModel.SubCustomerId, ref msg, busCtx, ""))
                    {
                        case SSOUserNameExistsResponse.AlreadyExists:
                            loginViewModel.Issues.Add(new ErrorIssueViewModel()
                            {
                                Message = msg
                            });
                            break;
                        case SSOUserNameExistsResponse.NotExists:
                            // An empty PrimaryEmailAddress selects
                            // CreateSSOLoginInfoAndCommunication, and a non-empty one selects
                            // CreateSSOLoginInfo. Both receive NewEmailAddress as the email and
                            // the same trailing true and false arguments.
                            if (string.IsNullOrEmpty(loginViewModel.PrimaryEmailAddress))
                            {
                                isSuccess =
                                CommonHelper.CreateSSOLoginInfoAndCommunication(
                                    loginViewModel.MasterCustomerId,
                                    loginViewModel.SubCustomerId,
                                    loginViewModel.WebUserName,
                                    loginViewModel.Password,
                                    loginViewModel.NewEmailAddress,
                                    ref msg,
                                    busCtx,
                                    true,
                                    false);
                            }
                            else
                            {
                                isSuccess =
                                 CommonHelper.CreateSSOLoginInfo(
                                     loginViewModel.MasterCustomerId,
                                     loginViewModel.SubCustomerId,
                                     loginViewModel.WebUserName,
                                     loginViewModel.Password,
                                     loginViewModel.NewEmailAddress,
                                     ref msg,
                                     busCtx,
                                     true,
                                     false);

                            }
                            // On success IsAccountCreated becomes true, so the returned model
                            // takes the update branch on its next save. A failure with an empty
                            // msg adds no issue.
                            if (isSuccess)
                            {
                                loginViewModel.IsAccountCreated = true;
                            }
                            else if (!string.IsNullOrEmpty(msg))
                            {
                                loginViewModel.Issues.Add(new ErrorIssueViewModel()
                                {
                                    Message = msg
                                });
                            }

                            break;
                    }
                }
                catch (Exception ex)
                {
                    // The exception is logged and its message added as an issue instead of being
                    // rethrown, so the caller still gets the model back.
                    _logger.Error(ex.Message, ex);
                    loginViewModel.Issues.Add(new ErrorIssueViewModel()
                    {
                        Message = ex.Message
                    });
                }
            }
            else
            {
                try
                {
                    // A changed user name is checked for availability first, and AlreadyExists
                    // adds msg as an issue without updating. An unchanged name goes straight to
                    // UpdateSSOLoginInfo.
                    if (loginViewModel.IsUserNameUpdated)
                    {
                        switch (CommonHelper.DoesSSOUserNameExists(loginViewModel.WebUserName, loginViewModel.MasterCustomerId, loginViewModel.SubCustomerId, ref msg, new BusinessContext(loginViewModel.UserID, loginViewModel.ORGID, loginViewModel.ORGUNITID), ""))
                        {
                            case SSOUserNameExistsResponse.AlreadyExists:
                                loginViewModel.Issues.Add(new ErrorIssueViewModel()
                                {
                                    Message = msg
                                });
                                break;
                            case SSOUserNameExistsResponse.NotExists:
                                // EmailAddress is passed as the current email and NewEmailAddress
                                // as the replacement, together with the IsUserNameUpdated,
                                // IsEmailUpdated and IsPasswordUpdated flags.
                                if (CommonHelper.UpdateSSOLoginInfo(
                                    loginViewModel.EmailAddress,
                                    loginViewModel.WebUserName,
                                    loginViewModel.NewEmailAddress,
                                    loginViewModel.Password,
                                    loginViewModel.IsUserNameUpdated,
                                    loginViewModel.IsEmailUpdated,
                                    loginViewModel.IsPasswordUpdated,
                                    loginViewModel.MasterCustomerId,
                                    loginViewModel.SubCustomerId,
                                    ref msg,
                                    new BusinessContext(loginViewModel.UserID, loginViewModel.ORGID, loginViewModel.ORGUNITID)))
                                {
                                    // After a successful update the new email becomes the current
                                    // one, so a further save from this model passes it as
                                    // EmailAddress.
                                    loginViewModel.EmailAddress = loginViewModel.NewEmailAddress;
                                }
                                else if (!string.IsNullOrEmpty(msg))
                                {
                                    loginViewModel.Issues.Add(new ErrorIssueViewModel()
                                    {
                                        Message = msg
                                    });
                                }

                                break;
                        }
                    }
                    else
                    {
                        // Same update call as in the checked path, made without the name
                        // availability check.
                        if (CommonHelper.UpdateSSOLoginInfo(
                                    loginViewModel.EmailAddress,
                                    loginViewModel.WebUserName,
                                    loginViewModel.NewEmailAddress,
                                    loginViewModel.Password,
                                    loginViewModel.IsUserNameUpdated,
                                    loginViewModel.IsEmailUpdated,
                                    loginViewModel.IsPasswordUpdated,
                                    loginViewModel.MasterCustomerId,
                                    loginViewModel.SubCustomerId,
                                    ref msg,
                                    new BusinessContext(loginViewModel.UserID, loginViewModel.ORGID, loginViewModel.ORGUNITID)))
                        {
                            loginViewModel.EmailAddress = loginViewModel.NewEmailAddress;
                        }
                        else if (!string.IsNullOrEmpty(msg))
                        {
                            loginViewModel.Issues.Add(new ErrorIssueViewModel()
                            {
                                Message = msg
                            });
                        }

                    }
                }
                catch (Exception ex)
                {
                    _logger.Error(ex.Message, ex);
                    loginViewModel.Issues.Add(new ErrorIssueViewModel()
                    {
                        Message = ex.Message
                    });
                }
            }

            // Blanked after both branches and after any caught exception, so the returned model
            // does not carry the submitted password.
            loginViewModel.Password = string.Empty;
            return loginViewModel;
        }

        public WebLoginViewModel EnableDisableAccountWebCredentials(WebLoginViewModel loginViewModel)
        {
            try
            {
                CommonHelper.SSOEnableDisableAccount(loginViewModel.WebUserName, loginViewModel.DisableAccount, new BusinessContext(loginViewModel.UserID, loginViewModel.ORGID, loginViewModel.ORGUNITID));
                // IsAccountEnabled is set to the inverse of the parsed DisableAccount text; for
                // example, "True" gives false. bool.Parse accepts only true or false text, in any
                // case and with surrounding whitespace. Other text, or null, throws after
                // SSOEnableDisableAccount has already run. In that case the catch adds the message
                // as an issue and IsAccountEnabled keeps its earlier value.
                loginViewModel.IsAccountEnabled = !Convert.ToBoolean(bool.Parse(loginViewModel.DisableAccount));
            }
            catch (Exception ex)
            {
                loginViewModel.Issues.Add(new ErrorIssueViewModel()
                {
                    Message = ex.Message
                });
            }

            return loginViewModel;
        }

        /// <summary>
        /// Asks SSO to reset the password for WebUserName and EmailAddress. Only exceptions are
        /// reported, as issues, and the model is otherwise returned unchanged.
        /// </summary>
        public WebLoginViewModel ResetPassword(WebLoginViewModel loginViewModel)
        {
            try
            {
                CommonHelper.SSOResetPasswordByUserName(loginViewModel.EmailAddress, loginViewModel.WebUserName, new BusinessContext(loginViewModel.UserID, loginViewModel.ORGID, loginViewModel.ORGUNITID));
            }
            catch (Exception ex)
            {
                loginViewModel.Issues.Add(new ErrorIssueViewModel()
                {
                    Message = ex.Message
                });
            }

            return loginViewModel;
        }
        #region Private Members
        /// <summary>
        /// Class logger written to by the catch blocks in SaveWebCredentials.
        /// </summary>
        private Milerel.Logging.Logger _logger = Milerel.Logging.LogManager.GetCurrentClassLogger();
        #endregion
    }
}
