/*
 * Empty serializable request context; all it carries comes from ModuleContext.
 */
using System;

namespace Milerel.Web.Models.Shared.CustomerAddress.Context
{
    [Serializable]
    public class ValidateAddressRequestContext : ModuleContext
    {
    }
}
