/*
 * Meeting home view model holding the favorite meetings list.
 */
using Milerel.Web.Common.Models;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class HomeViewModel : BaseViewModel
    {
        public HomeViewModel()
        {
            // Starts the list empty so views can enumerate it without a null check, though the
            // setter can still replace it with null.
            FavoriteMeetings = new List<FavoriteMeeting>();
        }

        public List<FavoriteMeeting> FavoriteMeetings { get; set; }
    }
}
