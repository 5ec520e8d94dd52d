/*
 * Adds age, gender and grade checks to order validation, ahead of the base rules. Membership,
 * meeting and package detail lines are selected if they are new with a product and ship-to
 * customer, or if their ship-to customer changed. Those lines are written as two XML lists and
 * sent to a stored procedure that returns an age verdict per product and customer. Each selected
 * line is then matched to that verdict and its gender and grade are checked in code. Failures
 * become errors, soft mismatches become yes/no questions, and lines whose age/gender question was
 * answered No are deleted from the order.
 */
using System;
using System.Data;
using System.Linq;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using System.Runtime.Serialization;
using TIMSS.SqlObjects;
using Milerel.API.Base.OrderInfo;
using Milerel.API.Generated.CommunityInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.Logging;


namespace Milerel.API.Community.OrderInfo
{
    [Serializable()]
    public class OrderMaster : Milerel.API.Base.OrderInfo.OrderMaster
    {
        public OrderMaster(SerializationInfo info, StreamingContext context)
            : base(info,context)
        { 
        }
        public OrderMaster()
            : base()
        {
        }
        public OrderMaster(BusinessObjectCollection Container)
            : base(Container)
        {
        }
        public OrderMaster(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        {
        }
        public OrderMaster(Schema Schema)
            : base(Schema)
        {
        }

        /// <summary>
        /// The age/gender/grade pass runs before base validation, so the issues it raises and the
        /// lines it deletes are already in place when the base rules run.
        /// </summary>
        public override void Validate()
        {
            ValidatedAgeGender();
            base.Validate();          
        }

        private void ValidatedAgeGender()
        {
            string inProductXMLData = string.Empty;
            string inCustomerXMLData = string.Empty;

            // The same subsystem and new-or-changed ship-to filter is repeated in
            // HandleAgeDataset, so the lines sent to the procedure are the same lines reviewed
            // afterwards.
            foreach (OrderDetail oDetail in Details.Expand())
            {
                // A line qualifies if it is new, has a product id above zero and has a non-empty
                // ship master customer id. An existing line qualifies only if its ship master
                // customer id changed.
                if ((oDetail.Subsystem == "MBR"
                    || oDetail.Subsystem == "MTG"
                    || oDetail.Subsystem == "PCK")
                    && ((oDetail.IsNewObjectFlag && oDetail.ProductId > 0 && !string.IsNullOrEmpty(oDetail.ShipMasterCustomerId))
                    || (!oDetail.IsNewObjectFlag && oDetail.get_IsPropertyValueChanged("ShipMasterCustomerId"))
                    ))
                {
                    inProductXMLData += CreateProductXMLRow(oDetail);
                    inCustomerXMLData += CreateCustomerXMLRow(oDetail);
                }
            }

            // An empty product list means no line qualified, so the stored procedure is not
            // called.
            if (!string.IsNullOrEmpty(inProductXMLData))
            {
                // The wrapped result looks like
                // <ORDER_DETAILS><ORDER_DETAIL>…</ORDER_DETAIL>…</ORDER_DETAILS>, with a parallel
                // <CUSTOMERS> list. The nth ORDER_DETAIL and the nth CUSTOMER come from the same
                // order line.
                inProductXMLData = "<ORDER_DETAILS>" + inProductXMLData + "</ORDER_DETAILS>";
                inCustomerXMLData = "<CUSTOMERS>" + inCustomerXMLData + "</CUSTOMERS>";
                HandleAgeDataset(ExecuteValidateShipAgeVsProductSP(inProductXMLData, inCustomerXMLData));
            }
        }

        /// <summary>
        /// Returns one ORDER_DETAIL element for the line. CreateCustomerXMLRow is called for the
        /// same line right after, which keeps both lists in the same order.
        /// </summary>
        private string CreateProductXMLRow(OrderDetail oDetail)
        {
            string strCustXMLrow = string.Empty;
            strCustXMLrow += "<ORDER_DETAIL>";
            strCustXMLrow += "<PRODUCT_ID>" + oDetail.ProductId + "</PRODUCT_ID>";
            // A default CycleBeginDate (DateTime.MinValue) is sent as an empty element. Any other
            // date is written with the current culture's ToString format.
            strCustXMLrow += "<CYCLE_BEGIN_DATE>" + (oDetail.CycleBeginDate == DateTime.MinValue ? string.Empty : oDetail.CycleBeginDate.ToString()) + "</CYCLE_BEGIN_DATE>";
            strCustXMLrow += "</ORDER_DETAIL>";
            return strCustXMLrow;
        }

        private string CreateCustomerXMLRow(OrderDetail oDetail)
        {
            string strCustXMLrow = string.Empty;
            strCustXMLrow += "<CUSTOMER>";
            strCustXMLrow += "<MASTER_CUSTOMER_ID>" + oDetail.ShipMasterCustomerId + "</MASTER_CUSTOMER_ID>";
            strCustXMLrow += "<SUB_CUSTOMER_ID>" + oDetail.ShipSubCustomerId.ToString() + "</SUB_CUSTOMER_ID>";
            strCustXMLrow += "</CUSTOMER>";
            return strCustXMLrow;
        }

        private DataSet ExecuteValidateShipAgeVsProductSP(string XMLProductData, string XMLCustomerData)
        {
            IStoredProcedureRequest objProcRequest = null;
            DataSet ds = null;

            objProcRequest = new StoredProcedureRequest("USR_USP_Y_VALIDATE_AGE_RESTRICTION");
            // The master and sub customer id parameters are passed as an empty string and 0. The
            // customers to check are carried in ip_CUSTOMER_XML_DATA.
            objProcRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_Mast_cust_id", string.Empty, ParameterDirection.Input));
            objProcRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_Sub_cust_id", 0, ParameterDirection.Input));
            objProcRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_XML_DATA", XMLProductData, ParameterDirection.Input));
            objProcRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_Execute_Ageing_Out_Logic", 78, ParameterDirection.Input));
            objProcRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_CUSTOMER_XML_DATA", XMLCustomerData, ParameterDirection.Input));

            // HandleAgeDataset reads the first table of this result through its PRODUCT_ID,
            // MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID and RETURN_MSG columns.
            ds = CommunityOrderCommon.HelperObject.ExecuteStoredProcedure(this.BusinessContext, objProcRequest);
            return ds;
        }

        /// <summary>
        /// strOrderdNum collects the line numbers whose age/gender question was answered No. Those
        /// lines are deleted only after the loop over Details.Expand() has finished.
        /// </summary>
        private void HandleAgeDataset(DataSet Agedataset)
        {
            DataRow[] dRowMatch = null;
            string returnMsg = string.Empty;
            string GenderMsg = string.Empty;
            string GradeMsg = string.Empty;
            string strMsg = string.Empty;
            string issueKey = null;
            string strOrderdNum = string.Empty;
            IssueBase existingIssue = null;


            string strMinGrade = string.Empty;
            string strMaxGrade = string.Empty;

            // Nothing is done when the procedure returns no dataset or an empty first table. In
            // that case the gender and grade checks are skipped as well.
            if (Agedataset != null && Agedataset.Tables[0].Rows.Count > 0)
            {
                foreach (OrderDetail oDetail in this.Details.Expand())
                {
                    if ((oDetail.Subsystem == "MTG"
                          || oDetail.Subsystem == "MBR"
                          || oDetail.Subsystem == "PCK")
                          && ((oDetail.IsNewObjectFlag && oDetail.ProductId > 0 && !string.IsNullOrEmpty(oDetail.ShipMasterCustomerId))
                            || (!oDetail.IsNewObjectFlag && oDetail.get_IsPropertyValueChanged("ShipMasterCustomerId"))
                          ))
                    {

                        // Assert is called with false for this line's age/date/grade issue before
                        // any check runs. It is called again with true below only when a check
                        // returns ERROR. Here strMsg still holds the text built for the previous
                        // line, or is empty for the first line.
                        ValidationIssues.Assert(
                            false,
                            new IssueBase("DRATATIX_AGE_DATE_GRADE_ISSUE", oDetail, oDetail.OrderLineNumber.ToString(), strMsg));

                        // Each helper returns "ERROR", "WARNING" or an empty string.
                        GenderMsg = ValidateGender(oDetail);
                        GradeMsg = ValidateGrade(oDetail);
                        // Only the first matching result row is read. With no match, returnMsg
                        // stays empty and the age check counts as passed.
                        dRowMatch = Agedataset.Tables[0].Select(string.Format("PRODUCT_ID={0} AND MASTER_CUSTOMER_ID='{1}' AND SUB_CUSTOMER_ID={2}", oDetail.ProductId, oDetail.ShipMasterCustomerId, oDetail.ShipSubCustomerId));
                        returnMsg = string.Empty;
                        if (dRowMatch.Count() > 0)
                        {
                            returnMsg = Convert.ToString(dRowMatch[0]["RETURN_MSG"]);
                        }
                        // Builds the list of failed rules from ERROR results only. For example,
                        // age and grade errors give "Age & Grade", and a gender error alone gives
                        // " Gender " with padding spaces.
                        strMsg = !string.IsNullOrEmpty(returnMsg) && returnMsg == "ERROR" ? "Age" : string.Empty;
                        strMsg += !string.IsNullOrEmpty(GenderMsg) && GenderMsg == "ERROR" ? !string.IsNullOrEmpty(strMsg) ? " & Gender" : " Gender " : string.Empty;
                        strMsg += !string.IsNullOrEmpty(GradeMsg) && GradeMsg == "ERROR" ? !string.IsNullOrEmpty(strMsg) ? " & Grade" : " Grade " : string.Empty;
                        strMsg = string.Format("{0} does not meet the {1} requirements of the order line {2}, {3}", oDetail.ShipCustomer.LabelName, strMsg, oDetail.OrderLineNumber, oDetail.Product.ShortName);
                        // Any ERROR is raised as a blocking issue. Warnings are considered only
                        // when no check returned ERROR.
                        if (GenderMsg == "ERROR" || returnMsg == "ERROR" || GradeMsg == "ERROR")
                        {
                            ValidationIssues.Assert(
                            true,
                            new IssueBase("DRATATIX_AGE_DATE_GRADE_ISSUE", oDetail, oDetail.OrderLineNumber.ToString(), strMsg));
                        }
                        else if (GenderMsg == "WARNING" || returnMsg == "WARNING" || GradeMsg == "WARNING")
                        {
                            if (returnMsg == "WARNING" || GenderMsg == "WARNING")
                            {
                                // No result is ERROR in this branch, so a non-empty returnMsg is
                                // treated as an age warning. OverrideAgeGradeFlag drops the age
                                // part and OverrideGenderFlag drops the gender part. Two warnings
                                // with no overrides give "Age & Gender".
                                strMsg = !string.IsNullOrEmpty(returnMsg) && !oDetail.OverrideAgeGradeFlag ? "Age " : string.Empty;

                                if (!oDetail.OverrideGenderFlag)
                                {
                                    if (strMsg.Length > 0)
                                        strMsg += !string.IsNullOrEmpty(GenderMsg) ? "& Gender" : string.Empty;
                                    else
                                        strMsg = !string.IsNullOrEmpty(GenderMsg) ? "Gender" : string.Empty;
                                }

                                // If both parts were overridden, the message is empty and no
                                // question is asked.
                                if (!string.IsNullOrEmpty(strMsg))
                                {
                                    strMsg = string.Format("{0} does not meet the {1} requirements of the order line {2}, {3}. What do you want to do? ", oDetail.ShipCustomer.LabelName, strMsg, oDetail.OrderLineNumber, oDetail.Product.ShortName);
                                    // The key is built from the issue type, the line and its line
                                    // number, and the answer is looked up in the line's own issue
                                    // list.
                                    issueKey = IssueBase.GetIssueKey("AGE_GENDER_YES_NO_ISSUE", oDetail, oDetail.OrderLineNumber.ToString());
                                    existingIssue = oDetail.ValidationIssues[issueKey];

                                    // A question is raised only when none exists for this line and
                                    // the line has not already been marked by an earlier Yes.
                                    if (existingIssue == null && !oDetail.IsAgeGenderIssueRaised)
                                    {
                                        ValidationIssues.Assert(
                                        true,
                                        new IssueBase("AGE_GENDER_YES_NO_ISSUE", oDetail, oDetail.OrderLineNumber.ToString(), strMsg));
                                    }
                                    else if (existingIssue.Responded && existingIssue.Response.StandardResponseValue == StandardResponseEnum.Yes)
                                    {
                                        // A Yes answer is stored on the line, so a later pass in
                                        // which no issue is present does not ask again.
                                        oDetail.IsAgeGenderIssueRaised = true;
                                    }
                                    else if (existingIssue.Responded && existingIssue.Response.StandardResponseValue == StandardResponseEnum.No && !oDetail.IsAgeGenderIssueRaised)
                                    {
                                        strOrderdNum += string.Concat(oDetail.OrderLineNumber, ",");
                                    }
                                }
                            }

                            // The grade warning is asked as a separate question from age/gender.
                            // OverrideAgeGradeFlag also suppresses it.
                            if (GradeMsg == "WARNING" && !oDetail.OverrideAgeGradeFlag)
                            {
                                strMsg = "Grade";
                                strMsg = string.Format("{0} does not have an assigned {1} of the order line {2}, {3}. What do you want to do? ", oDetail.ShipCustomer.LabelName, strMsg, oDetail.OrderLineNumber, oDetail.Product.ShortName);
                                issueKey = IssueBase.GetIssueKey("GRADE_YES_NO_ISSUE", oDetail, oDetail.OrderLineNumber.ToString());
                                existingIssue = oDetail.ValidationIssues[issueKey];

                                if (existingIssue == null && !oDetail.IsGradeIssueRaised)
                                {
                                    // The product's min and max grade are attached to the
                                    // question. If the product has no detail record, they keep the
                                    // values from an earlier line or stay empty.
                                    if (oDetail.Product.DRATATIXProductDetail != null)
                                    {
                                        strMinGrade = oDetail.Product.DRATATIXProductDetail.DRATATIXMinGrade;
                                        strMaxGrade = oDetail.Product.DRATATIXProductDetail.DRATATIXMaxGrade;
                                    }
                                    IssueBase issue = new IssueBase("GRADE_YES_NO_ISSUE", oDetail, oDetail.OrderLineNumber.ToString(), strMsg);
                                    issue.SetAdditionalInfoValue<string>("MinGrade", strMinGrade);
                                    issue.SetAdditionalInfoValue<string>("MaxGrade", strMaxGrade);
                                    ValidationIssues.Add(issue);
                                }
                                else if (existingIssue.Responded && existingIssue.Response.StandardResponseValue == StandardResponseEnum.Yes)
                                {
                                    // On Yes, the grade chosen in the response (additional info
                                    // "Grade") is copied to the line. The line is then marked so
                                    // the question is not raised again.
                                    oDetail.DRATATIXGrade = existingIssue.GetAdditionalInfoValue<string>("Grade");
                                    oDetail.IsGradeIssueRaised = true;
                                }
                            }
                        }
                    }
                }
                // A length above 1 means at least one "n," entry was queued. The trailing comma is
                // cut, so "2,5," becomes "2,5", and Delete is called with 2 and then with 5.
                if (strOrderdNum.Length > 1)
                {
                    strOrderdNum = strOrderdNum.Substring(0, strOrderdNum.Length - 1);
                    string[] strArrOrdNum = strOrderdNum.Split(',');
                    for (int iIndex = 0; iIndex < strArrOrdNum.Length; iIndex++)
                    {
                        Delete(Convert.ToInt32(strArrOrdNum[iIndex]));
                    }
                }
            }
        }

        /// <summary>
        /// A mismatch is flagged only when the product detail names a gender and the ship-to
        /// customer's individual record has a different GenderCode. A missing product, detail,
        /// customer or individual record counts as passing. An enforced gender gives ERROR,
        /// otherwise the result is WARNING.
        /// </summary>
        private string ValidateGender(OrderDetail Detail)
        {
            string returnMsg = string.Empty;

            if (Detail.Subsystem == "MTG" || Detail.Subsystem == "PCK" || Detail.Subsystem == "MBR")
            {
                if (Detail.Product != null && Detail.Product.DRATATIXProductDetail != null &&
                    !string.IsNullOrEmpty(Detail.Product.DRATATIXProductDetail.DRATATIXGender) &&
                    Detail.ShipCustomer != null && Detail.ShipCustomer.IndividualCustomerInfo != null &&
                    Detail.ShipCustomer.IndividualCustomerInfo.GenderCode != Detail.Product.DRATATIXProductDetail.DRATATIXGender)
                {
                    if (Detail.Product.DRATATIXProductDetail.DRATATIXEnforceGender)
                        returnMsg = "ERROR";
                    else
                        returnMsg = "WARNING";
                }
            }
            return returnMsg;
        }

        /// <summary>
        /// Only meeting lines are checked; other subsystems return an empty string. Grade codes
        /// from the product detail and the line's preferences are looked up in the MTG
        /// USR_SCHOOLGRADE application codes. They are compared through the integer in each code's
        /// Option1.
        /// </summary>
        private string ValidateGrade(OrderDetail Detail)
        {
            string returnMsg = string.Empty;

            string strMinGrade = string.Empty;
            string strMaxGrade = string.Empty;
            string strMemberGrade = string.Empty;

            int iMinGrade = 0;
            int iMaxGrade = 0;
            int iMemberGrade = 0;

            bool bEnforceGrade = false;
            bool bIsInvalidValue = false;


            if (Detail.Subsystem == "MTG")
            {
                if (Detail.Product.DRATATIXProductDetail != null)
                {
                    strMinGrade = Detail.Product.DRATATIXProductDetail.DRATATIXMinGrade;
                    strMaxGrade = Detail.Product.DRATATIXProductDetail.DRATATIXMaxGrade;
                    bEnforceGrade = Detail.Product.DRATATIXProductDetail.DRATATIXEnforceGrade;
                }

                if (Detail.DRATATIXPreferences != null)
                {
                    strMemberGrade = Detail.DRATATIXPreferences.DRATATIXGrade;
                }

                if (!string.IsNullOrWhiteSpace(strMinGrade))
                {
                    // A code that is found but whose Option1 is not an integer sets the bound to
                    // -1, which turns off the comparison below. A code that is not found leaves
                    // the bound at 0.
                    CachedApplicationCode code = CachedApplicationCode.GetCachedData(new BusinessContext(AddModOperatorAlias, OrganizationId, OrganizationUnitId), "MTG", "USR_SCHOOLGRADE", strMinGrade);
                    if (code != null)
                    {
                        if (!Int32.TryParse(code.Option1, out iMinGrade))
                        {
                            iMinGrade = -1;
                        }
                    }
                }

                if (!string.IsNullOrWhiteSpace(strMemberGrade))
                {
                    CachedApplicationCode code = CachedApplicationCode.GetCachedData(new BusinessContext(AddModOperatorAlias, OrganizationId, OrganizationUnitId), "MTG", "USR_SCHOOLGRADE", strMemberGrade);
                    if (code != null)
                    {
                        if (!Int32.TryParse(code.Option1, out iMemberGrade))
                        {
                            iMemberGrade = -1;
                        }
                    }
                }
                else if (string.IsNullOrWhiteSpace(strMemberGrade) && string.IsNullOrWhiteSpace(strMinGrade) && string.IsNullOrWhiteSpace(strMaxGrade))
                {
                    // When the member, min and max grades are all blank, -1 turns the check off.
                    iMemberGrade = -1;
                }
                else
                {
                    // When the member grade is blank but a product bound is set, -2 falls below
                    // any bound of 0 or more. For example, a min of 3 flags the line.
                    iMemberGrade = -2;
                }

                if (!string.IsNullOrWhiteSpace(strMaxGrade))
                {
                    CachedApplicationCode code = CachedApplicationCode.GetCachedData(new BusinessContext(AddModOperatorAlias, OrganizationId, OrganizationUnitId), "MTG", "USR_SCHOOLGRADE", strMaxGrade);
                    if (code != null)
                    {
                        if (!Int32.TryParse(code.Option1, out iMaxGrade))
                        {
                            iMaxGrade = -1;
                        }
                    }
                }
                else
                {
                    // Without a max grade the upper bound equals the member grade, so only the
                    // minimum is tested.
                    iMaxGrade = iMemberGrade;
                }

                // For example, with min 3, max 5 and member 6, 6 > 5, so the result is ERROR when
                // DRATATIXEnforceGrade is set and WARNING otherwise. A member grade of 4 passes.
                if (iMinGrade != -1 && iMaxGrade != -1 && iMemberGrade != -1)
                {
                    bIsInvalidValue = iMemberGrade < iMinGrade || iMemberGrade > iMaxGrade;
                    if (bIsInvalidValue)
                    {
                        if (bEnforceGrade)
                        {
                            returnMsg = "ERROR";
                        }
                        else
                        {
                            returnMsg = "WARNING";
                        }
                    }
                }
            }
            return returnMsg;
        }

    }
}
