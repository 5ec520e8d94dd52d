/*
 * Extends the generated persona security user so that its org and org unit always report the
 * current business context's values instead of stored ones. Each constructor only forwards to the
 * matching base constructor, and the class keeps no state of its own.
 */
using System;
using System.Runtime.Serialization;

using Milerel.API.Core;
using TIMSS.Enumerations;
using TIMSS.SqlObjects;

using Milerel.Logging;
using System.Data;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.PersonaSecurityInfo;
using GENPersonaSecurityInfo = Milerel.API.Generated.PersonaSecurityInfo;


namespace Milerel.API.Community.PersonaSecurityInfo
{
    [Serializable]
    public class PersonaSecurityUser : GENPersonaSecurityInfo.PersonaSecurityUser
    {
        #region "Constructors"
        /// <summary>
        /// Serialization constructor, needed because the type is marked Serializable and the base
        /// restores its state from the serialization info.
        /// </summary>
        public PersonaSecurityUser(SerializationInfo info, StreamingContext context) : base(info, context)
        { }

        public PersonaSecurityUser()
        { }

        public PersonaSecurityUser(BusinessObjectCollection Container)
            : base(Container)
        {
        }

        public PersonaSecurityUser(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        {
        }

        public PersonaSecurityUser(Schema Schema)
            : base(Schema)
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// The org and org unit are always taken from the current business context rather than from
        /// stored values.
        /// </summary>
        public override string DRATATIXOrgId
        {
            // Read on every get, so the value follows whatever context the object holds at the
            // time of the call.
            get { return this.BusinessContext.OrgId; }
        }

        public override string DRATATIXOrgUnitId
        {
            get { return this.BusinessContext.OrgUnitId; }
        }
        #endregion
    }
}
