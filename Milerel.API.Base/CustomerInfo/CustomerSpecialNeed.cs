using Milerel.API.Generated;
using System;
using Milerel.API.Core;
using Milerel.DataAccess;
using System.Data;
using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.Interfaces;
using Milerel.API.Generated.GlobalDataCacheInfo;

namespace Milerel.API.Base.CustomerInfo
{
	/// <summary>
	/// CustomerSpecialNeed is a subclass of the CustomerSpecialNeed generated class.
	/// 
	/// CUSTOMER_SPECIAL_NEEDS BusinessObject details:
	/// ___________________
	/// </summary>
	[Serializable]
	public class CustomerSpecialNeed : Milerel.API.Generated.CustomerInfo.CustomerSpecialNeed
	{

		#region constructors

		/// <summary>
		/// Deserialize (Deep clone) this BusinessObject.
		/// If the base class overrides this constructor, then this must as well.
		/// </summary>
		/// <param name="info"></param>
		/// <param name="context"></param>
		public CustomerSpecialNeed(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
			: base(info, context)
		{ }
		public CustomerSpecialNeed()
			: base()
		{ }

		public CustomerSpecialNeed(Milerel.API.Core.BusinessObjectCollection Container) : base(Container) { }
		public CustomerSpecialNeed(Milerel.API.Core.BusinessObjectCollection Container, System.Data.DataRow Row)
			: base(Container, Row)
		{ }
		public CustomerSpecialNeed(Milerel.API.Core.Schema Schema)
			: base(Schema)
		{ }

        #endregion

        #region functions

        public void SetNeedCode()
        {
            // Without a need code there is nothing to look up and the description is left as it
            // is.
            if (!string.IsNullOrEmpty(NeedCode))
            {
                CachedApplicationSubCode needCode = CachedApplicationSubCode.GetCachedData(BusinessContext, "CUS", "SPECIAL_NEEDS", NeedTypeCode, NeedCode);
                // A description the user already entered is kept; the cached code's description
                // only fills an empty one.
                if (needCode != null && string.IsNullOrEmpty(Description))
                {
                    Description = needCode.Description;
                }
            }
        }

        public override void Validate()
        {
            // Runs before base validation so a description filled here is already set when the
            // base rules check it.
            SetNeedCode();
            base.Validate();
        }

        #endregion
    }
}
