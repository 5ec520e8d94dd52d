/*
 * Describes one favorite product entry by ID and code, with its parent product, subsystem, type
 * code, title and DisplayOrder position; it has no constructor and no mapping attributes.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Shared.Favorites
{
    [Serializable]
    public   class FavoriteVM:BaseSharedViewModel
    {
        public int DisplayOrder { get; set; }
        public string SubSystem { get; set; }
        public Int64 ProductId { get; set; }
        public string ProductCode { get; set; }
        public string ProductName { get; set; }
        public string ParentProductCode { get; set; }
        public string FavoriteTitle { get; set; }
        public string FavoriteTypeCode { get; set; }


    }
}
