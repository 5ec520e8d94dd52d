/*
 * Keeps emergency contact priorities for one master/sub customer ordered and free of duplicates
 * when a contact is validated. Validate either asks GetNextPrioritySeq, through
 * SetNextPrioritySeq, for a fresh priority or swaps priorities with the sibling that already holds
 * the new value. GetNextPrioritySeq reads sibling priorities from the owning container or from a
 * separately filled collection, and returns -1 to mean "leave Priority unchanged". Both paths can
 * sort, re-filter or refill the container, so they change collection state that other callers
 * share.
 */
using System;
using System.Data;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using TIMSS.Enumerations;
using TIMSS.Common;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.Logging;

// Default any assembly tags here

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    ///<para>CustomerCommunicationEmergencyContact BusinessObject </para>
    /// <para>This object contains data for the Communication.MasterCustomerId that also stores the SubCustomerId. 
    /// Each customer can have a varying number of pieces of contact information associated with their account and requires a corresponding Communication.MasterCustomerId. </para>
    /// </summary>
    [Serializable()]
    public class CustomerCommunicationEmergencyContact : Milerel.API.Generated.CustomerInfo.CustomerCommunicationEmergencyContact
	{
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
        #region Serialization

        /// <summary>
        /// CustomerCommunicationEmergencyContact derived constructor that supports serialization
        /// </summary>
        /// <param name="info">SerializationInfo</param>
        /// <param name="context">StreamingContext</param>
		public CustomerCommunicationEmergencyContact(SerializationInfo info, StreamingContext context) : base(info, context)
		{
		}
        #endregion

        #region Constructors

        /// <summary>
        /// CustomerCommunicationEmergencyContact derived constructor
        /// </summary>
		public CustomerCommunicationEmergencyContact() : base()
		{
 		    // No implementation necessary
		}

		/// <summary>
        /// CustomerCommunicationEmergencyContact derived constructor
        /// </summary>
        /// <param name="Container"></param>
		public CustomerCommunicationEmergencyContact(BusinessObjectCollection Container) : base(Container)
		{
		}

		/// <summary>
        /// CustomerCommunicationEmergencyContact derived constructor
        /// </summary>
        /// <param name="Container"></param>
        /// <param name="Row"></param>
		public CustomerCommunicationEmergencyContact(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}

		/// <summary>
        /// CustomerCommunicationEmergencyContact derived constructor
        /// </summary>
        /// <param name="Schema"></param>
		public CustomerCommunicationEmergencyContact(Schema Schema) : base(Schema)
		{
		}

        #endregion

        #region Overridable Methods
        /// <summary>
        /// Priority rules run before base.Validate, so base checks see the final Priority value.
        /// </summary>
        public override void Validate()
        {
            _logger.Debug("Start method: Validate");

            // A new record, or one moved to a different master or sub customer, gets a priority at
            // the end of that customer's list. It does not keep the value it carried over.
            if (this.IsNewObjectFlag || !TIMSS.Common.Utilities.StringsEqual(this.MasterCustomerId, Convert.ToString(this.get_GetOriginalPropertyValue("MasterCustomerId"))) || this.SubCustomerId != Convert.ToInt32(this.get_GetOriginalPropertyValue("SubCustomerId")))
            {
                SetNextPrioritySeq();
            }
            else
            {
                // The priority before this edit, used as the value to hand to whichever sibling
                // loses its slot.
                int priority = Convert.ToInt32(this.get_GetOriginalPropertyValue("Priority"));
                // Without a container there is no sibling to swap with, so a changed priority
                // stays as set.
                if (this.Container != null && priority != this.Priority)
                {
                    CustomerCommunicationEmergencyContact cce;
                    // Swap, for example: this contact went from 2 to 1 and a sibling holds 1, so
                    // that sibling becomes 2. The Id check keeps the search from matching this
                    // record.
                    cce = this.Container.Find(new Predicate<BusinessObject>(a => ((CustomerCommunicationEmergencyContact)a).Priority == this.Priority && ((CustomerCommunicationEmergencyContact)a).CustomerCommunicationEmergencyContactId != (this.CustomerCommunicationEmergencyContactId))) as CustomerCommunicationEmergencyContact;
                    if (cce != null)
                        cce.Priority = priority;
                    //additional checks added due to changes in search limit for populating.
                    else
                    {
                        // The sibling is not in the loaded set, so the container is reloaded with
                        // only this customer's other contacts at the requested priority. Clearing
                        // first drops any earlier filter, which changes what the container holds
                        // afterwards.
                        this.Container.Filter.Clear();
                        this.Container.Filter.Add("Priority", this.Priority.ToString());
                        this.Container.Filter.Add("MasterCustomerId", this.MasterCustomerId);
                        this.Container.Filter.Add("SubCustomerId", this.SubCustomerId.ToString());
                        this.Container.Filter.Add(new FilterItem(this.Schema["CustomerCommunicationEmergencyContactId"] as ValuePropertyInfo, TIMSS.Enumerations.QueryOperatorEnum.NotEqualTo, this.CustomerCommunicationEmergencyContactId.ToString())); ;
                        this.Container.Fill(false, true, true);
                        // The same search is run again on the refilled data. If it still finds
                        // nothing, no other record is changed.
                        cce = this.Container.Find(new Predicate<BusinessObject>(a => ((CustomerCommunicationEmergencyContact)a).Priority == this.Priority && ((CustomerCommunicationEmergencyContact)a).CustomerCommunicationEmergencyContactId != (this.CustomerCommunicationEmergencyContactId))) as CustomerCommunicationEmergencyContact;
                        if (cce != null)
                            cce.Priority = priority;
                    }
                }
            }
            base.Validate();

            _logger.Debug("End method: Validate");
        }

        #endregion

        #region Methods

        /// <summary>
        /// Set Next Priority
        /// </summary>
        protected virtual  void SetNextPrioritySeq()
        {
            int nextPrioritySeq = GetNextPrioritySeq();

            // -1 means no sequence could be worked out here, so the current Priority is kept.
            if (nextPrioritySeq != -1)
            {
                this.Priority = nextPrioritySeq;
            }
        }
        
        /// <summary>
        /// Method returns next priority where communication has not yet been set priority for master, sub customer
        /// If communication container has only one record or does not have any records
        /// then order number is returned 
        /// Otherwise returning -1 meaning cursor should get new sequence number
        /// </summary>
        /// <returns></returns>
        private int GetNextPrioritySeq()
        {
            // Possible results are 1, the highest known priority plus one, or -1.
            _logger.Debug("Start method: GetNextPrioritySeq");

            CustomerCommunicationEmergencyContacts cces = null;
            // This separate collection is used only in the single-record branch to read stored
            // rows. The container itself is not refilled there.
            cces = this.GetCollection(NamespaceEnum.CustomerInfo, "CustomerCommunicationEmergencyContacts") as CustomerCommunicationEmergencyContacts;
            if (this.Container == null)
            {
                _logger.Debug("End method: GetNextPrioritySeq");
                return -1;
            }
            // One loaded record with a usable customer key means the stored rows must decide the
            // next value.
            if ((this.Container as CustomerCommunicationEmergencyContacts).Count == 1 &&  !String.IsNullOrEmpty(this.MasterCustomerId) && this.SubCustomerId > -1)
            {
                // The container's IsRecordsExist flag is used once: it is cleared and 1 is
                // returned without a database read.
                if ((this.Container as CustomerCommunicationEmergencyContacts).IsRecordsExist)
                {
                    (this.Container as CustomerCommunicationEmergencyContacts).IsRecordsExist = false;
                    return 1;
                }
                else
                {
                    if (cces != null)
                    {
                        cces.Filter.Add("MasterCustomerId", this.MasterCustomerId);
                        cces.Filter.Add("SubCustomerId", this.SubCustomerId.ToString());

                        // The fill uses only the customer filter just added, so every stored
                        // contact for that customer is counted.
                        cces.Fill();
                        if (cces.Count == 0)
                        {
                            _logger.Debug("End method: GetNextPrioritySeq");
                            return 1;
                        }
                        else if (cces.Count > 0)
                        {
                            cces.SortProperties.Add("Priority", SortDirection.Ascending);
                            cces.Sort();
                            _logger.Debug("End method: GetNextPrioritySeq");
                            // After an ascending sort the last item holds the highest priority.
                            // For stored priorities 1, 2 and 4 this returns 5.
                            return cces[cces.Count - 1].Priority + 1;
                        }
                    }

                    _logger.Debug("End method: GetNextPrioritySeq");
                    // Reached only when the collection could not be obtained, so numbering starts
                    // at 1.
                    return 1;
                }
            }
            else if ((this.Container as CustomerCommunicationEmergencyContacts).Count > 1)
            {
                cces = this.Container as CustomerCommunicationEmergencyContacts;
                // Uses only the records already loaded in the container, this one included. The
                // sort reorders the container in place.
                this.Container.SortProperties.Add("Priority", SortDirection.Ascending);
                this.Container.Sort();
                _logger.Debug("End method: GetNextPrioritySeq");
                return cces[cces.Count - 1].Priority + 1;
            }

            _logger.Debug("End method: GetNextPrioritySeq");
            // An empty container, or one record without a master ID or with a negative
            // SubCustomerId, ends here.
            return -1;
        }

        #endregion

    }
}
