/*
 * Declares the financial operations contract over view models: credit balance transfer, paying
 * open balances, adding and searching orders, listing customer credit cards, accepting and
 * applying payments, and receipt review. Most members take a vmPath, a persistState flag and a
 * view model, and return an updated model. ApplyPayment and ApplyTransfer return a bool instead.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared.CRUD;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared.Financials;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.CustomerCreditCard;

namespace Milerel.Web.Repositories.Shared.Interfaces
{
    public interface IFARRepository : IControllerRepository
    {
        TransferCreditBalanceViewModel TransferCreditBalance(string vmPath, bool persistState, TransferCreditBalanceViewModel contextData);
        /// <summary>
        /// refreshFromAPI is an extra switch that only this member takes.
        /// </summary>
        PayOpenBalanceViewModel PayOpenBalance(string vmPath, bool persistState, PayOpenBalanceViewModel contextData,bool refreshFromAPI);
        AddOrderControlViewModel AddOrderControl(string vmPath, bool persistState, AddOrderControlViewModel contextData);
        AddOrderControlViewModel SearchOrders(string vmPath, bool persistState, AddOrderControlViewModel contextData);
        AddOrderControlViewModel SearchOrdersMoreData(string vmPath, bool persistState, AddOrderControlViewModel contextData);
        CustomerCreditCardListVM GetCustomerCreditCardListInBatch(string vmPath, CustomerCreditCardListVM contextData);
        AcceptPaymentModel GetAcceptPaymentModel(string vmPath, bool persistState, AcceptPaymentModel context);
        bool ApplyPayment(string vmPath, bool persistState, AcceptPaymentModel context);
        /// <summary>
        /// ApplyTransfer takes only the model, with no path or persistence flag.
        /// </summary>
        bool ApplyTransfer(TransferCreditBalanceViewModel model);
        /// <summary>
        /// CheckValidPaymentBatch takes no vmPath, unlike the other payment members.
        /// </summary>
        AcceptPaymentModel CheckValidPaymentBatch(bool persistState, AcceptPaymentModel context);
        PayOpenBalanceViewModel RemoveOrderLine(string vmPath, bool persistState, PayOpenBalanceViewModel contextData);
        ReceiptReviewViewModel ReceiptReview(string vmPath, bool persistState, ReceiptReviewViewModel contextData);
    }
}
