/*
 * Adds three settable strings, Subsystem, Type and Code, to BaseContext; none has a default, so
 * each starts null.
 */
using System;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class ApplicationSubCodeRequest : BaseContext
    {
        public string Subsystem { get; set; }
        public string Type { get; set; }
        public string Code { get; set; }
    }
}
