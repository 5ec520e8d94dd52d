/*
 * Serializable view model over BaseViewModel with no members of its own; the meeting MainViewModel
 * exposes one as EBusinessControlView.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class EBusinessControlModel : BaseViewModel
    {
        public EBusinessControlModel()
        {
        }
    }
}
