using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Runtime.Serialization;
using System.Text;
using TIMSS.Enumerations;
using TIMSS.Server.BusinessMessages.FileUploadDownload;
using Milerel.API.Core;
using Milerel.DataAccess;
using Milerel.Logging;
using PropertyInfo = Milerel.API.Core.PropertyInfo;
using Milerel.API.Core.Validation;
using Milerel.ThirdPartyInterfaces;

namespace Milerel.API.Base.ProductInfo
{
    [Serializable]
    public class ProductRelatedLinks : Milerel.API.Generated.ProductInfo.ProductRelatedLinks
    {
        /// <summary>
        /// Serialization Constructor
        /// </summary>
        public ProductRelatedLinks(SerializationInfo info, StreamingContext context) : base(info, context) { }
        /// <summary>
        /// Default Constructor
        /// </summary>
        public ProductRelatedLinks() : base() { }
        /// <summary>
        /// Constructor
        /// </summary>
        public ProductRelatedLinks(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId) { }

        /// <summary>
        /// Constructor
        /// </summary>
        public ProductRelatedLinks(string Name, BusinessObject ParentObject) : base(Name, ParentObject) { }
        public override void Fill()
        {
            // The sort keys must be registered before base.Fill so the fill returns links ordered
            // by product and then by sort order.
            SortByProductIdAndSortOrder();
            base.Fill();
        }

        public override void Remove(BusinessObject obj)
        {
            ProductRelatedLink link = obj as ProductRelatedLink;
            // Objects that are not a ProductRelatedLink are silently ignored and are never
            // removed.
            if (link != null)
            {
                // The sort order is captured before removal because the link is gone from the
                // collection once base.Remove runs.
                int oldSortOrder = link.SortOrder;
                _removedLinkId = link.ProductRelatedLinkId.ToString();
                base.Remove(link);
                FixSortOrderGap(oldSortOrder);
            }
        }

        private void SortByProductIdAndSortOrder()
        {
            this.SortProperties.Add("ProductId", TIMSS.Enumerations.SortDirection.Ascending);
            this.SortProperties.Add("SortOrder", TIMSS.Enumerations.SortDirection.Ascending);
        }

        private void FixSortOrderGap(int oldSortOrder)
        {

            ProductRelatedLinks links = (ProductRelatedLinks)this.GetCollection(NamespaceEnum.ProductInfo, "ProductRelatedLinks");
            string gapFinderProductId = "0"; string gapFinderRelatedLinkId = _removedLinkId;
            // Reuses this collection's own ProductId and ProductRelatedLinkId filter values for a
            // fresh query. When the ProductId filter is absent, "0" is used, and when the
            // ProductRelatedLinkId filter is absent, the removed link's id is used.
            foreach (FilterItem fItem in this.Filter)
            {
                if (string.Equals(fItem.Property.Name, "ProductId", System.StringComparison.InvariantCultureIgnoreCase))
                    gapFinderProductId = fItem.Value;
                else if (string.Equals(fItem.Property.Name, "ProductRelatedLinkId", System.StringComparison.InvariantCultureIgnoreCase))
                    gapFinderRelatedLinkId = fItem.Value;


            }

            links.Filter.Add("ProductId", gapFinderProductId);
            // Excludes the link being removed, which may still be returned by the fill, so that it
            // does not take up a position in the renumbering.
            links.Filter.Add("ProductRelatedLinkId", QueryOperatorEnum.NotEqualTo, gapFinderRelatedLinkId);
            links.Fill();
            bool somethingChanged = false;
            // Starts at the deleted link's old position, since links before it keep their order.
            // Example: deleting SortOrder 3 of 5 leaves four links, and the loop renumbers indexes
            // 2 and 3 from 4 and 5 down to 3 and 4.
            for (int i = oldSortOrder - 1; i < links.Count; i++)
            {
                // Indexing by position relies on the refill returning links in ascending sort
                // order, so that position i matches SortOrder i + 1.
                Milerel.API.Generated.ProductInfo.ProductRelatedLink link = links[i];
                if (link.SortOrder != i + 1)
                {
                    somethingChanged = true;
                    link.SortOrder = i + 1;
                }
            }
            // Saves only when at least one SortOrder was changed, so a delete with no gap writes
            // nothing.
            if (somethingChanged)
            {
                if (links.Save() == true)
                    _logger.Debug("ProductRelatedLink deletion: Sort Order gap successfully removed");
                else
                    _logger.Error("ProductRelatedLink deletion: Sort Order change failed");
            }
        }

        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

        private string _removedLinkId = "0";
    }


    [Serializable]
    public class ProductPricingList : Milerel.API.Generated.ProductInfo.ProductPricingList
    {
        /// <summary>
        /// Serialization Constructor
        /// </summary>
        public ProductPricingList(SerializationInfo info, StreamingContext context) : base(info, context) { }
        /// <summary>
        /// Default Constructor
        /// </summary>
        public ProductPricingList() : base() { }
        /// <summary>
        /// Constructor
        /// </summary>
        public ProductPricingList(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId) { }

        /// <summary>
        /// Constructor
        /// </summary>
        public ProductPricingList(string Name, BusinessObject ParentObject) : base(Name, ParentObject) { }

        protected override bool Validate()
        {
            bool validationSucceeded = false;
            // End dates are adjusted before base validation so the base checks see the corrected
            // dates.
            this.UpdateEndDates();
            validationSucceeded = base.Validate();
            return validationSucceeded;

        }

        /// <summary>
        /// For future dates always the end date will be one day ahead of the next record's begin date
        /// If there are conflicting dates, the outcome may not be as expected as the two sets of dates coincide.
        /// For such cases, careful review of the outcome is required before saving.
        /// </summary>
        public virtual void UpdateEndDates()
        {
            // Prices are walked newest first within each currency, so each record is closed
            // against the begin date of the record that follows it in time.
            var sortedList = this.Cast<ProductPricing>().OrderByDescending(oItem => oItem.CurrencyCode).ThenByDescending(oItem => oItem.PriceBeginDate).ToList();
            DateTime currentBeginDate = DateTime.MinValue;
            string previousCurrencyCode = "";
            // Clears any issue left over from an earlier validation so that only the current dates
            // decide whether it is raised.
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_DATES_ISSUE", null));
            foreach (ProductPricing item in sortedList)
            {
                // A change of currency starts a new chain, so the first record seen for each
                // currency, its latest, keeps its end date.
                if (previousCurrencyCode != item.CurrencyCode)
                {
                    currentBeginDate = DateTime.MinValue;       // reset it for a new currency 
                                                                // dates are invalid when current set is open but the previous one's begin date is ahead.
                    previousCurrencyCode = "";
                }
                // A new open-ended price that begins before a later record in the same currency
                // cannot be closed consistently. Processing stops at the first such case and
                // leaves the remaining records unchanged.
                if (item.PriceEndDate == DateTime.MinValue && item.PriceBeginDate < currentBeginDate && item.ObjectState == BusinessObjectState.Added)
                {
                    ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_DATES_ISSUE", null, null, new string[] { "Date definitions are incorrectly set up, there could be conflicting/overlapping dates. Please correct the dates and save." }));
                    return;
                }


                // Each record ends one day before the next record's begin date. Example: if the
                // next record begins 1 Mar, this one ends 28 Feb. When that would fall before the
                // record's own begin date, the end date is clamped to the begin date.
                if (currentBeginDate != DateTime.MinValue && previousCurrencyCode == item.CurrencyCode && item.PriceEndDate != currentBeginDate.AddDays(-1d))
                    item.PriceEndDate = currentBeginDate.AddDays(-1d) >= item.PriceBeginDate ? currentBeginDate.AddDays(-1d) : item.PriceBeginDate;
                currentBeginDate = item.PriceBeginDate;
                previousCurrencyCode = item.CurrencyCode;
            }

            // checking for duplicates -- this situation of duplicates should never happen if the frontend/UI is developed solidly
            // this additional handling is here to cover any unexpected situations where with some luck, the date effective flow may be successful
            var listDuplicates = this.Cast<ProductPricing>().GroupBy(a => new { a.ProductId, a.RateStructure, a.RateCode, a.CurrencyCode, a.PriceBeginDate }).Select(g => new { g.Key.ProductId, g.Key.RateStructure, g.Key.RateCode, g.Key.CurrencyCode, g.Key.PriceBeginDate, RowCount = g.Count() }).Any(a => a.RowCount > 1);
            // A duplicate exists when two prices share product, rate structure, rate code,
            // currency and begin date. The issue is asserted whether or not one is found.
            ValidationIssues.Assert(listDuplicates, new IssueBase("DUPLICATE_OBJECT_ISSUE", null, "ProductPricingList", new string[] { "There is a duplicate Product pricing present." }));
        }

    }

    [Serializable]
    public class ProductCancelFees : Milerel.API.Generated.ProductInfo.ProductCancelFees
    {
        public ProductCancelFees(SerializationInfo info, StreamingContext context) : base(info, context) { }
        public ProductCancelFees() : base() { }
        public ProductCancelFees(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId) { }

        public ProductCancelFees(string Name, BusinessObject ParentObject) : base(Name, ParentObject) { }

        public override Milerel.API.Generated.ProductInfo.ProductCancelFee CreateNewCancelFee(string RateStructure, string RateCode, string CurrencyCode, DateTime BeginDate, decimal CancelFee, bool IsFeePercentage)
        {
            ProductCancelFee newCancelFee = (ProductCancelFee)this.Add();
            newCancelFee.RateStructure = RateStructure;
            newCancelFee.RateCode = RateCode;
            newCancelFee.CurrencyCode = CurrencyCode;
            newCancelFee.EffectiveBeginDate = BeginDate;
            // Exactly one of CancelPct or CancelAmount is set, depending on IsFeePercentage. The
            // other is left at its default.
            if (IsFeePercentage)
                newCancelFee.CancelPct = CancelFee;
            else
                newCancelFee.CancelAmount = CancelFee;

            return newCancelFee;
        }
        protected override bool Validate()
        {
            this.UpdateEndDates();
            return base.Validate();
        }

        protected override void RemoveItem(int Index)
        {
            Milerel.API.Generated.ProductInfo.ProductCancelFee item = this[Index];
            // Items that cannot be deleted are left in place without any error being raised.
            if (item.CanDelete)
            {
                base.RemoveItem(Index);
            }
        }

        /// <summary>
        /// For future dates always the end date will be one day ahead of the next record's begin date
        /// If there are conflicting dates, the outcome may not be as expected as the two sets of dates coincide.
        /// For such cases, careful review of the outcome is required before saving.
        /// </summary>
        public virtual void UpdateEndDates()
        {
            // This follows the same closing rule as pricing, applied to cancellation fees and
            // keyed by currency and effective begin date.
            var sortedList = this.Cast<ProductCancelFee>().OrderByDescending(oItem => oItem.CurrencyCode).ThenByDescending(oItem => oItem.EffectiveBeginDate).ToList();
            DateTime currentBeginDate = DateTime.MinValue;
            string previousCurrencyCode = "";
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_DATES_ISSUE", null));
            foreach (ProductCancelFee item in sortedList)
            {
                if (previousCurrencyCode != item.CurrencyCode)
                {
                    currentBeginDate = DateTime.MinValue;       // reset it for a new currency 
                                                                // dates are invalid when current set is open but the previous one's begin date is ahead.
                    previousCurrencyCode = "";
                }
                if (item.EffectiveEndDate == DateTime.MinValue && item.EffectiveBeginDate < currentBeginDate && item.ObjectState == BusinessObjectState.Added)
                {
                    ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_DATES_ISSUE", null, null, new string[] { "Date definitions are incorrectly set up, there could be conflicting/overlapping dates. Please correct the dates and save." }));
                    return;
                }


                // The end date becomes one day before the next fee begins, and is clamped so it
                // never precedes the fee's own begin date.
                if (currentBeginDate != DateTime.MinValue && previousCurrencyCode == item.CurrencyCode && item.EffectiveEndDate != currentBeginDate.AddDays(-1d))
                    item.EffectiveEndDate = currentBeginDate.AddDays(-1d) >= item.EffectiveBeginDate ? currentBeginDate.AddDays(-1d) : item.EffectiveBeginDate;
                currentBeginDate = item.EffectiveBeginDate;
                previousCurrencyCode = item.CurrencyCode;
            }

            // checking for duplicates -- this situation of duplicates should never happen if the frontend/UI is developed solidly
            // this additional handling is here to cover any unexpected situations where with some luck, the date effective flow may be successful
            var listDuplicates = this.Cast<ProductCancelFee>().GroupBy(a => new { a.ProductId, a.RateStructure, a.RateCode, a.CurrencyCode, a.EffectiveBeginDate }).Select(g => new { g.Key.ProductId, g.Key.RateStructure, g.Key.RateCode, g.Key.CurrencyCode, g.Key.EffectiveBeginDate, RowCount = g.Count() }).Any(a => a.RowCount > 1);
            ValidationIssues.Assert(listDuplicates, new IssueBase("DUPLICATE_OBJECT_ISSUE", null, "ProductCancellation", new string[] { "There is a duplicate cancellation fee present." }));
        }
    }


    [Serializable]
    public class ProductAccounts : Milerel.API.Generated.ProductInfo.ProductAccounts
    {
        public ProductAccounts(SerializationInfo info, StreamingContext context) : base(info, context) { }
        public ProductAccounts() : base() { }
        public ProductAccounts(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId) { }

        public ProductAccounts(string Name, BusinessObject ParentObject) : base(Name, ParentObject) { }

        protected override bool Validate()
        {
            this.UpdateEndDates();
            return base.Validate();
        }
        protected override void RemoveItem(int index)
        {
            if (this[index].CanDelete)
            {
                base.RemoveItem(index);
                // Dates are recomputed after a removal so the record before the removed one closes
                // against the next remaining record.
                this.UpdateEndDates();
            }
        }
        /// <summary>
        /// For future dates always the end date will be one day ahead of the next record's begin date
        /// If there are conflicting dates, the outcome may not be as expected as the two sets of dates coincide.
        /// For such cases, careful review of the outcome is required before saving.
        /// </summary>
        public virtual void UpdateEndDates()
        {
            // Accounts are not grouped by currency, so one date chain covers the whole collection.
            var sortedList = this.Cast<ProductAccount>().OrderByDescending(oItem => oItem.EffectiveBeginDate).ToList();
            DateTime currentBeginDate = DateTime.MinValue;
            foreach (ProductAccount item in sortedList)
            {
                if (currentBeginDate != DateTime.MinValue && item.EffectiveEndDate != currentBeginDate.AddDays(-1d))
                {
                    // EffectiveEndDate is read-only in the schema. The lock is lifted only around
                    // this assignment and restored immediately after, and it stays open if the
                    // assignment throws.
                    this.Schema["EffectiveEndDate"].IsReadOnly.OnInsert = false;
                     this.Schema["EffectiveEndDate"].IsReadOnly.OnUpdate = false;
                    item.EffectiveEndDate = currentBeginDate.AddDays(-1d) >= item.EffectiveBeginDate ? currentBeginDate.AddDays(-1d) : item.EffectiveBeginDate;
                    this.Schema["EffectiveEndDate"].IsReadOnly.OnInsert = true;
                    this.Schema["EffectiveEndDate"].IsReadOnly.OnUpdate = true;
                }
                currentBeginDate = item.EffectiveBeginDate;
            }

            // checking for duplicates -- this situation of duplicates should never happen if the frontend/UI is developed solidly
            // this additional handling is here to cover any unexpected situations where with some luck, the date effective flow may be successful
            var listDuplicates = this.Cast<ProductAccount>().GroupBy(a => new { a.ProductId, a.EffectiveBeginDate }).Select(g => new { g.Key.ProductId, g.Key.EffectiveBeginDate, RowCount = g.Count() }).Any(a => a.RowCount > 1);
            ValidationIssues.Assert(listDuplicates, new IssueBase("DUPLICATE_OBJECT_ISSUE", null, "ProductAccount", new string[] { "There is a duplicate product account present." }));

        }
    }

    [Serializable]
    public class ProductWebControls : Milerel.API.Generated.ProductInfo.ProductWebControls
    {
        /// <summary>
        /// Serialization Constructor
        /// </summary>
        public ProductWebControls(SerializationInfo info, StreamingContext context) : base(info, context)
        {
            // Every constructor, including deserialization, attaches the handler so images are
            // synced after any save.
            this.AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(ProductWebControls_AfterSave);
        }

        public ProductWebControls() : base() { this.AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(ProductWebControls_AfterSave); }
        /// <summary>
        /// Constructor
        /// </summary>
        public ProductWebControls(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId) { this.AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(ProductWebControls_AfterSave); }

        /// <summary>
        /// Constructor
        /// </summary>
        public ProductWebControls(string Name, BusinessObject ParentObject) : base(Name, ParentObject) { this.AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(ProductWebControls_AfterSave); }


        public virtual void ProductWebControls_AfterSave(bool SaveSuccessful)
        {
            // Images are uploaded only after a successful save, so a failed save leaves files on
            // the server untouched.
            if (SaveSuccessful)
                this.UploadAllImagesToServer();
        }

        public virtual void UploadAllImagesToServer()
        {
            var UploadMessage = new StringBuilder();
            string existingFilePath = string.Empty;
            foreach (ProductWebControl pWebControl in this)
            {
                // Each control starts with a fresh message so results are not mixed between
                // controls.
                UploadMessage = new StringBuilder();
                if (pWebControl.IsDefaultImageUploadRequired)
                {
                    {
                        UploadMessage.Append(this.ImageUpdateToServer(pWebControl.LargeImageFileName, pWebControl.ProductId.ToString() + ".Def.L.png", pWebControl.DefaultLargeImageBytes));
                        UploadMessage.Append(this.ImageUpdateToServer(pWebControl.SmallImageFileName, pWebControl.ProductId.ToString() + ".Def.S.png", pWebControl.DefaultSmallImageBytes));
                    }



                }
                if (pWebControl.IsAlt1ImageUploadRequired)
                {
                    {
                        UploadMessage.Append(this.ImageUpdateToServer(pWebControl.Alt1LargeImageFileName, pWebControl.ProductId.ToString() + ".Alt1.L.png", pWebControl.Alt1LargeImageBytes));
                        UploadMessage.Append(this.ImageUpdateToServer(pWebControl.Alt1SmallImageFileName, pWebControl.ProductId.ToString() + ".Alt1.S.png", pWebControl.Alt1SmallImageBytes));
                    }
                }
           
                if (pWebControl.IsAlt2ImageUploadRequired)
                {
                    {
                        UploadMessage.Append(this.ImageUpdateToServer(pWebControl.Alt2LargeImageFileName, pWebControl.ProductId.ToString() + ".Alt2.L.png", pWebControl.Alt2LargeImageBytes));
                        UploadMessage.Append(this.ImageUpdateToServer(pWebControl.Alt2SmallImageFileName, pWebControl.ProductId.ToString() + ".Alt2.S.png", pWebControl.Alt2SmallImageBytes));
                    }
                }
                // The upload flags are kept when any message was produced but none reports a
                // successful upload, so the next save retries. An empty message, meaning nothing
                // was done, clears the flags.
                if ((UploadMessage.Length > 0) && (!UploadMessage.ToString().Contains("successfully been uploaded")))
                    continue;
                pWebControl.IsDefaultImageUploadRequired = false;
                pWebControl.IsAlt1ImageUploadRequired = false;
                pWebControl.IsAlt2ImageUploadRequired = false;
            }
        }

        public virtual string ImageUpdateToServer(string WebControlImageName, string GeneratedImageName, byte[] ImageContent)
        {
            string UploadMessage = "";

            string existingFilePath = string.Empty;

            // An empty image name means the image was removed, so the server file under the
            // generated name is deleted if it exists.
            if (WebControlImageName.Length == 0)
            {

                bool fileExist = FileOperation.ResourceFileExist(UploadResourceType.ProductWebImages, GeneratedImageName, ref existingFilePath);
                if (fileExist)
                {
                    UploadMessage = FileOperation.DeleteFile(UploadResourceType.ProductWebImages, GeneratedImageName);
                }
            }
            else
            {
                // With no bytes, nothing is uploaded and the method returns an empty message.
                if (ImageContent != null && ImageContent.Length != 0)
                {

                    // The upload uses the control's own file name, while a deletion looks up the
                    // generated ProductId-based name.
                    UploadMessage = FileOperation.UploadFileAsBytes(this.BusinessContext, UploadResourceType.ProductWebImages, ImageContent, WebControlImageName, "", true);
                }
            }
            return UploadMessage;
        }

    }
}
