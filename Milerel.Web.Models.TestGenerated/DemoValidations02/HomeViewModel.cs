/*
 * Declares this validation demo's home view, which adds no members to BaseViewModel.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.DemoValidations02
{
    [Serializable]
    public class HomeViewModel : BaseViewModel
    {
    }
}
