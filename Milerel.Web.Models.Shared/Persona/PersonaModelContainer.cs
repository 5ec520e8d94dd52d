/*
 * Holds a sales-enabled flag and a data analyzer URL for persona views.
 */
using System;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Shared.Persona
{
    [Serializable]
    public class PersonaModelContainer : BaseViewModel
    {        
        public bool SalesEnabled { get; set; }
        public string DataAnalyzerUrl { get; set; }
    }
}
