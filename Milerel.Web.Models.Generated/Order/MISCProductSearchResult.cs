using System;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Attributes;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class MISCProductSearchResult: BaseProductSearchResult
    {
    }
}
