/*
 * Guards removal from the exhibition product collection. Each RemoveItem call runs ValidateRemove
 * on the product at that index, then has the base class remove it. Only products that are not new
 * are checked: first for existing orders, and then, depending on product type, for dependent
 * records.
 */
using System;

using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.Logging;

namespace Milerel.API.Base.ExhibitionInfo
{	
	[Serializable()]
	public class ExhibitionProducts : Milerel.API.Generated.ExhibitionInfo.ExhibitionProducts 
	{

		private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

		public ExhibitionProducts(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
		}

		public ExhibitionProducts() : base()
		{
		}

		public ExhibitionProducts(String UserId, String OrgId, String OrgUnitId) : base(UserId, OrgId, OrgUnitId)
		{
		}

		public ExhibitionProducts(String Name, BusinessObject ParentObject) : base(Name, ParentObject)
		{
		}

		protected override void RemoveItem(int index)
		{
			_logger.Debug("Start method: RemoveItem");

			ExhibitionProduct oXBTProduct = (ExhibitionProduct )this[index];
			this.ValidateRemove(oXBTProduct);
			base.RemoveItem(index);

			_logger.Debug("End method: RemoveItem");
		}

		public virtual void ValidateRemove(ExhibitionProduct oXBTProduct)
		{
			_logger.Debug("Start method: ValidateRemove");

			// New products have no orders or dependent records stored against them, so they skip
			// all checks.
			if (!oXBTProduct.IsNewObjectFlag)
			{
				// When orders exist, the type-specific checks are skipped. Otherwise the same
				// issue code is passed to Assert with false.
				if (oXBTProduct.IsOrderExist())
				{
					ValidationIssues.Assert(true, new IssueBase("XBT_PRODUCT_HAS_ORDERS", null, string.Empty, null));
					return;			
				}
				ValidationIssues.Assert(false, new IssueBase("XBT_PRODUCT_HAS_ORDERS", null, string.Empty, null));				
				// Type codes are compared upper-cased, so "booth" matches "BOOTH". Any other type
				// gets no further check.
				switch (oXBTProduct.ProductInfo.ProductTypeCode.ToUpper())
				{
					case "EXHIBITION" :
						ValidationIssues.Assert((oXBTProduct.BoothRequests.Count > 0 || oXBTProduct.ProductInfo.SubProducts.Count > 0 || oXBTProduct.SpaceCredits.Count > 0), new IssueBase("XBT_PRODUCT_DETAILS_EXIST", null, string.Empty, null));
						break;
					case "BOOTH" :																	
						ValidationIssues.Assert((oXBTProduct.ExhibitionBooths.Count > 0), new IssueBase("XBT_PRODUCT_BOOTHS_DEFINED", null, string.Empty, null));
						break;
				}
			}

			_logger.Debug("End method: ValidateRemove");
		}
	}
}
