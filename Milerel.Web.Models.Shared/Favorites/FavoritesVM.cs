/*
 * Holds a pageable list of favorites for one product or subsystem, along with the subsystem
 * choices and the favorite picked by product ID and type code.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Shared.Favorites
{
    [Serializable]
    public class FavoritesVM:BaseSharedViewModel
    {
        /// <summary>
        /// Both lists start empty, so views can enumerate them before any data is added.
        /// </summary>
        public FavoritesVM()
        {
            Favorites = new List<FavoriteVM>();
            SubSystems = new List<LookUpTypeViewModel>();
        }
        public int Capacity { get; set; }
        public string ProductCode { get; set; }
        public string ParentProductCode { get; set; }
        public string SubSystem { get; set; }
        public string SubSystemDesc { get; set; }
        public List<FavoriteVM> Favorites { get; set; }
        public bool? HasMoreRecords { get; set; }
        public int MaxRecordsReturn { get; set; }
        public bool? LoadMore { get; set; }
        public string SelectedFavoriteTypeCode { get; set; }
        public long SelectedProductId { get; set; }
        public List<LookUpTypeViewModel> SubSystems { get; set; }
        /// <summary>
        /// Nullable, so a value that was never set (null) can be told apart from an explicit false.
        /// </summary>
        public bool? IsSubSystemPassed { get; set; }

    }
}
