using System;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// Returned after a refund is processed, together with the resulting order master and the
    /// refund data involved.
    /// </summary>
    [Serializable]
    public class RefundProcessResult
    {
        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public bool Success { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public OrderMaster ResultOrderMaster { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public RefundDTO Refund { get; set; }
    }
}
