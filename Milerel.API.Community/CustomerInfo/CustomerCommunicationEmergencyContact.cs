using System;
using System.Linq;
using Milerel.API.Community.CommunityInfo;
using System.Runtime.Serialization;
using Milerel.Logging;

namespace Milerel.API.Community.CustomerInfo
{
    [Serializable]
    public class CustomerCommunicationEmergencyContact : Milerel.API.Base.CustomerInfo.CustomerCommunicationEmergencyContact
    {
        #region Constructors
        public CustomerCommunicationEmergencyContact(SerializationInfo info, StreamingContext context) : base(info, context) { }

        public CustomerCommunicationEmergencyContact()
            : base()
        {}

        public CustomerCommunicationEmergencyContact(Milerel.API.Core.BusinessObjectCollection Container )
            :base(Container)
        {}

        public CustomerCommunicationEmergencyContact(Milerel.API.Core.BusinessObjectCollection Container , System.Data.DataRow Row)
            : base (Container,Row)
        {}

        public CustomerCommunicationEmergencyContact(Milerel.API.Core.Schema Schema)
            :base(Schema)
        {}
        #endregion
        #region Before Save

        /************  EXTENDED CustomerCommunicationEmergencyContact.Validate ******************/
        // Milerel.Community defines a Validate(...) method in a partial class. 
        // We may extend the functionality of Validate since this method is never exposed to iWay client.
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Community");

        /// <summary>
        /// This method allows extending validate function defined in Milerel.API.Community.Customerinfo.CustomerCommunicationEmergencyContact Partial class.
        /// It calls base.Validate to perform default validations defined in Milerel.API.Community.Customerinfo.CustomerCommunicationEmergencyContact Partial class.
        /// It contains extended logic specific to extended usage of Milerel.
        /// </summary>
        public override void Validate()
        {
            _logger.Debug("Start method: Validate");
            /********* Call Codegenerated Validate method to perform all the default validations ********/
            base.Validate();
            AddRemoveChildCareDetail();
            _logger.Debug("End method: Validate");
        }


        /// <summary>
        /// This method is used to Add or Remove a Record from DRATATIXChildPickup based on checkbox
        /// </summary>
        private void AddRemoveChildCareDetail()
        {
            Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup objDRATATIXChildPickup = DRATATIXChildPickup;

            // A pickup record is created only when the box is ticked and none exists yet; an
            // existing record is reused and overwritten.
            if (DRATATIXChildPickup == null && DRATATIXAuthorizeToPickupFlag) // check box ticked add new record
                objDRATATIXChildPickup = (Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup)Children["DRATATIXChildPickup"].Add();

            #region Set Values
            // if check box is ticked insert the value to ChildCare record
            if (DRATATIXAuthorizeToPickupFlag)
            {
                // Set values from the emergenycontact  to the child care object
                objDRATATIXChildPickup.DRATATIXName = this.EmergencyContactName;
                // Each contact phone shifts one slot in the pickup record: the main phone goes to
                // slot 1, phone 1 to slot 2, and phone type 2 to slot 3 with no number.
                objDRATATIXChildPickup.DRATATIXRelationship = this.EmergencyContactRelationship;
                #region Phone Data
                objDRATATIXChildPickup.DRATATIXPhoneTypeCode1 = PhoneTypeCode;
                objDRATATIXChildPickup.DRATATIXHomePhone = PhoneNumber;

                objDRATATIXChildPickup.DRATATIXPhoneTypeCode2 = DRATATIXPhoneTypeCode1;
                objDRATATIXChildPickup.DRATATIXWorkPhone = DRATATIXPhoneNumber1;

                objDRATATIXChildPickup.DRATATIXPhoneTypeCode3 = DRATATIXPhoneTypeCode2;
                #endregion
                objDRATATIXChildPickup.DRATATIXChildPickupComments = this.Comments;
                objDRATATIXChildPickup.DRATATIXAuthorizeToPickupFlag = DRATATIXAuthorizeToPickupFlag;
                // The contact takes its sequence number from the pickup record, which links the
                // two for later lookup on removal.
                DRATATIXSeqNumber = objDRATATIXChildPickup.DRATATIXSeqNumber;
                objDRATATIXChildPickup.DRATATIXMasterCustomerId = this.MasterCustomerId;
                objDRATATIXChildPickup.DRATATIXSubCustomerId = this.SubCustomerId;
            }
            #endregion
            else
            {
                // Unticking the box removes the linked pickup record, if there is one.
                if (objDRATATIXChildPickup != null && DRATATIXAuthorizeToPickupFlag == false)
                {
                    Children["DRATATIXChildPickup"].Remove(objDRATATIXChildPickup);
                }
            }
        }
        #endregion Before Save
    }
}
