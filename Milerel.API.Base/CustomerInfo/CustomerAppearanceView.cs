/*
 * Extends the generated appearance view with a MeetingName that prefers the product's long name,
 * falls back to the view's own LongName, and caches the result in a private field.
 */
#region using statements

using System;
using System.ComponentModel;
using System.Data;
using System.Web;
using System.Runtime.Serialization;
using System.Xml.Serialization;

using TIMSS;
using TIMSS.Common;
using TIMSS.SqlObjects;

using Milerel.API;
using Milerel.API.Core;

using Milerel.API.Core.Validation;

using Milerel.API.Generated;
using Milerel.API.Generated.GlobalDataCacheInfo;

using Milerel.UserManagement;
using Milerel.Logging;

#endregion

namespace Milerel.API.Base.CustomerInfo
{
	[Serializable()]
	public class CustomerAppearanceView : Milerel.API.Generated.CustomerInfo.CustomerAppearanceView
	{
		#region private variables

		private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

        /// <summary>
        /// Cached MeetingName value; an empty string means it has not been computed yet.
        /// </summary>
        private string _meetingName = string.Empty;
		private string _tableNameFilter = string.Empty;
		#endregion

		public CustomerAppearanceView(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		public CustomerAppearanceView()
		{
		}

		public CustomerAppearanceView(BusinessObjectCollection Container)
			: base(Container)
		{
		}

		public CustomerAppearanceView(BusinessObjectCollection Container, DataRow Row)
			: base(Container, Row)
		{
		}

		public CustomerAppearanceView(Schema Schema)
			: base(Schema)
		{
		}

        public override string MeetingName
        {
            get
            {
                // Recomputed on every read while empty, so an empty long name is never cached;
                // once a non-empty name is stored, later changes to Product or LongName are not
                // reflected.
                if (string.IsNullOrEmpty(_meetingName))
                {
                    // A loaded Product's LongName wins; with no Product the view's own LongName is
                    // used.
                    _meetingName = Product == null ? LongName : Product.LongName;
                }

                return _meetingName;
            }
        }

	}
}
