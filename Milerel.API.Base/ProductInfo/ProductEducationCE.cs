using System;
using Milerel.API.Generated.ProductInfo;
using Milerel.Logging;
using System.Data;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using System.Runtime.Serialization;
using System.Data.Common;
using System.Linq;
using TIMSS.Common;

namespace Milerel.API.Base.ProductInfo
{
	[Serializable]
	public class ProductEducationCE : Milerel.API.Generated.ProductInfo.ProductEducationCE
	{
		#region Constructors

		/// <summary> Constructor for serialization. </summary>
		public ProductEducationCE(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		/// <summary>
		/// Empty constructor necessary for serialization of each BusinessObject.  Do not remove--other methods that call
		/// New() depend on this signature.
		/// </summary>
		public ProductEducationCE()
			: base()
		{
		}

		/// <summary> Constructor for serialization. </summary>
		public ProductEducationCE(BusinessObjectCollection Container)
			: base(Container)
		{
		}

		/// <summary> Constructor for serialization. </summary>
		public ProductEducationCE(BusinessObjectCollection Container, System.Data.DataRow Row)
			: base(Container, Row)
		{
		}

		/// <summary> Constructor for serialization. </summary>
		public ProductEducationCE(Schema Schema)
			: base(Schema)
		{
		}

		#endregion

		#region Methods

		/// <summary>
		/// After fill for ProductEducationCE
		/// </summary>
		public override void OnFillComplete()
		{
			base.OnFillComplete();
			// The credit type is locked once the record is loaded, so existing rows keep their
			// type, and duplicate checking relies on this.
			this.set_ReadOnly("CECreditTypeCode", true);
		}

		/// <summary>
		/// Validate ProductEducationCE
		/// </summary>
		public override void Validate()
		{
			base.Validate();
			// Zero credits is refused; negative values are not caught by this check.
			this.ValidationIssues.Assert(this.CECredits == decimal.Zero, new IssueBase("PRODUCT_INVALID_CE_CREDIT_ISSUE", this, null, null));
			// Each credit type may appear only once per product.
			this.ValidationIssues.Assert(!this.IsCreditTypeValid(), new IssueBase("PRODUCT_CREDIT_TYPE_ALREADY_EXISTS_ISSUE", this, null, new string[] { this.CECreditTypeCode }));
		}

		/// <summary>
		/// Filter for related objects on create
		/// </summary>
		protected override Milerel.API.Core.Filter FilterForRelatedObjectsOnCreate
		{
			get
			{
				return this.AppendFilterForRelatedObjects();
			}
		}

		/// <summary>
		/// Filter for related objects on update
		/// </summary>
		protected override Milerel.API.Core.Filter FilterForRelatedObjectsOnUpdate
		{
			get
			{
				return this.AppendFilterForRelatedObjects();
			}
		}

		/// <summary>
		/// Filter for related objects on delete
		/// </summary>
		protected override Milerel.API.Core.Filter FilterForRelatedObjectsOnDelete
		{
			get
			{
				return this.AppendFilterForRelatedObjects();
			}
		}

		/// <summary>
		/// Append filter for related objects
		/// </summary>
		/// <returns>All filter for related objects</returns>
		protected virtual Milerel.API.Core.Filter AppendFilterForRelatedObjects()
		{
			// A record loaded on its own, with no parent object, filters its related objects by
			// ProductId; under a parent it uses no extra filter and the parent's relationship
			// applies.
			if (this.Container.ParentObject == null)
			{
				Filter f = new Filter(this.Schema);
				f.Add("ProductId", Convert.ToString(this.ProductId));
				return f;
			}
			return null;
		}

		/// <summary>
		/// Method to check whether credit type is valid
		/// </summary>
		/// <returns>True/False</returns>
		public virtual bool IsCreditTypeValid()
		{
			return this.Container.Cast<ProductEducationCE>()
				.Where(oECE => !Utilities.StringsEqual(this.ObjectUniqueId.ToString(), oECE.ObjectUniqueId.ToString()))
				.All(other => other.CECreditTypeCode.Length <= 0 || !Utilities.StringsEqual(other.CECreditTypeCode, this.CECreditTypeCode));
		}

		#endregion
	}
}
