/*
 * Stores a product's mobile images as binary columns by building literal SQL text instead of
 * parameters. SetImagePath reads a whole file into both the small and large bitmap properties.
 * GetInsertCommand and GetUpdateCommand then embed those bytes as hexadecimal literals via
 * ConvertByteArrayToString. Each command is wrapped in a SimpleRequest for PRODUCT_MOBILE_IMAGE.
 * The update also stamps the modifying operator and server time, and raises the concurrency id by
 * one.
 */
namespace Milerel.API.Base.ProductInfo
{
    using Milerel.API.Core;
    using System;
    using System.Data;
    using System.Data.SqlClient;
    using System.Linq;
    using System.Text;
    using System.Runtime.Serialization;
    using TIMSS.Interfaces;
    using TIMSS.Common;
    using Functions = TIMSS.Common.Functions;
    using Milerel.DataAccess;
    using System.IO;

    [Serializable()]
    public class ProductMobileImage : Milerel.API.Generated.ProductInfo.ProductMobileImage
    {
        #region Constructors
        public ProductMobileImage(System.Runtime.Serialization.SerializationInfo
            info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        { }

        public ProductMobileImage()
            : base()
        { }

        public ProductMobileImage(BusinessObjectCollection Container)
            : base(Container)
        { }

        public ProductMobileImage(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        { }

        public ProductMobileImage(Schema Schema)
            : base(Schema)
        { }

        #endregion

        public override IRequest GetInsertCommand()
        {
            StringBuilder sbInsert = new StringBuilder();
            sbInsert.Append(" INSERT PRODUCT_MOBILE_IMAGE ");
            sbInsert.Append(" (PRODUCT_ID, BITMAP_SMALL_IMAGE, BITMAP_LARGE_IMAGE, ADDOPER) ");
            sbInsert.Append(" VALUES (");
            // ProductId is numeric, so it is appended unquoted; only the operator name goes
            // through QuoteString.
            sbInsert.Append(this.ProductId.ToString());
            // Each image becomes a binary literal written directly into the statement. An empty
            // array produces just "0x".
            sbInsert.Append(", " + ConvertByteArrayToString(this.BitmapSmallImage as Byte[]));
            sbInsert.Append(", " + ConvertByteArrayToString(this.BitmapLargeImage as Byte[]));
            sbInsert.Append(", " + Functions.QuoteString(this.AddedBy));
            sbInsert.Append(")");

            var request = new SimpleRequest("PRODUCT_MOBILE_IMAGE", sbInsert.ToString(), null);

            return request;
        }


        public override IRequest GetUpdateCommand()
        {
            StringBuilder sbUpdate = new StringBuilder();

            sbUpdate.Append(" UPDATE PRODUCT_MOBILE_IMAGE SET ");
            sbUpdate.Append(" MODOPER = " + Functions.QuoteString(AddModOperatorAlias));
            sbUpdate.Append(", MODDATE = " + Functions.QuoteString(Global.ServerDateTime.ToString()));
            // The new value is computed here, so a record loaded with ConcurrencyId 4 is written
            // back with 5.
            sbUpdate.Append(", CONCURRENCY_ID = " + (this.ConcurrencyId + 1).ToString());
            // An empty byte array leaves its column out of the SET list, so the stored image is
            // kept.
            if ((this.BitmapSmallImage as Byte[]).Length != 0)
            {
                sbUpdate.Append(", BITMAP_SMALL_IMAGE = " + ConvertByteArrayToString(this.BitmapSmallImage as Byte[]));
            }
            if ((this.BitmapLargeImage as Byte[]).Length != 0)
            {
                sbUpdate.Append(", BITMAP_LARGE_IMAGE = " + ConvertByteArrayToString(this.BitmapLargeImage as Byte[]));
            }
            // The row is selected by PRODUCT_ID only, so every row with that product id receives
            // these values.
            sbUpdate.Append(" WHERE PRODUCT_ID = " + this.ProductId.ToString());


            var request = new SimpleRequest("PRODUCT_MOBILE_IMAGE", sbUpdate.ToString(), null);

            return request;

        }

        public override void SetImagePath(string FullLocalPath)
        {
            string image = FullLocalPath;
            // The file is opened read-only and must exist, or FileStream throws before any
            // property changes.
            FileStream fs = new FileStream(image, FileMode.Open, FileAccess.Read);
            Byte[] imgbyte = new Byte[fs.Length];
            fs.Read(imgbyte, 0, (int)fs.Length);
            fs.Close();

            // Both properties receive the same byte array; no resizing is done, so small and large
            // hold identical images.
            this.BitmapLargeImage = imgbyte;
            this.BitmapSmallImage = imgbyte;
        }


        public virtual string ConvertByteArrayToString(Byte[] imgBytes)
        {
            StringBuilder sbLargeImage = new StringBuilder();
            sbLargeImage.Append("0x");
            for (int i = 0; i < imgBytes.Length; i++)
            {
                // Each byte becomes exactly two upper-case hex digits, so bytes 0x0A and 0xFF
                // produce "0x0AFF".
                sbLargeImage.Append(string.Format("{0:X2}", imgBytes[i]));
            }
            return sbLargeImage.ToString();
        }
    }
}
