using System;

namespace Milerel.Web.Models.Core
{
    /// <summary>
    /// Holds information related to control context.
    /// </summary>
    [Serializable]
    public class BaseContext
    {
        /// <summary>
        /// Empty base for context objects; RelatedCodeContext derives from it.
        /// </summary>
        public BaseContext()
        {
        }
    }
}
