/*
 * Declares the menu demo's page model, which adds no members to BaseViewModel.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoMenu
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
    }
}
