/*
 * Holds a user's id, defaults and account flags, keeps the password only as an uppercase hex
 * string, and decides through IsValid whether the account can be used.
 */
using System;
using System.Globalization;
using System.Text;
using TIMSS.Global;
using TIMSS.Interfaces;

namespace Milerel.DataServices.Common.Interfaces
{
    public class DataServiceUser
    {
        public DataServiceUser(string userId)
        {
            this.UserId = userId;
        }

        public string UserId { get; private set; }

        public string Language { get; set; }
        

        public string DefaultOrgId { get; set; }

        public string DefaultOrgUnitId { get; set; }

        public string CurrencyCode { get; set; }

        public DateTime? AccountExpirationDate { get; set; }

        public bool IsActive { get; set; }

        public bool IsLocked { get; set; }

        public bool IsSuperUser { get; set; }

        public bool DoesExist { get; set; }

        public string PasswordString { get; set; }

        public byte[] PasswordBytes 
        {            
            get
            {
                // Reading always yields null; the bytes survive only as the hex text in
                // PasswordString.
                return null;
            }
            set
            { 
                PasswordString = GetHexString(value);
            }
        }
        public string GetHexString(byte[] bytes)
        {
            StringBuilder sb = new StringBuilder();

            int i = 0;
            // Reads exactly indexes 0 to 19 and emits 40 hex digits, so bytes 0x0A, 0xFF… give
            // "0AFF…". A shorter or null array throws, and bytes after index 19 are ignored.
            for (i = 0; i <= 19; i++)
            {
                sb.Append(bytes[i].ToString("X2", CultureInfo.CurrentCulture));
            }
            return sb.ToString();
        }

        public bool IsValid()
        {
            // Every check must hold. An expiration equal to App.ServerDateTime still passes, and a
            // null expiration never expires.
            return DoesExist && // the user exists
                            IsActive &&
                            !IsLocked &&
                            ((AccountExpirationDate == null ||                                
                            AccountExpirationDate >= App.ServerDateTime) &&
                            (!String.IsNullOrEmpty(DefaultOrgId)) &&
                            (!String.IsNullOrEmpty(DefaultOrgUnitId)));
        }
    }
}
