/*
 * Name-and-address model for a constituent. It carries the id and class, a list of class choices,
 * an address placeholder, a parent-search context and lookup, and a result type and message. The
 * constructor creates each nested object and the class list empty, so subclasses such as the
 * company model inherit ready instances.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.CustomerAddress;
using Milerel.Web.Common.Models;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ConstituentNameAndAddress
	/// </summary>
	[Serializable]
	public class ConstituentNameAndAddressViewModel : Contexts.ModuleContext 
	{
		/// <summary>
		/// Public backing field for ConstituentClasses, so writing either the field or the property
		/// changes the same list. Assigning null through either leaves it null.
		/// </summary>
		public List<LookUpTypeViewModel> _constituentClasses;

		[ApiMap("MasterCustomerId")]
		public string ConstituentID {get; set;}

		[ApiMap("CustomerClassCode")]
		public string ConstituentClass {get; set;}

		public string DefaultPrefix {get; set;}

		public bool InSearchContext {get; set;}

		public string RedirectionContext {get; set;}

		public CustomerAddressPlaceHolderInfoVM CustomerAddressPlaceHolderInfoViewModel { get; set; }

		public List<LookUpTypeViewModel> ConstituentClasses
		{
			get {
				return this._constituentClasses;
			}
			set {
				this._constituentClasses = value;
			}
		}

		public GenericLookUpViewModel GenericParentSearchVm { get; set; }

		/// <summary>
		/// ResultType and ResultMessage hold an outcome to report; nothing in this class sets them.
		/// </summary>
		public ResultType ResultType {get; set;}

		public string ResultMessage {get; set;}

		public IndividualParentSearchContext ParentSearchContext { get; set; } 

		public ConstituentNameAndAddressViewModel()
		{
			this.CustomerAddressPlaceHolderInfoViewModel = new CustomerAddressPlaceHolderInfoVM();			
			// Sets the backing field directly, which has the same effect as going through the
			// ConstituentClasses property.
			_constituentClasses = new List<LookUpTypeViewModel>();
			this.ParentSearchContext = new IndividualParentSearchContext();
			this.GenericParentSearchVm = new GenericLookUpViewModel();
		}
	}
}
