/*
 * Declares the order-management contract that controllers use through IControllerRepository,
 * covering order entry, addresses, shipping, pricing, cancellation, refunds, payment schedules,
 * badges, payment methods, renewal and transfers. Nearly every member takes a view model, named
 * contextData or context, and either returns the model for the next screen, returns a bool result,
 * or returns nothing. Most members also take a vmPath string and a persistState flag. Members
 * named Save…AndLoad… take the current screen's model and return a different model for a detail
 * screen.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Models.Shared.CustomerEft;
using Milerel.Web.Models.Shared.Search;
using System.Collections.Generic;

namespace Milerel.Web.Repositories.Generated.Interfaces
{
    /// <summary>
    /// Inherits IControllerRepository, so any implementation must also meet that base interface.
    /// </summary>
    public interface IOrderRepository : IControllerRepository
    {
        /// <summary>
        /// The optional loadMore argument defaults to null, so callers that omit it get the default
        /// load.
        /// </summary>
        HomeViewModel GetHomeViewModel(string vmPath, bool persistState, HomeViewModel contextData, string loadMore = null);

        BaseSearchVM GetSearchBoxViewModel(string vmPath, bool persistState);

        /// <summary>
        /// Unlike most getters here, this one has no persistState parameter.
        /// </summary>
        OrderEntryModel GetOrderEntryModel(string vmPath, OrderEntryModel context);

        /// <summary>
        /// Takes the whole order model plus a string addressType, while GetAddressListing below
        /// selects addresses by a masterCustomerId string and an int subCustomerId instead.
        /// </summary>
        OrderAddessesListViewModel GetAllAddressListing(OrderEntryModel contextData, string addressType);

        OrderAddessesListViewModel GetAddressListing(string masterCustomerId, int subCustomerId, OrderAddessesListViewModel contextData);

        /// <summary>
        /// Returns a plain list of AddProductInfo rather than a view model.
        /// </summary>
        List<AddProductInfo> AddProduct(OrderEntryModel contextData);

        /// <summary>
        /// This method and the next two return void, so any result has to come back through the
        /// passed OrderEntryModel or through state held elsewhere.
        /// </summary>
        void UpdateQties(OrderEntryModel context);

        void UpdateOrderStatus(OrderEntryModel context);

        void UpdatePricing(OrderEntryModel context);

        bool SaveOrder(OrderEntryModel context);

        OrderSummaryModel GetOrderSummaryModel(string vmPath, bool persistState, OrderSummaryModel context);

        /// <summary>
        /// Accepts the order entry model and returns a LineItem, so one call both saves the order
        /// screen and opens a line's detail.
        /// </summary>
        LineItem SaveOrderEntryAndLoadLineItemDetails(string vmPath, bool persistState, OrderEntryModel context);

        LineItem GetOrderLineItemModel(string vmPath, bool persistState, LineItem contextData);

        LineItem SaveOrderLineItemModel(string vmPath, bool persistState, LineItem contextData);

        SubscriptionIssuesList GetSubscriptionIssues(string vmPath, bool persistState, SubscriptionIssuesList contextData);

        AddProductToOrder GetAddProductToOrder(string vmPath, bool persistState, AddProductToOrder contextData);

        /// <summary>
        /// The second OrderEntryModel is optional and defaults to null.
        /// </summary>
        AddProductToOrder SaveOrderEntryAndLoadAddProductToOrder(string vmPath, bool persistState, OrderEntryModel contextData, OrderEntryModel storeOrderEntryModelObj = null);

        bool DeleteOrderLine(OrderEntryModel contextData);

        ShippingLineItems GetShippingLineItems(string vmPath, ShippingLineItems context);

        CancellationOrderVM GetCancellationOrderVM(string vmPath, bool persistState, CancellationOrderVM contextData);

        CancellationLineDetail SaveOrderCancellationDetailsAndLoadLineItemDetails(string vmPath, bool persistState, CancellationOrderVM context);

        CancellationLineDetail GetCancellationLineDetail(string vmPath, bool persistState, CancellationLineDetail contextData);

        CancellationOrderVM ProcessCancellation(string vmPath, bool persistState, CancellationOrderVM contextData);

        /// <summary>
        /// Shipping has three void operations on the same ShippingLineItems model: apply to all
        /// lines, save, and apply to a single line.
        /// </summary>
        void ApplyShippingLineItems(ShippingLineItems contextData);

        void SaveShippingLineItems(ShippingLineItems contextData);

        void ApplySingleShippingLineItems(ShippingLineItems contextData);

        PricingLineItems GetPricingLineItems(string vmPath, PricingLineItems pricingLineItems);

        /// <summary>
        /// Pricing follows the same shape as shipping: apply to all lines, apply to a single line,
        /// then save, all void on PricingLineItems.
        /// </summary>
        void ApplyPricingLineItems(PricingLineItems contextData);

        void ApplyPricingOnSingleLineItem(PricingLineItems contextData);

        void SavePricingLineItems(PricingLineItems contextData);

        RefundOrderVM GetRefundOrderVM(string vmPath, bool persistState, RefundOrderVM contextData);

        RefundBaseReceiptOrderLineDetail SaveRefundOrderDetailsAndLoadReceiptDetails(string vmPath, bool persistState, RefundOrderVM context);

        RefundBaseReceiptOrderLineDetail GetRefundReceiptOrderLineDetail(string vmPath, bool persistState, RefundBaseReceiptOrderLineDetail contextData);

        RefundOrderVM ProcessRefund(string vmPath, bool persistState, RefundOrderVM contextData);

        /// <summary>
        /// Takes and returns RefundOrderVM, so the refreshed model replaces the one passed in.
        /// </summary>
        RefundOrderVM RefreshReceipts(string vmPath, bool persistState, RefundOrderVM contextData);

        OrderLinePayementScheduleVM GetOrderLinePayementSchedule(string vmPath, bool persistState, OrderLinePayementScheduleVM contextData);

        PaymentScheduleDetail SaveOrderLinePayementScheduleAndLoadPaymentScheduleDetail(string vmPath, bool persistState, OrderLinePayementScheduleVM contextData);

        PaymentScheduleDetail SavePaymentScheduleDetail(string vmPath, bool persistState, PaymentScheduleDetail contextData);

        PaymentScheduleDetail AddPaymentScheduleDetail(string vmPath, bool persistState, PaymentScheduleDetail contextData);

        /// <summary>
        /// Takes two models of the same OrderLinePayementScheduleVM type, model and contextData,
        /// and reports the outcome as a bool.
        /// </summary>
        bool SaveOrderLinePayementSchedule(OrderLinePayementScheduleVM model, OrderLinePayementScheduleVM contextData);

        /// <summary>
        /// One method serves both add and update, and the isUpdate flag picks between them.
        /// </summary>
        BadgeInfo AddUpdateBadgeToOrder(string vmPath, bool persistState, BadgeInfo contextData, bool isUpdate);

        BadgeInfo SaveBadge(string vmPath, bool persistState, BadgeInfo contextData);

        BadgeMaintenance LoadBadgeMaintenance(string vmPath, bool persistState, BadgeMaintenance contextData);

        BadgeMaintenance RefreshBadgeMaintenance(string vmPath, bool persistState, BadgeMaintenance contextData);

        bool DeleteBadge(BadgeInfo contextData);

        /// <summary>
        /// Has no persistState parameter, and turns an OrderSummaryModel into another
        /// OrderSummaryModel.
        /// </summary>
        OrderSummaryModel RenewOrder(string vmPath, OrderSummaryModel context);

        CustomerCreditCardVM SaveOrderLinePayementScheduleAndLoadAddOrEditCreditCard(string vmPath, bool persistState, OrderLinePayementScheduleVM contextData);

        /// <summary>
        /// There are five order line types (INV, MBR, MISC, MTG, SUB), and each has its own method
        /// that saves the line and returns a CustomerCreditCardVM.
        /// </summary>
        CustomerCreditCardVM SaveInvOrderLineItemAndCreditCard(string vmPath, bool persistState, INVOrderEntryLineItem contextData);

        CustomerCreditCardVM SaveMbrOrderLineItemAndCreditCard(string vmPath, bool persistState, MBROrderEntryLineItem contextData);

        CustomerCreditCardVM SaveMiscOrderLineItemAndCreditCard(string vmPath, bool persistState, MISCOrderEntryLineItem contextData);

        CustomerCreditCardVM SaveMtgOrderLineItemAndCreditCard(string vmPath, bool persistState, MTGOrderEntryLineItem contextData);

        CustomerCreditCardVM SaveSubOrderLineItemAndCreditCard(string vmPath, bool persistState, SUBOrderEntryLineItem contextData);

        /// <summary>
        /// Mirrors the credit card group above for the same five line types, but returns a
        /// CustomerEftVM.
        /// </summary>
        CustomerEftVM SaveInvOrderLineItemAndEft(string vmPath, bool persistState, INVOrderEntryLineItem contextData);

        CustomerEftVM SaveMbrOrderLineItemAndEft(string vmPath, bool persistState, MBROrderEntryLineItem contextData);

        CustomerEftVM SaveMiscOrderLineItemAndEft(string vmPath, bool persistState, MISCOrderEntryLineItem contextData);

        CustomerEftVM SaveMtgOrderLineItemAndEft(string vmPath, bool persistState, MTGOrderEntryLineItem contextData);

        CustomerEftVM SaveSubOrderLineItemAndEft(string vmPath, bool persistState, SUBOrderEntryLineItem contextData);

        /// <summary>
        /// Returns void, so any change reaches the caller only through the OrderEntryModel passed
        /// in.
        /// </summary>
        void TransferToPrintOrDigital(OrderEntryModel contextData);

        /// <summary>
        /// Method to perform Renew Options. 
        /// Scenario: When a line already has a RenewOptions Node. Eg. Renewing Non-Member or Member when the subscription exists, Member to Future Member.
        /// DTO and VM created already.
        /// Use this method to update the DTO with the new RenewOption Node or update an existing one.
        /// Need not create a new method for every scenario.
        /// </summary>
        /// <param name="vmPath">Menu Path</param>
        /// <param name="persistState">Persist State flag</param>
        /// <param name="contextData">OrderTransferModel instance</param>
        /// <param name="UpdateDTO" >flag used to update DTO on Save or Update or Cancel the Dto modified. false->Cancel, True-> Apply</param>
        /// <returns>OrderTransferModel</returns>
        OrderTransferModel OrderTransfer(string vmPath, bool persistState, OrderTransferModel contextData, bool UpdateDTO);

        /// <summary>
        /// This is the Method used to create a new Transfer Control Node in the DTO, which has no RO created and no Transfer Control exists on the line too.
        /// </summary>
        OrderTransferModel AddOrderTransferControl(string vmPath, bool persistState, OrderTransferModel contextData);

        /// <summary>
        /// This is the Method used to retrieve the Records subscriptions/non Subscriptions (depends on the Parameter set) based on the ValidTransferOptions
        /// </summary>
        OrderTransferReviewModel OrderTransferReview(string vmPath, bool persistState, OrderTransferModel contextData);

        /// <summary>
        /// Takes the OrderTransferReviewModel that OrderTransferReview returns, so it runs after
        /// that call in the transfer flow.
        /// </summary>
        OrderTransferReviewModel SaveOrderTransfer(string vmPath, bool persistState, OrderTransferReviewModel contextData);

        OrderTransferReviewModel RefreshOrderTransferReview(string vmPath, bool persistState, OrderTransferReviewModel contextData);

        /// <summary>
        /// Takes and returns the same review model type as the refresh above, and is meant for the
        /// point after the end date changes.
        /// </summary>
        OrderTransferReviewModel ReCalculatePricingAfterNewEndDateChanged(string vmPath, bool persistState, OrderTransferReviewModel contextData);
    }
}
