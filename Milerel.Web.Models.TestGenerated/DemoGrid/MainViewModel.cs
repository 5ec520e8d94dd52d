/*
 * Holds the grid demo's rows, each with a name, state, city and customer ID.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoGrid
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public List<GridInfoVm> GridInfo { get; set; }
    }

    [Serializable]
    public class GridInfoVm: BaseViewModel
    {
        public string Name { get; set; }
        public string State { get; set; }
        public string CityName { get; set; }
        /// <summary>
        /// Flags CustomerId as not editable for any consumer that reads EditableAttribute; the
        /// public setter still lets code assign it.
        /// </summary>
        [System.ComponentModel.DataAnnotations.Editable(false)]
        public string CustomerId { get; set; }
    }
}
