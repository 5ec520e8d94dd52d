using System;
using System.Linq;
using System.Runtime.Serialization;
using TIMSS.Common;
using TIMSS.Exceptions;
using Milerel.API.Community.CustomerInfo;
using Milerel.API.Core;

namespace Milerel.API.Community.CommunityInfo
{
    /// <summary>
    /// Represents the DRATATIX Child Pickups
    /// </summary>
    [Serializable]
    public class DRATATIXChildPickups : Milerel.API.Generated.CommunityInfo.DRATATIXChildPickups
    {
        /// <summary>
        /// This constructor is used on serialization of this BO
        /// </summary>
        /// <param name="info"></param>
        /// <param name="context"></param>
        public DRATATIXChildPickups(SerializationInfo info, StreamingContext context)
            : base(info, context) { }

        /// <summary>
        /// This is a default constructor for the class
        /// </summary>
        /// 
        public DRATATIXChildPickups()
            : base() {}

        /// <summary>
        /// This constructor is used to set the context to our custom implementations
        /// </summary>
        /// <param name="UserId"></param>
        /// <param name="OrgId"></param>
        /// <param name="OrgUnitId"></param>
        public DRATATIXChildPickups(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId) { }

        /// <summary>
        /// This Constructor takes the name of the collection and the object that owns it. If you have a child collection 
        /// you should always use this constructor
        /// </summary>
        /// <param name="Name"></param>
        /// <param name="ParentObject"></param>
        public DRATATIXChildPickups(string Name, BusinessObject ParentObject)
            : base(Name, ParentObject) { }
        
        /// <summary>
        /// This method is used update the flag in CusCommunicationEmergency Contact (i.e AuthorisePickup field) when a childpickup record is deleted
        /// </summary>
        /// <param name="oDRATATIXChildPickupRemoved"></param>
        private void UpdateCusCommunicationEmergencyContact(DRATATIXChildPickup oDRATATIXChildPickupRemoved)
        {

            // The emergency contact is matched on customer ids, contact id and sequence number;
            // all four must agree with the removed pickup record.
            CustomerCommunicationEmergencyContact oEmergencyContact = oDRATATIXChildPickupRemoved.EmergencyContacts.Expand().Cast<CustomerCommunicationEmergencyContact>().Where(ec => ec.MasterCustomerId == oDRATATIXChildPickupRemoved.DRATATIXMasterCustomerId && ec.SubCustomerId == oDRATATIXChildPickupRemoved.DRATATIXSubCustomerId && ec.CustomerCommunicationEmergencyContactId == oDRATATIXChildPickupRemoved.DRATATIXCustomerCommunicationEmergencyContactId && ec.DRATATIXSeqNumber == oDRATATIXChildPickupRemoved.DRATATIXSeqNumber).FirstOrDefault() as CustomerCommunicationEmergencyContact;            
            if(oEmergencyContact!=null)
            {
                // Clearing the flag keeps the contact's checkbox consistent with the deleted
                // pickup record. If no contact matches, nothing changes.
                oEmergencyContact.DRATATIXAuthorizeToPickupFlag = false;
            }
        }
    }
}
