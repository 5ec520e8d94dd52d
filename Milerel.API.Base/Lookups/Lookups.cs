/*
 * Builds code lists (code, description, permission flag and an optional default) for the customer
 * class, address type, communication location and check type fields. Most overrides read cached
 * application codes for a subsystem and type pair, such as "CUS" with "ADDRESS_TYPE". They narrow
 * those codes by a value taken from dependencyProperties and matched against an option column,
 * then mark the entries the current user may not use. Every override sets DefaultCode to the
 * type's PrimaryCode only when that code is in the finished list. The lookup service finds these
 * methods by name through reflection, so a method's name and parameter order must match what the
 * data sources and that service use.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using Milerel.API.Core;
using TIMSS;
using TIMSS.Common;
using TIMSS.SqlObjects;
using TIMSS.Enumerations;
using TIMSS.Enumerations.CreditCardInfo;
using TIMSS.Client.Implementation;

namespace Milerel.API.Base.Lookups
{
    /// <summary>
    /// Code lists for customer and accounting screens, narrowed by values on the current record and
    /// defaulted to the type's primary code.
    /// </summary>
    public class Lookups : Milerel.API.Generated.Lookups
    {
        #region CustomerInfo
        public override ICodeItemList CustomerClassCodeLookup(BusinessContext businessContext, CodePropertyInfo codeInfo, Dictionary<string, object> dependencyProperties)
        {
            // The generated base list is kept as is and only gains a default, so it and its
            // CodeList must be non-null, because the check below dereferences both.
            ICodeItemList CodeItemList = base.CustomerClassCodeLookup(businessContext, codeInfo, dependencyProperties);
            // Type-level settings such as PrimaryCode come from the cached application type, which
            // is separate from the cached list of codes.
            Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationType oResultType = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationType.GetCachedData(businessContext, "CUS", "CUSTOMER_CLASS");

            // Set default to PrimaryCode if the value of PrimaryCode exists in the lookup.
            if(oResultType != null && !string.IsNullOrWhiteSpace(oResultType.PrimaryCode) && CodeItemList.CodeList.FirstOrDefault(c => c.Code == oResultType.PrimaryCode) != null)
            {
                // The match uses ==, which is ordinal and case-sensitive. With PrimaryCode "A" and
                // codes "A" and "B", the default becomes "A". With codes "a" and "B", no default
                // is set.
                CodeItemList.DefaultCode = oResultType.PrimaryCode;
            }

            return CodeItemList;
        }

        /// <summary>
        /// Returns the generated base list when no record type is supplied; otherwise it builds a
        /// filtered list from the cached address types.
        /// </summary>
        public override ICodeItemList AddressTypeLookup(BusinessContext businessContext, CodePropertyInfo codeInfo, Dictionary<string, object> dependencyProperties)
        {
            // Staying empty when the key is absent routes the call to the unfiltered base list
            // below.
            string sRecordType = string.Empty;

            if (dependencyProperties != null && dependencyProperties.ContainsKey("RecordType"))
            {
                // A key that is present must hold a non-null value, since ToString is called on it
                // directly.
                sRecordType = dependencyProperties["RecordType"].ToString();
            }

            // When no record type is given, the full base list is returned without filtering.
            if (string.IsNullOrEmpty(sRecordType))
            {
                return base.AddressTypeLookup(businessContext, codeInfo, dependencyProperties);
            }

            // A new list is built from the cache instead of from the base list, so any shaping the
            // base lookup does is not applied when a record type is given.
            CodeItemList oAddressCodeItemList = new CodeItemList();
            oAddressCodeItemList.CodeList = new List<ICodeItemEntry>();
            List<Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode> oCachedApplicationCodes = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(businessContext, "CUS", "ADDRESS_TYPE");
            if (oCachedApplicationCodes != null && oCachedApplicationCodes.Count > 0)
            {
                // Codes are added in the same order as the cache returns them, so the list keeps
                // that order.
                for (int i = 0; i <= oCachedApplicationCodes.Count - 1; i++)
                {
                    Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode oCachedApplicationCode = oCachedApplicationCodes[i];
                    // Matching is a case-insensitive substring test on Option2, so a record type
                    // that is part of a longer value also matches.
                    if (oCachedApplicationCode.Option2.ToUpper().Contains(sRecordType.ToUpper()))
                    {
                        // For example, record type "ab" keeps a code whose Option2 is "XAB,CD",
                        // because both sides are upper-cased before the substring test.
                        CodeItemEntry oCodeItemEntry = new CodeItemEntry();
                        oCodeItemEntry.Code = oCachedApplicationCode.Code;
                        oCodeItemEntry.Description = oCachedApplicationCode.Description;
                        // An entry with no access point is always allowed; entries the user cannot
                        // use are still listed but marked as not permitted.
                        oCodeItemEntry.HasPermission = string.IsNullOrWhiteSpace(oCachedApplicationCode.AccessPointCode) ||
                            Milerel.UserManagement.AuthorizationService.HasAccesspointPermission(businessContext, oCachedApplicationCode.AccessPointCode);

                        oAddressCodeItemList.CodeList.Add(oCodeItemEntry);
                    }
                }
            }

            // Set default to PrimaryCode if the value of PrimaryCode exists in the lookup.
            Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationType oResultType = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationType.GetCachedData(businessContext, "CUS", "ADDRESS_TYPE");
            if (oResultType != null && !string.IsNullOrWhiteSpace(oResultType.PrimaryCode) && oAddressCodeItemList.CodeList.FirstOrDefault(c => c.Code == oResultType.PrimaryCode) != null)
            {
                oAddressCodeItemList.DefaultCode = oResultType.PrimaryCode;
            }

            // When the cache holds no address types or none of them match, the list returned is
            // empty, not null.
            return oAddressCodeItemList;
        }

        /// <summary>
        /// Filters the cached communication locations by the Option3 of the selected communication
        /// type.
        /// </summary>
        public override ICodeItemList CommLocationCodeLookup(BusinessContext businessContext, CodePropertyInfo codeInfo, Dictionary<string, object> dependencyProperties)
        {
            // When no communication type is given, the cached code is looked up with an empty key;
            // if none is found, Option3 stays empty and every location passes the filter.
            string strCommTypeCode = (dependencyProperties != null && dependencyProperties.ContainsKey("CommTypeCode") ? dependencyProperties["CommTypeCode"].ToString() : string.Empty);

            // This overload fetches the single cached code for the given type and code, not a
            // list.
            Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode oCachedApplicationCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(businessContext, "CUS", "COMM_TYPE", strCommTypeCode);
            string strOption3 = (oCachedApplicationCode != null ? oCachedApplicationCode.Option3 : string.Empty);

            // A location passes when its Option5 is blank or contains Option3, ignoring case. With
            // Option3 "ph", the Option5 values "PH,FX" and blank pass and "EM" does not. ToList
            // runs the filter and the permission checks once, while the list is being built.
            CodeItemList oCommLocationCodeItemList = new CodeItemList()
            {
                CodeList = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(businessContext, "CUS", "COMM_LOCATION")
                        .Where(o => string.IsNullOrWhiteSpace(o.Option5) || o.Option5.ToLower().Contains(strOption3.ToLower()))
                        .Select(o => new CodeItemEntry()
                        {
                            Code = o.Code,
                            Description = o.Description,
                            HasPermission = string.IsNullOrWhiteSpace(o.AccessPointCode) ||
                                Milerel.UserManagement.AuthorizationService.HasAccesspointPermission(businessContext, o.AccessPointCode)
                        }).ToList<ICodeItemEntry>()
            };

            // Set default to PrimaryCode if the value of PrimaryCode exists in the lookup.
            Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationType oResultType = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationType.GetCachedData(businessContext, "CUS", "COMM_LOCATION");
            // The default is applied after filtering, so a PrimaryCode that was filtered out
            // leaves DefaultCode unset.
            if (oResultType != null && !string.IsNullOrWhiteSpace(oResultType.PrimaryCode) && oCommLocationCodeItemList.CodeList.FirstOrDefault(c => c.Code == oResultType.PrimaryCode) != null)
            {
                oCommLocationCodeItemList.DefaultCode = oResultType.PrimaryCode;
            }

            return oCommLocationCodeItemList;
        }
        #endregion

        #region Accounting
        /// <summary>
        /// Narrows the cached "FAR" check types by the payment handler passed in
        /// dependencyProperties.
        /// </summary>
        public override ICodeItemList PaymentHandlerCheckTypeLookup(BusinessContext businessContext, CodePropertyInfo codeInfo, Dictionary<string, object> dependencyProperties)
        {
            // An empty handler turns off the Option1 filter, so every cached check type is
            // returned.
            string paymentHandler = (dependencyProperties != null && dependencyProperties.ContainsKey("PaymentHandler") ? dependencyProperties["PaymentHandler"].ToString() : string.Empty);

            // A handler is matched as a lowercase substring of Option1; for example, "abc" keeps
            // Option1 "XABC". Unlike the location filter, a blank Option1 is not kept when a
            // handler is given.
            CodeItemList oPHCheckTypeCodeItemList = new CodeItemList()
            {
                CodeList = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(businessContext, "FAR", "CHECK_TYPE")
                        .Where(o => string.IsNullOrWhiteSpace(paymentHandler) || o.Option1.ToLower().Contains(paymentHandler.ToLower()))
                        .Select(o => new CodeItemEntry()
                        {
                            Code = o.Code,
                            Description = o.Description,
                            HasPermission = string.IsNullOrWhiteSpace(o.AccessPointCode) ||
                                Milerel.UserManagement.AuthorizationService.HasAccesspointPermission(businessContext, o.AccessPointCode)
                        }).ToList<ICodeItemEntry>()
            };

            // Set default to PrimaryCode if the value of PrimaryCode exists in the lookup.
            Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationType oResultType = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationType.GetCachedData(businessContext, "FAR", "CHECK_TYPE");
            if (oResultType != null && !string.IsNullOrWhiteSpace(oResultType.PrimaryCode) && 
                oPHCheckTypeCodeItemList.CodeList.FirstOrDefault(c => c.Code == oResultType.PrimaryCode) != null)
            {
                oPHCheckTypeCodeItemList.DefaultCode = oResultType.PrimaryCode;
            }

            // The list is always a new object, possibly empty, and its default is set only when
            // PrimaryCode survived the filter.
            return oPHCheckTypeCodeItemList;
        }
        #endregion
    }
}
