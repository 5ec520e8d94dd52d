/*
 * Keeps the SortOrder of a product's related links in sequence whenever a link is validated. A new
 * link, or one moved to a different product, is given the value after the highest SortOrder in its
 * container. The container is first filled from the database when it holds only one item. An
 * existing link whose SortOrder was edited swaps values with the link that already held the target
 * value. That link is looked up in memory first and, failing that, loaded from the database into
 * the same container.
 */
namespace Milerel.API.Base.ProductInfo
{
    #region using statements

    using System;
    using System.Data;
    using System.Data.SqlClient;
    using System.Runtime.Serialization;
    using Milerel.API.Core;
    using Milerel.API.Generated.ProductInfo;
    using TIMSS.Interfaces;
    using TIMSS.Server.BusinessMessages.FileUploadDownload;
    using TIMSS.Common;
    using System.ComponentModel.DataAnnotations;
    using TIMSS.Enumerations;
    #endregion

    [Serializable()]
    public class ProductRelatedLink : Milerel.API.Generated.ProductInfo.ProductRelatedLink
    {
        #region Constructors

        public ProductRelatedLink(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        { }

        public ProductRelatedLink()
            : base()
        { }

        public ProductRelatedLink(BusinessObjectCollection Container)
            : base(Container)
        { }

        public ProductRelatedLink(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        { }

        public ProductRelatedLink(Schema Schema)
            : base(Schema)
        { }

        #endregion
        public override void Validate()
        {
            base.Validate();
            // Changing ProductId is treated like a new link: the original ProductId is compared
            // with the current one, and a moved link goes to the end of its new product's list.
            if ((IsNewObjectFlag) || ProductId != Convert.ToInt64(get_GetOriginalPropertyValue("ProductId")))
            {
                SetNextSortOrder();
            }
            else
            {
                SwitchSortOrder();
            }
        }
        //This sets the sort order to the next level of the collection
        public void SetNextSortOrder()
        {
            int nextSortOrder = GetNextSortOrder();
            if (nextSortOrder != -1) // Check if is to new value is to assign to sorder order
                SortOrder = nextSortOrder;
        }
        private int GetNextSortOrder()
        {
            ProductRelatedLinks container = (ProductRelatedLinks)Container;
            int sortOrder = 1;

            // With a single item and a known product, the product's other links are loaded so the
            // maximum covers all of them.
            if (container.Count == 1 && ProductId > 0)
            {
                container.Filter.Add("ProductId", ProductId.ToString());
                container.Fill(false, true, true);
            }
            // Sorting ascending puts the highest SortOrder last. Orders 1, 2 and 5 give 6.
            container.SortProperties.Add("SortOrder", TIMSS.Enumerations.SortDirection.Ascending);
            container.Sort();
            // If any item exists then the next sort order is the last value + 1, otherwise it stays 1
            if (container.Count > 0)
                sortOrder = container[container.Count - 1].SortOrder + 1;

            return sortOrder;
        }

        private void SwitchSortOrder()
        {
            // The pre-edit value is read first because it is the one handed to the link being
            // displaced.
            int oldsortIndex = Convert.ToInt32(this.get_GetOriginalPropertyValue("SortOrder"));

            // Nothing happens when SortOrder was not edited or the link has no container.
            if (Container != null && oldsortIndex != SortOrder)
            {
                // This link is excluded by id so it never matches itself. If link A moves from 3
                // to 1, the link holding 1 takes 3.
                ProductRelatedLink matchingLink = Container.Find(item => (((ProductRelatedLink)item).SortOrder == SortOrder && ((ProductRelatedLink)item).ProductRelatedLinkId != ProductRelatedLinkId)) as ProductRelatedLink;
                if (matchingLink != null)
                {
                    matchingLink.SortOrder = oldsortIndex;
                }
                else
                {
                    // Clearing first drops earlier filters, such as the ProductId one set in
                    // GetNextSortOrder. The fill is restricted to same-product links holding the
                    // target order other than this one.
                    Container.Filter.Clear();
                    Container.Filter.Add("SortOrder", SortOrder.ToString());
                    Container.Filter.Add("ProductId", ProductId.ToString());
                    Container.Filter.Add(new FilterItem((ValuePropertyInfo)Schema.Properties["ProductRelatedLinkId"], QueryOperatorEnum.NotEqualTo, ProductRelatedLinkId.ToString()));
                    Container.Fill(false, true, true);
                    matchingLink = Container.Find(item => (((ProductRelatedLink)item).SortOrder == SortOrder && ((ProductRelatedLink)item).ProductRelatedLinkId != ProductRelatedLinkId)) as ProductRelatedLink;

                    // If no holder is found anywhere, the new value is kept without a swap, and
                    // the old slot is left vacant.
                    if (matchingLink != null)
                        matchingLink.SortOrder = oldsortIndex;
                }
            }
        }
    }
}
