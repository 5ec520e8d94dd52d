/*
 * Exposes a detail row's net availability as available stock minus backordered stock.
 */
using System;

using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;

namespace Milerel.API.Base.InventoriedProductInfo
{	
	[Serializable()]
	internal class InventoryProductDetail : Milerel.API.Generated.InventoriedProductInfo.InventoryProductDetail 
	{

		public InventoryProductDetail(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
		}

		public InventoryProductDetail() : base()
		{
		}

		public InventoryProductDetail(BusinessObjectCollection Container) : base(Container)
		{
		}

		public InventoryProductDetail(BusinessObjectCollection Container, System.Data.DataRow Row) : base(Container, Row)
		{
		}

		public InventoryProductDetail(Schema Schema) : base(Schema)
		{
		}

		public override long NetAvailableQuantity
		{
			get
			{
				// The result is not clamped at zero: 5 available and 8 backordered give -3.
				return AvailableQuantity - BackorderedQuantity;
			}
		}
	}
}
