/*
 * Turns a cancellation DTO and its order into the cancellation screen's line lists, and merges a
 * user's edits to one line back into both the DTO and the stored view model. FillCancellationLines
 * rebuilds two lists on the order VM: lines that can be cancelled and lines that cannot.
 * SaveOrderCancellationDetailsAndLoadLineItemDetails picks one cancellable line for editing and
 * can cache it in session. UpdateCancelDetailDTO copies edited values into the DTO and stored
 * line. GetShippingLineItems builds a shipping view model from the order cached under the caller's
 * session key, or reuses its own cached copy, then applies posted changes and saves it back to
 * session.
 */
#region

using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using TIMSS.Enumerations;
using Milerel.API.Base.OrderInfo;
using Milerel.API.Core;
using Milerel.API.Generated.CustomerInfo;
using Milerel.Web.Common;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Repositories.Generated.Interfaces;
using Utils = Milerel.Web.Common.Utils;

#endregion

namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class OrderRepository : BaseControllerRepository, IOrderRepository
    {
        /// <summary>
        /// Rebuilds storeObj.CancellationLineDetailList and DoNotCancelLineDetailList from
        /// cancelDTO's details. Each detail is matched to the order line with the same
        /// OrderLineNumber. The resulting line view model takes its amounts, codes and flags mostly
        /// from the detail, and its product name and status text from the order line. Each line
        /// also gets the VM's shared reason and recognition lists, plus a warehouse code list
        /// looked up for its product.
        /// </summary>
        private void FillCancellationLines(CancellationOrderVM storeObj, CancellationDTO cancelDTO,
            Milerel.API.Base.OrderInfo.OrderMaster orderMaster, string parentVmPath)
        {
            // When there are no details, the method returns without clearing either list, so
            // whatever the VM already held stays in place.
            if (cancelDTO.CancellationDetails != null && cancelDTO.CancellationDetails.Count > 0)
            {
                List<CancellationDetailDTO> cancelDetailDTOList = cancelDTO.CancellationDetails;
                // Both lists are emptied before the loop, so calling this again rebuilds them
                // rather than appending duplicate lines.
                storeObj.CancellationLineDetailList.Clear();
                storeObj.DoNotCancelLineDetailList.Clear();
                // These are separate counters because each list numbers its own lines from zero
                // through Index; a line's Index is its position in the list it lands in, not in
                // the DTO.
                int cancellableLineCount = 0;
                int nonCancellableLineCount = 0;

                for (int count = 0; count < cancelDetailDTOList.Count; count++)
                {
                    // The order line supplies product name, status codes and descriptions,
                    // LineLevel, ProductId and, for non-cancellable lines, the actual total and
                    // quantity.
                    Milerel.API.Generated.OrderInfo.OrderDetail childLine = orderMaster.Details.Find(x => x.OrderLineNumber == cancelDetailDTOList[count].OrderLineNumber);

                    // Every monetary value is stored twice: as a decimal and as a string formatted
                    // with the order's currency code. The last initializer casts the detail to the
                    // community CancellationDetailDTO type to read ExitInterviewComments, so each
                    // detail must be of that type or the cast throws.
                    CancellationLineDetail cancellationLineDetail = new CancellationLineDetail
                    {
                        CallerViewModelGuid = storeObj.ViewModelGuid,
                        OrderNumber = storeObj.OrderNumber,
                        OrderDate = storeObj.OrderDate,
                        BillToLabelName = storeObj.BillToLabelName,
                        OrderLineNumber = cancelDetailDTOList[count].OrderLineNumber,
                        ProdName = childLine.Product.LongName,
                        LineTotal = cancelDetailDTOList[count].LineTotalAmont,
                        LineTotalStr = GetFormattedDecimalValue(cancelDetailDTOList[count].LineTotalAmont,
                            orderMaster.CurrencyCode),
                        CancellationFee = cancelDetailDTOList[count].RequestedLineCancellationFeeAmount,
                        CancellationFeeStr = GetFormattedDecimalValue(
                            cancelDetailDTOList[count].RequestedLineCancellationFeeAmount, orderMaster.CurrencyCode),
                        SuggestedCredit = cancelDetailDTOList[count].SuggestedCreditAmount,
                        SuggestedCreditStr =
                            GetFormattedDecimalValue(cancelDetailDTOList[count].SuggestedCreditAmount,
                                orderMaster.CurrencyCode),
                        WriteOff = cancelDetailDTOList[count].RequestedLineWriteOffAmount,
                        WriteOffStr = GetFormattedDecimalValue(
                            cancelDetailDTOList[count].RequestedLineWriteOffAmount, orderMaster.CurrencyCode),
                        LineComments = cancelDetailDTOList[count].RequestedComment,
                        SubSystem = cancelDetailDTOList[count].Subsystem,
                        IsSelected = cancelDetailDTOList[count].IsSelectedForCancellation,
                        LineStatusCode = childLine.LineStatusCode,
                        LineStatusDesc = childLine.GetCodeDetail("LineStatusCode").Description,
                        FulfillStatusCode = childLine.FulfillStatusCode,
                        FulfillStatusDesc = childLine.GetCodeDetail("FulfillStatusCode").Description,
                        ProductQty = cancelDetailDTOList[count].RequestedReturnQuantity,
                        LineProEffectiveDate = cancelDetailDTOList[count].RequestedProrationDate,
                        LineCancellationReasonCode = cancelDetailDTOList[count].RequestedReasonCode,
                        LineRecognitionMethodCode = cancelDetailDTOList[count].RequestedRecognitionCode,
                        SubLines = cancelDetailDTOList[count].SubLines.Any(a => a > 0)
                            ? cancelDetailDTOList[count].SubLines.Where(a => a > 0).ToList()
                            : cancelDetailDTOList[count].SubLines,
                        RefundAmountStr = GetFormattedDecimalValue(cancelDetailDTOList[count].RequestedRefundAmount,
                            orderMaster.CurrencyCode),
                        ShippingFeeAmount = cancelDetailDTOList[count].RequestedShipAmount,
                        ShippingFeeAmountStr = GetFormattedDecimalValue(cancelDetailDTOList[count].RequestedShipAmount,
                            orderMaster.CurrencyCode),
                        ProductId = childLine.ProductId,
                        IsCancellationFeeReadOnly = cancelDetailDTOList[count].IsCancellationFeeReadOnly,

                        CancellationMode = cancelDetailDTOList[count].CancellationMode.ToString(),
                        CanShowReturnToInventory = cancelDetailDTOList[count].CanShowReturnToInventory,
                        ReturnToInventory = cancelDetailDTOList[count].RequestedReturnToInventoryFlag,
                        WareHouse = cancelDetailDTOList[count].RequestedWarehouse,
                        BinLocation = cancelDetailDTOList[count].RequestedBin,
                        VmPath = parentVmPath + ".CancellationLineDetailView",
                        InvalidCancellationReason = cancelDetailDTOList[count].InvalidCancellationReason,
                        DRATATIXExitInterviewComments = ((Milerel.API.Community.OrderInfo.CancellationDetailDTO)cancelDetailDTOList[count]).ExitInterviewComments
                    };
                    // Child lines are indented by four HTML non-breaking-space entities per level
                    // below the top. For example, LineLevel 3 gives 8 entities before the name,
                    // while level 1 or 0 gives the plain name.
                    cancellationLineDetail.IndentedProdName = childLine.LineLevel > 1 ?
                        string.Concat(Enumerable.Repeat("&nbsp;&nbsp;&nbsp;&nbsp;", childLine.LineLevel - 1)) +
                                                              cancellationLineDetail.ProdName :
                                                              cancellationLineDetail.ProdName;
                    cancellationLineDetail.IsSubline =
                        cancelDTO.CancellationDetails.SelectMany(a => a.SubLines)
                            .Any(a => a == cancelDetailDTOList[count].OrderLineNumber);
                    cancellationLineDetail.IsPerformaLine = cancelDetailDTOList[count].IsProformaCancellation;
                    cancellationLineDetail.CancellationReasonList = storeObj.CancellationReasonList;
                    cancellationLineDetail.RecognitionMethodCodeList = storeObj.RecognitionMethodCodeList;
                    cancellationLineDetail.ImmediateParentLineNum = cancelDetailDTOList[count].ParentLineNumber;
                    // When a parent line number is set, this looks up the parent's detail in the
                    // same DTO list and reads its proforma flag. A parent number of 0 means the
                    // line has no parent, and the flag is false.
                    cancellationLineDetail.IsImmediateParentLineOfPerformaStatus =
                        cancellationLineDetail.ImmediateParentLineNum != 0
                            ? cancelDetailDTOList.FirstOrDefault(
                                cancelDetailDTO =>
                                    cancelDetailDTO.OrderLineNumber ==
                                    cancellationLineDetail.ImmediateParentLineNum).IsProformaCancellation
                            : false;
                    UpdateCodeProps(storeObj, cancellationLineDetail);
                    // The warehouse lookup is filtered by this line's product and by the VM's
                    // organization and unit, so each line gets its own list of warehouses.
                    Dictionary<string, object> filterContextDict = new Dictionary<string, object>();
                    filterContextDict.Add("ProductId", childLine.Product.ProductId);
                    filterContextDict.Add("OrganizationId", storeObj.ORGID);
                    filterContextDict.Add("OrganizationUnitId", storeObj.ORGUNITID);
                    LookUpTypeViewModelColl codeCollection = GetCodeListByProperty(Utils.LoggedInUserId,
                        Utils.CurrentOrgId,
                        Utils.CurrentOrgUnitId, "OrderInfo.OrderDetails.WarehouseId", filterContextDict);
                    // When the lookup returns a collection, it becomes the line's warehouse
                    // choices. A non-empty default code then replaces the RequestedWarehouse value
                    // copied from the detail above.
                    if (codeCollection != null && codeCollection.Collection != null)
                    {
                        cancellationLineDetail.WareHouseCodeList = codeCollection.Collection;
                        if (!string.IsNullOrEmpty(codeCollection.DefaultCode)) cancellationLineDetail.WareHouse = codeCollection.DefaultCode;
                    }
                    // CanCancel decides which list the line joins, and the next Index comes from
                    // that list's own counter.
                    if (cancelDetailDTOList[count].CanCancel)
                    {
                        cancellationLineDetail.Index = (cancellableLineCount++);
                        storeObj.CancellationLineDetailList.Add(cancellationLineDetail);
                    }
                    else
                    {
                        // For a line that cannot be cancelled, the total and quantity copied from
                        // the detail are replaced by the order line's actual total amount and
                        // order quantity, with the total string reformatted in the order currency.
                        cancellationLineDetail.LineTotal = childLine.ActualTotalAmount;
                        cancellationLineDetail.LineTotalStr = GetFormattedDecimalValue(childLine.ActualTotalAmount,
                            orderMaster.CurrencyCode);
                        cancellationLineDetail.Index = (nonCancellableLineCount++);
                        cancellationLineDetail.ProductQty = childLine.OrderQuantity;
                        storeObj.DoNotCancelLineDetailList.Add(cancellationLineDetail);
                    }
                }
            }
        }

        /// <summary>
        /// Loads the cancellation VM through GetCancellationOrderVM and returns the cancellable
        /// line whose OrderLineNumber equals contextData.EditLineNumber. When persistState is true,
        /// that line is also stored in session under its own GUID key. The method returns null when
        /// there is no VM or no matching line.
        /// </summary>
        public CancellationLineDetail SaveOrderCancellationDetailsAndLoadLineItemDetails(string vmPath,
            bool persistState, CancellationOrderVM contextData)
        {
            CancellationOrderVM storeObj = GetCancellationOrderVM(vmPath, persistState, contextData);
            CancellationLineDetail lineInfo = null;
            if (storeObj != null)
            {
                // Only CancellationLineDetailList is searched. A line number that exists only in
                // DoNotCancelLineDetailList yields null.
                if (storeObj.CancellationLineDetailList.Any(
                    line => line.OrderLineNumber.Equals(contextData.EditLineNumber)))
                {
                    lineInfo =
                        storeObj.CancellationLineDetailList.First(
                            l => l.OrderLineNumber.Equals(contextData.EditLineNumber));
                }
            }
            if (lineInfo == null) return null;

            // The key joins the repository's SessionKey with the line's ViewModelGuid, so each
            // edited line has its own session entry.
            String lineSessionKey = SessionKey + "." + lineInfo.ViewModelGuid;
            if (persistState)
            {
                State.Session.Set<CancellationLineDetail>(lineSessionKey, lineInfo);
            }
            return lineInfo;
        }

        /// <summary>
        /// Method to Update CancellationDetailDTO Object.
        /// </summary>
        /// <param name="cancelDetailDTO">cancelDetailDTO</param>
        /// <param name="contextData">contextData</param>
        /// <param name="storeObj">storeObj</param>
        /// <param name="currencyCode">currencyCode</param>
        /// <returns>isUpdated</returns>
        private bool UpdateCancelDetailDTO(CancellationDetailDTO cancelDetailDTO, CancellationLineDetail contextData,
            CancellationLineDetail storeObj, string currencyCode)
        {
            // Only changes to the cancellation fee or the write-off set the result to true.
            // Changes to dates, codes, comments, quantity, warehouse, bin, shipping or inventory
            // flag are still applied but leave it false.
            bool isUpdated = false;
            // The fee is copied when it differs from the DTO's requested fee and is either
            // non-zero or different from the stored line's fee. For example, posted 0, stored 5
            // and DTO 5 copies the 0. Posted 0, stored 0 and DTO 5 skips the copy, so the DTO
            // keeps 5.
            if (((contextData.CancellationFee != decimal.Zero) || (contextData.CancellationFee != storeObj.CancellationFee)) &&
                (contextData.CancellationFee != cancelDetailDTO.RequestedLineCancellationFeeAmount))
            {
                cancelDetailDTO.RequestedLineCancellationFeeAmount = contextData.CancellationFee;

                storeObj.CancellationFee = contextData.CancellationFee;
                storeObj.CancellationFeeStr = GetFormattedDecimalValue(contextData.CancellationFee,
                        currencyCode);
                isUpdated = true;
            }
            if (((contextData.WriteOff != decimal.Zero) || (contextData.WriteOff != storeObj.WriteOff)) &&
                (contextData.WriteOff != cancelDetailDTO.RequestedLineWriteOffAmount))
            {
                cancelDetailDTO.RequestedLineWriteOffAmount = contextData.WriteOff;
                // Any write-off amount copied here also sets RequestedWriteOffFlag to false on the
                // DTO.
                cancelDetailDTO.RequestedWriteOffFlag = false;
                storeObj.WriteOff = contextData.WriteOff;
                storeObj.WriteOffStr = GetFormattedDecimalValue(contextData.WriteOff,
                        currencyCode);
                isUpdated = true;
            }
            // DateTime.MinValue means no date was posted, and it leaves the DTO and the stored
            // proration date unchanged.
            if (contextData.LineProEffectiveDate != DateTime.MinValue &&
                (contextData.LineProEffectiveDate != cancelDetailDTO.RequestedProrationDate))
            {
                cancelDetailDTO.RequestedProrationDate = contextData.LineProEffectiveDate;
                storeObj.LineProEffectiveDate = contextData.LineProEffectiveDate;
            }
            // Null or empty codes and comments are treated as not supplied, so this path can
            // change these text values but never clear them.
            if (!string.IsNullOrEmpty(contextData.LineCancellationReasonCode) &&
                !contextData.LineCancellationReasonCode.Equals(cancelDetailDTO.RequestedReasonCode))
            {
                cancelDetailDTO.RequestedReasonCode = contextData.LineCancellationReasonCode;
                storeObj.LineCancellationReasonCode = contextData.LineCancellationReasonCode;
            }
            if (!string.IsNullOrEmpty(contextData.LineRecognitionMethodCode) &&
                !contextData.LineRecognitionMethodCode.Equals(cancelDetailDTO.RequestedRecognitionCode))
            {
                cancelDetailDTO.RequestedRecognitionCode = contextData.LineRecognitionMethodCode;
                storeObj.LineRecognitionMethodCode = contextData.LineRecognitionMethodCode;
            }
            if (!string.IsNullOrEmpty(contextData.LineComments) &&
                !contextData.LineComments.Equals(cancelDetailDTO.RequestedComment))
            {
                cancelDetailDTO.RequestedComment = contextData.LineComments;
                storeObj.LineComments = contextData.LineComments;
            }

            // The same derived-type cast as in FillCancellationLines is used to compare and write
            // ExitInterviewComments.
            if (!string.IsNullOrEmpty(contextData.DRATATIXExitInterviewComments) &&
                !contextData.DRATATIXExitInterviewComments.Equals(((Milerel.API.Community.OrderInfo.CancellationDetailDTO)cancelDetailDTO).ExitInterviewComments))
            {
                ((Milerel.API.Community.OrderInfo.CancellationDetailDTO)cancelDetailDTO).ExitInterviewComments = contextData.DRATATIXExitInterviewComments;
                storeObj.DRATATIXExitInterviewComments = contextData.DRATATIXExitInterviewComments;
            }

            // Quantity follows the same rule as the fee. It is copied when it differs from the
            // DTO's return quantity and is either non-zero or different from the stored quantity.
            if ((contextData.ProductQty != 0 || contextData.ProductQty != storeObj.ProductQty) && !(contextData.ProductQty == cancelDetailDTO.RequestedReturnQuantity))
            {
                storeObj.ProductQty = contextData.ProductQty;
                cancelDetailDTO.RequestedReturnQuantity = contextData.ProductQty;
            }
            // Unlike the fields above, warehouse and bin are compared with the stored line rather
            // than the DTO before being written to both.
            if (!string.IsNullOrEmpty(contextData.WareHouse) &&
                !contextData.WareHouse.Equals(storeObj.WareHouse))
            {
                storeObj.WareHouse = contextData.WareHouse;
                cancelDetailDTO.RequestedWarehouse = contextData.WareHouse;
            }
            if (!string.IsNullOrEmpty(contextData.BinLocation) &&
                !contextData.BinLocation.Equals(storeObj.BinLocation))
            {
                storeObj.BinLocation = contextData.BinLocation;
                cancelDetailDTO.RequestedBin = contextData.BinLocation;
            }
            if ((contextData.ShippingFeeAmount != decimal.Zero || contextData.ShippingFeeAmount != storeObj.ShippingFeeAmount) &&
                (contextData.ShippingFeeAmount != cancelDetailDTO.RequestedShipAmount))
            {
                storeObj.ShippingFeeAmount = contextData.ShippingFeeAmount;
                storeObj.ShippingFeeAmountStr = GetFormattedDecimalValue(contextData.ShippingFeeAmount, "");
                cancelDetailDTO.RequestedShipAmount = contextData.ShippingFeeAmount;
            }
            // A null posted flag means no change. The comparison uses GetValueOrDefault, so a null
            // stored flag counts as false; for example, posted false against stored null changes
            // nothing.
            if (contextData.ReturnToInventory != null && contextData.ReturnToInventory.GetValueOrDefault() != storeObj.ReturnToInventory.GetValueOrDefault())
            {
                storeObj.ReturnToInventory = contextData.ReturnToInventory;
                cancelDetailDTO.RequestedReturnToInventoryFlag = contextData.ReturnToInventory.GetValueOrDefault();
            }
            // The descriptions are refreshed on every call, even when nothing changed. A code
            // missing from its list is shown as the code itself.
            if (storeObj.CancellationReasonList.Any(c => c.Code.Equals(storeObj.LineCancellationReasonCode)))
            {
                storeObj.LineCancellationReasonDesc = storeObj.CancellationReasonList.First(c => c.Code.Equals(storeObj.LineCancellationReasonCode)).Desc;
            }
            else
            {
                storeObj.LineCancellationReasonDesc = storeObj.LineCancellationReasonCode;
            }
            if (storeObj.RecognitionMethodCodeList.Any(c => c.Code.Equals(storeObj.LineRecognitionMethodCode)))
            {
                storeObj.LineRecognitionMethodDesc = storeObj.RecognitionMethodCodeList.First(c => c.Code.Equals(storeObj.LineRecognitionMethodCode)).Desc;
            }
            else
            {
                storeObj.LineRecognitionMethodDesc = storeObj.LineRecognitionMethodCode;
            }
            return isUpdated;
        }

        /// <summary>
        /// Method to Get ShippingLineItems from Cache or Create shipping items.
        /// </summary>
        /// <param name="vmPath">vmPath</param>
        /// <param name="context">ShippingLineItems object</param>
        /// <returns>ShippingLineItems object</returns>
        public ShippingLineItems GetShippingLineItems(string vmPath, ShippingLineItems context)
        {

            // The view model's own state lives under its ViewModelGuid. The order it is built from
            // was cached by the calling view under CallerViewModelGuid with an "_APIObj" suffix.
            String sourceSessionKey = this.SessionKey + "." + context.ViewModelGuid;
            String callerSessionKey = this.SessionKey + "." + context.CallerViewModelGuid;
            // A cached copy, when present, is reused as is; the posted context is only merged into
            // it below.
            ShippingLineItems storeObj = State.Session.Get<ShippingLineItems>(sourceSessionKey);

            if (storeObj == null)
            {
                // With no cached order, or an empty order collection, there is nothing to build
                // from and the method returns null without saving anything.
                OrderMasters orders = State.Session.Get<OrderMasters>(callerSessionKey + "_APIObj");
                if (orders == null || orders.Count == 0) return null;
                // Only the first order in the cached collection is used.
                Milerel.API.Generated.OrderInfo.OrderMaster order = orders[0];
                LookUpTypeViewModelColl shipMethodCodes = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "OrderInfo.OrderDetails.ShipViaCode");
                // Each line item's Index is its position in order.Details, and its ship-to values
                // come from that order line. The header fields come from the order itself, except
                // ShippingMethod, which takes the lookup's default code.
                storeObj = new ShippingLineItems
                {
                    LineItems = Enumerable.Range(0, order.Details.Count).Select(i => new
                    {
                        i,
                        lineItem = order.Details[i]
                    }).Select(a => new ShippingLineItem
                    {
                        ProductCode = a.lineItem.ProductCode,
                        ProductName = a.lineItem.Description,
                        ShipMethodDescription = a.lineItem.GetCodeDetail("ShipViaCode").Description,
                        ShipToAddress = a.lineItem.ShipCustomer.LabelName + "\r\n" + a.lineItem.ShipAddress.FormattedAddress,
                        ShipToCustomerName = a.lineItem.ShipCustomer.LabelName,
                        UnitPrice = a.lineItem.ActualUnitPrice,
                        LineNumber = a.lineItem.OrderLineNumber,
                        SelectedAddressId = a.lineItem.ShipAddressId,
                        AddressTypeCode = a.lineItem.ShipAddressTypeCode,
                        ShipToMCID = a.lineItem.ShipMasterCustomerId,
                        ShipToSCID = a.lineItem.ShipSubCustomerId,
                        ShippingMethod = a.lineItem.ShipViaCode,
                        Index = a.i

                    }).ToList(),
                    ShipToMCID = order.ShipMasterCustomerId,
                    ShipToSCID = order.ShipSubCustomerId,
                    ShipToCustomerLabelName = order.ShipToCustomer.LabelName,
                    SelectedAddressId = order.ShipAddressId,
                    AddressTypeCode = order.ShipAddressTypeCode,
                    ShipToAddress = order.ShipToCustomer.LabelName + "\r\n" + order.ShipAddressInfo.FormattedAddress,
                    ShippingMethods = shipMethodCodes.Collection,
                    ShippingMethod = shipMethodCodes.DefaultCode,
                    OrderNumber = order.OrderNumber,
                    OrderDate = order.OrderDate,
                    ViewModelGuid = context.ViewModelGuid
                };
            }
            // The required and optional attributes are rebuilt on every call, so a cached copy
            // always carries these two entries: ShipToMCID required and ShippingMethod not
            // required.
            storeObj.ApiAttributes = new Dictionary<string, Hashtable>();
            storeObj.ApiAttributes["ShipToMCID"] = new Hashtable { { "IsRequired", true } };
            storeObj.ApiAttributes["ShippingMethod"] = new Hashtable { { "IsRequired", false } };

            // A posted ship-to customer that differs from the stored one, by master or sub ID,
            // replaces the header customer with the fetched customer's primary address. If the
            // lookup returns null, the stored values stay.
            if (!string.IsNullOrEmpty(context.ShipToMCID) &&
                (!string.Equals(context.ShipToMCID, storeObj.ShipToMCID) || context.ShipToSCID != storeObj.ShipToSCID))
            {
                Customer customerAPIObject = GetCustomer(context, context.ShipToMCID, context.ShipToSCID);
                if (customerAPIObject != null)
                {
                    storeObj.ShipToMCID = customerAPIObject.MasterCustomerId;
                    storeObj.ShipToSCID = customerAPIObject.SubCustomerId;
                    storeObj.ShipToCustomerLabelName = customerAPIObject.LabelName;
                    storeObj.ShipToAddress = customerAPIObject.PrimaryAddress.LabelName + "\r\n" + customerAPIObject.PrimaryAddress.Address.FormattedAddress;
                    storeObj.SelectedAddressId = customerAPIObject.PrimaryAddress.CustomerAddressId;
                    storeObj.AddressTypeCode = customerAPIObject.PrimaryAddress.AddressTypeCode;
                }
            }

            // This runs after the customer step, so the address filter uses the possibly updated
            // storeObj ShipToMCID and ShipToSCID. A SelectedAddressId of 0 skips the lookup. When
            // no address matches, the stored address stays.
            if (context.SelectedAddressId != 0 && (context.SelectedAddressId != storeObj.SelectedAddressId || !string.Equals(context.AddressTypeCode, storeObj.AddressTypeCode)))
            {
                CustomerAddressDetails customerAddressDetails = (CustomerAddressDetails)Global
                  .GetCollection(
                  new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID),
                  NamespaceEnum.CustomerInfo, "CustomerAddressDetails");
                customerAddressDetails.Filter.Add("MasterCustomerId", storeObj.ShipToMCID);
                customerAddressDetails.Filter.Add("SubCustomerId", storeObj.ShipToSCID.ToString());
                customerAddressDetails.Filter.Add("CustomerAddressId", context.SelectedAddressId.ToString());
                customerAddressDetails.Filter.Add("AddressTypeCode", context.AddressTypeCode);
                customerAddressDetails.Fill();
                if (customerAddressDetails.Count > 0)
                {
                    storeObj.AddressTypeCode = customerAddressDetails[0].AddressTypeCode;
                    storeObj.SelectedAddressId = customerAddressDetails[0].CustomerAddressId;
                    storeObj.ShipToAddress = customerAddressDetails[0].LabelName + "\r\n" + customerAddressDetails[0].Address.FormattedAddress;
                }
            }
            //Update expand/collpase state from saved items
            if (context.LineItems != null)
            {
                // Only the Expanded flag is taken from posted line items, matched by LineNumber.
                // Posted lines with no stored counterpart are ignored.
                foreach (ShippingLineItem shippingLineItem in context.LineItems)
                {
                    ShippingLineItem storedLine = storeObj.LineItems.FirstOrDefault(x => x.LineNumber == shippingLineItem.LineNumber);
                    if (storedLine == null) continue;
                    storedLine.Expanded = shippingLineItem.Expanded;
                }
            }
            // Editing a line loads that line's ship-to customer, address and shipping method into
            // the header fields, overwriting any header changes made above.
            if (context.EditedLineNumber > 0)
            {
                ShippingLineItem lineItem = storeObj.LineItems.FirstOrDefault(x => x.LineNumber == context.EditedLineNumber);
                if (lineItem != null)
                {
                    storeObj.ShipToMCID = lineItem.ShipToMCID;
                    storeObj.ShipToSCID = lineItem.ShipToSCID;
                    storeObj.ShipToCustomerLabelName = lineItem.ShipToCustomerName;
                    storeObj.ShipToAddress = lineItem.ShipToAddress;
                    storeObj.SelectedAddressId = lineItem.SelectedAddressId;
                    storeObj.AddressTypeCode = lineItem.AddressTypeCode;
                    storeObj.ShippingMethod = lineItem.ShippingMethod;
                }
            }
            // CopyValues runs after the lookups and line-level updates above, with the posted
            // context and the stored object as its two arguments.
            Utility.CopyValues(context, storeObj); //Presever New Data
            UpdateChooserVMs(vmPath, storeObj, context);
            // Dashes in the path become dots; for example, "a-b-c" is stored as "a.b.c". An empty
            // path leaves VmPath as it was.
            if (!String.IsNullOrEmpty(vmPath)) storeObj.VmPath = vmPath.Replace("-", ".");
            // The merged object is saved under its own key, so the next call takes the cached
            // branch instead of rebuilding from the order.
            State.Session.Set<ShippingLineItems>(sourceSessionKey, storeObj);
            return storeObj;
        }

    }
}
