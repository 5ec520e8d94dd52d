/*
 * Order confirmation text and card billing description fields for a meeting product. Most
 * properties carry ApiMap tags whose second argument is ProductMeeting, while
 * ClassOrderConfirmationText uses ProductClassText.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Generated.Meeting.Contexts;

namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class OrderDescriptionModel : ModuleContext
    {
        /// <summary>
        /// Redeclares the ProductId inherited from ModuleContext, hiding it; code holding a
        /// ModuleContext reference reads the base property, which is a separate stored value.
        /// </summary>
        [ApiMap("ProductId", "ProductMeeting")]
        public long ProductId { get; set; }
        [ApiMap("OrderConfText", "ProductMeeting")]
        public string OrderConfirmationText { get; set; }
        [ApiMap("CCBillingDescription", "ProductMeeting")]
        public string CCBillingDescription { get; set; }
        [ApiMap("CCCityBillingDescription", "ProductMeeting")]
        public string CCCityBillingDescription { get; set; }
        [ApiMap("CCPhoneBillingDescription", "ProductMeeting")]
        public string CCPhoneBillingDescription { get; set; }
        [ApiMap("CCURLBillingDescription", "ProductMeeting")]
        public string CCURLBillingDescription { get; set; }
        [ApiMap("UseProductClassConfTextFlag", "ProductMeeting")]
        public bool? UseProductClassConfTextFlag { get; set; }
        [ApiMap("OrderConfirmationText", "ProductClassText")]
        public string ClassOrderConfirmationText { get; set; }
        /// <summary>
        /// The only property in this class without an ApiMap tag.
        /// </summary>
        public bool? VantivImplemented { get; set; }
    }
}
