/*
 * Minimal view model holding one search-box model. Its constructor only calls base(), so
 * SearchBoxView stays null until it is assigned.
 */
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared.Search;
using System;
using System.ComponentModel.DataAnnotations;

namespace Milerel.Web.Models.Generated.Order
{
    /// <summary>
    /// Represents the MainViewModel
    /// </summary>
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public MainViewModel()
            : base()
        {
        }

        public BaseSearchVM SearchBoxView { get; set; }
    }
   

}
