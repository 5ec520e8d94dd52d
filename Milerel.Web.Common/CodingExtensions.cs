using Microsoft.AspNet.Identity;
using Milerel.Web.Common.ResourceLocalization;

using System;
using System.Reflection;
using System.Security.Claims;
using System.Security.Principal;
using System.Text;

namespace Milerel.Web.Common
{
    /// <summary>
    /// provides some handy generic extensions
    /// </summary>
    public static class CodingExtensions
    {
        /// <summary>
        /// returns exception messages 
        /// </summary>
        /// <param name="exception"></param>
        /// <returns></returns>
        public static string GetMessages(this Exception exception)
        {
            // Walks the exception and its inner exceptions, outermost first. Each one adds its
            // message, " at " and its Source when set, then its stack trace on a new line when
            // set. A null exception gives an empty string.
            var rtn = new StringBuilder();
            for (Exception ex = exception; ex != null; ex = ex.InnerException)
            {
                rtn.Append(ex.Message);
                if (!string.IsNullOrEmpty(ex.Source)) rtn.Append(" at ").Append(ex.Source);
                if (!string.IsNullOrEmpty(ex.StackTrace)) rtn.AppendLine().Append(ex.StackTrace);
                rtn.AppendLine();
            }

            return rtn.ToString();
        }

        /// <summary>
        /// Dynamically invoke method of object by passing method name and parameters
        /// </summary>
        /// <typeparam name="TResult"></typeparam>
        /// <param name="ext"></param>
        /// <param name="name"></param>
        /// <param name="arguments"></param>
        /// <returns></returns>
        public static TResult Invoke<TResult>(this object ext, string name, params object[] arguments)
        {
            // Every argument must be non-null, because its runtime type is read here to choose the
            // overload.
            var types = new Type[arguments.Length];
            for (int i = 0; i < arguments.Length; i++)
            {
                types[i] = arguments[i].GetType();
            }
            // When no public method matches the name and argument types, method is null and the
            // next line throws.
            var method = ext.GetType().GetMethod(name, types);
            // The result is cast to TResult. A void method returns null, which only a reference or
            // nullable TResult accepts.
            return (TResult)method.Invoke(ext, arguments);
        }

        /// <summary>
        /// Get the object value as an empty string when the value is null,blankspaces or Nullable.
        /// </summary>
        /// <param name="value"></param>
        /// <returns>Returns an empty when the value is null,blankspaces or Nullable,otherwise the string equivalent of the object.</returns>
        public static string GetNullAsEmptyString(this object o)
        {
            // Both DBNull and null map to an empty string. Whitespace strings are returned as they
            // are.
            return o is DBNull || o == null ? string.Empty : o.ToString();
        }

        /// <summary>
        /// Return date time value as a formatted string(dateformat is global constant)
        /// </summary>
        /// <param name="o"></param>
        /// <returns></returns>
        public static string GetDateAsFormattedString(this DateTime o)
        {
            string dateFormat = String.Empty;
            // The format is read from the global localization resource under the key "dateformat".
            dateFormat = LocalizationHelper.GetGlobal<object, string>(i => "dateformat", ref dateFormat).ToString();
            return GetDateAsFormattedString(o, dateFormat);
        }

        /// <summary>
        /// Return date time value as a formatted string(dateformat is defined in constant file)
        /// </summary>
        /// <param name="o"></param>
        /// <param name="format"></param>
        /// <returns></returns>
        public static string GetDateAsFormattedString(this DateTime o, string format)
		{
			// DateTime.MinValue stands for "no date" and formats as an empty string, so 0001-01-01
			// can never be displayed.
			return (o == DateTime.MinValue) ? string.Empty : o.ToString(format);
		}

        /// <summary>
        /// Return date time value as a formatted string (dateformat is defined in constant file)
        /// </summary>
        /// <param name="o"></param>
        /// <param name="format"></param>
        /// <returns></returns>
        public static string GetDateAsFormattedString(this DateTime? o, string format)
        {
            // A null DateTime? becomes DateTime.MinValue, so it renders as an empty string.
            return GetDateAsFormattedString(GetNullAsDefaultDate(o), format);
        }

        /// <summary>
        /// Return date time value as a formatted string(dateformat is global constant)
        /// </summary>
        /// <param name="o"></param>
        /// <returns></returns>
        public static string GetDateAsFormattedString(this DateTime? o)
        {
            return GetDateAsFormattedString(GetNullAsDefaultDate(o));
        }
        /// <summary>
        /// Get the object value as a default date time object when the value is null,blankspaces or Nullable.
        /// </summary>
        /// <param name="value"></param>
        /// <returns> Returns a date timeMinimum value </returns>
        public static DateTime GetNullAsDefaultDate(this object o)
        {
            // DBNull and null become DateTime.MinValue. Any other value goes through
            // Convert.ToDateTime, which parses strings with the current culture.
            return o is DBNull || o == null ? DateTime.MinValue : Convert.ToDateTime(o);
        }

        /// <summary>
        /// Get the int value as a zero when the value is null, blankspaces or Nullable.
        /// </summary>
        /// <param name="value"></param>
        /// <returns> Returns a zero </returns>
        public static int GetNullAsZero(this object o)
        {
            // Only DBNull is tested here. A null reference still gives 0 through Convert.ToInt32.
            // Fractional values round to even, for example 2.5 gives 2 and 3.5 gives 4. A
            // non-numeric string throws FormatException.
            return o is DBNull ? 0 : Convert.ToInt32(o);
        }

        /// <summary>
        /// Get the decimal value as a zero when the value is null, blankspaces or Nullable.
        /// </summary>
        /// <param name="value"></param>
        /// <returns> Returns a zero </returns>
        public static decimal GetNullDecimalAsZero(this object o)
        {
            // As with GetNullAsZero, both DBNull and null give 0, and a non-numeric string throws.
            return (o is DBNull) ? 0 : Convert.ToDecimal(o);
        }

        /// <summary>
        ///  Get the object value YN As False bool Value When The Value Is Null,Blankspaces Or Nullable.
        /// </summary>
        /// <param name="value"></param>
        /// <returns> Returns true or false </returns>
        public static bool GetNullYNBoolAsFalse(this object o)
        {
            bool retValue = false;
            if (o is DBNull) return retValue;
            // Only "Y" or "y" is true. Any other text, such as "YES", "1" or "true", is false, and
            // so are null and the empty string.
            if (!string.IsNullOrEmpty(Convert.ToString(o)))
            {
                switch (o.ToString().ToUpper())
                {
                    case "Y":
                        retValue = true;
                        break;
                    default:
                        retValue = false;
                        break;
                }
            }
            return retValue;
        }

        /// <summary>
        /// Retrive the user id property from authorised identity.
        /// </summary>
        /// <param name="identity">Autherised user claims identity</param>
        /// <returns>Return the user id value.</returns>
        public static string GetUserId(this IIdentity identity)
        {
            // The identity must be a ClaimsIdentity or the cast throws. When the claim is missing,
            // the result is null. The claim type names used by these helpers must match the ones
            // added at sign-in.
            return ((ClaimsIdentity)identity).FindFirstValue("UserId");
        }

        /// <summary>
        /// Retrive the org id property from authorised identity.
        /// </summary>
        /// <param name="identity">Autherised user claims identity</param>
        /// <returns>Return the org id value.</returns>
        public static string GetOrgId(this IIdentity identity)
        {
            return ((ClaimsIdentity)identity).FindFirstValue("OrgId");
        }

        /// <summary>
        /// Retrive the org unit id property from authorised identity.
        /// </summary>
        /// <param name="identity">Autherised user claims identity</param>
        /// <returns>Return the org unit id value.</returns>
        public static string GetOrgUnitId(this IIdentity identity)
        {
            return ((ClaimsIdentity)identity).FindFirstValue("OrgUnitId");
        }

        /// <summary>
        /// Retrive the user name property from authorised identity.
        /// </summary>
        /// <param name="identity">Autherised user claims identity</param>
        /// <returns>Return the user name value.</returns>
        public static string GetUserName(this IIdentity identity)
        {
            return ((ClaimsIdentity)identity).FindFirstValue("UserName");
        }

        /// <summary>
        /// Retrive the language property from authorised identity.
        /// </summary>
        /// <param name="identity">Autherised user claims identity</param>
        /// <returns>Return the language value.</returns>
        public static string GetLanguage(this IIdentity identity)
        {
            return ((ClaimsIdentity)identity).FindFirstValue("Language");
        }

        /// <summary>
        /// Retrive the isSuperUser property from authorised identity.
        /// </summary>
        /// <param name="identity">Autherised user claims identity</param>
        /// <returns>Return the isSuperUser value.</returns>
        public static bool GetIsSuperUser(this IIdentity identity)
        {
            // Only an exact, case-sensitive "Y" is true, so "y" is false here, unlike
            // GetNullYNBoolAsFalse. A missing claim is false.
            return (((ClaimsIdentity)identity).FindFirstValue("IsSuperUser") == "Y") ? true : false;
        }

        /// <summary>
        /// Retrive the Email property from authorised identity.
        /// </summary>
        /// <param name="identity">Autherised user claims identity</param>
        /// <returns>Return the Email value.</returns>
        public static string GetEmail(this IIdentity identity)
        {
            return ((ClaimsIdentity)identity).FindFirstValue("EmailId");
        }

        /// <summary>
        /// Retrive the default persona property from authorised identity.
        /// </summary>
        /// <param name="identity">Autherised user claims identity</param>
        /// <returns>Return the default persona value.</returns>
        public static string GetDeaultPersona(this IIdentity identity)
        {
            return ((ClaimsIdentity)identity).FindFirstValue("DefaultPersona");
        }

        /// <summary>
        /// Retrive the days left for password to expire.
        /// </summary>
        /// <param name="identity"></param>
        /// <returns></returns>
        public static int GetPasswordExpirationDays(this IIdentity identity)
        {
            // A missing claim gives null, which converts to 0 days. A non-numeric value throws
            // FormatException.
            return Convert.ToInt32(((ClaimsIdentity)identity).FindFirstValue("PasswordExpirationDays"));
        }

        /// <summary>
        /// Retrive the Current open batch id value from authorised identity.
        /// </summary>
        /// <param name="identity">Authorised user claims identity.</param>
        /// <returns>Returns the current open batch id value.</returns>
        public static string GetCurrentOpenBatchId(this IIdentity identity)
        {
            return ((ClaimsIdentity)identity).FindFirstValue("CurrentOpenBatchId");
        }

        /// <summary>
        /// Retrive the Current branch id value from authorised identity.
        /// </summary>
        /// <param name="identity">Authorised user claims identity.</param>
        /// <returns>Returns the current branch id value.</returns>
        public static string GetCurrentBranchId(this IIdentity identity)
        {
            return ((ClaimsIdentity)identity).FindFirstValue("CurrentBranchId");
        }

        /// <summary>
        /// Retrive the auto create batch flag value from authorised identity.
        /// </summary>
        /// <param name="identity">Authorised user claims identity.</param>
        /// <returns>Returns the auto create batch flag value.</returns>
        public static bool GetAutoCreateBatchFlag(this IIdentity identity)
        {
            // Same rule as GetIsSuperUser: only an exact "Y" is true.
            return (((ClaimsIdentity)identity).FindFirstValue("AutoCreateBatchFlag") == "Y") ? true : false;
        }
    }
}
