/*
 * Replaces a customer's credit card of record with a new card, then moves open orders and other
 * organizations' card rows onto the resulting profile. ReplaceCreditCard adds and saves the new
 * card through AddCreditCardOfRecordForReceiptType, which passes back the saved profile id. When
 * that id differs from the old one, it deletes the old card row for the current organization and
 * runs UPDATE statements built by the Get...Command helpers. Whether the receipt types are kept
 * and every organization is covered, or the new receipt type is written and other organizations
 * are mapped by ReplaceCreditCardInOtherOrganizations, depends on whether the old and new receipt
 * types share a credit card type code. Each statement goes through ExecuteSQL and filters on this
 * object's MasterCustomerId and SubCustomerId.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Base.AccountingInfo;
using Milerel.API.Base.CustomerInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.DataAccess;
using TIMSS.Common;
using TIMSS.Interfaces;
using static Milerel.API.Core.ICCProcessingInterface;

namespace Milerel.API.Community.CustomerInfo
{
    [Serializable]
    public class CustomerCreditCard : Milerel.API.Base.CustomerInfo.CustomerCreditCard
    {

        public CustomerCreditCard(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
        {
        }

        public CustomerCreditCard()
        {
        }

        public CustomerCreditCard(BusinessObjectCollection Container) : base(Container)
        {
        }

        public CustomerCreditCard(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
        {
        }

        public CustomerCreditCard(Schema Schema) : base(Schema)
        {
        }

        /// <summary>
        /// Returns true once the new card is saved, whatever the later SQL statements do. Returns
        /// false when either receipt type is null or empty, when the old profile id is not among
        /// this card's profiles, or when the add or save fails. The replacement statements run only
        /// after the save because they need the new profile id.
        /// </summary>
        public override bool ReplaceCreditCard(long CustomerCreditCardProfileId, ICreditCard CreditCardInfo, string OldReceiptType, string NewReceiptType)
        {
            
            bool retVal = false;

            if ((!string.IsNullOrEmpty(OldReceiptType)) && (!string.IsNullOrEmpty(NewReceiptType)))
            {
                // The profile found here is only used to confirm that the old id belongs to this
                // card; if it is missing, the method ends with false.
                CustomerCreditCardProfile CCProfile = (from cccp in CustomerCreditCardProfiles.Expand().Cast<CustomerCreditCardProfile>() where cccp.CustomerCreditCardProfileId == CustomerCreditCardProfileId select cccp).FirstOrDefault();

                if (CCProfile != null)
                {
                    long newProfileId = 0;
                    // newProfileId stays 0 unless the save succeeds.
                    if (AddCreditCardOfRecordForReceiptType(CustomerCreditCardProfileId, CreditCardInfo, OldReceiptType, NewReceiptType, ref newProfileId))
                    {
                        retVal = true;

                        this.CustomerCreditCardProfiles.Refresh(false);

                        //if the profile id returned by the AddCreditCardOfRecordForReceiptType is equal to the profile id of the new card added by the AddCreditCardOfRecordForReceiptType
                        //we can stop  processing further, as there already exists a profile for this card for this cust\sub\org\orgunit for some other receipt type
                        //we do not need to do any thing here, as the update would just slip to the record save process which follows this method invocation.
                        if ((CustomerCreditCardProfileId == newProfileId))
                        {
                            //do nothing, we just return the control back to calling method and factory;
                        }
                        else
                        {
                            //we need to delete this profile added now as this is used as the old card for the replacement, after the card replace is done for all the
                            //orders and items, old card needs to be deleted. only if there exists any other card receipt types\ organizations using the same profile the profile id is not deleted
                            ExecuteSQL(GetDeleteCusCreditCardCommand(CustomerCreditCardProfileId));

                            // Chooses between two paths. One repoints rows in every organization
                            // and leaves receipt types unchanged. The other writes the new receipt
                            // type in the current organization and resolves other organizations by
                            // card type.
                            bool replaceCardInOtherOrgs = false;
                            string newCCType = string.Empty;
                            //We need to only do the replace for order within the same organization when the replacing CC type is same as original 
                            if (OldReceiptType == NewReceiptType)
                            {
                                replaceCardInOtherOrgs = true;
                            }
                            else
                            {
                                CachedARReceiptType oldReceiptForOrg = CachedARReceiptType.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId, OldReceiptType);
                                CachedARReceiptType newReceiptType = CachedARReceiptType.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId, NewReceiptType);
                                // Example: two different receipt types that carry the same credit
                                // card type code in the current organization give true, so only
                                // the profile id changes. If either receipt type is missing from
                                // the cache, the result is false.
                                replaceCardInOtherOrgs = (oldReceiptForOrg != null && newReceiptType != null && oldReceiptForOrg.CreditCardTypeCode == newReceiptType.CreditCardTypeCode);
                                // newCCType stays empty when the new receipt type is not cached,
                                // and that later skips the other-organization pass.
                                newCCType = newReceiptType != null ? newReceiptType.CreditCardTypeCode : string.Empty;
                            }

                            if (replaceCardInOtherOrgs)
                            {
                                // With an empty receipt type the order update has no organization
                                // filter, so this customer's matching orders in every organization
                                // move to the new profile.
                                ExecuteSQL(GetReplaceOrderDetailCCInfoCommand(BusinessContext.OrgId, BusinessContext.OrgUnitId, CustomerCreditCardProfileId, newProfileId, string.Empty));
                                // The empty receipt type selects the branch that updates card rows
                                // in every organization or unit other than the current one; the
                                // current one's row was deleted just above.
                                ExecuteSQL(GetupdateCusCreditCardForOtherOrganizationsCommand(string.Empty, string.Empty, CustomerCreditCardProfileId, newProfileId, string.Empty));
                            }
                            else
                            {

                                // Passing NewReceiptType limits the update to the current
                                // organization and unit and also writes the new receipt type onto
                                // those order lines.
                                ExecuteSQL(GetReplaceOrderDetailCCInfoCommand(BusinessContext.OrgId, BusinessContext.OrgUnitId, CustomerCreditCardProfileId, newProfileId, NewReceiptType));
                                if (!string.IsNullOrEmpty(newCCType))
                                {
                                    // Other organizations need their own receipt type for the new
                                    // card type, so it is resolved per organization; the empty
                                    // CCReference makes that query match on the old profile id
                                    // instead.
                                    ReplaceCreditCardInOtherOrganizations(CustomerCreditCardProfileId, newProfileId, newCCType, string.Empty);
                                }
                            }
                        }

                    }
                }

            }
            return retVal;
        }

        /// <summary>
        /// Adds a card row built from CreditCardInfo to this object's container and saves the
        /// container; on success, newProfileId receives the saved row's profile id. A null card or
        /// an empty card number records a validation issue and returns false without touching the
        /// container.
        /// </summary>
        private bool AddCreditCardOfRecordForReceiptType(long CustomerCreditCardProfileId, ICreditCard CreditCardInfo, string OldReceiptType, string NewReceiptType, ref long newProfileId)
        {
            string custId = this.MasterCustomerId;
            int subCustId = this.SubCustomerId;
            bool retVal = false;

            if (CreditCardInfo != null && !string.IsNullOrEmpty(CreditCardInfo.CardNumber))
            {
                CustomerCreditCard newCreditCard;

                //remove any existing profiles created for the same card account with new card type, when the card already has one of the previous 
                //existing card types\tenders correspond\tags to the card \with same account number
                for (int i = (this.Container.Count - 1); i >= 0; i += -1)
                {
                    CustomerCreditCard ccObj = (CustomerCreditCard)Container[i];

                    // The incoming number is compared in masked form. A row for the same card
                    // under the new receipt type is removed so the add below does not duplicate
                    // it.
                    if (ccObj.ReceiptTypeCode == NewReceiptType && ccObj.CCReference == Functions.GetMaskedCreditCardNo(CreditCardInfo.CardNumber))
                    {
                        this.Container.Remove(ccObj);
                    }

                }
                {
                    // The new member is saved together with the rest of the container at the Save
                    // call below.
                    newCreditCard = Container.Add() as CustomerCreditCard;

                    newCreditCard.ReceiptTypeCode = NewReceiptType;
                    // The full card number is assigned here, unlike the masked value used in the
                    // duplicate check above.
                    newCreditCard.CCReference = CreditCardInfo.CardNumber;
                    newCreditCard.CCExpirationDate = CreditCardInfo.ExpirationDate;
                    newCreditCard.Cvv2Number = CreditCardInfo.CVV2Number;
                    newCreditCard.CCName = CreditCardInfo.NameOnCard;
                    newCreditCard.CCCountryCode = CreditCardInfo.CountryCode;
                    newCreditCard.CCAddress1 = CreditCardInfo.Address;
                    newCreditCard.CCCity = CreditCardInfo.City;
                    newCreditCard.CCState = CreditCardInfo.State;
                    newCreditCard.CCPostalCode = CreditCardInfo.Zip;

                    // Start date and issuer number are optional. DateTime.MinValue, or an issuer
                    // number of zero or less, means not supplied and leaves the defaults.
                    if (CreditCardInfo.StartDate > DateTime.MinValue)
                    {
                        newCreditCard.CCStartDate = CreditCardInfo.StartDate;
                    }

                    if (CreditCardInfo.IssuerNumber > 0)
                    {
                        newCreditCard.CCIssuerNumber = CreditCardInfo.IssuerNumber;
                    }

                    //other attributes
                    newCreditCard.MasterCustomerId = custId;
                    newCreditCard.SubCustomerId = subCustId;

                    // Save covers the whole container, so the removals above are persisted in the
                    // same call.
                    retVal = Container.Save();
                    if (retVal)
                    {
                        // Read only after a successful Save, since the profile id comes from the
                        // saved card.
                        newProfileId = newCreditCard.CustomerCreditCardProfileId;
                    }
                }
            }
            else
            {
                // The condition is true, so the issue is always recorded on this branch.
                ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_CREDIT_CARD_NUMBER_ISSUE", this));
            }
            return retVal;

        }

        /// <summary>
        /// Builds a DELETE for this customer's card row in the current organization and unit with
        /// the given profile id. Text values go through QuoteString, and the AppendLine newlines
        /// act as whitespace between fragments.
        /// </summary>
        private string GetDeleteCusCreditCardCommand(long OldProfileId)
        {
            StringBuilder sbSelect = new StringBuilder();

            sbSelect.AppendLine("DELETE FROM CUS_CREDIT_CARD WHERE ORG_ID = ");
            sbSelect.AppendLine(Functions.QuoteString(this.BusinessContext.OrgId));
            sbSelect.AppendLine(" AND ORG_UNIT_ID = ");
            sbSelect.AppendLine(Functions.QuoteString(this.BusinessContext.OrgUnitId));
            sbSelect.AppendLine(" AND MASTER_CUSTOMER_ID = ");
            sbSelect.AppendLine(Functions.QuoteString(this.MasterCustomerId));
            sbSelect.AppendLine(" AND SUB_CUSTOMER_ID = ");
            sbSelect.AppendLine(this.SubCustomerId.ToString());
            sbSelect.AppendLine(" AND CUS_CREDIT_CARD_PROFILE_ID = ");
            sbSelect.AppendLine(OldProfileId.ToString());

            return sbSelect.ToString();
        }

        /// <summary>
        /// Builds an UPDATE that repoints ORDER_DETAIL_CC_INFO rows billed to this customer from
        /// OldProfileId to NewProfileId. A non-empty ReceiptType also sets RECEIPT_TYPE_CODE and
        /// restricts the update to OrgId and OrgUnitId. An empty one leaves receipt types alone,
        /// applies to all organizations and ignores both org arguments.
        /// </summary>
        private string GetReplaceOrderDetailCCInfoCommand(string OrgId, string OrgUnitId, long OldProfileId, long NewProfileId, string ReceiptType)
        {
            StringBuilder sbSelect = new StringBuilder();

            sbSelect.AppendLine("UPDATE ORDER_DETAIL_CC_INFO SET CUS_CREDIT_CARD_PROFILE_ID = ");
            sbSelect.AppendLine(NewProfileId.ToString());
            if (!string.IsNullOrEmpty(ReceiptType))
            {
                sbSelect.AppendLine(" , RECEIPT_TYPE_CODE = ");
                sbSelect.AppendLine(Functions.QuoteString(ReceiptType));
                sbSelect.AppendLine(" FROM ORDER_MASTER OM (nolock), ORDER_DETAIL OD (nolock) WHERE OM.ORG_ID = ");
                sbSelect.AppendLine(Functions.QuoteString(OrgId));
                sbSelect.AppendLine(" AND OM.ORG_UNIT_ID = ");
                sbSelect.AppendLine(Functions.QuoteString(OrgUnitId));
                sbSelect.AppendLine(" AND ");
            }
            else
            {
                sbSelect.AppendLine(" FROM ORDER_MASTER OM (nolock), ORDER_DETAIL OD (nolock) WHERE ");
            }
            // Only orders and lines whose status code is not 'C' are touched.
            sbSelect.AppendLine(" OM.ORDER_STATUS_CODE <> 'C' AND OM.ORDER_NO = ORDER_DETAIL_CC_INFO.ORDER_NO ");
            
            sbSelect.AppendLine(" AND OD.ORDER_NO = ORDER_DETAIL_CC_INFO.ORDER_NO AND OD.ORDER_LINE_NO = ORDER_DETAIL_CC_INFO.ORDER_LINE_NO AND OD.LINE_STATUS_CODE <> 'C' ");
            sbSelect.AppendLine(" AND OM.ORDER_NO = ORDER_DETAIL_CC_INFO.ORDER_NO AND OM.BILL_MASTER_CUSTOMER_ID = ");
            sbSelect.AppendLine(Functions.QuoteString(this.MasterCustomerId));
            sbSelect.AppendLine(" AND OM.BILL_SUB_CUSTOMER_ID = ");
            sbSelect.AppendLine(this.SubCustomerId.ToString());
            
            // A line qualifies if it meets any one of three conditions. It is a MBR or SUB line
            // set to renew to the card and not yet renewed, or it has a PENDING payment schedule,
            // or it is a recurring gift whose status is not CANCELLED. The three are wrapped in
            // one outer parenthesis so the profile filter below applies to all of them.
            sbSelect.AppendLine(" AND ((OD.SUBSYSTEM in ('MBR','SUB') AND OD.RENEW_TO_CC_FLAG = 'Y' AND OD. RENEWAL_CREATED_FLAG = 'N') ");
            sbSelect.AppendLine(" OR (EXISTS (SELECT 1 FROM ORDER_PAYMENT_SCHEDULE OP  (nolock) WHERE OP.ORDER_NO = OD.ORDER_NO AND OP.ORDER_LINE_NO = OD.ORDER_LINE_NO AND " +
                " OP.PAYMENT_STATUS_CODE = 'PENDING')) ");
            //updating all gift records regardless of status , it was excluded for cancelled gift
            sbSelect.AppendLine(" OR (EXISTS (SELECT 1 FROM ORDER_FND_DETAIL OFD  (nolock) WHERE OFD.ORDER_NO = OD.ORDER_NO AND OFD.ORDER_LINE_NO = OD.ORDER_LINE_NO AND " +
                "OFD.RECURRING_GIFT_FLAG = 'Y' and OFD.RECURRING_GIFT_STATUS_CODE <> 'CANCELLED'))) ");
            
            sbSelect.AppendLine(" AND ORDER_DETAIL_CC_INFO.CUS_CREDIT_CARD_PROFILE_ID = ");
            sbSelect.AppendLine(OldProfileId.ToString());

            return sbSelect.ToString();
        }

        /// <summary>
        /// Builds an UPDATE on CUS_CREDIT_CARD that moves this customer's rows from OldProfileId to
        /// NewProfileId. With a ReceiptType it targets the given OrgId and OrgUnitId and sets the
        /// receipt type. Without one it ignores the org arguments and targets rows outside the
        /// current context.
        /// </summary>
        private string GetupdateCusCreditCardForOtherOrganizationsCommand(string OrgId, string OrgUnitId, long OldProfileId, long NewProfileId, string ReceiptType)
        {
            StringBuilder sbSelect = new StringBuilder();

            sbSelect.AppendLine("UPDATE CUS_CREDIT_CARD SET CUS_CREDIT_CARD_PROFILE_ID = ");
            sbSelect.AppendLine(NewProfileId.ToString());
            if (!string.IsNullOrEmpty(ReceiptType))
            {
                sbSelect.AppendLine(" , RECEIPT_TYPE_CODE = ");
                sbSelect.AppendLine(Functions.QuoteString(ReceiptType));
                sbSelect.AppendLine(" WHERE ORG_ID = ");
                sbSelect.AppendLine(Functions.QuoteString(OrgId));
                sbSelect.AppendLine(" AND ORG_UNIT_ID = ");
                sbSelect.AppendLine(Functions.QuoteString(OrgUnitId));
                sbSelect.AppendLine(" AND ");
            }
            else
            {
                // The OR means a row qualifies if either its organization or its unit differs, so
                // other units of the current organization are included.
                sbSelect.AppendLine(" WHERE (ORG_ID <> ");
                sbSelect.AppendLine(Functions.QuoteString(this.BusinessContext.OrgId));
                sbSelect.AppendLine(" OR ORG_UNIT_ID <> ");
                sbSelect.AppendLine(Functions.QuoteString(this.BusinessContext.OrgUnitId));
                sbSelect.AppendLine(" ) AND ");
            }
            sbSelect.AppendLine(" MASTER_CUSTOMER_ID = ");
            sbSelect.AppendLine(Functions.QuoteString(this.MasterCustomerId));
            sbSelect.AppendLine(" AND SUB_CUSTOMER_ID = ");
            sbSelect.AppendLine(this.SubCustomerId.ToString());
            sbSelect.AppendLine(" AND CUS_CREDIT_CARD_PROFILE_ID = ");
            sbSelect.AppendLine(OldProfileId.ToString());

            return sbSelect.ToString();
        }

        /// <summary>
        /// Finds this customer's cards in other organizations or units, filtered either by
        /// CCReference under a matching profile or by OldProfileId. With neither filter, every such
        /// card is considered. For each card it looks for a receipt type in that organization for
        /// NewCardType and repoints the card and order rows to NewProfileId. Rows with no suitable
        /// receipt type are left unchanged.
        /// </summary>
        private void ReplaceCreditCardInOtherOrganizations(long OldProfileId, long NewProfileId, string NewCardType, string CCReference)
        {
            StringBuilder sbSQL = new StringBuilder();
            RequestSet requests = new RequestSet();
            SimpleRequest req = null;
            DataSet resultSet;
            AccountingCommon acctobj = new AccountingCommon();

            //fetch all credit cards which match the current card number
            sbSQL.AppendLine("SELECT  CCVW.ORG_ID, " +
                " CCVW.ORG_UNIT_ID, CCVW.CUS_CREDIT_CARD_PROFILE_ID, CCP.PAYMENT_HANDLER, CCP.MERCHANT_ID FROM CUS_ORDER_CREDIT_CARD_PROFILE_VW CCVW(NOLOCK) ");
            sbSQL.AppendLine(" INNER JOIN CUS_CREDIT_CARD_PROFILE CCP (NOLOCK) ON CCP.CUS_CREDIT_CARD_PROFILE_ID = CCVW.CUS_CREDIT_CARD_PROFILE_ID ");
            sbSQL.AppendLine(" AND CCP.MASTER_CUSTOMER_ID = CCVW.MASTER_CUSTOMER_ID AND CCP.SUB_CUSTOMER_ID = CCVW.SUB_CUSTOMER_ID WHERE (CCVW.ORG_ID <>  ");
            sbSQL.Append(Functions.QuoteString(this.BusinessContext.OrgId));
            sbSQL.AppendLine(" OR CCVW.ORG_UNIT_ID <> ");
            sbSQL.Append(Functions.QuoteString(this.BusinessContext.OrgUnitId));
            sbSQL.AppendLine(" ) AND " +
                " CCVW.MASTER_CUSTOMER_ID = ");
            sbSQL.Append(Functions.QuoteString(this.MasterCustomerId));
            sbSQL.AppendLine(" AND " +
                " CCVW.SUB_CUSTOMER_ID = ");
            sbSQL.Append(this.SubCustomerId);
            //split check for CCReference OldProfileId
            if (!string.IsNullOrEmpty(CCReference))
            {
                sbSQL.AppendLine(" AND CCVW.CC_REFERENCE = ");
                sbSQL.Append(Functions.QuoteString(CCReference));
                
                //Only get order detail records that use a profile containing the matching CCReference
                sbSQL.AppendLine(" AND CCVW.CUS_CREDIT_CARD_PROFILE_ID in (SELECT DISTINCT CUS_CREDIT_CARD_PROFILE_ID FROM CUS_CREDIT_CARD_PROFILE CCORG (NOLOCK) WHERE ");
                sbSQL.AppendLine(" CCORG.MASTER_CUSTOMER_ID = CCP.MASTER_CUSTOMER_ID AND CCORG.SUB_CUSTOMER_ID = CCP.SUB_CUSTOMER_ID AND ");
                sbSQL.AppendLine(" CCORG.CC_REFERENCE = CCP.CC_REFERENCE AND CCORG.PAYMENT_HANDLER = CCP.PAYMENT_HANDLER AND CCORG.MERCHANT_ID = CCP.MERCHANT_ID) ");
            }
            else if(OldProfileId > 0)
            {
                sbSQL.AppendLine(" AND CCVW.CUS_CREDIT_CARD_PROFILE_ID = ");
                sbSQL.Append(OldProfileId);
            }
            // The semicolon splits the batch so one request returns two tables. Tables[0] holds
            // the candidate cards, and Tables[1] holds the current organization's receipt types
            // with their cash account merchant ids.
            sbSQL.Append(";");
            //fetch all the card types for this organization
            sbSQL.Append(" select CA.RECEIPT_TYPE_CODE,CA.MERCHANT_ID FROM FAR_RECEIPT_TYPE AS RT WITH(NOLOCK) INNER JOIN FGL_CASH_ACCOUNT AS CA WITH(NOLOCK) ON RT.ORG_ID=CA.ORG_ID AND RT.ORG_UNIT_ID = CA.ORG_UNIT_ID AND RT.RECEIPT_TYPE_CODE = CA.RECEIPT_TYPE_CODE");
            sbSQL.AppendFormat(" WHERE CA.ORG_ID = {0}  AND CA.ORG_UNIT_ID = {1} ;", Functions.QuoteString(BusinessContext.OrgId), Functions.QuoteString(BusinessContext.OrgUnitId));

            req = new SimpleRequest("CustomerCreditCardForOtherOrg", sbSQL.ToString());
            requests.Add(req);
            resultSet = Global.GetDataSet(BusinessContext, requests);
            // A missing or empty first table means there is nothing to repoint.
            if (resultSet != null && resultSet.Tables.Count > 0 && resultSet.Tables[0].Rows.Count > 0)
            {
                string receiptType = null;
                foreach (DataRow row in resultSet.Tables[0].Rows)
                {
                    // Reset for each row so a receipt type found for one organization never
                    // carries over to the next.
                    receiptType = string.Empty;
                    List<CachedARReceiptType> rtList = CachedARReceiptType.GetCachedData(BusinessContext, Convert.ToString(row["ORG_ID"]), Convert.ToString(row["ORG_UNIT_ID"]));
                    if (rtList != null)
                    {
                        foreach (CachedARReceiptType art in rtList)
                        {
                            // A receipt type is a candidate only when it is active, flagged for
                            // credit cards, uses the row's payment handler and has the new card
                            // type code.
                            if (art.ActiveFlag && art.CreditCardReceiptFlag && art.PaymentHandler == Convert.ToString(row["PAYMENT_HANDLER"])
                                && art.CreditCardTypeCode == NewCardType)
                            {
                                // Quotes are doubled in the receipt type code because it is placed inside a
                                // DataTable filter string.
                                DataRow[] dr = resultSet.Tables[1].Select("RECEIPT_TYPE_CODE = '" + art.ReceiptTypeCode.Replace("'", "''") + "'");
                                foreach (DataRow dRow in dr)
                                {
                                    // Each merchant id from the current organization's cash
                                    // accounts for this receipt type is mapped through
                                    // GetCreditCardVendor and compared with the row's profile
                                    // merchant id; the first match wins.
                                    string currentMerchantId = acctobj.GetCreditCardVendor(BusinessContext, art.PaymentHandler, Convert.ToString(dRow["MERCHANT_ID"]));
                                    if (currentMerchantId == Convert.ToString(row["MERCHANT_ID"]))
                                {
                                    receiptType = art.ReceiptTypeCode;
                                    break;
                                }
                                }
                                // The inner break only leaves the merchant loop, so this break
                                // stops scanning further receipt types once one is chosen.
                                if (!string.IsNullOrEmpty(receiptType))
                                {
                                    break;
                                }
                            }
                        }
                        if (!string.IsNullOrEmpty(receiptType))
                        {
                            // Both statements use the row's own organization, unit and profile id
                            // rather than OldProfileId, and the card row is updated before the
                            // order rows.
                            ExecuteSQL(GetupdateCusCreditCardForOtherOrganizationsCommand(Convert.ToString(row["ORG_ID"]), Convert.ToString(row["ORG_UNIT_ID"]), Convert.ToInt64(row["CUS_CREDIT_CARD_PROFILE_ID"]), NewProfileId, receiptType));
                            ExecuteSQL(GetReplaceOrderDetailCCInfoCommand(Convert.ToString(row["ORG_ID"]), Convert.ToString(row["ORG_UNIT_ID"]), Convert.ToInt64(row["CUS_CREDIT_CARD_PROFILE_ID"]), NewProfileId, receiptType));
                        }
                    }
                }
            }

        }

        /// <summary>
        /// Sends a single statement as its own request; the returned data is discarded, so callers
        /// get no row count or status back.
        /// </summary>
        private void ExecuteSQL(string SQL)
        {
            SimpleRequest req = null;

            req = new SimpleRequest("ExecuteSQL", SQL);
            Global.GetData(BusinessContext, req);
        }
    }
}
