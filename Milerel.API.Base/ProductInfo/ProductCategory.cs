/*
 * Resolves a product category's image URL from its linked application resource. SetResourceId
 * copies the resource id from the cached ORD/PRODUCT_CATEGORY application code for the current
 * Category. It runs each time ImageURL is read and again before validation, so the stored id
 * follows the category code. ImageURL then loads that resource and checks that it is an image. It
 * prefixes the path with the SYSTEMFILES web parameter and returns null whenever a lookup finds
 * nothing.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Base.ProductInfo;
using Milerel.API.Generated.ProductInfo;
using TIMSS.Interfaces;
using Milerel.API.Generated.WebInfo;
using Milerel.API.Generated.ApplicationInfo;
using TIMSS.Common;

namespace Milerel.API.Base.ProductInfo
{
    [Serializable()]
    public class ProductCategory : Milerel.API.Generated.ProductInfo.ProductCategory
    {
       #region Constructors

        public ProductCategory(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        { }

        public ProductCategory()
            : base()
        { }

        public ProductCategory(BusinessObjectCollection Container)
            : base(Container)
        { }

        public ProductCategory(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        { }

        public ProductCategory(Schema Schema)
            : base(Schema)
        { }

        #endregion
        public override string ImageURL
        {
            get
            {
                SetResourceId();
                // A zero or negative ResourceId means no resource is linked, so no query is run
                // and null is returned.
                if (ResourceId > 0)
                {
                    ApplicationResources acollection = (ApplicationResources)Global.GetCollection(BusinessContext, TIMSS.Enumerations.NamespaceEnum.TableMilerel, "ApplicationResources");
                    acollection.Fill(ResourceId.ToString());
                    // The type code is upper-cased before comparing, so "image" or "Image" also
                    // match; any other resource type yields null.
                    if (acollection.Count > 0 && acollection[0].ResourceTypeCode.ToUpper() == "IMAGE")
                    {
                        WebPwfParameters collectPar = (WebPwfParameters)Global.GetCollection(BusinessContext, TIMSS.Enumerations.NamespaceEnum.WebInfo, "WebPwfParameters");
                        collectPar.Filter.Add("ParameterName", "SYSTEMFILES");
                        collectPar.Fill();
                        if (collectPar.Count > 0)
                        {
                            String rootUrl = collectPar[0].ParameterValue;
                            // No separator is added after rootUrl, so the parameter value must end
                            // with one. For example, root "R/", UploadRoot "PRODUCT", Subfolder
                            // "12", FileName "a.png" and ConcurrencyId 3 give
                            // "R/PRODUCT/12/a.png?v=3", so the URL changes whenever the
                            // concurrency id does.
                            return rootUrl + acollection[0].UploadRoot + "/" + acollection[0].Subfolder + "/" + acollection[0].FileName + "?v=" + acollection[0].ConcurrencyId;
                        }
                    }
                }
                return null;
            }
        }
        public override void BeforeValidate()
        {
            base.BeforeValidate();
            // Running after the base step lets the resource id reflect the current category code
            // before the record is validated and saved.
            SetResourceId();
        }

        private void SetResourceId()
        {
            // An empty or null Category leaves ResourceId as it is.
            if (!string.IsNullOrEmpty(Category))
            {
                Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode
                    cachedCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(BusinessContext, "ORD", "PRODUCT_CATEGORY", Category);
                // A cached code with no resource (id 0) leaves the existing ResourceId in place
                // instead of clearing it. The id is written only when it differs.
                if (cachedCode != null && cachedCode.ResourceId > 0)
                {
                    if (ResourceId != cachedCode.ResourceId)
                        ResourceId = cachedCode.ResourceId;
                }
            }
        }
    }
}
