/*
 * Carries a constituent's label name, master customer id, class and record type as public fields,
 * not properties. Code that reflects over properties alone does not see them.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ConstituentNameInfo
	/// </summary>
	[Serializable]
	public class ConstituentNameInfoViewModel : BaseViewModel 
	{
		public string LabelName;
		public string MasterCustomerId;
		public string CustomerClass;
		public string RecordType;
		public ConstituentNameInfoViewModel()
		{
		}
	}
}
