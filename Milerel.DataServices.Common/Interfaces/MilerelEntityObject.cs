/*
 * Entity Framework object whose EntityKey is re-exposed with attributes that hide it from XML
 * serialization, Json.NET and property browsers, while still marking it as a DataMember.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Data.Objects;
using System.Data.Objects.DataClasses;
using System.Data.Metadata.Edm;
using System.ComponentModel;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace Milerel.DataServices.Common.Interfaces
{
    [Serializable]
    public class MilerelEntityObject: EntityObject
    {
        private EntityKey _entityKey;

        [XmlIgnore]
        [Newtonsoft.Json.JsonIgnore]
        [DataMember]
        [Browsable(false)]
        public EntityKey EntityKey
        {
            get { return base.EntityKey; }
            set { base.EntityKey = value; }
        }
    }
}
