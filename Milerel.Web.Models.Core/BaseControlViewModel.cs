using Milerel.Web.Common.Models;
using System;
using System.Runtime.Serialization;

namespace Milerel.Web.Models.Core
{
    /// <summary>
    /// Defines attributes associated with the control.
    /// </summary>
    [Serializable]
    [DataContract]
    public class BaseControlViewModel : BaseViewModel
    {
        /// <summary>
        /// Common base for control view models, so CopyValues can deep-copy them as the models
        /// namespace.
        /// </summary>
        public BaseControlViewModel()
        {
        }
    }
}
