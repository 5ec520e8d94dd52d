using System;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Generated;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// Partial user defined class for SubgroupCustomers
    /// You can create any number of partial User Defined Classes
    /// Please refer to the documentation in Developer Reference > API Usage > API Core Library for more information
    /// </summary>
    [Serializable]
	public class SubgroupCustomers : Milerel.API.Generated.CustomerInfo.SubgroupCustomers
    {

	    #region serialaizable data code
	    /// <summary>
	    /// Kept for .NET serialization even though it adds nothing to the base constructor.
	    /// </summary>
	    public SubgroupCustomers(SerializationInfo info, StreamingContext context)
            : base(info, context)
	    {

            /***************
             * Please note
             * *************
             * This region of the code is used to support .NET serialization. It needs to be here even if it does not have any code            * 
             **********/

	    }
	    #endregion


	    /// <summary>
	    /// This type adds no behaviour to its generated base; the constructors only pass their
	    /// arguments through.
	    /// </summary>
	    public SubgroupCustomers()
            : base()
	    {
	    }

        public SubgroupCustomers(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId)
          {
          }
        
        public SubgroupCustomers(string Name, Milerel.API.Core.BusinessObject ParentObject)
            : base(Name, ParentObject)
          {
          }
        
    }
}
