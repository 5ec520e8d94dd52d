/*
 * Turns one product row from the product-search function into a search result whose concrete type
 * matches the row's Subsystem, so each product kind carries its own extra fields. The switch
 * builds the subsystem-specific object and copies raw values into it. For some of those values it
 * calls GetCodeListByProperty and swaps a raw code for its display description when the code
 * appears in the returned list. After the switch, the same object receives the properties every
 * product shares, and two more lookups fill its product class and type. The caller supplies the
 * row, its position and whether this is a subscription or package search.
 */
namespace Milerel.Web.Repositories.Generated.Base
{
    using Models.Generated.Order;
    using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
    using Milerel.Web.Common;
    using Milerel.Web.Controllers.Core;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using Web.Repositories.Generated.Interfaces;
    using Utils = Milerel.Web.Common.Utils;

    /// <summary>
    /// Repository for getting order info
    /// </summary>
    public partial class OrderRepository : BaseControllerRepository, IOrderRepository
    {
        /// <summary>
        /// Gets the Products
        /// </summary>
        /// <param name="item">The item containing the product data</param>
        /// <param name="index">The index of the product in the order</param>
        /// <param name="isSubOrPackageProductSearch">Indicates whether it is subscription or package product search</param>
        /// <returns>BaseProductSearchResult</returns>
        private BaseProductSearchResult FillProductSearchResultsBasedOnSubSystem(DRATATIXSearchProductInfoOutput item, int index, bool isSubOrPackageProductSearch)
        {
            // searchResult starts as null, but every case of the switch, including default,
            // assigns it, so the shared-property assignments after the switch always have an
            // object to write to.
            BaseProductSearchResult searchResult = null;

            // A scratch flag shared by every code-list lookup in this method. Each assignment is
            // read only by the if right after it, so an earlier value never carries over into a
            // later lookup.
            bool isCodeListContainsProduct = false;

            // Subsystem is matched against exact, case-sensitive string cases. Any value not
            // listed falls to default and gets a plain BaseProductSearchResult with only the
            // shared properties.
            switch(item.Subsystem)
            {
                case "INV":     // Inventory products
                    // UnitOfMeasure first takes the raw code, so it still holds that code when the
                    // lookup below finds no matching entry.
                    INVProductSearchResult invProductInfo = new INVProductSearchResult
                    {
                        EligibleForFreeShipping = item.EligibleForFreeShippingFlag,
                        UnitOfMeasure = item.UnitOfMeasureCode
                    };

                    // The lookup is scoped to the current user, organization and org unit and
                    // keyed by a property path. Its Collection pairs each Code with a display
                    // Desc. With the two shared lookups after the switch, an inventory row costs
                    // three lookups.
                    List<Milerel.Web.Models.Core.LookUpTypeViewModel> invCollection = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "ProductInfo.Products.UnitOfMeasureCode").Collection;

                    if (invCollection != null && invCollection.Count > 0)
                    {
                        
                        // Matching uses Equals on Code, so it is exact and case-sensitive: a code
                        // "ea" would not match an entry "EA". Any runs before FirstOrDefault, so
                        // Desc is read only once a match is known to exist.
                        isCodeListContainsProduct = invCollection.Any(c => c.Code.Equals(item.UnitOfMeasureCode));

                        if (isCodeListContainsProduct)
                        {
                            invProductInfo.UnitOfMeasure = invCollection.FirstOrDefault(c => c.Code.Equals(item.UnitOfMeasureCode)).Desc;
                        }
                    }

                    searchResult = invProductInfo;

                    break;

                case "MBR":     // Membership products
                    // The initializer copies raw membership codes. The lookups below replace
                    // DefaultEndMask and DefaultStartMask with descriptions when their codes
                    // match, and leave the raw codes in place otherwise.
                    MBRProductSearchResult mbrProductInfo = new MBRProductSearchResult
                    {
                        DefaultEndMask = item.MembershipDefaultEndMask,
                        DefaultStartMask = item.MembershipDefaultStartMask,
                        Level1 = item.MembershipLevel1,
                        RecordTypeCode = item.MembershipRecordTypeCode,
                        RenewableFlag = item.RenewableFlag,
                        AgeRange = item.AgeRange,
                        MemberGroup = item.MembershipGroup
                    };

                    List<Milerel.Web.Models.Core.LookUpTypeViewModel> mbrCollection = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "MembershipInfo.MembershipProducts.DefaultEndMask").Collection;

                    if (mbrCollection != null && mbrCollection.Count > 0)
                    {
                        isCodeListContainsProduct = mbrCollection.Any(c => c.Code.Equals(item.MembershipDefaultEndMask));

                        if (isCodeListContainsProduct)
                        {
                            mbrProductInfo.DefaultEndMask = mbrCollection.FirstOrDefault(c => c.Code.Equals(item.MembershipDefaultEndMask)).Desc;
                        }
                    }

                    // mbrCollection is reused. Each call replaces the list with the one for the
                    // next property path, so every check below runs against a fresh result.
                    mbrCollection = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "MembershipInfo.MembershipProducts.DefaultStartMask").Collection;

                    if (mbrCollection != null && mbrCollection.Count > 0)
                    {
                        isCodeListContainsProduct = mbrCollection.Any(c => c.Code.Equals(item.MembershipDefaultStartMask));

                        if (isCodeListContainsProduct)
                        {
                            mbrProductInfo.DefaultStartMask = mbrCollection.FirstOrDefault(c => c.Code.Equals(item.MembershipDefaultStartMask)).Desc;
                        }
                    }

                    // This lookup writes RecordType, a separate property from RecordTypeCode. The
                    // raw code stays in RecordTypeCode, and RecordType is assigned only when the
                    // code is found in the list.
                    mbrCollection = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "MembershipInfo.MembershipGroupDetails.RecordTypeCode").Collection;

                    if (mbrCollection != null && mbrCollection.Count > 0)
                    {
                        isCodeListContainsProduct = mbrCollection.Any(c => c.Code.Equals(item.MembershipRecordTypeCode));

                        if (isCodeListContainsProduct)
                        {
                            mbrProductInfo.RecordType = mbrCollection.FirstOrDefault(c => c.Code.Equals(item.MembershipRecordTypeCode)).Desc;
                        }
                    }

                    searchResult = mbrProductInfo;

                    break;

                case "MTG":     // Meeting products
                    // Meeting fields are copied with no code-list lookup. StartDate holds the
                    // value after ToUniversalTime, while StartDateStr, StartDateTime and all
                    // end-date fields are formatted from the unconverted values. "hh:mm tt" gives
                    // a 12-hour clock with AM/PM, and StartDateTime appends a space and the
                    // TimeZone text. For example, a start at 2:30 in the afternoon with TimeZone
                    // "EST" ends in "| 02:30 PM EST".
                    MTGProductSearchResult mtgProductInfo = new MTGProductSearchResult
                    {
                        Capacity = item.MeetingCapacity,
                        EndDate = item.MeetingEndDate,
                        EndDateStr = item.MeetingEndDate.ToString("MM/dd/yyyy hh:mm tt"),
                        FacilityLocation = item.MeetingLocation,
                        LastRegDate = item.MeetingLastRegistrationDate,
                        LastRegDateStr = item.MeetingLastRegistrationDate.ToString("MM/dd/yyyy"),
                        StartDate = item.MeetingStartDate.ToUniversalTime(),
                        StartDateStr = item.MeetingStartDate.ToString("MM/dd/yyyy hh:mm tt"),
                        WaitListCapacity = item.MeetingWaitListCapacity,
                        Gender = item.Gender,
                        ProgramDays = item.ProgramDays,
                        StartDateTime = item.MeetingStartDate.ToString("MM/dd/yyyy | hh:mm tt") + " " + item.TimeZone,
                        EndDateTime = item.MeetingEndDate.ToString("MM/dd/yyyy | hh:mm tt") + " " + item.TimeZone,
                        AgeRange = item.AgeRange,
                        GradeRange = item.GradeRange,
                        CapacityAvailable = item.CapAvailable,
                        WaitlistAvailable = item.WaitListAvailable,
                        TimeZone = item.TimeZone,
                        LastRefundDate = item.LastRefundDate,
                        LastRefundDateStr = item.LastRefundDate.ToString("MM/dd/yyyy")
                    };
                    searchResult = mtgProductInfo;
                    break;

                case "SUB":     // Subscription products
                    // IsIssueBased is computed from the raw fulfillment type code before the
                    // lookup below can replace FulFillType with its description, so that
                    // translation never changes it. The comparison ignores case, so "issue" and
                    // "ISSUE" both give true.
                    SUBProductSearchResult subProductInfo = new SUBProductSearchResult
                    {
                        Frequency = item.SubFrequencyCode,
                        FulFillType = item.SubFulfillmentTypeCode,
                        RenewWindowCode = item.SubRenewalWindowCode,
                        RenewWindowNum = item.SubRenewalWindowNumber,
                        StartIssue = item.SubStartIssueCode,
                        IsIssueBased = string.Equals(item.SubFulfillmentTypeCode,"ISSUE",StringComparison.InvariantCultureIgnoreCase) 
                    };

                    // Four lookups follow, each replacing one raw-code property with its Desc when
                    // the code is listed. Otherwise the value from the initializer remains. With
                    // the two shared lookups, a subscription row costs six calls.
                    List<Milerel.Web.Models.Core.LookUpTypeViewModel> subCollection = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "SubscriptionInfo.SubscriptionProducts.FrequencyCode").Collection;

                    if (subCollection != null && subCollection.Count > 0)
                    {
                        
                        isCodeListContainsProduct = subCollection.Any(c => c.Code.Equals(item.SubFrequencyCode));

                        if (isCodeListContainsProduct)
                        {
                            subProductInfo.Frequency = subCollection.FirstOrDefault(c => c.Code.Equals(item.SubFrequencyCode)).Desc;
                        }
                    }

                    subCollection = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "SubscriptionInfo.SubscriptionProducts.FulfillmentTypeCode").Collection;

                    if (subCollection != null && subCollection.Count > 0)
                    {
                        isCodeListContainsProduct = subCollection.Any(c => c.Code.Equals(item.SubFulfillmentTypeCode));

                        if (isCodeListContainsProduct)
                        {
                            subProductInfo.FulFillType = subCollection.FirstOrDefault(c => c.Code.Equals(item.SubFulfillmentTypeCode)).Desc;
                        }
                    }

                    subCollection = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "SubscriptionInfo.SubscriptionProducts.RenewWindowCode").Collection;

                    if (subCollection != null && subCollection.Count > 0)
                    {
                        isCodeListContainsProduct = subCollection.Any(c => c.Code.Equals(item.SubRenewalWindowCode));

                        if (isCodeListContainsProduct)
                        {
                            subProductInfo.RenewWindowCode = subCollection.FirstOrDefault(c => c.Code.Equals(item.SubRenewalWindowCode)).Desc;
                        }
                    }

                    subCollection = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "SubscriptionInfo.SubscriptionProducts.StartIssueCode").Collection;

                    if (subCollection != null && subCollection.Count > 0)
                    {
                        isCodeListContainsProduct = subCollection.Any(c => c.Code.Equals(item.SubStartIssueCode));

                        if (isCodeListContainsProduct)
                        {
                            subProductInfo.StartIssue = subCollection.FirstOrDefault(c => c.Code.Equals(item.SubStartIssueCode)).Desc;
                        }
                    }

                    searchResult = subProductInfo;
                    break;

                case "MISC":    // Miscellaneous products
                    // Miscellaneous products add nothing beyond the shared properties set after
                    // the switch.
                    MISCProductSearchResult miscProductInfo = new MISCProductSearchResult();
                    searchResult = miscProductInfo;
                    break;

                case "ECD":     // Electronic Content Download products
                    ECDProductSearchResult ecdProductInfo = new ECDProductSearchResult();
                    // DateTime.MinValue acts as the no-date value here. It leaves
                    // PreOrderAvailableStr empty instead of formatting that value.
                    ecdProductInfo.PreOrderAvailable = item.EcdPreorderAvailableDate;
                    if (ecdProductInfo.PreOrderAvailable != DateTime.MinValue)
                        ecdProductInfo.PreOrderAvailableStr = ecdProductInfo.PreOrderAvailable.ToString("MM/dd/yyyy");
                    else ecdProductInfo.PreOrderAvailableStr = string.Empty;
                    ecdProductInfo.ISBN = item.EcdISBN;
                    // AssociatedFiles is built only when a title exists. With 3 files titled
                    // "Guide" it reads "(3), Guide". A null or empty title gives an empty string
                    // even when a file count is present.
                    if (!String.IsNullOrEmpty(item.EcdFilesTitle))
                        ecdProductInfo.AssociatedFiles = string.Format("({0}), {1}", item.EcdNumberOfFiles, item.EcdFilesTitle);
                    else ecdProductInfo.AssociatedFiles = string.Empty;
                    searchResult = ecdProductInfo;
                    break;

                case "TRN":     // course
                    TRNProductSearchResult trnProductInfo = new TRNProductSearchResult();
                    // Transcript limits are copied as they are, with no lookup or formatting.
                    trnProductInfo.TimeLimitOnService = item.TranscriptTimeLimitOnService;
                    trnProductInfo.TranscriptLimit = item.TranscriptOfficialTranscriptLimit;
                    searchResult = trnProductInfo;
                    break;

                case "FND":     // Fundraising products
                    FNDProductSearchResult fndProductInfo = new FNDProductSearchResult();
                    // Each fundraising value is copied together with its exclusive flag, which
                    // lands in the matching Checked property.
                    fndProductInfo.AllowPriceUpdate = item.DirectPriceUpdateFlag;
                    fndProductInfo.Fund = item.FundRaisingFund;
                    fndProductInfo.FundChecked = item.FundRaisingFundExclusiveFlag;
                    fndProductInfo.Campaign = item.FundRaisingCampaign;
                    fndProductInfo.CampaignChecked = item.FundRaisingCampaignExclusiveFlag;
                    fndProductInfo.Appeal = item.FundRaisingAppeal;
                    fndProductInfo.AppealChecked = item.FundRaisingAppealExclusiveFlag;
                    fndProductInfo.MatchingGift = item.FundRaisingMatchingGift;
                    searchResult = fndProductInfo;
                    break;

                case "CRT":     // Certification product
                    CRTProductSearchResult crtProductInfo = new CRTProductSearchResult();
                    crtProductInfo.Credentials = item.CertificationCredential;
                    crtProductInfo.CustomerType = item.CertificationCustomerTypeCode;
                    crtProductInfo.EffectiveBeginDate = item.CertificationStartDate;
                    // EffectiveBeginDateStr is always formatted. Unlike the ECD and shared date
                    // fields, it has no DateTime.MinValue check.
                    crtProductInfo.EffectiveBeginDateStr = crtProductInfo.EffectiveBeginDate.ToString("MM/dd/yyyy");
                    searchResult = crtProductInfo;
                    break;

                default:
                    BaseProductSearchResult baseProductInfo = new BaseProductSearchResult();
                    searchResult = baseProductInfo;
                    break;
            }

            // Set the base properties

            ////////// Remaining Base Properties
            searchResult.Branch = item.Branch;
            // The shared properties below are written on whichever subtype the switch produced.
            searchResult.ParentProductId = item.ParentProductId;
            searchResult.ChildCareFlag = item.ChildcareFlag;

            // Indentation applies only outside subscription or package searches. There, a row
            // whose ParentProductId differs from its own ProductId is treated as a child and gets
            // "___" as IndentationText. Rows whose two ids are equal, and every row in a
            // subscription or package search, leave IndentationText untouched.
            if (!isSubOrPackageProductSearch)
            {
                if (item.ParentProductId != item.ProductId)
                {
                    searchResult.IndentationText = "___";                   
                }
            }
            // The subsystem is passed as a search parameter to the two shared lookups below. The
            // subsystem-specific lookups above pass none.
            var searchParams = new Dictionary<string, object>
            {
                { "Subsystem", item.Subsystem }
            };
            // Both branches store item.AvailableDate; only the string differs. A real date becomes
            // "MM/dd/yyyy", and DateTime.MinValue becomes an empty string.
            searchResult.AvailableFromStart = item.AvailableDate;
            if (searchResult.AvailableFromStart != DateTime.MinValue)
            {
                searchResult.AvailableFromStart = item.AvailableDate;
                searchResult.AvailableFromStartStr = item.AvailableDate.ToString("MM/dd/yyyy");
            }
            else
            {
                searchResult.AvailableFromStart = item.AvailableDate;
                searchResult.AvailableFromStartStr = string.Empty;
            }
            // With no expiration, AvailableFromEnd is set to null rather than DateTime.MinValue,
            // and its string is empty. Otherwise both take the expiration date, the string
            // formatted as "MM/dd/yyyy".
            if (item.ExpirationDate.Equals(DateTime.MinValue))
            {
                searchResult.AvailableFromEnd = null;
                searchResult.AvailableFromEndStr = string.Empty;
            }
            else
            {
                searchResult.AvailableFromEnd = item.ExpirationDate;
                searchResult.AvailableFromEndStr = item.ExpirationDate.ToString("MM/dd/yyyy");
            }
            // Index is the caller's position for this product, copied unchanged.
            searchResult.Index = index;
            searchResult.InvoiceDesc = item.ShortName;
            searchResult.MembersOnly = item.MembersOnlyFlag;
            searchResult.ParentProductCode = item.ParentProduct;
            searchResult.IsZeroPrice = item.ZeropriceFlag;

            // Unlike the subsystem lookups, this one sets ProductClass explicitly in every path.
            // It gets the matching Desc when found, and falls back to the raw class code both when
            // the list is null or empty and when the code is not in it.
            List<Milerel.Web.Models.Core.LookUpTypeViewModel> collection = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "ProductInfo.Products.ProductClassCode", searchParams).Collection;
            
            if (collection != null && collection.Count > 0)
            {

                isCodeListContainsProduct = collection.Any(c => c.Code.Equals(item.ProductClassCode));

                if (isCodeListContainsProduct)
                {
                    searchResult.ProductClass = collection.FirstOrDefault(c => c.Code.Equals(item.ProductClassCode)).Desc;
                }
                else searchResult.ProductClass = item.ProductClassCode;

            }
            else
                searchResult.ProductClass = item.ProductClassCode;

            searchResult.ProductCode = item.ProductCode;
            searchResult.ProductID = item.ProductId;
            searchResult.ProductName = item.LongName;
            // A quantity of zero becomes 1 so every result shows at least one unit. A quantity of
            // 5 stays 5, and any other nonzero value, negatives included, is kept as it is.
            if (item.ProductQuantity != 0)
                searchResult.ProductQty = item.ProductQuantity;
            else searchResult.ProductQty = 1;

           // This uses the same lookup-and-fallback pattern as product class, keyed on
           // ProductTypeCode. ProductType ends up with either a description or the raw type code.
           collection = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "ProductInfo.Products.ProductTypeCode", searchParams).Collection;
            if (collection != null && collection.Count > 0)
            {

                isCodeListContainsProduct = collection.Any(c => c.Code.Equals(item.ProductTypeCode));

                if (isCodeListContainsProduct)
                {
                    searchResult.ProductType = collection.FirstOrDefault(c => c.Code.Equals(item.ProductTypeCode)).Desc;
                }
                else searchResult.ProductType = item.ProductTypeCode;
            }
            else
                searchResult.ProductType = item.ProductTypeCode;

            searchResult.Returnable = item.ReturnableFlag;
            searchResult.Subsystem = item.Subsystem;
            // The image URL reads searchResult.ChildCareFlag, so this line must stay after the
            // ChildCareFlag assignment near the top of the shared section.
            searchResult.SubsystemImageUrl = Utils.GetProductImageUrl(item.Subsystem, searchResult.ChildCareFlag);

            // The returned object's runtime type follows the subsystem: one of the specific result
            // types, or the base type for unlisted subsystems.
            return searchResult;
        }
    }
}
