/*
 * Holds one row of a weekly participation grid: seven day flags, the order number and line, a
 * participation id, the session type and description, and an Index. All members are plain
 * auto-properties with no defaults, so each bool starts false and each string starts null.
 */
using Milerel.Web.Models.Shared;
using System;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class ChildCareOrderParticipation : BaseSharedViewModel
    {

        public bool Monday { get; set; }
        
        public bool Tuesday { get; set; }

        public bool Wednesday { get; set; }
      
        public bool Thursday { get; set; }
       
        public bool Friday { get; set; }
       
        public bool Saturday { get; set; }
       
        public bool Sunday { get; set; }
       
        public string OrderNo { get; set; }
       
        public int OrderLineNo { get; set; }
    
        public long ParticipationId { get; set; }
       
        public string SessionType { get; set; }
       
        public string SessionDescr { get; set; }

        public int Index { get; set; }
    }
}
