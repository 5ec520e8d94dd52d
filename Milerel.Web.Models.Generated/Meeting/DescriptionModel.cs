/*
 * Meeting description model that adds nothing to ModuleContext, so it holds only the inherited
 * ProductId and shared state; DetailViewModel keeps one as a child.
 */
using System;
using Milerel.Web.Models.Generated.Meeting.Contexts;

namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class DescriptionModel : ModuleContext
    {
        public DescriptionModel()
        {
        }

    }
}
