/*
 * Data contract bundling the org, org unit, environment, user and auth token strings that
 * ProcessContext carries into each plugin call.
 */
using System.Runtime.Serialization;

namespace Milerel.Contract
{
    [DataContract]
    public class BusinessContext
    {
        [DataMember]
        public string OrgId { get; set; }

        [DataMember]
        public string OrgUnitId { get; set; }

        [DataMember]
        public string EnvironmentName { get; set; }

        [DataMember]
        public string UserId { get; set; }

        [DataMember]
        public string AuthToken { get; set; }
    }
}
