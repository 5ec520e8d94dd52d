/*
 * Summary data for one meeting product: name, image, status, flags, price, registration counts,
 * schedule, web link and up to three categories. Its dates are non-nullable DateTime, so unset
 * ones read as DateTime.MinValue.
 */
using System;

using Milerel.Web.Models.Generated.Meeting.Contexts;


namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class SummaryModel : ModuleContext
    {
        public string ProductImageUrl { get; set; }

        public string ProductName { get; set; }

        public bool IsMemberProduct { get; set; }
        public string ProductStatus { get; set; }

        public bool IsMasterProduct { get; set; }
        public string ProductClass { get; set; }
        public string ProductManagerEmail { get; set; }

        /// <summary>
        /// ListPrice is a string rather than a numeric type, so nothing here computes with it.
        /// </summary>
        public string ListPrice { get; set; }

        public bool IsZeroPrice { get; set; }

        public bool IsAvailableToOrder { get; set; }

        public bool IsInviteOnly { get; set; }




        /// <summary>
        /// Registered, SpaceAvailable and WaitlistAvailable are independent longs; nothing here
        /// keeps them consistent with each other.
        /// </summary>
        public long Registered { get; set; }

        public DateTime FillDate { get; set; }

        public long SpaceAvailable { get; set; }

        public long WaitlistAvailable { get; set; }


        public DateTime StartDateTime { get; set; }
        
        public DateTime EndDateTime { get; set; }
        
        public string TimeZone { get; set; }
        
        public string Location { get; set; }

        public DateTime LastRegistrationDate { get; set; }
        
        public DateTime LastRefundDate { get; set; }



        public string ProductUrl { get; set; }

        public bool DisplayOnWeb { get; set; }

        /// <summary>
        /// Three fixed category slots, each with an image URL. CategoryCount is set separately and
        /// nothing ties it to the filled slots, so it could read 2 while all three slots hold
        /// values.
        /// </summary>
        public string Category1 { get; set; }

        public string Category1ImageUrl { get; set; }

        public string Category2 { get; set; }

        public string Category2ImageUrl { get; set; }

        public string Category3 { get; set; }

        public string Category3ImageUrl { get; set; }

        public int CategoryCount { get; set; }
    }
}
