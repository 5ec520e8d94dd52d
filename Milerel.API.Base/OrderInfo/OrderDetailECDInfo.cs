/*
 * Adds computed and display-ready values to one order line's digital content delivery record.
 * NumberOfDownloadsPurchased and FileName repeat the same lookup of the file setup in
 * DCDFileDetails by FileId on every read. When no setup matches, they fall back to 0 and an empty
 * string. Both date strings show an unset date as empty.
 */
using System;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.DigitalContentDeliveryInfo;

namespace Milerel.API.Base.OrderInfo
{
    [Serializable()]
    public class OrderDetailECDInfo : Generated.OrderInfo.OrderDetailECDInfo
    {
        public OrderDetailECDInfo(SerializationInfo info, StreamingContext context) : base(info, context) {}
        public OrderDetailECDInfo() : base() {}
        public OrderDetailECDInfo(BusinessObjectCollection Container) : base(Container) {}
        public OrderDetailECDInfo(BusinessObjectCollection Container, System.Data.DataRow Row) : base(Container, Row) {}
        public OrderDetailECDInfo(Schema Schema) : base(Schema) {}

        /// <summary>
        /// Gets the NumberOfDownloadsPurchased property
        /// </summary>
        public override long NumberOfDownloadsPurchased
        { 
            get 
            {
                //if it doesnt have limited downloads return 0, otherwise compute
                long retValue = 0;
                // Purchased downloads are order quantity times downloads allowed; for example,
                // quantity 3 with 5 allowed gives 15. Unlimited or unmatched files give 0.
                var dcdSetup = this.DCDFileDetails.Expand().Find((DigitalContentDeliverySetup o) => o.FileId == this.FileId);
                if (dcdSetup != null)
                {
                    if (dcdSetup.LimitedDownloadsFlag)
                        retValue = this.OrderDetail.OrderQuantity * dcdSetup.DownloadsAllowed;
                }
                return retValue;
            }
        }
        /// <summary>
        /// Get the Filename property
        /// </summary>
        public override string FileName 
        { 
            get 
            {
                var dcdSetup = this.DCDFileDetails.Expand().Find((DigitalContentDeliverySetup o) => o.FileId == this.FileId);
                if (dcdSetup != null)
                {
                    return dcdSetup.FileName;
                }
                else return string.Empty;
            }            
        }
        /// <summary>
        /// Gets the display version of the DownloadUntilDate property
        /// </summary>
        public override string DownloadUntilDateString
        {
            get
            {
                // DateTime.MinValue marks an unset date and shows as empty; other dates use the
                // current culture's short date format.
                if (this.DownloadUntilDate == DateTime.MinValue)
                    return string.Empty;
                else return this.DownloadUntilDate.ToShortDateString();
            }
        }
        /// <summary>
        /// Gets the display version of the StatusDate property
        /// </summary>
        public override string StatusDateString
        {
            get
            {
                // Same rule as DownloadUntilDateString: DateTime.MinValue shows as empty, any
                // other date as the short date.
                if (this.StatusDate == DateTime.MinValue)
                    return string.Empty;
                else return this.StatusDate.ToShortDateString();
            }
        }
    }
}
