/*
 * Declares the panel demo's page model, which adds no members to BaseViewModel.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoPanel
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
    }
}
