/*
 * Builds an input mask for phone entry in a given country from cached phone structure rows. The
 * finished string is cached per country code, so later calls only read the cache. Area code,
 * number and extension segments are appended in that order. Each segment contributes its prefix,
 * its format with '#' replaced, and its suffix, but only when its AvailableFlag is set.
 */
using Milerel.API.Core;
using GlobalDataCacheInfo = Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.Logging;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace Milerel.Web.UI.Action
{
    public class CustomerCommunicationAction
    {
        private readonly BusinessContext _businessContext;

        public CustomerCommunicationAction(BusinessContext businessContext)
        {
            _businessContext = businessContext;
        }

        public string GetPhoneStructureMask(string CountryCode)
        {
            // The country code is part of the key, so each country's mask is cached separately.
            string cacheKey = $"CustomerInfo_CustomerPhoneStructure_{CountryCode}";
            if (!Global.CacheManager.Provider.Exists<string>(cacheKey))
            {
                StringBuilder maskStr = new StringBuilder();

                List<GlobalDataCacheInfo.CachedCustomerPhoneStructure> lstPhoneStructure = GlobalDataCacheInfo.CachedCustomerPhoneStructure.GetCachedData(_businessContext, CountryCode);

                // When the country has no rows of its own, the rows under "[ALL]" are used
                // instead.
                if(lstPhoneStructure.Count == 0)
                    lstPhoneStructure = GlobalDataCacheInfo.CachedCustomerPhoneStructure.GetCachedData(_businessContext, "[ALL]");

                GlobalDataCacheInfo.CachedCustomerPhoneStructure objPhoneStructure = lstPhoneStructure.Find(x => x.FieldName == "PHONE_AREA_CODE");
                if (objPhoneStructure.AvailableFlag)
                {
                    maskStr.Append(objPhoneStructure.Prefix);
                    // '#' becomes '9' in the area code, while the number and extension use 'A'.
                    // For example, prefix "(", format "###" and suffix ") " give "(999) ".
                    maskStr.Append(objPhoneStructure.Format.Replace("#", "9"));
                    maskStr.Append(objPhoneStructure.Suffix);
                }

                objPhoneStructure = lstPhoneStructure.Find(x => x.FieldName == "PHONE_NUMBER");
                if (objPhoneStructure.AvailableFlag)
                {
                    maskStr.Append(objPhoneStructure.Prefix);
                    maskStr.Append(objPhoneStructure.Format.Replace("#", "A"));
                    maskStr.Append(objPhoneStructure.Suffix);
                }

                objPhoneStructure = lstPhoneStructure.Find(x => x.FieldName == "PHONE_EXTENSION");
                if (objPhoneStructure.AvailableFlag)
                {
                    maskStr.Append(objPhoneStructure.Prefix);
                    maskStr.Append(objPhoneStructure.Format.Replace("#", "A"));
                    maskStr.Append(objPhoneStructure.Suffix);
                }
                // Even an empty mask, where no segment is available, is cached and returned as an
                // empty string.
                Global.CacheManager.Provider.AddItem(cacheKey, maskStr.ToString());
            }
            // Both the freshly built path and the already cached path return the value read back
            // from the cache.
            return Global.CacheManager.Provider.GetItem<string>(cacheKey);
        }

    }
}
