/*
 * Outcome of ProcessPrimaryAddressUpdate: a success flag and the first failing step's message.
 */
using System;

namespace Milerel.API.Base.CustomerInfo
{
    [Serializable]
    public class AddressPropagationProcessStatus
    {
        public bool IsSuccessful { get; set; }
        public string ErrorMessage { get; set; }
    }
}
