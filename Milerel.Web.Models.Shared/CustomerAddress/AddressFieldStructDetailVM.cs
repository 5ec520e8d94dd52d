#region Using directives

using Milerel.Web.Models.Core;
using System;

#endregion

namespace Milerel.Web.Models.Shared.CustomerAddress
{
    /// <summary>
    /// This model is used to store the screen behavior for each property individually
    /// 
    /// When user navigates to address screen to create address, this model would be populated from html page 
    /// (set by developer based on the client requirement
    /// 
    /// When user navigates to address screen to edit address, based on the address type and country type this model will be calculated and set 
    /// appropritately by address service
    /// </summary>
    [Serializable]
    public class AddressFieldStructDetailVM : BaseControlViewModel
    {
        /// <summary>
        /// The constructor 
        /// 
        /// </summary>
        public AddressFieldStructDetailVM()
        {
        }

        /// <summary>
        /// To store attribute name to identify the attribute based on country and this screen behavior
        /// </summary>
        public String FieldName { get; set; }

        /// <summary>
        /// To store title that is set in backend based on the country
        /// </summary>
        public String ScreenTitle { get; set; }

        /// <summary>
        /// To store maximum length of this attribute
        /// </summary>
        public Int32 MaxLength { get; set; }

        /// <summary>
        /// To store visibility of the attribute on the screen based on the country
        /// </summary>
        public Boolean IsVisibleOnScreen { get; set; }

        /// <summary>
        /// To store requirement of the attribute on the screen based on the country
        /// </summary>
        public Boolean IsRequired { get; set; }
    }
}
