/*
 * Bundles the outcome of a cancellation: a success flag, the resulting order master and a
 * CancellationDTO.
 */
using System;
using Milerel.API.Generated.OrderInfo;

namespace Milerel.API.Base.OrderInfo
{
    [Serializable]
    public class CancellationProcessResult
    {
        public bool Success { get; set; }
        public OrderMaster ResultOrderMaster { get; set; }
        public CancellationDTO CancellationValue { get; set; }
    }
}
