/*
 * Declares a serializable view model that adds no members to BaseViewModel.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.Demo
{
    [Serializable]
    public class EmptyViewModel : BaseViewModel
    {
    }
}
