/*
 * Input parameter type that carries a country code string, extending BaseRepositoryInputParamType
 * with that one settable property.
 */
using Milerel.Web.Controllers.Core;
using Microsoft.VisualBasic;
using Milerel.Web.UI.Action;
using Milerel.Web.Common;
using Milerel.Web.Repositories.Generated;

namespace Milerel.Web.Repositories.Generated.InputParamType
{
    public class GetFormattedPhoneStructStrInputType : BaseRepositoryInputParamType
    {
        public string CountryCode {get; set;}

    }
}
