/*
 * Deletes a batch detail together with everything beneath it, working from the bottom up: for each
 * receipt, transaction details go first, then transactions, then the receipt, and finally the
 * detail itself.
 */
using System;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using TIMSS.Common;

namespace Milerel.API.Base.AccountingInfo
{
    [Serializable]
    public class ARBatchDetails : Milerel.API.Generated.AccountingInfo.ARBatchDetails
    {
        #region "Constructors"
        public ARBatchDetails(SerializationInfo info, StreamingContext context)
            : base(info, context)
        { }

        public ARBatchDetails()
            : base()
        { }

        public ARBatchDetails(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId)
        { }

        public ARBatchDetails(string Name, BusinessObject ParentObject)
            : base(Name, ParentObject)
        { }
        #endregion

        /// <summary>
        /// For Deleting child records before deleting the batch detail.
        /// </summary>
        /// <param name="index"></param>
        protected override void RemoveItem(int index)
        {
            // A detail whose CanDelete is false stays in place with no error, and none of its
            // receipts are touched.
            if (this[index].CanDelete)
            {
                Milerel.API.Generated.AccountingInfo.ARBatchDetail o = (Milerel.API.Generated.AccountingInfo.ARBatchDetail)this[index];

                // Each level is always removed at index 0 until it is empty, so a removal never
                // shifts an index still in use; every transaction must be a Base ARTransaction or
                // the cast throws.
                while (o.Receipts.Count > 0)
                {
                    foreach (Milerel.API.Core.BusinessObject o2 in o.Receipts[0].Transactions)
                    {
                        Milerel.API.Base.AccountingInfo.ARTransaction o3 = (Milerel.API.Base.AccountingInfo.ARTransaction)o2;
                        while (o3.Details.Count > 0)
                            o3.Details.RemoveAt(0);
                        
                    }
                    // Transactions are removed only after all of their details are gone, so no
                    // transaction leaves while it still holds children.
                    while(o.Receipts[0].Transactions.Count > 0)
                        o.Receipts[0].Transactions.RemoveAt(0);

                    o.Receipts.RemoveAt(0);
                }
                base.RemoveItem(index);
            }
        }
    }
}
