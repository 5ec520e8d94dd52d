using System;
using System.Collections.Generic;
using Milerel.API.Core;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// A collection of CustomerOptIn objects.
    /// </summary>
    [Serializable]
    public class CustomerOptIns : Generated.CustomerInfo.CustomerOptIns
    {
        private string _MasterCustomerID;
        private int _SubCustomerID;
        private System.Data.DataSet _CustomerDeliveryMethodOptionList = null;
        private string _DefaultCommunicationMethod = string.Empty;
        private string _CustomerPreferredDefault = string.Empty;
        private bool _IsDefaultFetched = false;

        /// <summary>
        /// Serialization constructor.
        /// </summary>
        /// <param name="info">Serialization info</param>
        /// <param name="context">Serialization context</param>
        public CustomerOptIns(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }
        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerOptIns()
            : base()
        {
        }

        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerOptIns(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId)
        {
        }
        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerOptIns(string Name, BusinessObject ParentObject)
            : base(Name, ParentObject)
        {
        }
        /// <summary>
        /// Method to get the preferred communication method for the given customer;
        /// in case it is not present, the default communication method is returned.
        /// </summary>
        public string GetDefaultCommunicationMethodForCustomer(string MasterCustomerID, int SubCustomerID)
        {
            string sDefaultCommunicationMethod = string.Empty;
            if (MasterCustomerID == _MasterCustomerID && SubCustomerID == _SubCustomerID)
            {
                sDefaultCommunicationMethod = _CustomerPreferredDefault;
            }
            else if(this.ParentObject is Milerel.API.Generated.CustomerInfo.Customer)
            {
                _MasterCustomerID = ((Milerel.API.Generated.CustomerInfo.Customer)(this.ParentObject)).MasterCustomerId;
                _SubCustomerID = ((Milerel.API.Generated.CustomerInfo.Customer)(this.ParentObject)).SubCustomerId;
                _CustomerPreferredDefault = ((Milerel.API.Generated.CustomerInfo.Customer)(this.ParentObject)).PreferredCommMethodCode;
                sDefaultCommunicationMethod = _CustomerPreferredDefault;
            }
            else
            {
                Milerel.API.Generated.CustomerInfo.Customers oCustomer = null;
                _MasterCustomerID = MasterCustomerID;
                _SubCustomerID = SubCustomerID;
                _CustomerPreferredDefault = string.Empty;
                oCustomer = this.GetCollection(TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "Customers") as Milerel.API.Generated.CustomerInfo.Customers;
                oCustomer.Fill(_MasterCustomerID, _SubCustomerID);
                if (oCustomer.Count == 1 && oCustomer[0].PreferredCommMethodCode.Length > 0)
                {
                    _CustomerPreferredDefault = oCustomer[0].PreferredCommMethodCode;
                    sDefaultCommunicationMethod = _CustomerPreferredDefault;
                }
            }

            //Communication Method Defaulting to be set for the customer
            if (sDefaultCommunicationMethod.Length == 0)
            {
               sDefaultCommunicationMethod = DefaultCommunicationMethod;
            }
            return sDefaultCommunicationMethod;

        }
        /// <summary>
        /// Method to return the default communication method value from cache.
        /// Limited assumptions are made to get the correct value of the communication methods.
        /// </summary>
        public string DefaultCommunicationMethod
        {
            get
            {
                if (_DefaultCommunicationMethod.Length == 0 && !_IsDefaultFetched)
                {
                    _DefaultCommunicationMethod = GetDefaultComunicationMethod();
                    _IsDefaultFetched = true;
                }
                return _DefaultCommunicationMethod;
            }
        }
        /// <summary>
        /// Method to get the default comunication method from the cached data.
        /// The first value from the collection is choosen.
        /// </summary>
        private string GetDefaultComunicationMethod()
        {
            string sDefaultCommunicationMethod = string.Empty;
            List<Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode> oCommunicationMethod = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(this.BusinessContext, "MKT", "COMMUNICATION_METHOD");
            if (oCommunicationMethod != null && oCommunicationMethod.Count > 0)
            {
                sDefaultCommunicationMethod = oCommunicationMethod[0].AccessPointCode;
            }
            return sDefaultCommunicationMethod;
        }



    }
}
