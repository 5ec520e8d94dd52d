/*
 * Extends the order header collection with an OrderPreserve object that is carried through
 * serialization, a post-save hook and two ways of creating a new order. Every constructor
 * subscribes OrderMasters_AfterSave. After a successful save, each order whose
 * PostSaveTransctionRequired flag is set therefore runs ExecutePostTransferOperations.
 * CreateNewOrder with customer arguments adds a row and resolves the customer through the order
 * helper; it removes the row again when that lookup fails. The parameterless overload builds an
 * ORD001 order in the organization's currency.
 */
using System;
using System.Data;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using TIMSS.Common;
using Milerel.DataAccess;
using System.Runtime.Serialization;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.API.Generated.DatabaseInfo.Functions.ScalarValued;

namespace Milerel.API.Base.OrderInfo
{
    [Serializable]
    public class OrderMasters : Milerel.API.Generated.OrderInfo.OrderMasters
    {
        #region Private Variables
        /// <summary>
        /// Created fresh for new instances and replaced from the stream by the deserialization
        /// constructor; its key THE_PreservedOrderData must match the one written in GetObjectData.
        /// </summary>
        private Milerel.API.Base.OrderInfo.OrderPreserve _PreservedOrderData = new Milerel.API.Base.OrderInfo.OrderPreserve();
        #endregion

        #region Overloded Constructors
        public OrderMasters()
            : base()
        {
            base.AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(OrderMasters_AfterSave);
        }

        public OrderMasters(SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
            _PreservedOrderData = (Milerel.API.Base.OrderInfo.OrderPreserve)info.GetValue("THE_PreservedOrderData", typeof(Milerel.API.Base.OrderInfo.OrderPreserve));
            base.AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(OrderMasters_AfterSave);

        }

        public OrderMasters(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId)
        {
            base.AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(OrderMasters_AfterSave);
        }


        public OrderMasters(string Name, BusinessObject ParentObject)
            : base(Name, ParentObject)
        {
            base.AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(OrderMasters_AfterSave);
        }

        #endregion Overloded Constructors

        #region Public Methods
        /// <summary>
        /// Read-only reference; callers change the preserved data through the returned object,
        /// since there is no setter to replace it.
        /// </summary>
        public Milerel.API.Base.OrderInfo.OrderPreserve PreservedOrderData
        {
            get
            {
                return _PreservedOrderData;
            }
        }

        /// <summary>
        /// Does nothing when the save failed, and orders without the flag are skipped.
        /// </summary>
        private void OrderMasters_AfterSave(bool SaveSuccessful)
        {
            if (SaveSuccessful)
            {
                foreach (OrderMaster orderMaster in this)
                {
                    if (orderMaster.PostSaveTransctionRequired)
                    {
                        if (!orderMaster.ExecutePostTransferOperations())
                        {

                        }
                    }
                }

            }
        }

        #region Serialization
        public override void GetObjectData(SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
        {
            base.GetObjectData(info, context);

            // Written after the base data, under the key the deserialization constructor reads
            // back.
            info.AddValue("THE_PreservedOrderData", _PreservedOrderData, typeof(Milerel.API.Base.OrderInfo.OrderPreserve));
        }

        public override Milerel.API.Generated.OrderInfo.OrderMaster CreateNewOrder(string masterCustomerId, int subCustomerId, string billMasterCustomerId, int billSubCustomerId, string application)
        {
            GetCustomerInfoForOrderOutput cust = null;

            // For FND002, reuse the ship-to customer as the bill-to customer when none is given.
            if (application == "FND002")
            {
                if (string.IsNullOrEmpty(billMasterCustomerId))
                {
                    billMasterCustomerId = masterCustomerId;
                    billSubCustomerId = subCustomerId;
                }
            }

            // The order row is added before the customer lookup because the lookup uses its
            // organization and date; on failure the row is removed from the collection before null
            // is returned.
            OrderMaster orderMaster = (OrderMaster)Add();

            // Passes the new row's organization, unit and order date along with the ship-to and
            // bill-to ids. A null result removes the row without raising an issue. A non-empty
            // ErrorMsg raises ORD_CREATE_NEW_ORDER_ISSUE carrying that message and then removes
            // the row.
            cust =
            OrderCommon.HelperObject.GetCustomerInfoForOrderMaster(this.BusinessContext, masterCustomerId, subCustomerId, orderMaster.OrganizationId, orderMaster.OrganizationUnitId, billMasterCustomerId, billSubCustomerId, orderMaster.OrderDate);

            if (cust == null)
            {
                this.Remove(orderMaster);
                return null;
            }
            else if (cust.ErrorMsg != "")
            {
                this.ValidationIssues.Assert(true, new IssueBase("ORD_CREATE_NEW_ORDER_ISSUE", null,
                                             "CreateNewOrderError", cust.ErrorMsg));
                this.Remove(orderMaster);
                return null;
            }
            else
            {
                // Uses the ids returned by the lookup rather than the arguments, then resets the
                // rate structure before recording the application code.
                orderMaster.SetShipCustomer(cust.MasterCustomerId, cust.SubcustomerId);
                orderMaster.ResetRateStructure();
                orderMaster.Application = application;
            }
            return orderMaster;
        }
        /// <summary>
        /// Skips any customer lookup: the order is tagged ORD001, its rate structure is reset, and
        /// its currency comes from the cached organization record for the context's OrgId.
        /// </summary>
        public override Milerel.API.Generated.OrderInfo.OrderMaster CreateNewOrder()
        {
            OrderMaster orderMaster = (OrderMaster)Add();
            orderMaster.Application = "ORD001";

            orderMaster.ResetRateStructure();
            orderMaster.SetCurrencyCode(CachedApplicationOrganization.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId).CurrencyCode);
            return orderMaster;
        }
        #endregion Serialization
        #endregion Public Methods
    }
}
