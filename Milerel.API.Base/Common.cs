/*
 * Static helpers used across the business-object layer. They read the org unit's segmentation flag
 * from the global cache, and move one property of every item in a collection to and from a
 * SerializationInfo entry as a JSON array. They check email text against a configurable pattern
 * and run data requests into a DataSet through Global.App.GetData. They also turn DBNull or null
 * values into defaults and read a whole file into a byte array.
 */
using System;
using System.Text;
using System.IO;
using System.Data;
using Milerel.API.Generated;
using TIMSS.Interfaces;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using System.Text.RegularExpressions;
using Milerel.DataAccess;
using System.Linq;
using System.Runtime.Serialization;
using GlobalDataCacheInfo = Milerel.API.Generated.GlobalDataCacheInfo;

namespace Milerel.API.Base
{
    public static class Common
    {
        public static bool IsSegmentationEnforced(BusinessContext businessContext)
        {
            bool isEnforced = false;

            // The cached org unit is looked up by the context's own OrgId and OrgUnitId, so
            // results differ per organisation unit.
            Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit cachedAppOrgUnit = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(businessContext, businessContext.OrgId, businessContext.OrgUnitId);
            // No cached org unit means segmentation is reported as not enforced, which is the
            // false default set above.
            if (cachedAppOrgUnit != null)
            {
                isEnforced = cachedAppOrgUnit.SegmentControlFlag;
            }
            return isEnforced;
        }


        /// <summary>
        /// Helper method to set object's type and value when deserialized in UDI framework(.NET 4.0)
        /// </summary>
        public static void DeSerializeTransientProperty(SerializationInfo info, BusinessObjectCollection boc, string propName, string KeyName = "")
        {
            object[] valueArray;
            // The PropertyInfo is resolved once and reused for every item in the loop below.
            PropertyInfo pInfo = boc.Schema.Find(propName);

            // The key must match the one SerializeTransientProperty wrote. For example, a
            // collection named "Orders" with property "Status" gives "Orders-Status" unless
            // KeyName is given.
            valueArray = JsonHelper.JsonDeserialize<object[]>(info.GetString(string.IsNullOrEmpty(KeyName) ? boc.Name + "-" + propName : KeyName));
            if (valueArray != null && valueArray.Length > 0)
            {
                // Values are applied by position, so boc must already hold at least as many items,
                // in the same order, as when it was serialized.
                for (int i = 0; i <= valueArray.Length - 1; i++)
                {
                    boc[i].SetPropertyValue(pInfo, valueArray[i], TIMSS.Enumerations.ValuePropogationFlags.Copy);
                }
            }
        }
        /// <summary>
        /// Helper method to serialize a collection transient property in .NET 4.0
        /// </summary>
        public static void SerializeTransientProperty(SerializationInfo info, BusinessObjectCollection boc, string propName, string KeyName = "")
        {
            // One value is taken per item in collection order, so the array index lines up with
            // the item index used when deserializing.
            object[] valueArray = boc.Select(item => item.GetPropertyValue(propName)).ToArray();
            info.AddValue(string.IsNullOrEmpty(KeyName) ? boc.Name + "-" + propName : KeyName,
                          JsonHelper.JsonSerialize(valueArray));
        }

        public static bool IsEmailAddressValid(string pstrEmailAddr)
        {
            string mailFormat = null;

            // A non-empty application parameter replaces the built-in pattern, which is used only
            // when the parameter is null or empty.
            mailFormat = GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue<string>("CUS", "VALIDATE_EMAIL_REGEX");

            if (String.IsNullOrEmpty(mailFormat))
            {
                mailFormat = @"^[a-zA-Z0-9!#$%&'*+/=?^_`{|}~-]+(?:\.[a-zA-Z0-9!#$%&'*+/=?^_`{|}~-]+)*@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\.)+))([a-zA-Z]{2,12}|[0-9]{1,3})(\]?)$";
            }

            // Regex.IsMatch throws ArgumentNullException when the address is null, so callers
            // should pass a string.
            return Regex.IsMatch(pstrEmailAddr, mailFormat);

        }

        public static System.Data.DataSet ReturnDataTableQuery(Milerel.DataAccess.SelectRequest pSelectRequest, BusinessObject pObject)
        {
            return ReturnDataTableQuery(pSelectRequest, pObject, null);
        }

        public static System.Data.DataSet ReturnDataTableQuery(Milerel.DataAccess.SelectRequest pSelectRequest, Milerel.API.Core.BusinessContext pContext)
        {
            return ReturnDataTableQuery(pSelectRequest, null, pContext);
        }

        /// <summary>
        /// Both public overloads funnel here with exactly one of pObject or pContext set. When
        /// pObject is present, its BusinessContext is used.
        /// </summary>
        static System.Data.DataSet ReturnDataTableQuery(Milerel.DataAccess.SelectRequest pSelectRequest, BusinessObject pObject, Milerel.API.Core.BusinessContext pContext)
        {
            IResultSet _objResultSet = null;
            System.Data.DataSet _objDataSet = null;

            try
            {                
                _objResultSet = Global.App.GetData(pObject != null ? pObject.BusinessContext : pContext, pSelectRequest);
                _objDataSet = _objResultSet.Unpack();
            }
            catch (Exception ex)
            {
                // A failure is recorded as a validation issue only when a business object was
                // passed. Either way it is not rethrown, and the method returns null.
                if (pObject != null)
                {
                    pObject.ValidationIssues.Assert(true, new IssueBase("SQL_VALIDATION_ISSUE", pObject, string.Empty, ex.Message + " ReturnDataTableQuery "));
                }
            }
            finally
            {
                if (pSelectRequest != null)
                {                    
                    pSelectRequest = null;
                }
            }

            return _objDataSet;

        }



        public static System.Data.DataSet ReturnDataTableQuery(Milerel.DataAccess.SimpleRequest pSimpleRequest, BusinessObject pObject)
        {
            Milerel.DataAccess.RequestSet _objRequestSet=null;
            IResultSet _objResultSet = null;
            System.Data.DataSet _objDataSet = null;

            try
            {

                 _objRequestSet = new RequestSet();
                // Unlike the SelectRequest overload, pObject supplies the context here and must
                // not be null.
                _objResultSet = Global.App.GetData(pObject.BusinessContext, pSimpleRequest);
                _objDataSet = _objResultSet.Unpack();
            }
            catch (Exception ex)
            {
                if (pObject != null)
                {
                    // The issue is recorded on the object before the exception is rethrown, so the
                    // caller sees both.
                    pObject.ValidationIssues.Assert(true, new IssueBase("SQL_VALIDATION_ISSUE", pObject, string.Empty, ex.Message));
                }
                throw ex;
            }
            finally
            {
                if (_objRequestSet != null)
                {
                    _objRequestSet.Clear();
                    _objRequestSet = null;
                }
            }

            return _objDataSet;

        }

        internal static string GetNullAsEmptyString(this object o)
        {
            // Both DBNull and a plain null become an empty string.
            return o is DBNull || o == null ? string.Empty : o.ToString();
        }

        internal static DateTime GetNullAsDefaultDate(this object o)
        {
            // A missing date becomes DateTime.MinValue, which callers can test for instead of
            // null.
            return o is DBNull || o == null ? DateTime.MinValue : Convert.ToDateTime(o);
        }

        internal static int GetNullAsZero(this object o)
        {
            // Convert.ToInt32 already maps null to 0, so both DBNull and null yield 0.
            return o is DBNull ? 0 : Convert.ToInt32(o);
        }

        internal static decimal GetNullDecimalAsZero(this object o)
        {
            // As with the integer helper, Convert.ToDecimal maps null to zero.
            return o is DBNull ? Decimal.Zero : Convert.ToDecimal(o);
        }


        internal static byte[] GetByteArrayFromFilePath(string filePath)
        {
            byte[] buffer = null;

            using (FileStream fs = new FileStream(filePath, FileMode.Open, FileAccess.Read))
            {
                // The buffer is sized to the whole file, so the entire content is held in memory
                // at once.
                buffer = new byte[fs.Length];
                fs.Read(buffer, 0, (int)fs.Length);
                fs.Close();
            }
            return buffer;
        }
    }
}
