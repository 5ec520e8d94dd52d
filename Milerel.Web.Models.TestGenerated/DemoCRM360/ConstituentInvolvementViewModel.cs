/*
 * Declares an empty serializable involvement model that the detail view holds in one of its slots.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.DemoCRM360
{
    [Serializable]
    public class ConstituentInvolvementViewModel : BaseViewModel
    {
     
    }
}
