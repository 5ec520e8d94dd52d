/*
 * Serializable base for picture models, carrying the customer's master ID and sub ID.
 */
#region Using directives

using System;

#endregion

namespace Milerel.Web.Models.Shared.Picture
{
    [Serializable]
    public class PictureContext : BaseSharedViewModel
    {
        public string MasterCustomerId { get; set; }

        public int SubCustomerId { get; set; }
    }
}
