/*
 * Serializable placeholder model for constituent involvement. It adds no members to BaseViewModel,
 * and its constructor is empty.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ConstituentInvolvement
	/// </summary>
	[Serializable]
	public class ConstituentInvolvementViewModel : BaseViewModel 
	{
		public ConstituentInvolvementViewModel()
		{
		}
	}
}
