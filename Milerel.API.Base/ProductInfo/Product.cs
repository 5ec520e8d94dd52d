using System;
using Milerel.API.Generated.ProductInfo;
using Milerel.Logging;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using TIMSS.Common;
using Milerel.API.Generated;
using System.Runtime.Serialization;

namespace Milerel.API.Base.ProductInfo
{
	[Serializable]
	public class Product : Milerel.API.Generated.ProductInfo.Product
	{
		#region Logger
	
		private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

		#endregion


		#region Constructors

		/// <summary> Constructor for serialization. </summary>
		public Product(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		/// <summary>
		/// Empty constructor necessary for serialization of each BusinessObject.  Do not remove--other methods that call
		/// New() depend on this signature.
		/// </summary>
		public Product()
			: base()
		{
		}

		/// <summary> Constructor for serialization. </summary>
		public Product(BusinessObjectCollection Container)
			: base(Container)
		{
		}

		/// <summary> Constructor for serialization. </summary>
		public Product(BusinessObjectCollection Container, System.Data.DataRow Row)
			: base(Container, Row)
		{
		}

		/// <summary> Constructor for serialization. </summary>
		public Product(Schema Schema)
			: base(Schema)
		{
		}


		#endregion

		#region Properties
		
		/// <summary>
		/// Verifies whether Fnd product requires require account setup
		/// </summary>
		public override bool IsAccountSetupRequiredForFNDProduct
		{
			get
			{
				// Planned giving, memo and cash fundraising products need no account setup.
				return this.IsFNDProduct && !Utilities.StringInArr(ProductTypeCode, new string[] { "PLANNEDGIVING", "MEMO", "CASH" });
			}
		}

		/// <summary>
		/// Verifies whether product is from Fundraising subsystem
		/// </summary>
		public override bool IsFNDProduct
		{
			get
			{
				// Package and umbrella products are never treated as belonging to a subsystem,
				// even if their subsystem code matches.
				return Subsystem == "FND" && !IsPackageProduct && !IsUmbrellaProduct;
			}
		}

		/// <summary>
		/// Verifies whether product is a Component Only Standing Product
		/// </summary>
		public override bool IsComponentOnlyStandingProduct
		{
			get
			{
				return IsINVProduct && Utilities.StringsEqual(ProductTypeCode, "S") && Utilities.StringsEqual(PricingMethodCode, "COMP");
			}
		}

		/// <summary>
		/// Verifies whether product is Parent Product or not
		/// </summary>
		public override bool IsParentProduct
		{
			get
			{
				return Utilities.StringsEqual(ParentProduct, ProductCode);
			}
		}

		/// <summary>
		/// Verifies whether product is from Inventory subsystem
		/// </summary>
		public override bool IsINVProduct
		{
			get
			{
				return Subsystem == "INV" && !IsPackageProduct && !IsUmbrellaProduct;
			}
		}

		/// <summary>
		/// Verifies whether product is from Facility subsystem
		/// </summary>
		public override bool IsFACProduct
		{
			get
			{
				return Subsystem == "FAC" && !IsPackageProduct && !IsUmbrellaProduct;
			}
		}

		/// <summary>
		/// Verifies whether product is from Meeting subsystem
		/// </summary>
		public override bool IsMTGProduct
		{
			get
			{
				return Subsystem == "MTG" && !IsPackageProduct && !IsUmbrellaProduct;
			}
		}

		/// <summary>
		/// - Is this a Package product?
		/// </summary>
		public override bool IsPackageProduct
		{
			get
			{
				// Reads the raw row so that a DBNull type code gives false and does not throw.
				if (SourceRow["product_type_code"] != DBNull.Value && Convert.ToString(SourceRow["product_type_code"]) == "P")
				{
					return true;
				}
				else
				{
					return false;
				}
			}
		}

		/// <summary>
		/// - Is this a Umbrella product?
		/// </summary>
		public override bool IsUmbrellaProduct
		{
			get
			{
				if (SourceRow["product_type_code"] != DBNull.Value && Convert.ToString(SourceRow["product_type_code"]) == "U")
				{
					return true;
				}
				else
				{
					return false;
				}
			}
		}

		/// <summary>
		/// Products that share this product's parent product, excluding this product
		/// </summary>
		public override Milerel.API.Generated.ProductInfo.Products SubProducts
		{
			get
			{
				Milerel.API.Generated.ProductInfo.Products oSubProducts = (Milerel.API.Generated.ProductInfo.Products)GetCollectionReadOnly(TIMSS.Enumerations.NamespaceEnum.ProductInfo, "Products");
				// All products with the same parent except this one; membership and advertising
				// products also leave out master products.
				oSubProducts.Filter.Add("ParentProduct", ParentProduct);
				oSubProducts.Filter.Add("ProductCode", TIMSS.Enumerations.QueryOperatorEnum.NotEqualTo, ProductCode);
				if (this.Subsystem == "MBR" || this.Subsystem == "ADV")
					oSubProducts.Filter.Add("MasterProductFlag", "N");
				oSubProducts.Fill();
				return oSubProducts;
			}
		}

		#endregion

		#region Methods

		/// <summary>
		/// Validate Product object
		/// </summary>
		public override void Validate()
		{
			base.Validate();
			// A package type code outside the PCK subsystem is allowed, so the base class's
			// invalid-property issue on ProductTypeCode is removed.
			if (this.ProductTypeCode == "P" && this.Subsystem != "PCK")
			{
				this.ValidationIssues.Remove(IssueBase.GetIssueKey("INVALID_PROPERTY_ISSUE", this, "ProductTypeCode"));
			}
		}

		/// <summary>
		/// Method to add product SEO
		/// </summary>
		/// <returns>True/False</returns>
		public override bool AddProductSEO()
		{
			bool returnValue = false;
			if (ProductSeo == null)
			{
				// Reading ProductSeo twice is redundant; the real test is whether adding a row
				// makes the property non-null.
				Milerel.API.Generated.ProductInfo.ProductSeo oProductSeo = ProductSeo;
				if (oProductSeo == null)
				{
					ProductSeoList oSEOList = ((ProductSeoList)Children["ProductSEO"]).Expand();
					oSEOList.Add();

					if (ProductSeo != null)
					{
						returnValue = true;
					}
				}
			}
			return returnValue;
		}

		#endregion
	}
}
