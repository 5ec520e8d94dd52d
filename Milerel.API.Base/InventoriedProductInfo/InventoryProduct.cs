/*
 * Computes a product's current inventory total as the sum of OnBooksQuantity over the expanded
 * Details collection.
 */
using System;

using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;

namespace Milerel.API.Base.InventoriedProductInfo
{	
	[Serializable()]
	internal class InventoryProduct : Milerel.API.Generated.InventoriedProductInfo.InventoryProduct
	{

		public InventoryProduct(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
		}

		public InventoryProduct() : base()
		{
		}

		public InventoryProduct(BusinessObjectCollection Container) : base(Container)
		{
		}

		public InventoryProduct(BusinessObjectCollection Container, System.Data.DataRow Row) : base(Container, Row)
		{
		}

		public InventoryProduct(Schema Schema) : base(Schema)
		{
		}

		public override long GetCurrentTotalInventoryQuantity()
		{
			long lResult = 0;
			// Each expanded item is cast to InventoryProductDetail. With no details the total is
			// 0.
			foreach(InventoryProductDetail oDetail in Details.Expand())
			{
				lResult += oDetail.OnBooksQuantity;
			}			
			return lResult;
		}
	}
}
