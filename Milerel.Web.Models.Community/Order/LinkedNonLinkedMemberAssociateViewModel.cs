using Milerel.Web.Models.Shared;
using System;
namespace Milerel.Web.Models.Community.Order
{
    /// <summary>
    /// One associate row; the ship-to ids tie the row to the customer the order line belongs to.
    /// </summary>
    [Serializable]
    public class LinkedNonLinkedMemberAssociateViewModel : BaseSharedViewModel
    {
        public string MasterCustomerId { get; set; }

        public int SubCustomerId { get; set; }

        public string ShipMasterCustomerId { get; set; }

        public int ShipSubCustomerId { get; set; }

        public string OrderNumber { get; set; }

        public int OrderLineNumber { get; set; }
        public long RelationshipId { get; set; }
        public string RelationshipType { get; set; }
        /// <summary>
        /// use for UI to display whether Person is Child or Adult
        /// </summary>
        public string Relationship { get; set; }

        /// <summary>
        /// use for UI display of customer name
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        ///  use for UI display of customer age
        /// </summary>
        public string Age { get; set; }

        public bool AlreadyAddedToMemberAssociateFlag { get; set; }
        public bool AddToMemberAssociateFlag { get; set; }

        /// <summary>
        /// Position of the row in the posted list; keep it in step with list order so model binding
        /// lines up.
        /// </summary>
        public int Index { get; set; }
    }
}
