using System;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Generated;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// Partial user defined class for CommitteeCustomers
    /// You can create any number of partial User Defined Classes
    /// Please refer to the documentation in Developer Reference > API Usage > API Core Library for more information
    /// </summary>
    [Serializable]
	public class CommitteeCustomers : Milerel.API.Generated.CustomerInfo.CommitteeCustomers
    {

	    #region serialaizable data code
	    public CommitteeCustomers(SerializationInfo info, StreamingContext context)
            : base(info, context)
	    {

            /***************
             * Please note
             * *************
             * This region of the code is used to support .NET serialization. It needs to be here even if it does not have any code            * 
             **********/

	    }
	    #endregion


	    public CommitteeCustomers()
            : base()
	    {
	    }

        public CommitteeCustomers(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId)
          {
          }
        
        public CommitteeCustomers(string Name, Milerel.API.Core.BusinessObject ParentObject)
            : base(Name, ParentObject)
          {
          }

        /// <summary>
        /// Creation is delegated to the shared helper with this collection as the owner, so
        /// committee and individual collections build sub-customers the same way.
        /// </summary>
        public override Milerel.API.Generated.CustomerInfo.Customer CreateNewSubCustomer(string MasterCustomerId)
        {
            return CustomerCommon.HelperObject.CreateNewSubCustomer(this,MasterCustomerId);
        }
    }
}
