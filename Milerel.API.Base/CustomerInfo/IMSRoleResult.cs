/*
 * Pairs a list of role names with a failure message text.
 */
using System;
using System.Collections.Generic;

namespace Milerel.API.Base.CustomerInfo
{
    [Serializable]
    public class IMSRoleResult
    {
        public string FailiureMessage { get; set; }
        public List<string> Roles { get; set; }
    }
}
