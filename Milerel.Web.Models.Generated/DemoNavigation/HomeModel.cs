/*
 * Serializable home view model pairing one string field with a list of GridInfoVm rows; the list
 * is null until assigned.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.DemoNavigation
{
    [Serializable]
    public class HomeModel : BaseViewModel
    {
        public string HomeModelField { get; set; }
        public List<GridInfoVm> GridInfo { get; set; }
    }
}
