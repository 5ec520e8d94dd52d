/*
 * Holds a product's web-display settings and prepares its images. SetDefaults turns the web flags
 * on and copies the availability date and taxable flag from the product. Each Set*Image method
 * reads an image file and resizes it into a large and a small byte array, using sizes from
 * SetImageDimensions. It then flags the upload and names the files from ProductId plus a fixed
 * suffix. The Clear*Image methods queue those same names for deletion on the application server.
 * Validate adds two shared issues that check e-commerce, featured and promo begin and end dates
 * against each other and the product's availability and expiration dates.
 */
using System;
using System.IO;
using Milerel.API;
using Milerel.API.Core;
using System.Data;
using Milerel.API.Core.Validation;

using Milerel.API.Generated.GlobalDataCacheInfo;
using TIMSS.Common;
using TIMSS.Server;


namespace Milerel.API.Base.ProductInfo
{
    [Serializable]
    public class ProductWebControl : Milerel.API.Generated.ProductInfo.ProductWebControl
    {
        #region Constants
        /// <summary>
        /// Suffixes appended to ProductId to build image file names; for a product id of 1234 the
        /// default large image is 1234.Def.L.png. The Set and Clear methods use the same constant,
        /// so a cleared name matches the uploaded one.
        /// </summary>
        public const string DEFAULT_IMAGE_LARGE_NAME = ".Def.L.png";
        public const string DEFAULT_IMAGE_SMALL_NAME = ".Def.S.png";
        public const string ALT1_IMAGE_LARGE_NAME = ".Alt1.L.png";
        public const string ALT1_IMAGE_SMALL_NAME = ".Alt1.S.png";
        public const string ALT2_IMAGE_LARGE_NAME = ".Alt2.L.png";
        public const string ALT2_IMAGE_SMALL_NAME = ".Alt2.S.png";
        #endregion
        #region Member Variables
        /// <summary>
        /// Pixel sizes filled by SetImageDimensions just before each resize; they are zero until an
        /// image is set.
        /// </summary>
        private short _SmallImageWidth;
        private short _SmallImageHeight;
        private short _LargeImageWidth;
        private short _LargeImageHeight;
        /// <summary>
        /// Resized image data kept in memory after a Set*Image call; each pair holds the large and
        /// small versions of one image.
        /// </summary>
        private byte[] _DefaultLargeImageBytes;
        private byte[] _DefaultSmallImageBytes;
        private byte[] _Alt1LargeImageBytes;
        private byte[] _Alt1SmallImageBytes;
        private byte[] _Alt2LargeImageBytes;
        private byte[] _Alt2SmallImageBytes;
        #endregion

        #region Constructors
        public ProductWebControl()
            : base()
        { }

        public ProductWebControl(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        { }

        public ProductWebControl(Milerel.API.Core.BusinessObjectCollection Container)
            : base(Container)
        { }

        public ProductWebControl(Milerel.API.Core.BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        { }

        public ProductWebControl(Milerel.API.Core.Schema Schema)
            : base(Schema)
        { }
        #endregion

        #region Properties
        /// <summary>
        /// Filled by SetDefaultImage together with DefaultSmallImageBytes; the setter stores the
        /// array reference as given.
        /// </summary>
        public byte[] DefaultLargeImageBytes
        {
            get
            {
                return _DefaultLargeImageBytes;
            }
            set
            {
                _DefaultLargeImageBytes = value;
            }
        }
        public byte[] DefaultSmallImageBytes
        {
            get
            {
                return _DefaultSmallImageBytes;
            }
            set
            {
                _DefaultSmallImageBytes = value;
            }
        }
        /// <summary>
        /// The Alt1 and Alt2 pairs follow the same pattern and are filled by SetAlt1Image and
        /// SetAlt2Image.
        /// </summary>
        public byte[] Alt1LargeImageBytes
        {
            get
            {
                return _Alt1LargeImageBytes;
            }
            set
            {
                _Alt1LargeImageBytes = value;
            }
        }
        public byte[] Alt1SmallImageBytes
        {
            get
            {
                return _Alt1SmallImageBytes;
            }
            set
            {
                _Alt1SmallImageBytes = value;
            }
        }
        public byte[] Alt2LargeImageBytes
        {
            get
            {
                return _Alt2LargeImageBytes;
            }
            set
            {
                _Alt2LargeImageBytes = value;
            }
        }
        public byte[] Alt2SmallImageBytes
        {
            get
            {
                return _Alt2SmallImageBytes;
            }
            set
            {
                _Alt2SmallImageBytes = value;
            }
        }
        #endregion
        #region Public Methods
        /// <summary>
        /// Base validation runs first, then the begin-date and end-date checks, each of which
        /// manages its own single issue key.
        /// </summary>
        public override void Validate()
        {
            base.Validate();

            ValidateBeginDates();
            ValidateEndDates();
        }

        public override void SetDefaults()
        {
            base.SetDefaults();

            // The three web flags are switched on for every new control, whether or not a product
            // is attached.
            this.ActiveFlag = true;
            this.EcommerceFlag = true;
            this.AddToCartFlag = true;

            // Without a product, only the three flags are set, and the begin date and taxable flag
            // keep their base defaults.
            if (this.Product != null)
            {
                this.EcommerceBeginDate = this.Product.AvailableDate;

                // Takes the first expanded account whose EffectiveEndDate is unset
                // (DateTime.MinValue), meaning an account with no end; if none exists, TaxableFlag
                // is left alone.
                Milerel.API.Generated.ProductInfo.ProductAccount productAccount = this.Product.Accounts.Expand().Find(delegate (Milerel.API.Generated.ProductInfo.ProductAccount a)
                {
                    return a.EffectiveEndDate == DateTime.MinValue;
                });

                if (productAccount != null)
                {
                    this.TaxableFlag = productAccount.TaxableFlag;
                }

            }
        }

        public override void SetDefaultImage(string FilePath)
        {
            // Reads the whole file into one buffer sized from the stream length, so the full image
            // is in memory before resizing.
            FileStream stream = new FileStream(FilePath, FileMode.Open, FileAccess.Read);
            byte[] content = new byte[(int)stream.Length];
            stream.Read(content, 0, (int)stream.Length);
            stream.Close();

            // Sizes are worked out again on every call rather than kept from a previous image.
            SetImageDimensions();

            // ResizeImage takes height before width; with the built-in sizes both versions are
            // square, at 250 and 50 pixels.
            this.DefaultLargeImageBytes = ImageManager.ResizeImage(content, _LargeImageHeight, _LargeImageWidth);
            this.DefaultSmallImageBytes = ImageManager.ResizeImage(content, _SmallImageHeight, _SmallImageWidth);

            this.IsDefaultImageUploadRequired = true;

            // Names are first set to null and then assigned, for example 1234.Def.L.png and
            // 1234.Def.S.png for product 1234.
            this.SetNull("LargeImageFileName");
            this.SetNull("SmallImageFileName");

            this.LargeImageFileName = this.ProductId.ToString() + DEFAULT_IMAGE_LARGE_NAME;
            this.SmallImageFileName = this.ProductId.ToString() + DEFAULT_IMAGE_SMALL_NAME;
        }

        /// <summary>
        /// Same steps as SetDefaultImage, writing the Alt1 byte arrays, upload flag and .Alt1 file
        /// names.
        /// </summary>
        public override void SetAlt1Image(string FilePath)
        {
            FileStream stream = new FileStream(FilePath, FileMode.Open, FileAccess.Read);
            byte[] content = new byte[(int)stream.Length];
            stream.Read(content, 0, (int)stream.Length);
            stream.Close();

            SetImageDimensions();

            this.Alt1LargeImageBytes = ImageManager.ResizeImage(content, _LargeImageHeight, _LargeImageWidth);

            this.Alt1SmallImageBytes = ImageManager.ResizeImage(content, _SmallImageHeight, _SmallImageWidth);
            this.IsAlt1ImageUploadRequired = true;

            this.SetNull("Alt1LargeImageFileName");
            this.SetNull("Alt1SmallImageFileName");

            this.Alt1LargeImageFileName = this.ProductId.ToString() + ALT1_IMAGE_LARGE_NAME;
            this.Alt1SmallImageFileName = this.ProductId.ToString() + ALT1_IMAGE_SMALL_NAME;
        }

        /// <summary>
        /// Same steps for the second alternate image, using the .Alt2 names.
        /// </summary>
        public override void SetAlt2Image(string FilePath)
        {
            FileStream stream = new FileStream(FilePath, FileMode.Open, FileAccess.Read);
            byte[] content = new byte[(int)stream.Length];
            stream.Read(content, 0, (int)stream.Length);
            stream.Close();

            SetImageDimensions();

            this.Alt2LargeImageBytes = ImageManager.ResizeImage(content, _LargeImageHeight, _LargeImageWidth);

            this.Alt2SmallImageBytes = ImageManager.ResizeImage(content, _SmallImageHeight, _SmallImageWidth);
            this.IsAlt2ImageUploadRequired = true;

            this.SetNull("Alt2LargeImageFileName");
            this.SetNull("Alt2SmallImageFileName");

            this.Alt2LargeImageFileName = this.ProductId.ToString() + ALT2_IMAGE_LARGE_NAME;
            this.Alt2SmallImageFileName = this.ProductId.ToString() + ALT2_IMAGE_SMALL_NAME;
        }

        /// <summary>
        /// Queues the large and small default files, named from ProductId and the same suffixes
        /// used on upload, for deletion on the application server, then nulls both name fields. The
        /// byte arrays and upload flag are not changed here.
        /// </summary>
        public override void ClearDefaultImage()
        {
            base.AddAppServerResourceToBeDeleted(TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType.Product, string.Empty, this.ProductId.ToString() + DEFAULT_IMAGE_LARGE_NAME);
            base.AddAppServerResourceToBeDeleted(TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType.Product, string.Empty, this.ProductId.ToString() + DEFAULT_IMAGE_SMALL_NAME);
            this.SetNull("LargeImageFileName");
            this.SetNull("SmallImageFileName");
        }

        /// <summary>
        /// Alt1 counterpart of ClearDefaultImage.
        /// </summary>
        public override void ClearAlt1Image()
        {
            base.AddAppServerResourceToBeDeleted(TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType.Product, string.Empty, this.ProductId.ToString() + ALT1_IMAGE_LARGE_NAME);
            base.AddAppServerResourceToBeDeleted(TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType.Product, string.Empty, this.ProductId.ToString() + ALT1_IMAGE_SMALL_NAME);
            this.SetNull("Alt1LargeImageFileName");
            this.SetNull("Alt1SmallImageFileName");
        }

        /// <summary>
        /// Alt2 counterpart of ClearDefaultImage.
        /// </summary>
        public override void ClearAlt2Image()
        {

            base.AddAppServerResourceToBeDeleted(TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType.Product, string.Empty, this.ProductId.ToString() + ALT2_IMAGE_LARGE_NAME);
            base.AddAppServerResourceToBeDeleted(TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType.Product, string.Empty, this.ProductId.ToString() + ALT2_IMAGE_SMALL_NAME);
            this.SetNull("Alt2LargeImageFileName");
            this.SetNull("Alt2SmallImageFileName");
        }
        #endregion
        #region Private Methods
        /// <summary>
        /// Starts from 50 by 50 for small and 250 by 250 for large. Each size is overridden only
        /// when its PROD_IMAGE_SIZE code exists and both options are filled.
        /// </summary>
        public virtual void SetImageDimensions()
        {
            _SmallImageWidth = 50;
            _SmallImageHeight = 50;

            _LargeImageWidth = 250;
            _LargeImageHeight = 250;

            CachedApplicationCode codedLookup = CachedApplicationCode.GetCachedData(this.BusinessContext, "APP", "PROD_IMAGE_SIZE", "SMALL");
            if (codedLookup != null && !string.IsNullOrEmpty(codedLookup.Option2) && !string.IsNullOrEmpty(codedLookup.Option1))
            {
                // Option1 is the width and Option2 the height, so Option1 80 and Option2 60 give a
                // small image 80 wide and 60 high. Convert.ToInt16 throws on text that is not a
                // number or lies outside the 16-bit range.
                _SmallImageWidth = Convert.ToInt16(codedLookup.Option1);
                _SmallImageHeight = Convert.ToInt16(codedLookup.Option2);
            }

            codedLookup = CachedApplicationCode.GetCachedData(this.BusinessContext, "APP", "PROD_IMAGE_SIZE", "LARGE");
            if (codedLookup != null && !string.IsNullOrEmpty(codedLookup.Option2) && !string.IsNullOrEmpty(codedLookup.Option1))
            {
                _LargeImageWidth = Convert.ToInt16(codedLookup.Option1);
                _LargeImageHeight = Convert.ToInt16(codedLookup.Option2);
            }
        }

        /// <summary>
        /// Checks each begin date that is set (not DateTime.MinValue) against the product's
        /// availability date, and against its expiration date when one is set. Featured and promo
        /// begin dates also must not precede the web display begin date.
        /// </summary>
        public virtual void ValidateBeginDates()
        {
            bool errorHappened = false;

            // Shared issue
            this.ValidationIssues.Assert(false, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_BEGIN_DATES_ISSUE", this, string.Empty));

            // Example: with the product available on day 10, a web begin date of day 8 fails this
            // check while day 12 passes; an unset begin date skips it.
            if (this.EcommerceBeginDate != DateTime.MinValue && this.EcommerceBeginDate < this.Product.AvailableDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_BEGIN_DATES_ISSUE", this, string.Empty, "Web display begin date cannot be before the product availability date."));
                errorHappened = true;
            }

            if (this.EcommerceBeginDate != DateTime.MinValue && this.Product.ExpirationDate != DateTime.MinValue && this.EcommerceBeginDate > this.Product.ExpirationDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_BEGIN_DATES_ISSUE", this, string.Empty, "Web display begin date cannot be after the product expiration date."));
                errorHappened = true;
            }

            if (this.SpecialFeatureBeginDate != DateTime.MinValue && this.SpecialFeatureBeginDate < this.Product.AvailableDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_BEGIN_DATES_ISSUE", this, string.Empty, "Featured product begin date cannot be before the product availability date."));
                errorHappened = true;
            }

            // An unset expiration date means no upper limit, so the after-expiration checks run
            // only when both dates are set.
            if (this.SpecialFeatureBeginDate != DateTime.MinValue && this.Product.ExpirationDate != DateTime.MinValue && this.SpecialFeatureBeginDate > this.Product.ExpirationDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_BEGIN_DATES_ISSUE", this, string.Empty, "Featured product begin date cannot be after the product expiration date."));
                errorHappened = true;
            }

            // When the web begin date is unset it equals DateTime.MinValue, so no set date can be
            // earlier, and this check and the promo one below always pass.
            if (this.SpecialFeatureBeginDate != DateTime.MinValue && this.SpecialFeatureBeginDate < this.EcommerceBeginDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_BEGIN_DATES_ISSUE", this, string.Empty, "Featured product begin date cannot be before the web display begin date."));
                errorHappened = true;
            }

            if (this.SpecialPromoBeginDate != DateTime.MinValue && this.SpecialPromoBeginDate < this.EcommerceBeginDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_BEGIN_DATES_ISSUE", this, string.Empty, "Special promo begin date cannot be before the web display begin date."));
                errorHappened = true;
            }

            if (this.SpecialPromoBeginDate != DateTime.MinValue && this.SpecialPromoBeginDate < this.Product.AvailableDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_BEGIN_DATES_ISSUE", this, string.Empty, "Special promo begin date cannot be before the product availability date."));
                errorHappened = true;
            }

            if (this.SpecialPromoBeginDate != DateTime.MinValue && this.Product.ExpirationDate != DateTime.MinValue && this.SpecialPromoBeginDate > this.Product.ExpirationDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_BEGIN_DATES_ISSUE", this, string.Empty, "Special promo begin date cannot be after the product expiration date."));
                errorHappened = true;
            }

            // All failures share one issue key, and each asserts it with its own message; the
            // issue is asserted false again only when no check failed.
            if (errorHappened)
            { }
            else
            {
                this.ValidationIssues.Assert(false, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_BEGIN_DATES_ISSUE", this, string.Empty));
            }
        }

        /// <summary>
        /// Mirrors ValidateBeginDates for end dates. Each set end date must not precede its own
        /// begin date or the availability date, and must not follow the expiration date when one is
        /// set.
        /// </summary>
        public virtual void ValidateEndDates()
        {
            bool errorHappened = false;

            // Asserts the end-date issue false before any check runs, as ValidateBeginDates does
            // for its key.
            this.ValidationIssues.Assert(false, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_END_DATES_ISSUE", this, string.Empty));

            //Compare End date with Begin date, if the End Date not null
            if (this.EcommerceEndDate != DateTime.MinValue && this.EcommerceEndDate < this.EcommerceBeginDate)
            {
                // Example: a web begin of day 12 and end of day 11 fail here; an end date equal to
                // the begin date passes because the comparison is strict.
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_END_DATES_ISSUE", this, string.Empty, "Web display end date cannot be before its begin date. "));
                errorHappened = true;
            }

            if (this.EcommerceEndDate != DateTime.MinValue && this.EcommerceEndDate < this.Product.AvailableDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_END_DATES_ISSUE", this, string.Empty, "Web display end date cannot be before the product availability date. "));
                errorHappened = true;
            }

            if (this.EcommerceEndDate != DateTime.MinValue && this.Product.ExpirationDate != DateTime.MinValue && this.EcommerceEndDate > this.Product.ExpirationDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_END_DATES_ISSUE", this, string.Empty, "Web display end date cannot be after the product expiration date. "));
                errorHappened = true;
            }

            // Like the web end date, a featured end date passes this check whenever the featured
            // begin date is unset.
            if (this.SpecialFeatureEndDate != DateTime.MinValue && this.SpecialFeatureEndDate < this.SpecialFeatureBeginDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_END_DATES_ISSUE", this, string.Empty, "Featured product end date cannot be before its begin date. "));
                errorHappened = true;
            }

            if (this.SpecialFeatureEndDate != DateTime.MinValue && this.SpecialFeatureEndDate < this.Product.AvailableDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_END_DATES_ISSUE", this, string.Empty, "Featured product end date cannot be before the product availability date. "));
                errorHappened = true;
            }

            if (this.SpecialFeatureEndDate != DateTime.MinValue && this.Product.ExpirationDate != DateTime.MinValue && this.SpecialFeatureEndDate > this.Product.ExpirationDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_END_DATES_ISSUE", this, string.Empty, "Featured product end date cannot be after the product expiration date. "));
                errorHappened = true;
            }

            if (this.SpecialPromoEndDate != DateTime.MinValue && this.SpecialPromoEndDate < this.SpecialPromoBeginDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_END_DATES_ISSUE", this, string.Empty, "Special promo end date cannot be before its begin date. "));
                errorHappened = true;
            }

            if (this.SpecialPromoEndDate != DateTime.MinValue && this.SpecialPromoEndDate < this.Product.AvailableDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_END_DATES_ISSUE", this, string.Empty, "Special promo end date cannot be before the product availability date. "));
                errorHappened = true;
            }

            if (this.SpecialPromoEndDate != DateTime.MinValue && this.Product.ExpirationDate != DateTime.MinValue && this.SpecialPromoEndDate > this.Product.ExpirationDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_END_DATES_ISSUE", this, string.Empty, "Special promo end date cannot be after the product expiration date. "));
                errorHappened = true;
            }

            // Asserts the issue false again only when every check passed; otherwise any true
            // assertion from this call stays in place.
            if (errorHappened)
            { }
            else
            {
                this.ValidationIssues.Assert(false, new IssueBase("PRODUCT_WEB_CONTROL_INVALID_END_DATES_ISSUE", this, string.Empty));
            }
        }
        #endregion
    }
}
