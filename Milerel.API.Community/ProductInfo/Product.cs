/*
 * Community product business object layered on the base product. It decides whether an MBR product
 * counts as an associate type by checking its type code against a cached application parameter. It
 * reports its org and org unit ids from its business context.
 */
using System;
using System.Linq;
using System.Runtime.Serialization;

using Milerel.API.Core;
using TIMSS.Enumerations;
using TIMSS.SqlObjects;

using Milerel.Logging;
using System.Data;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Products = Milerel.API.Base.ProductInfo;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using TIMSS.Common;


namespace Milerel.API.Community.ProductInfo
{
   [Serializable]
	public class Product : Milerel.API.Base.ProductInfo.Product
	{
		#region "Constructors"
		public Product( SerializationInfo info, StreamingContext context ) : base( info, context )
		{ }

		public Product()
		{ }

        public Product(BusinessObjectCollection Container)
			: base(Container)
		{ 
		}

        public Product(BusinessObjectCollection Container, DataRow Row)
			: base(Container, Row)
		{ 
		}

        public Product(Schema Schema)
			: base(Schema)
		{ 
		}
         #endregion

         #region Properties

        public override bool IsAssociateProductType
        {
            get
            {
                bool isAssociateProductType = false;
                string AssociateProductTypes = String.Empty;
                // Products outside the MBR subsystem, compared case-insensitively, are never
                // associate types.
                if (String.Compare(Subsystem, "MBR", true) == 0)
                {
                    if (String.IsNullOrWhiteSpace(AssociateProductTypes))
                    {
                        // The local starts empty on every access, so the MBR parameter
                        // USR_Y_ASSOCIATE_PRODUCT_TYPES is read each time; a missing or blank
                        // value falls back to A.
                        AssociateProductTypes = DRATATIXCachedApplicationParameter.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, "MBR", "USR_Y_ASSOCIATE_PRODUCT_TYPES")?.ParameterValue;
                        if (String.IsNullOrWhiteSpace(AssociateProductTypes))
                        {
                            AssociateProductTypes = "A"; //Default Associate Product Types
                        }
                        // Wrapping the list in commas and upper-casing it makes the check match
                        // whole codes only. For example, A,AF becomes ,A,AF, so type af matches
                        // ,AF, but F does not.
                        AssociateProductTypes = "," + AssociateProductTypes + ",";
                        AssociateProductTypes = AssociateProductTypes.ToUpper();
                    }

                    if (AssociateProductTypes.Contains("," + this.ProductTypeCode.ToUpper() + ","))
                    {
                        isAssociateProductType = true;
                    }
                }
                return isAssociateProductType;
            }

        }

        public override string DRATATIXOrgId
        {
            // Both id overrides follow whatever business context the product currently carries.
            get { return this.BusinessContext.OrgId; }
        }

        public override string DRATATIXOrgUnitId
        {
            get { return this.BusinessContext.OrgUnitId; }
        }

        #endregion
    }
}
