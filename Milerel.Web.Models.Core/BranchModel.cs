using System;
using System.Runtime.Serialization;

namespace Milerel.Web.Models.Core
{
    [Serializable]
    [DataContract]
    public class BranchModel : BaseControlViewModel
    {
        public string Branch { get; set; }

        /// <summary>
        /// The value from app config policy - "batch.createAuto".  Value
        /// "true" or "false" may still have any case or trim needed (the consumer will
        /// make change to the value needed)
        /// </summary>
        public string AutoCreateBatch { get; set; }

        public string GroupName { get; set; }

        public string UserName { get; set; }

        public string GroupID { get; set; }

        public string ObjectID { get; set; }
    }
}
