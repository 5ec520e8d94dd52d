/*
 * Declares the validation demo's home view, which adds no members to BaseViewModel.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.DemoValidations01
{
    [Serializable]
    public class HomeViewModel : BaseViewModel
    {
    }

}
