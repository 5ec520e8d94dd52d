using System;

namespace Milerel.Web.Models.Core
{
    /// <summary>
    /// Holds the property value pairs related to a look up application code.
    /// </summary>
    [Serializable]
    public class LookUpTypeViewModel : BaseControlViewModel
    {
        public string Code { get; set; }

        public string Desc { get; set; }
        
        /// <summary>
        /// Copied as-is, whatever object it holds.
        /// </summary>
        public object ExtraInfo { get; set; }
    }
}
