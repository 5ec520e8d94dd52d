/*
 * Provides credit card, billing address and batch access rules for accounting, drawing on cached
 * application codes and per-payment-handler interface parameters. GetCreditCardType picks a cached
 * card type row by testing the card number with CheckCCLength and CheckStartDigits, which both
 * read comma-separated lists of single values and hyphenated ranges. The address and edit checks
 * turn handler parameters into a yes/no answer or an edit scope string. The batch checks query
 * FAR_BATCH for an open batch, then combine super-user status, the batch's editing operator or
 * group, and access point permission, keeping the last group member list in an instance field
 * between calls.
 */
using System;
using System.Collections.Generic;
using Milerel.API.Core;
using Milerel.API.Generated.GlobalDataCacheInfo;
using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.SqlObjects;
using Milerel.API.Generated.PersonaSecurityInfo;
using Milerel.UserManagement;
using Milerel.Logging;

namespace Milerel.API.Base.AccountingInfo
{
	/// <summary>
	/// Methods defined here can be used either on the client as well as the server. If the method must run only on the client
	/// or the server and not both, it should be defined in the particular Server or Client class
	/// </summary>
	[Serializable]
    public class AccountingCommon
    {
        /// <summary>
        /// Used only to record TryParse failures in CheckCCLength and CheckStartDigits. A bad
        /// number is logged and the method goes on with whatever value the parse left, rather than
        /// throwing.
        /// </summary>
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
        #region Methods
        /// <summary>
        /// To Get the Helper Object Common methods between the client and the Server
        /// </summary>
        public static AccountingCommon HelperObject
        {
            get
            {
                // The instance comes from Global.GetHelperSingleton, keyed by the AccountingInfo
                // namespace and the class name. Because the members are virtual, callers that go
                // through this property pick up any overrides in the class it returns.
                return Global.GetHelperSingleton<AccountingCommon>(NamespaceEnum.AccountingInfo, "AccountingCommon");
            }
        }
        /// <summary>
        /// To get the Credit Card Type
        /// </summary>
        public virtual string GetCreditCardType(BusinessContext BusinessContext, string CreditCardNumber, string PaymentHandler, string CreditCardTypeCode)
        {
            CachedApplicationCode cachedApplicationCode = null;
            string strCreditCardType = string.Empty;

            // Only these two handlers yield a type, and any other handler returns an empty string.
            // A cached row qualifies only if it has a value for the current handler: Option1 for
            // CYBERSOURCE and Option5 for VANTIV. The result is later read from that same option.
            if (PaymentHandler == "CYBERSOURCE" || PaymentHandler == "VANTIV")
            {
                if (!string.IsNullOrEmpty(CreditCardNumber))
                {
                    // When a card number is given, a row matching the supplied type code is
                    // remembered, but the loop keeps going. A row whose lengths (Option3) and
                    // start digits (Option2) both fit the number replaces it and ends the loop. So
                    // a digit match wins over the type code, and the type code is only a fallback.
                    foreach (CachedApplicationCode cachedCode in CachedApplicationCode.GetCachedData(BusinessContext, "CCP", "CREDIT_CARD_TYPE"))
                    {
                        if ((PaymentHandler == "CYBERSOURCE" && !string.IsNullOrEmpty(cachedCode.Option1)) || (PaymentHandler == "VANTIV" && !string.IsNullOrEmpty(cachedCode.Option5)))
                        {
                            if (!string.IsNullOrEmpty(CreditCardTypeCode) && cachedCode.Code == CreditCardTypeCode)
                            {
                                cachedApplicationCode = cachedCode;
                            }
                            if (!string.IsNullOrEmpty(cachedCode.Option2) && !string.IsNullOrEmpty(cachedCode.Option3))
                            {
                                // For example, Option3 "16" and Option2 "51-55" match a 16-digit
                                // number starting with 54. Rows missing either option are never
                                // matched by digits.
                                if (CheckCCLength(cachedCode.Option3, CreditCardNumber.Length) && CheckStartDigits(cachedCode.Option2, CreditCardNumber))
                                {
                                    cachedApplicationCode = cachedCode;
                                    break;
                                }
                            }
                        }
                    } // End Of Foreach
                }
                else if (!string.IsNullOrEmpty(CreditCardTypeCode))
                {
                    // Without a card number there is nothing to test, so the row is looked up
                    // directly by its type code.
                    cachedApplicationCode = CachedApplicationCode.GetCachedData(BusinessContext, "CCP", "CREDIT_CARD_TYPE", CreditCardTypeCode);
                }

                // If no row matched, the method returns an empty string.
                if (cachedApplicationCode != null)
                {
                    if (PaymentHandler == "CYBERSOURCE")
                    {
                        strCreditCardType = cachedApplicationCode.Option1;
                    }
                    else
                    {
                        strCreditCardType = cachedApplicationCode.Option5;
                    }
                }
            }
            return strCreditCardType;
        }
        /// <summary>
        /// To get the Credit Card Vendor
        /// </summary>
        public virtual string GetCreditCardVendor(BusinessContext BusinessContext, string PaymentHandler, string MerchantId)
        {
            string strVendor = string.Empty;
            // Returns an empty string when either the handler or the merchant id is empty; the
            // cache is not read in that case.
            if (!string.IsNullOrEmpty(PaymentHandler) && !string.IsNullOrEmpty(MerchantId))
            {
                // VANTIV reads the "MERCHANT ID" parameter for this merchant in the context's
                // organization and unit, while every other handler reads "VENDOR". The cache is
                // queried twice, once for the null test and once for the value.
                if(PaymentHandler=="VANTIV")
                {
                    if (CachedApplicationInterfaceParameterDetail.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, PaymentHandler, "M", MerchantId, "MERCHANT ID") != null)
                    {
                        strVendor = CachedApplicationInterfaceParameterDetail.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, PaymentHandler, "M", MerchantId, "MERCHANT ID").ParameterValue;
                    }
                }
                else
                {
                    if (CachedApplicationInterfaceParameterDetail.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, PaymentHandler, "M", MerchantId, "VENDOR") != null)
                    {
                        strVendor = CachedApplicationInterfaceParameterDetail.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, PaymentHandler, "M", MerchantId, "VENDOR").ParameterValue;
                    }
                }
                // A missing parameter, or one with an empty value, falls back to the merchant id
                // itself. For example, merchant "M1" with no VENDOR entry returns "M1".
                if (string.IsNullOrEmpty(strVendor))
                {
                    strVendor = MerchantId;
                }
            }

            return strVendor;
        }
        /// <summary>
        /// To check whether credit card length is in the valid list of lengths
        /// </summary>
        public virtual bool CheckCCLength(string CCLength, int pintCCLength)
        {
            string[] strarrCCLength = null;

            int intCount = 0;
            int intCountMax = 0;
            int intCCLower = 0;
            int intCCUpper = 0;
            int intHyphenPos = 0;
            bool bolReturnValue = false;

            // An empty list means no length restriction, so any length passes.
            if (string.IsNullOrEmpty(CCLength))
            {
                return true;
            }
            strarrCCLength = CCLength.Split(',');
            intCountMax = strarrCCLength.Length - 1;
            if (intCountMax < 0)
                return false;
            // Blank entries are skipped. The method returns true at the first entry whose bounds
            // contain the length; otherwise the result is false. For example, "16,19" with length
            // 19 fails on 16, then matches on 19.
            for (intCount = 0; intCount <= intCountMax; intCount++)
            {
                if (!string.IsNullOrEmpty(strarrCCLength[intCount].Trim()))
                {
                    intHyphenPos = strarrCCLength[intCount].Trim().IndexOf("-");
                    // A hyphen after the first character marks a range such as "13-16", which
                    // gives lower 13 and upper 16. The hyphen index is taken from the trimmed
                    // text that is cut.
                    if (intHyphenPos > 0)
                    {
                        if(!Int32.TryParse(strarrCCLength[intCount].Trim().Substring(0, intHyphenPos),out intCCLower))
                        {
                            _logger.Error("Error parsing credit card lower limit with hyphen in CheckCCLength");
                        }
                        // The upper bound is read after the last hyphen, so "13-14-16" gives lower
                        // 13 and upper 16.
                        intHyphenPos = strarrCCLength[intCount].Trim().LastIndexOf("-");
                        if(!Int32.TryParse(strarrCCLength[intCount].Trim().Substring(intHyphenPos + 1),out intCCUpper))
                        {
                            _logger.Error("Error parsing credit card upper limit with hyphen in CheckCCLength");
                        }
                    }
                    else
                    {
                        // A single value sets both bounds to that number. A hyphen at position 0
                        // does not count as a range, so an entry like "-16" lands here. If it
                        // passes the numeric test, Math.Abs turns it into 16.
                        if (Functions.IsNumeric(strarrCCLength[intCount].Trim()))
                        {
                            if(!Int32.TryParse(strarrCCLength[intCount].Trim(),out intCCLower))
                            {
                                _logger.Error("Error parsing credit card lower limit without hyphen in CheckCCLength");
                            }
                            intCCLower = Math.Abs(intCCLower);
                            if(!Int32.TryParse(strarrCCLength[intCount].Trim(), out intCCUpper))
                            {
                                _logger.Error("Error parsing credit card upper limit without hyphen in CheckCCLength");
                            }
                            intCCUpper = Math.Abs(intCCUpper);
                        }
                    }
                    if ((pintCCLength >= intCCLower) & (pintCCLength <= intCCUpper))
                    {
                        bolReturnValue = true;
                        break;
                    }
                    else
                    {
                        bolReturnValue = false;
                    }
                }

            } // End Of For
            return bolReturnValue;
        }
        /// <summary>
        /// To check whether credit card starting digits fall in the credit card starting digits list
        /// </summary>
        public virtual bool CheckStartDigits(string CCStartDigits, string pstrCCNo)
        {
            string[] strarrCCStartDigit = null;
            int intCount = 0;
            int intCountMax = 0;
            long lngCCLower = 0;
            long lngCCUpper = 0;
            int intHyphenPos = 0;
            int intCheckCCLength = 0;
            string strCheckSubstring = null;

            // Unlike CheckCCLength, there is no shortcut for an empty list. A null argument is not
            // handled before Split is called.
            strarrCCStartDigit = CCStartDigits.Split(',');
            intCountMax = strarrCCStartDigit.Length - 1;

            if (intCountMax < 0)
                return false;
            for (intCount = 0; intCount <= intCountMax; intCount++)
            {
                if (!string.IsNullOrEmpty(strarrCCStartDigit[intCount].Trim()))
                {
                    intHyphenPos = strarrCCStartDigit[intCount].Trim().IndexOf("-");
                    // For a range, the number of leading card digits to compare is the longer of
                    // the two bounds' widths. For example, "4-49" compares the first two digits,
                    // so a card starting 41 falls between 4 and 49 and matches.
                    if (intHyphenPos > 0)
                    {
                        strCheckSubstring = strarrCCStartDigit[intCount].Trim().Substring(0, intHyphenPos);
                        intCheckCCLength = strCheckSubstring.Length;
                        if (!long.TryParse(strCheckSubstring, out lngCCLower))
                        {
                            _logger.Error("Error parsing credit card lower limit with hyphen in CheckStartDigits");
                        }
                        intHyphenPos = strarrCCStartDigit[intCount].Trim().LastIndexOf("-");
                        strCheckSubstring = strarrCCStartDigit[intCount].Trim().Substring(intHyphenPos + 1);
                        if (strCheckSubstring.Length > intCheckCCLength)
                        {
                            intCheckCCLength = strCheckSubstring.Length;
                        }
                        if (!long.TryParse(strCheckSubstring, out lngCCUpper))
                        {
                            _logger.Error("Error parsing credit card upper limit with hyphen in CheckStartDigits");
                        }
                    }
                    else
                    {
                        // A single value compares exactly that many leading digits against itself.
                        // For example, "34" matches only a card whose first two digits are 34.
                        if (Functions.IsNumeric(strarrCCStartDigit[intCount].Trim()))
                        {
                            intCheckCCLength = strarrCCStartDigit[intCount].Trim().Length;
                            if(!long.TryParse(strarrCCStartDigit[intCount].Trim(),out lngCCLower))
                            {
                                _logger.Error("Error parsing credit card lower limit without hyphen in CheckStartDigits");
                            }
                            if(!long.TryParse(strarrCCStartDigit[intCount].Trim(),out lngCCUpper))
                            {
                                _logger.Error("Error parsing credit card upper limit without hyphen in CheckStartDigits");
                            }
                        }
                    }
                    // The card's prefix is cut to the width found above and compared as a number.
                    // For example, with "51-55" and card "5412…", the prefix "54" lies in 51..55,
                    // so the method returns true at once.
                    strCheckSubstring = pstrCCNo.Substring(0, intCheckCCLength).Trim();
                    if (Functions.IsNumeric(strCheckSubstring))
                    {
                        long lngCheckSubstring;
                        if(!long.TryParse(strCheckSubstring,out lngCheckSubstring))
                        {
                            _logger.Error("Error parsing credit card number in CheckStartDigits");
                        }
                        if ((lngCheckSubstring >= lngCCLower) & (lngCheckSubstring <= lngCCUpper))
                        {
                            return true;
                        }
                    }
                }
            } // End Of For
            // No entry contained the card's prefix.
            return false;
        }

        /// <summary>
        /// To check whether address part is required
        /// </summary>
        public virtual bool IsAddressPartRequired(BusinessContext BusinessContext, string PropertyName, string PaymentHandler, string CountryCode, bool CreditCardFlag, bool ECheckFlag)
        {
            CachedApplicationInterfaceParameter objCachedApplicationInterfaceParameter;
            // An e-check always requires every address part. A credit card requires them only when
            // the handler's BILLING_ADDRESS_REQUIRED parameter is exactly "Y", in which case the
            // per-field rules below decide. Any other case returns false.
            if (ECheckFlag)
            {
                return true;
            }
            else if (CreditCardFlag)
            {
                objCachedApplicationInterfaceParameter = CachedApplicationInterfaceParameter.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, PaymentHandler, "BILLING_ADDRESS_REQUIRED");
                if (objCachedApplicationInterfaceParameter != null && objCachedApplicationInterfaceParameter.ParameterValue == "Y")
                {
                    return IsAddressPartRequired(BusinessContext, PropertyName, CountryCode);
                }
            }
            return false;
        }
        /// <summary>
        /// To check whether address part is required
        /// </summary>
        public virtual bool IsAddressPartRequired(BusinessContext BusinessContext, string PropertyName, string CountryCode)
        {
            List<CachedCustomerAddressStructure> listCachedCustomerAddressStructures; bool blnReturnValue = false;

            // The country field itself is always required.
            if (Utilities.StringsEqual(PropertyName, "CCCountryCode"))
            {
                return true;
            }
            // An empty country falls back to the organization's default country before the rules
            // below are applied.
            if (string.IsNullOrEmpty(CountryCode))
            {
                CountryCode = CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).DefaultCountryCode;
            }

            // Outside USA and CAN, state and postal code are never required. Other fields go on to
            // the country's address structure.
            if (Utilities.StringInArr(CountryCode, new string[] { "USA", "CAN" }) == false && (Utilities.StringsEqual(PropertyName, "CCState") || Utilities.StringsEqual(PropertyName, "CCPostalCode")))
            {
                return false;
            }
            else if (!string.IsNullOrEmpty(CountryCode))
            {
                // Each property name maps to one field of the country's cached address structure,
                // and that field's RequiredFlag decides. A property name not in the switch, or a
                // field missing from the structure, gives false.
                listCachedCustomerAddressStructures = CachedCustomerAddressStructure.GetCachedData(BusinessContext, CountryCode);
                CachedCustomerAddressStructure first = null;
                switch (PropertyName)
                {
                    case "CCAddress1":
                        first = listCachedCustomerAddressStructures.Find(x => x.FieldName == "ADDRESS_1");
                        break;
                    case "CCCity":
                        first = listCachedCustomerAddressStructures.Find(x => x.FieldName == "CITY");
                        break;
                    case "CCState":
                        first = listCachedCustomerAddressStructures.Find(x => x.FieldName == "STATE");
                        break;
                    case "CCPostalCode":
                        first = listCachedCustomerAddressStructures.Find(x => x.FieldName == "POSTAL_CODE");
                        break;
                }
                blnReturnValue = (first != null && first.RequiredFlag);
                return blnReturnValue;
            }
            // Reached only when the country is still empty after the default lookup and the
            // property is not state or postal code. In that case the field counts as required.
            return true;
        }

        /// <summary>
        /// To check whether Credit Card Properties can be allowed to edit and to return true/false for expiration date and address properties.
        /// </summary>
        public virtual string AllowEditCreditCardProperties(BusinessContext BusinessContext, DateTime ProfileDate, DateTime ExpirationDate, string PaymentHandler)
        {
            CachedApplicationInterfaceParameter cachedAdministrationRecord;
            string strIsAllowedProfileChangeFlag = null;
            string strIsAllowExpirationDateChange = null;
            string blnReturnValue;
            // Returns one of three scopes: "NONE", "ADDRESS" or "EXPIRATION_DATE,ADDRESS". The
            // handler's profile-change parameter is upper-cased first. An empty value is treated
            // as NEVER, and any value other than ALWAYS or BEFORE EXPIRATION gives "NONE".
            cachedAdministrationRecord = CachedApplicationInterfaceParameter.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, PaymentHandler, "ALLOW_CHANGES_TO_CREDIT_CARD_PROFILE");
            if (cachedAdministrationRecord != null)
            {
                strIsAllowedProfileChangeFlag = cachedAdministrationRecord.ParameterValue;
            }
            if (string.IsNullOrEmpty(strIsAllowedProfileChangeFlag))
            {
                strIsAllowedProfileChangeFlag = "NEVER";
            }
            else
            {
                strIsAllowedProfileChangeFlag = strIsAllowedProfileChangeFlag.ToUpper();
            }

            if ((strIsAllowedProfileChangeFlag == "NEVER") || !Utilities.StringInArr(strIsAllowedProfileChangeFlag, new string[] { "ALWAYS", "BEFORE EXPIRATION" }))
            {
                return "NONE";
            }
            cachedAdministrationRecord = CachedApplicationInterfaceParameter.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, PaymentHandler, "ALLOW_EXPIRATION_DATE_CHANGE");
            // The expiration date is included in the scope only when this parameter is "Y" after
            // upper-casing; a missing or empty value counts as "N".
            if (cachedAdministrationRecord != null) strIsAllowExpirationDateChange = cachedAdministrationRecord.ParameterValue;
            if (string.IsNullOrEmpty(strIsAllowExpirationDateChange))
            {
                strIsAllowExpirationDateChange = "N";
            }
            else
            {
                strIsAllowExpirationDateChange = strIsAllowExpirationDateChange.ToUpper();
            }
            // ALWAYS ignores both dates: the address is always editable, and the expiration date
            // follows the flag above.
            if (strIsAllowedProfileChangeFlag == "ALWAYS")
            {
                if (strIsAllowExpirationDateChange == "Y")
                {
                    return "EXPIRATION_DATE,ADDRESS";
                }
                else
                {
                    return "ADDRESS";
                }
            }
            else
            {
                // Under BEFORE EXPIRATION, a profile date of DateTime.MinValue allows both parts
                // regardless of the expiration flag. This test comes before the expiry test, so it
                // applies even to an expired card.
                if (ProfileDate == DateTime.MinValue)
                {
                    return "EXPIRATION_DATE,ADDRESS";
                }
                // A card whose expiration date is before the server's current date allows no
                // edits.
                if (ExpirationDate < Global.ServerDateTime.Date)
                {
                    return "NONE";
                }
                // A missing parameter or value is treated as empty. The value is "ALWAYS" or a
                // day count. For example, 30 with a profile date of the 1st allows edits through
                // the 31st of server time.
                cachedAdministrationRecord = CachedApplicationInterfaceParameter.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, PaymentHandler, "CREDIT_CARD_PROFILE_VALID_PERIOD");
                blnReturnValue = (cachedAdministrationRecord != null ? cachedAdministrationRecord.ParameterValue : null) ?? string.Empty;
                Int32 intDaysToVaild = 0;
                // A value that is neither ALWAYS nor a whole number, or a period that has already
                // run out, gives "NONE".
                if (blnReturnValue.ToUpper() == "ALWAYS" || (Int32.TryParse(blnReturnValue, out intDaysToVaild) && ProfileDate.AddDays(intDaysToVaild) >= Global.ServerDateTime.Date))
                {
                    if (strIsAllowExpirationDateChange == "Y")
                    {
                        return "EXPIRATION_DATE,ADDRESS";
                    }
                    else
                    {
                        return "ADDRESS";
                    }
                }
                return "NONE";
            }

        }
        /// <summary>
        /// To check whether the Batch is valid
        /// </summary>
        public virtual bool IsBatchValid(BusinessContext businessContext, string Batch)
        {
            // Builds an existence query on FAR_BATCH for the context's organization and unit, the
            // given batch, and a status of AVAILABLE or EDITING.
            ExistsRequest objBatchRequest = new ExistsRequest("FAR_BATCH");
            IQueryResult queryResult=null;
            objBatchRequest.Tables.Add("FAR_BATCH");
            objBatchRequest.QueryParameters.Add("FAR_BATCH", "ORG_ID", "ORG_ID", businessContext.OrgId);
            objBatchRequest.QueryParameters.Add("FAR_BATCH", "ORG_UNIT_ID", "ORG_UNIT_ID", businessContext.OrgUnitId);
            objBatchRequest.QueryParameters.Add("FAR_BATCH", "BATCH", "BATCH", Batch);
            objBatchRequest.QueryParameters.Add(new ParameterItem("FAR_BATCH", "BATCH_STATUS_CODE", "BATCH_STATUS_CODE1", "AVAILABLE"));
            objBatchRequest.QueryParameters.Add(new ParameterItem("FAR_BATCH", "BATCH_STATUS_CODE", "BATCH_STATUS_CODE2", "EDITING"));
            // The two status parameters share a column, so they get distinct parameter names. The
            // parentheses and Or conjunction group them, so the condition reads as org AND unit
            // AND batch AND (AVAILABLE OR EDITING) instead of letting the Or split the whole
            // filter.
            objBatchRequest.QueryParameters["BATCH_STATUS_CODE1"].ParentheseOpen = true;
            objBatchRequest.QueryParameters["BATCH_STATUS_CODE2"].ConjunctionType = ConjunctionType.Or;
            objBatchRequest.QueryParameters["BATCH_STATUS_CODE2"].ParentheseClose = true;
            queryResult = Global.App.Execute(businessContext, objBatchRequest);
            // A failed query, a missing data set or zero rows all count as an invalid batch.
            return queryResult.Success && queryResult.DataSet != null && queryResult.DataSet.Tables.Count > 0 && queryResult.DataSet.Tables[0].Rows.Count > 0;
        }
        /// <summary>
        /// To check whether current batch can be edited by the user
        /// </summary>
        public virtual bool CanAccessCurrentBatch(BusinessContext Context, string Privilege, string EditingOperator, string EditingUserGroup)
        {
            // Super users skip every check below, including the access point permission.
            if (UserDictionary.GetUser(Context.UserId).IsSuperUser)
            {
                return true;
            }

            // Posting depends only on the POSTBATCH permission; who is editing the batch is not
            // considered.
            if (Utilities.StringsEqual(Privilege, "POSTBATCH"))
            {
                return CheckPrevilegeForOperation(Context, Privilege);
            }
            else
                if (EditingOperator.Length > 0 && EditingUserGroup.Length == 0)
                {
                    if (EditingOperator.ToUpper() != Context.UserId.ToUpper())
                    {
                        return false;
                    }
                    else
                    {
                        return CheckPrevilegeForOperation(Context, Privilege);
                    }
                }
                else if (EditingOperator.Length == 0 && EditingUserGroup.Length > 0)
                {
                    if (UserBelongToGroups(Context, EditingUserGroup))
                    {
                        return CheckPrevilegeForOperation(Context, Privilege);
                    }
                    else
                    {
                        return false;
                    }
                }
                else if (EditingOperator.Length > 0 && EditingUserGroup.Length > 0)
                {
                    if (EditingOperator.ToUpper() != Context.UserId.ToUpper())
                    {
                        if (UserBelongToGroups(Context, EditingUserGroup))
                        {
                            return CheckPrevilegeForOperation(Context, Privilege);
                        }
                        else
                        {
                            return false;
                        }
                    }
                    else
                    {
                        return CheckPrevilegeForOperation(Context, Privilege);
                    }
                }
                else
                {
                    return false;
                }
        }
        public virtual bool CheckPrevilegeForOperation(BusinessContext Context, string Privilege)
        {
            // Wraps the access point lookup in a virtual method so the permission test can be
            // overridden separately from the batch rules above.
            return AuthorizationService.HasAccesspointPermission(Context, Privilege);
        }
        protected virtual bool UserBelongToGroups(BusinessContext Context, string EditingUserGroup)
        {
            PersonaSecurityGroupMembers securityGroupMembers;
            // Reuses the last non-empty member list if its first entry belongs to the requested
            // group in the context's organization and unit. This cache lives per instance, and the
            // instance comes from a shared singleton, so the list is read from it once.
            PersonaSecurityGroupMembers cachedMembers = _PersonaSecurityGroupMembers;
            if(cachedMembers!=null&&cachedMembers[0].GroupId==EditingUserGroup&&cachedMembers[0].OrganizationId==Context.OrgId&&cachedMembers[0].OrganizationUnitId==Context.OrgUnitId)
            {
                securityGroupMembers = cachedMembers;
            }
            else
            {
                // On a cache miss, the group's members are loaded for the context's organization
                // and unit, filtered by the group id.
                securityGroupMembers = (PersonaSecurityGroupMembers)Global.GetCollection(Context, NamespaceEnum.PersonaSecurityInfo, "PersonaSecurityGroupMembers");
                securityGroupMembers.FillMode = CollectionFillModeEnum.NewFilterOnly;
                securityGroupMembers.Filter.Add("OrganizationId", Context.OrgId);
                securityGroupMembers.Filter.Add("OrganizationUnitId", Context.OrgUnitId);
                securityGroupMembers.Filter.Add("GroupId", EditingUserGroup);
                securityGroupMembers.Fill();
            }

            // Only a non-empty list is stored, so a group with no members is queried again on
            // every call.
            if (securityGroupMembers.Count > 0)
            {
                _PersonaSecurityGroupMembers = securityGroupMembers;
                // Membership compares each member's UserId with the upper-cased context user id. A
                // member entry matches only if its stored id equals that upper-case form exactly.
                if (securityGroupMembers.Find(x => x.UserId == Context.UserId.ToUpper()) != null)
                {
                    return true;
                }
                else
                {
                    return false;
                }
                
            }
            return false;
        }
        /// <summary>
        /// Holds the last non-empty member list loaded by UserBelongToGroups, and is checked
        /// against the requested group, organization and unit before reuse.
        /// </summary>
        private PersonaSecurityGroupMembers _PersonaSecurityGroupMembers=null;
        #endregion
    }
}
