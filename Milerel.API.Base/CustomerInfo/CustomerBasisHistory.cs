using System;
using System.Collections.Generic;
using System.Linq;
using Milerel.API.Core;
using TIMSS;
using TIMSS.Common;
using TIMSS.Server.BusinessMessages;
using TIMSS.Enumerations;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.CustomerInfo;
using Milerel.Logging;


namespace Milerel.API.Base.CustomerInfo
{
    #region CustomerBasisHistory Class
    [Serializable()]
    public class CustomerBasisHistory : Milerel.API.Generated.CustomerInfo.CustomerBasisHistory
    {
        #region Private Declaration
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
        #endregion
        #region Constructors
        public CustomerBasisHistory(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
        {
        }
        public CustomerBasisHistory()
        {

        }
        public CustomerBasisHistory(BusinessObjectCollection Container)
            : base(Container)
        { }

        
        public CustomerBasisHistory(BusinessObjectCollection Container, System.Data.DataRow Row)
            : base(Container, Row)
        { }

        public CustomerBasisHistory(Schema Schema)
            : base(Schema)
        { }

        #endregion

        public override void BeforeValidate()
        {
            base.BeforeValidate();

            //do not do this if user has simply click on Logical delete button
            if (this.IsNewObjectFlag || !Utilities.StringsEqual(BasisTypeCode, Convert.ToString(get_GetOriginalPropertyValue(CustomerBasisHistoryPropertyInfo.BasisTypeCode.PropertyName))))
            {
                set_ReadOnly(CustomerBasisHistoryPropertyInfo.BasisValue.PropertyName, false);
                set_ReadOnly(CustomerBasisHistoryPropertyInfo.BasisDate.PropertyName, false);
                
                if (Utilities.StringsEqual(BasisTypeCode, "date",true))
                {
                    SetNull(CustomerBasisHistoryPropertyInfo.BasisValue.PropertyName);
                }

                if (Utilities.StringsEqual(BasisTypeCode, "value",true))
                {
                    SetNull(CustomerBasisHistoryPropertyInfo.BasisDate.PropertyName);
                }

                set_ReadOnly(CustomerBasisHistoryPropertyInfo.BasisValue.PropertyName, !Utilities.StringsEqual(BasisTypeCode, "value",true));
                set_ReadOnly(CustomerBasisHistoryPropertyInfo.BasisDate.PropertyName, !Utilities.StringsEqual(BasisTypeCode, "date",true));

                set_Required(CustomerBasisHistoryPropertyInfo.BasisValue.PropertyName, Utilities.StringsEqual(BasisTypeCode, "value",true));
                set_Required(CustomerBasisHistoryPropertyInfo.BasisDate.PropertyName, Utilities.StringsEqual(BasisTypeCode, "date",true));
            }
        }

        public override void Validate()
        {
            base.Validate();

            //assert if end date is before start date
            ValidationIssues.Assert(EndDate != DateTime.MinValue && StartDate > EndDate, new IssueBase("BASIS_HISTORY_START_END_DATE_ISSUE", this));
            // Any confirmation question for renewed pro-forma orders is raised or answered before
            // the duplicate check.
            RaiseRecalculationIssue();

            // The duplicate lookup runs for new records, a changed category, or a changed start
            // date, and skips unchanged saved records.
            if (!(!this.IsNewObjectFlag && Utilities.StringsEqual(get_GetOriginalPropertyValue(CustomerBasisHistoryPropertyInfo.BasisCategoryCode.PropertyName).ToString(), BasisCategoryCode, true))
                || !Utilities.StringsEqual(get_GetOriginalPropertyValue(CustomerBasisHistoryPropertyInfo.StartDate.PropertyName).ToString(), StartDate.ToString(), true))

            {
                //This query will return duplicate records if basiscategorycode and startdate combination is shared among different master/sub customer id
                ValidationIssues.Assert(CustomerCommon.HelperObject.IsDuplicateDuesBasisRecordExists(MasterCustomerId, SubCustomerId, BasisCategoryCode, StartDate, this.BusinessContext.OrgId, this), new IssueBase("BASIS_HISTORY_ALREADY_EXISTS", this, "BASIS_HISTORY_ALREADY_EXISTS"));
            }
        }

        /// <summary>
        /// Name of the method : CanDelete
        /// </summary>
        /// <returns>bool</returns>
        public override bool CanDelete
        {
            get
            {
                bool blnFlag=base.CanDelete;

                if (blnFlag)
                {
                    // Deletion is blocked while the recalculation confirmation is still pending.
                    blnFlag = !RaiseRecalculationIssue();
                }

                return blnFlag;
            }
        }

        /// <summary>
        /// When ever a CustomerBasisHistory is removed the next one in the date sequence has to be updated (Updation of startdate field)
        /// This is used while deleting the CustomerBasisHistory
        /// </summary>
        protected override Filter FilterForRelatedObjectsOnDelete
        {
            get
            {
                // Deleting looks at every history row of the same master/sub customer so the next
                // period's start date can be adjusted.
                Filter filter = new Filter(this.Schema);
                filter.Add(CustomerBasisHistoryPropertyInfo.MasterCustomerId.PropertyName, MasterCustomerId);
                filter.Add(CustomerBasisHistoryPropertyInfo.SubCustomerId.PropertyName, SubCustomerId.ToString());

                return filter;
            }
        }

        /// <summary>
        /// When ever a CustomerBasisHistory is created the previous one in the date sequence has to be updated (Updation of End date field)
        /// This is used while creating the CustomerBasisHistory
        /// </summary>
        protected override Filter FilterForRelatedObjectsOnCreate
        {
            get
            {
                Filter filter = new Filter(this.Schema);
                filter.Add(CustomerBasisHistoryPropertyInfo.MasterCustomerId.PropertyName, MasterCustomerId);
                filter.Add(CustomerBasisHistoryPropertyInfo.SubCustomerId.PropertyName, SubCustomerId.ToString());
                return filter;
            }
        }

        /// <summary>
        /// When ever a CustomerBasisHistory is updated the next and previous one in the date sequence has to be updated
        /// (Updation of startdate and End date field)
        /// This is used while updating the CustomerBasisHistory
        /// </summary>
        protected override Filter FilterForRelatedObjectsOnUpdate
        {
            get
            {
                // Neighbours are reloaded only when the start date moved; null means nothing
                // related needs updating.
                if (this.get_IsPropertyValueChanged(CustomerBasisHistoryPropertyInfo.StartDate.PropertyName))
                {
                    Filter filter = new Filter(this.Schema);
                    filter.Add(CustomerBasisHistoryPropertyInfo.MasterCustomerId.PropertyName, MasterCustomerId);
                    filter.Add(CustomerBasisHistoryPropertyInfo.SubCustomerId.PropertyName, SubCustomerId.ToString());
                    return filter;
                }
                return null;
            }

        }

        /// <summary>
        /// Name of the method : IsRenewedProformaOrderExists
        /// This method will check if any processed renewed performa order exists for this customer or not 
        /// </summary>
        /// <returns>bool</returns>
        /// 
        protected virtual bool IsRenewedProformaOrderExists()
        {
            bool blnFlag = false;

            // With no master customer there is nothing to look up and the answer is false.
            if(!string.IsNullOrEmpty(MasterCustomerId))
            {
                //In order to recalculate any processed proforma and renewed order, 
                //there must exist order detail with status = "P" and original order number being not null
                string strSQLQuery = string.Format("Select Count(1) reccount "
                    + "from order_detail(Nolock) "
                    + "where Line_Status_Code = 'P' and Dues_Schedule_Id is not NULL and Original_Order_No is not NULL "
                    + "and ship_master_customer_id={0} and ship_sub_customer_id={1}",
                    Functions.QuoteString(MasterCustomerId),
                    SubCustomerId);

                System.Data.DataSet oDataSet = Common.ReturnDataTableQuery(
                                                new Milerel.DataAccess.SimpleRequest("count", strSQLQuery), this);

                if (oDataSet != null && oDataSet.Tables.Count > 0 && oDataSet.Tables[0].Rows.Count > 0
                    && Convert.ToInt32(oDataSet.Tables[0].Rows[0]["reccount"]) > 0)
                {
                   blnFlag = true;
                }
            }

            return blnFlag;
        }

        /// <summary>
        /// Name of the method : RaiseRecalculationIssue
        /// This method will raise issue to if performa order exists for this cusomer, if exists and 
        /// until we get the user confirmation value will return as True
        /// </summary>
        /// <returns>bool</returns>
        /// 
        protected virtual bool RaiseRecalculationIssue()
        {
            // The key depends only on the issue name and this object, so a repeat pass finds the
            // issue raised earlier.
            string strIssueKey = IssueBase.GetIssueKey("CONFIRM_RENEWED_PROFORMA_ORDER_RECALCULATION_ISSUE", this);
            bool blnIssueExists = false;
            //Cast the container as Customerbasishistories(BOC of CustomerBasisHistory) to hold values at higher level
            CustomerBasisHistories oCustomerBasisHistoriesCollection = this.Container as CustomerBasisHistories;

            //this issue will be raised when this object is deleted or update(basiscategorycode and startdate)
            //and performa order exists for this customer, ask for user confirmation
            if (!oCustomerBasisHistoriesCollection.CanRecalculatePerformaOrder && IsRenewedProformaOrderExists())
            {
                string strResponseValue = "";
                
                // The first pass raises the question and returns true; a later pass reads the
                // answer and returns false once it has been given.
                if(!ValidationIssues.Contains(strIssueKey))
                {
                    ValidationIssues.Assert(true, new IssueBase("CONFIRM_RENEWED_PROFORMA_ORDER_RECALCULATION_ISSUE", this));
                    blnIssueExists = true;
                }
                else
                {
                    if (ValidationIssues.HandleResponseRequiredIssue(strIssueKey, ref strResponseValue, new string[] { string.Empty }, new string[] { "yes", "no" }))
                    {
                        //store the user confirmation at higher level
                        oCustomerBasisHistoriesCollection.CanRecalculatePerformaOrder = !Utilities.StringsEqual(strResponseValue.ToLower(), "no");

                        //store the basis history record being completed on which this validation issue was raised, only if user has confirmed
                        if (oCustomerBasisHistoriesCollection.CanRecalculatePerformaOrder)
                        {
                            oCustomerBasisHistoriesCollection.MasterCustomerId = MasterCustomerId;
                            oCustomerBasisHistoriesCollection.SubCustomerId = SubCustomerId;
                        }
                    }
                    else
                    {
                        blnIssueExists = true;
                    }
                }
            }
            else
            {
                // The question no longer applies, so a stale issue from an earlier pass is
                // dropped.
                ValidationIssues.Remove(strIssueKey);
            }

            return blnIssueExists;
        }
    }
    #endregion
}
