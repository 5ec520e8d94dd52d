/*
 * Declares the DemoHrAndBr page model, which adds no members to BaseViewModel.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoHrAndBr
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
    }
}
