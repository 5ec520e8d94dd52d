/*
 * Bundles the result of creating an entity: the business entity, the API collection object and the
 * entity GUID, all settable, plus an exceptions collection.
 */
using System;
using Milerel.DataServices.Common.Interfaces;
using System.Collections.ObjectModel;

namespace Milerel.DataServices.Common.MilerelAPIIntegration
{
    public class CreateEntityReturnType
    {
        private Collection<System.Exception> exceptions;
        private BusinessEntity businessentity;
        private object apicollection;
        private string entityguid;
        
        
        public CreateEntityReturnType()
		{
		}

        public Collection<System.Exception> Exceptions
        {
            get
            {
                // Created on first read, so callers can add exceptions without a null check.
                if (exceptions == null)
                {
                    exceptions = new Collection<System.Exception>();
                
                }
                return exceptions;
            }

        }

        /// <summary>
        /// Only this constructor fills the three values; the parameterless one leaves them null
        /// until they are set through the properties.
        /// </summary>
        public CreateEntityReturnType(BusinessEntity businessEntity, object apiCollection, string entityGUID)
        {
            this.businessentity = businessEntity;
            this.apicollection = apiCollection;
            this.entityguid = entityGUID;
        }

        public BusinessEntity Businessentity
        {
            get { return businessentity; }
            set { businessentity = value; }
        }

        public object APICollection
        {
            get { return apicollection; }
            set { apicollection = value; }
        }

        public string EntityGUID
        {
            get { return entityguid; }
            set { entityguid = value; }
        }

    }
}
