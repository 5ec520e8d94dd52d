/*
 * Adds a date-order rule to the generated customer education record, on top of the base
 * validation.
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
	public class CustomerEducation : Milerel.API.Generated.CustomerInfo.CustomerEducation
	{
		public CustomerEducation(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		public CustomerEducation()
		{
		}

		public CustomerEducation(BusinessObjectCollection Container)
			: base(Container)
		{
		}

		public CustomerEducation(BusinessObjectCollection Container, DataRow Row)
			: base(Container, Row)
		{
		}

		public CustomerEducation(Schema Schema)
			: base(Schema)
		{
		}

		/// <summary>
		///   Validate Object
		/// </summary>
		public override void Validate()
		{
			// The base rules run first. The issue is raised only when an EndDate is set and falls
			// before BeginDate. An open-ended record (EndDate at DateTime.MinValue) passes, and so
			// do equal dates. An end one day before the begin fails.
			base.Validate();

			//Rule#1: BeginDate may not be after the EndDate
			ValidationIssues.Assert(EndDate != DateTime.MinValue && EndDate < BeginDate,
				new IssueBase("BEGIN_DATE_GREATER_THAN_END_DATE_ISSUE", this));

		}



	}
}
