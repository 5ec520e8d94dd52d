/*
 * Data contract for one plugin call: business identity, plugin and activity names, and an untyped
 * Parameter the plugin must cast itself.
 */
using System.Runtime.Serialization;

namespace Milerel.Contract
{
    [DataContract]
    public class ProcessContext
    {
        [DataMember]
        public BusinessContext BusinessContext { get; set; }

        [DataMember]
        public string PluginName { get; set; }

        [DataMember]
        public string ActivityName { get; set; }

        [DataMember]
        public object Parameter { get; set; }
    }
}
