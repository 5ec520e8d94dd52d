using Milerel.Web.Models.Core;
using System;
using Milerel.Web.Common.Attributes;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class PCKOrderEntryLineItem : LineItem
    {

    }
}
