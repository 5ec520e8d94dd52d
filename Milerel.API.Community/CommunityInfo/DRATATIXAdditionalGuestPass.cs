using System;
using System.Runtime.Serialization;
using TIMSS.Common;
using TIMSS.Interfaces;
using Milerel.API.Core;
using Milerel.Logging;

namespace Milerel.API.Community.CommunityInfo
{
    /// <summary>
    /// Represents the DRATATIX Additional Guest Pass object
    /// </summary>
    [Serializable]
    public class DRATATIXAdditionalGuestPass : Milerel.API.Generated.CommunityInfo.DRATATIXAdditionalGuestPass
    {
        #region Constructors
        /// <summary>
        /// A constructor used on serialization
        /// </summary>
        /// <param name="info"></param>
        /// <param name="context"></param>
        public DRATATIXAdditionalGuestPass(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        /// <summary>
        /// Default Constructor 
        /// </summary>
        public DRATATIXAdditionalGuestPass()
            :base()
        {
        }

        /// <summary>
        /// This constructor is used to specify a collection which contains a reference to this object
        /// </summary>
        /// <param name="Container"></param>
        public DRATATIXAdditionalGuestPass(BusinessObjectCollection Container)
            :base(Container)
        {
        }

        /// <summary>
        /// This constructor is used to specify a collection and to base a business object off of an existing row
        /// </summary>
        /// <param name="Container"></param>
        /// <param name="Row"></param>
        public DRATATIXAdditionalGuestPass(BusinessObjectCollection Container , System.Data.DataRow Row)
            : base (Container,Row)
        {
        }

        /// <summary>
        /// This constructor is used to specify the schema to use when there is no container
        /// </summary>
        /// <param name="Schema"></param>
        public DRATATIXAdditionalGuestPass(Core.Schema Schema)
            :base(Schema)
        {
        }
        #endregion

        #region New Read Only Properties
        public override int DRATATIXTotalAvailableGuestPasses
        {
            get
            {
                // Same arithmetic as the customer's available count: total granted minus used, and
                // it may be negative.
                return this.CustomerInfo.DRATATIXTotalGuestPassCount - this.CustomerInfo.IndividualCustomerInfo.DRATATIXTotalUsedGuestPass;
            }
        }
        public override int DRATATIXTotalGuestPasses
        {
            get
            {
               return this.CustomerInfo.DRATATIXTotalGuestPassCount ;
            }
        }

        public override int DRATATIXTotalUsedGuestPasses
        {
            get
            {
                return this.CustomerInfo.IndividualCustomerInfo.DRATATIXTotalUsedGuestPass;
            }
        }

        #endregion

        private static Logger _logger = LogManager.GetLogger("Milerel.API.Community");

        // New guest passes are added to the customer's total guest pass count.
        public override IRequestSet GetCommands()
        {
           Milerel.DataAccess.RequestSet RequestSetUDs =(Milerel.DataAccess.RequestSet) base.GetCommands();

               // The customer total is incremented only when this record is inserted. Editing or
               // deleting it later does not adjust the total.
               if ( this.IsNewObjectFlag )
                 RequestSetUDs.Add(GetUpdateCommandForCustomer());

           return RequestSetUDs;
        }

        private IRequest GetUpdateCommandForCustomer()
        {
            Milerel.DataAccess.UpdateRequest updateComm = null;
            // update total guest pass in customer
            updateComm = new Milerel.DataAccess.UpdateRequest();
            updateComm.TableName = "Customer";
            // The addition is done in SQL, with NULL treated as 0, so concurrent additions
            // accumulate. Example: a stored NULL plus 5 becomes 5.
            updateComm.AddColumn("USR_Y_TOTAL_GUEST_PASS_COUNT", string.Format("ISNULL(USR_Y_TOTAL_GUEST_PASS_COUNT,0) + {0}",this.DRATATIXGuestPassCount));
            updateComm.AddColumn("modoper", Functions.QuoteString(this.AddModOperatorAlias));
            updateComm.AddColumn("moddate", Functions.QuoteString(Functions.InvariantDateFormat(Global.App.ServerDateTime)));
            updateComm.AddCondition("master_customer_id=" + Functions.QuoteString(this.MasterCustomerId));
            // sub_customer_id is written unquoted because it is numeric; master_customer_id is a
            // quoted string.
            updateComm.AddCondition("sub_customer_id =" + this.SubCustomerId);

            
            return updateComm;
        }
    }
}
