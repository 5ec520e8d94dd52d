/*
 * Validates a child pickup authorization and mirrors it into the customer's emergency contacts.
 * Validate runs base validation and requires a home phone when the person is authorized to pick
 * up. Only if no issues are present does it create or update the linked emergency contact row. The
 * link between the two rows is kept through the emergency contact id and sequence number stored on
 * both.
 */
using System;
using System.Data;
using System.Linq;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.Logging; 


namespace Milerel.API.Community.CommunityInfo 
{
	[Serializable]
	class DRATATIXChildPickup :Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup
	{
		/// Summary of the deserialization constructor.
		public DRATATIXChildPickup(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		/// Summary of the default constructor.
		public DRATATIXChildPickup() : base()
		{
		}
		
		///<inheritdoc/>
		public DRATATIXChildPickup(BusinessObjectCollection Container) : base(Container)
		{
		}
				
		/// <inheritdoc/>
		public DRATATIXChildPickup(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}
				
		/// <inheritdoc/>
		public DRATATIXChildPickup(Schema Schema) : base(Schema)
		{
		}
		
		/// <summary>
		/// Override of DRATATIXChildPickup.Validate.
		/// </summary>	
		public override void Validate()
		{
		    _logger.Debug("Start method: Validate");
			base.Validate();

            // The issue is raised when pickup is authorized and the home phone is blank or
            // whitespace.
            ValidationIssues.Assert(DRATATIXAuthorizeToPickupFlag && string.IsNullOrWhiteSpace(DRATATIXHomePhone), new IssueBase("GENERIC_ERROR_ISSUE", this, null, new[] { "Phone Number is required." }));

            // The count includes issues from base validation, so any issue at all stops the
            // emergency contact from being created or changed.
            if (ValidationIssues.Count == 0)
            {
                AddRemoveEmergencyContact();
            }
            _logger.Debug("End method: Validate");
        }


        /// <summary>
        /// Looks for a contact already linked by id; for a modified row, the sequence number must
        /// match as well. A new contact is added only when none is linked, pickup is authorized and
        /// the current contact count is below the limit read from the CUS/USR_EMERGENCY_CONTACT
        /// parameter. For example, with a limit of 3 and 3 contacts already present, nothing is
        /// added. An existing linked contact is updated only when this row is Modified.
        /// </summary>
        private void AddRemoveEmergencyContact()
        {
            Milerel.API.Generated.CustomerInfo.CustomerCommunicationEmergencyContact emergencyContact = null;
            // add new emergency contact row if Customer Communication Emergency Contact Id is blank
            if (IsNewObjectFlag)
            {
                EmergencyContacts.IsFilled = false;
                EmergencyContacts.IsClearing = true;
            }
            var ecRemove = EmergencyContacts.Expand().Cast<Community.CustomerInfo.CustomerCommunicationEmergencyContact>().
                Where(ec => ec.CustomerCommunicationEmergencyContactId == DRATATIXCustomerCommunicationEmergencyContactId &&
                (ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified ? ec.DRATATIXSeqNumber == DRATATIXSeqNumber : ec.DRATATIXSeqNumber == ec.DRATATIXSeqNumber)
                ).
                FirstOrDefault();
            if (ecRemove == null && DRATATIXAuthorizeToPickupFlag 
                && EmergencyContacts.Expand().Count < Milerel.CacheStore.Proxy.CachedApplicationParameter.GetParameterValue<int>("CUS", "USR_EMERGENCY_CONTACT"))
            {
                emergencyContact = (Community.CustomerInfo.CustomerCommunicationEmergencyContact)EmergencyContacts.Add();
                // The new contact's id and sequence number are stored on both rows, so the next
                // validation finds this contact instead of adding another.
                DRATATIXCustomerCommunicationEmergencyContactId = emergencyContact.CustomerCommunicationEmergencyContactId;
                emergencyContact.DRATATIXSeqNumber = DRATATIXSeqNumber;
            }
            else if (ecRemove != null && ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified)
            {
                emergencyContact = ecRemove;
            }
            if (emergencyContact != null)
            {
                // Fields are copied only while pickup is authorized.
                if (DRATATIXAuthorizeToPickupFlag)
                {
                    emergencyContact.MasterCustomerId = DRATATIXMasterCustomerId;
                    if (ObjectState == TIMSS.Enumerations.BusinessObjectState.Added)
                    {
                        // The sub customer id is copied only when this row is newly added; updates
                        // to a modified row leave it unchanged.
                        emergencyContact.SubCustomerId = DRATATIXSubCustomerId;
                    }
                    emergencyContact.EmergencyContactName = DRATATIXName;
                    emergencyContact.EmergencyContactRelationship = DRATATIXRelationship;

                    emergencyContact.PhoneNumber = DRATATIXHomePhone;
                    // The slots are shifted between the two objects. The home phone goes to the
                    // main number with type 1, the work phone to number slot 1 with type 2, and
                    // the other phone to number slot 2 with type 3.
                    emergencyContact.PhoneTypeCode = DRATATIXPhoneTypeCode1;

                    emergencyContact.DRATATIXPhoneTypeCode1 = DRATATIXPhoneTypeCode2;
                    emergencyContact.DRATATIXPhoneNumber1 = DRATATIXWorkPhone;

                    emergencyContact.DRATATIXPhoneNumber2 = DRATATIXOtherPhone;
                    emergencyContact.DRATATIXPhoneTypeCode2 = DRATATIXPhoneTypeCode3;
                    emergencyContact.Comments = DRATATIXChildPickupComments;

                    emergencyContact.DRATATIXAuthorizeToPickupFlag = DRATATIXAuthorizeToPickupFlag;
                }
            }
        }

     
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Community");

    }
}
