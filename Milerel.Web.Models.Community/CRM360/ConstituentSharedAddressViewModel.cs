/*
 * Lists constituents that share an address with a named constituent. Each row holds the customer
 * key pair, class, relationship and reciprocal codes and an object ID.
 */
using Milerel.Web.Models.Generated.CRM360.Contexts;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class ConstituentSharedAddressViewModel : ModuleContext
    {
        public List<ConstituentDetail> ConstituentList { get; set; }

        public string ConstituentName { get; set; }
    }
    /// <summary>
    /// One row of ConstituentList, keyed by the string MasterCustomerId and the int SubCustomerId.
    /// </summary>
    [Serializable]
    public class ConstituentDetail : Common.Models.BaseViewModel
    {
        public string MasterCustomerId { get; set; }

        public int SubCustomerId { get; set; }

        public string ConstituentName { get; set; }

        public string ConstituentClass { get; set; }

        public string RelationshipType { get; set; }

        public string RelationshipCode { get; set; }

        public string Reciprocalcode { get; set; }

        public string ObjectID { get; set; }
    }
}
