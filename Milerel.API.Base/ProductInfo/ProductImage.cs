/*
 * Adds two behaviours to product images: a default display order and attaching a local file as an
 * application resource. SetDefaults places a new image after every image already in its container.
 * AddResource marks the image as a rotating image. It reuses the linked ResourceInfo resource, or
 * creates a new child configured for product uploads under a subfolder named by the product id. It
 * then points that resource at the local file, flags it for upload and copies its id back onto the
 * image.
 */
namespace Milerel.API.Base.ProductInfo
{
    #region using statements

    using System;
    using System.Data;
    using System.Data.SqlClient;
    using System.Runtime.Serialization;
    using System.Linq;
    using Milerel.API.Core;
    using Milerel.API.Generated.ApplicationInfo;
    using Milerel.API.Generated.ProductInfo;
    using TIMSS.Common;
    using TIMSS.Interfaces;
    using System.IO;
    using TIMSS.Server.BusinessMessages.FileUploadDownload;

    #endregion

    [Serializable()]
    public class ProductImage : Milerel.API.Generated.ProductInfo.ProductImage
    {
        #region Constructors

        public ProductImage(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        { }

        public ProductImage()
            : base()
        { }

        public ProductImage(BusinessObjectCollection Container)
            : base(Container)
        { }

        public ProductImage(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        { }

        public ProductImage(Schema Schema)
            : base(Schema)
        { }

        #endregion

        public override void SetDefaults()
        {
            base.SetDefaults();
            // The new order is one past the current maximum, not the count. Existing orders 1, 4
            // and 2 give 5, and gaps are not filled. An empty or missing container starts at 1.
            if (Container != null && Container.Count > 0)
                this.DisplayOrder = Container.Select(value => (value as Milerel.API.Generated.ProductInfo.ProductImage).DisplayOrder).Max() + 1;
            else this.DisplayOrder = 1;
        }

        public override void AddResource(string FilePath)
        {
            ApplicationResource resource = null;
            // Every call overwrites the type code, whatever it was before.
            this.ProductImageTypeCode = "ROTATING_IMAGE";
            resource = this.ResourceInfo;
            if (resource == null)
            {
                // The resource is created through the "ResourceInfo" child collection, and only a
                // newly created one gets the upload settings below.
                resource = (ApplicationResource)Children["ResourceInfo"].Add();
                this.ResourceId = Convert.ToInt32(resource.ResourceId);

                resource.UploadRoot = UploadResourceType.PRODUCT.ToString(); ;
                // Only the file name is stored on the resource; the full path goes to
                // FullLocalPath.
                resource.FileName = Path.GetFileName(FilePath);
                resource.Subfolder = ProductId.ToString();
                resource.SystemFlag = false;
                resource.FixedNameFlag = false;
                resource.OverridableFlag = true;
                resource.ResourceTypeCode = "IMAGE";
                resource.ImageResizeCode = "NONE";
            }
            // These two lines run for new and existing resources alike, so calling again with
            // another path replaces the file on the same resource.
            resource.FullLocalPath = FilePath;
            resource.IsFileUploadRequired = true;

            this.ResourceId = Convert.ToInt32(resource.ResourceId);
        }

    }
}
