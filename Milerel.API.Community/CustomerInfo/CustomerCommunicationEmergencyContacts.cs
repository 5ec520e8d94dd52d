using System;
using System.Collections.Generic;
using Milerel.API.Core;
using System.Runtime.Serialization;
using Milerel.API.Generated.CommunityInfo;
using Milerel.API.Base.CustomerInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.Logging;
using Milerel.API.Core.Validation;

namespace Milerel.API.Community.CustomerInfo
{
    [Serializable()]
    public class CustomerCommunicationEmergencyContacts : Milerel.API.Base.CustomerInfo.CustomerCommunicationEmergencyContacts
    {
		/// <summary>
        /// <br>This method is called when an instance of this class is being constructed via deserialization</br>
        /// </summary>
        /// <param name="info"></param>
       /// <param name="context"></param>
        public CustomerCommunicationEmergencyContacts(SerializationInfo info, StreamingContext context)
            : base(info,context)
        { 
        }
        /// <summary>
        /// <br>This method Will be called when a new instance of this class is being constructed. </br>
        /// </summary>
        public CustomerCommunicationEmergencyContacts()
            : base()
        {
        }
		/// <summary>
        /// <br>This method Will be called when a new instance of this class is being constructed,</br>
        /// if the user has not specified a schema name then the default schema name will be used.
        /// </summary>
        /// <param name="UserId">string containing the identifier of the current user</param>
        /// <param name="OrgId">string containing the identifier of the organization the user is conducting business</param>
        /// <param name="OrgUnitId">This parameter is obsolete and no longer used</param>
        public CustomerCommunicationEmergencyContacts(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId)
        {
        }
        /// <summary>
        /// <br>This method is called when a new instance of this class is being constructed.</br>
        /// </summary>
        /// <param name="Name">name of the object</param>
        /// <param name="ParentObject">instance of the parent object</param>
        public CustomerCommunicationEmergencyContacts(string Name, BusinessObject ParentObject)
            : base(Name, ParentObject)
        {
        }

        /// <summary>
        /// Base validation runs only when the contact count is within the limit.
        /// </summary>
        protected override bool Validate()
        {
            bool isValid = ValidateNumberOfRecords();
            if (isValid)
                isValid = base.Validate();
            return isValid;
        }

        /// <summary>
        /// The limit comes from CUS parameter USR_EMERGENCY_CONTACT, and a value of 0 or less means
        /// no limit. For example, a limit of 3 with 4 contacts raises the issue on the last contact
        /// and returns false. The check runs only when the collection has items and is dirty.
        /// </summary>
        private bool ValidateNumberOfRecords()
        {
            int intDRATATIXMaxEmergencyContacts = 0;
            bool isValid = true;
            int intCount = this.Count;
            if (intCount > 0 && this.IsDirty)
            {
                int applicationParameterValue = CachedApplicationParameter.GetParameterValue<int>("CUS", "USR_EMERGENCY_CONTACT");
                intDRATATIXMaxEmergencyContacts = CachedApplicationParameter.GetParameterValue<int>("CUS", "USR_EMERGENCY_CONTACT");

                // do not allow to add records more number of records than the limit
                isValid = intDRATATIXMaxEmergencyContacts > 0 && intCount > intDRATATIXMaxEmergencyContacts;
                this.ValidationIssues.Assert(isValid,
                new IssueBase("EMERGENCY_CONTACTS_VALIDATION_ISSUE", this[intCount - 1], null, string.Format("Maximum number of {0} record(s) can be added.", intDRATATIXMaxEmergencyContacts.ToString())));
            }
            return !isValid;
        }

        /// <summary>
        /// The item at this index is captured before the base removal and then checked. If it is
        /// authorized for pickup, its child pickup record is removed.
        /// </summary>
        protected override void RemoveItem(int index)
        {
            var removedItem = this[index];
            base.RemoveItem(index);

            if (removedItem != null && removedItem.DRATATIXAuthorizeToPickupFlag)
            {
                DRATATIXChildPickup childpickup = removedItem.DRATATIXChildPickup;
                if (childpickup != null)
                    removedItem.Children["DRATATIXChildPickup"].Remove(childpickup);
            }
        }

        private static Logger _logger = Milerel.Logging.LogManager.GetLogger("Milerel.API.Community");
    }
}
