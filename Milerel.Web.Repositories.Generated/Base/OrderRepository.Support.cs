namespace Milerel.Web.Repositories.Generated.Base
{
    using System.Collections.Generic;
    using System.Linq;
    using Milerel.API.Core;
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Models.Generated.Order;
    using Milerel.Web.Repositories.Generated.Interfaces;
    using Milerel.Web.UI.Action;
    using TIMSS.Enumerations;
    using OrderDetail = Milerel.API.Generated.OrderInfo.OrderDetail;
    using OrderMaster = Milerel.API.Base.OrderInfo.OrderMaster;
    using OrderMasters = Milerel.API.Base.OrderInfo.OrderMasters;
    using Utility = Milerel.Web.Models.Core.Utility;

    public partial class OrderRepository : BaseControllerRepository, IOrderRepository
    {
        /// <summary>
        /// The order entry screen for the order kept in session beside the model (key + "_APIObj"):
        /// the first time a new order for the ship-to (else bill-to) constituent billed to the
        /// bill-to one, or the order OrderNumber names. Each product the context's AddProductResult
        /// found exactly once is added and the order repriced; none or several found are flagged.
        /// The model and the order go back to session under the model's guid, a new one for a new model.
        /// </summary>
        public virtual OrderEntryModel GetOrderEntryModel(string vmPath, OrderEntryModel context)
        {
            string sessionKey = SessionKey + "." + context.ViewModelGuid;
            var viewModel = State.Session.Get<OrderEntryModel>(sessionKey) ?? new OrderEntryModel();
            var orderMasters = State.Session.Get<OrderMasters>(sessionKey + "_APIObj");
            if (orderMasters == null)
            {
                orderMasters = (OrderMasters)Global.GetCollection(new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), NamespaceEnum.OrderInfo, "OrderMasters");
                if (string.IsNullOrEmpty(context.OrderNumber))
                {
                    bool shipToBill = string.IsNullOrEmpty(context.ShipToMCID);
                    orderMasters.CreateNewOrder(shipToBill ? context.BillToMCID : context.ShipToMCID, shipToBill ? context.BillToSCID : context.ShipToSCID, context.BillToMCID, context.BillToSCID, "ORD001");
                }
                else
                {
                    orderMasters.Filter.Add("OrderNumber", context.OrderNumber);
                    orderMasters.Fill();
                }
            }

            // Callers that add no product (the order prep screens) pass no result list.
            context.AddProductResult = context.AddProductResult ?? new List<AddProductInfo>();
            Utility.CopyValues(context, viewModel);
            viewModel.IsNoProductsFound = context.AddProductResult.Any(p => p.ProductQty == 0);
            viewModel.IsMoreThanOneProductFound = context.AddProductResult.Any(p => p.ProductQty > 1);
            viewModel.LineItems = new List<LineItem>();
            if (orderMasters.Count > 0)
            {
                var orderMaster = (OrderMaster)orderMasters[0];
                foreach (var product in context.AddProductResult.Where(p => p.ProductQty == 1))
                    orderMaster.AddProduct(product.ProductId);
                if (context.AddProductResult.Any(p => p.ProductQty == 1))
                    orderMaster.ValidateOrderAndCalculatePrice();

                CommonHelper.UpdateViewModel(orderMaster, viewModel, true);
                viewModel.LineItems = orderMaster.Details.Expand().Cast<OrderDetail>().OrderBy(d => d.OrderLineNumber)
                    .Select((d, i) => ConvertToVMLineItem(d, i, context.UserID, context.ORGID, context.ORGUNITID, viewModel.ViewModelGuid, vmPath, false)).ToList();
            }

            // The answers posted to the questions go onto the order's issues, where the save reads them.
            sharedRepository.CopyValidationQuestionAnswersToAPI(context.Issues, orderMasters.ValidationIssues);
            var respondedIssueKeys = State.Session.Get<List<string>>(sessionKey + "_respondedIssueKeys") ?? new List<string>();
            viewModel.Issues.Clear();
            sharedRepository.AddNonRespondedVIsToVM(viewModel.Issues, orderMasters, respondedIssueKeys);
            UpdateChooserVMs(vmPath, viewModel, context);
            viewModel.VmPath = vmPath;

            sessionKey = SessionKey + "." + viewModel.ViewModelGuid;
            State.Session.Set(sessionKey, viewModel);
            State.Session.Set(sessionKey + "_APIObj", orderMasters);
            return viewModel;
        }
    }
}
