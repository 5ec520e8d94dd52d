using System;
using System.Linq;
using System.Data;

using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.SubscriptionInfo;
using Milerel.API.Generated;

using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.Interfaces;
using Milerel.DataAccess;
using Milerel.API.Generated.GlobalDataCacheInfo;

namespace Milerel.API.Base.SubscriptionInfo

{
    /// <summary>
    /// Business object for a subscription product; adds volume-based issue selection to the
    /// generated base class.
    /// </summary>
    [Serializable()]
    class SubscriptionProduct : Milerel.API.Generated.SubscriptionInfo.SubscriptionProduct
    {
        #region Constructor Region
        /// <summary>
        /// Deserialization constructor; passes the serialized state straight to the base class.
        /// </summary>
        public SubscriptionProduct(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {

        }

        /// <summary>
        /// Constructor when creating a new object from scratch in the code
        /// </summary>
        public SubscriptionProduct()
        {

        }

        /// <summary>
        /// Constructor when creating a new object in a Collection
        /// </summary>
        /// <param name="Container"></param>
        public SubscriptionProduct(BusinessObjectCollection Container) : base(Container) { }

        /// <summary>
        /// Constructor for when creating business objects from Query results
        /// </summary>
        /// <param name="Container"></param>
        /// <param name="Row"></param>
        public SubscriptionProduct(BusinessObjectCollection Container, DataRow Row) : base(Container, Row) { }

        /// <summary>
        /// Constructor when you need a detached business object 
        /// You should always prefer to use the other constructors 
        /// (with a Container) if one is available
        /// </summary>
        /// <param name="Schema"></param>
        public SubscriptionProduct(Schema Schema) : base(Schema) { }
        #endregion

        #region Business Logic Region


        /// <summary>
        /// Gets is volume Based
        /// </summary>
        public override bool IsVolumeBased
        {
            get
            {
                // The code is compared against the literal "VOLUME"; any other fulfilment type
                // code makes the product issue-based.
                return Utilities.StringsEqual(FulfillmentTypeCode, "VOLUME");
            }
        }

        /// <summary>
        /// Returns the issues; when volume based and not a single issue sale, one issue per volume is used. 
        /// </summary>
        /// <param name="IsSingleIssueSale"></param>
        /// <returns></returns>
        public override SubscriptionIssues GetIssueStartAndEndDateList(bool IsSingleIssueSale)
        {
            // Stays null for a new object or one with no issues, so callers must handle a null
            // result.
            SubscriptionIssues IssueCollection = null;

            // A new object has no persisted issues, so the expansion is skipped for it.
            if (!IsNewObjectFlag && this.Issues.Expand().Count > 0)
            {
                int Issue;

                IssueCollection = (SubscriptionIssues)GetCollection(NamespaceEnum.SubscriptionInfo, "SubscriptionIssues");

                // A single issue sale always gets the full issue list, even for volume-based
                // products.
                if (IsVolumeBased && !IsSingleIssueSale)
                {
                    Issue = 0;

                    // Relies on the issues coming in ascending volume order. Example: volumes
                    // 1,1,2,2,3 give the first issue of volumes 1, 2 and 3.
                    foreach (SubscriptionIssue Iss in this.Issues)
                    {
                        // Issue holds the last volume taken, so an issue is added only when
                        // its volume is past that one.
                        if (Iss.Volume > Issue)
                        {
                            IssueCollection.Add(Iss);
                            Issue = (int)Iss.Volume;
                        }
                    }
                }
                else
                {
                    // Returns the product's own collection rather than a copy, so changes by the
                    // caller reach this product.
                    IssueCollection = this.Issues;
                }
            }

            return IssueCollection;
        }

        #endregion
    }
}
