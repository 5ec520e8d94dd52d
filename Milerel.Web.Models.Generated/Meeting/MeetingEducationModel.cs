/*
 * View model exposing ShowProductCE as a public bool field rather than a property; it is false
 * until set.
 */
using System;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class MeetingEducationModel : BaseViewModel
    {
        public bool ShowProductCE;
    }
}
