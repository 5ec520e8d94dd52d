/*
 * Builds and edits the receipt rows and order-line rows of a refund-order view model from a
 * RefundDTO, and keeps that DTO, the order view model and each receipt view model in step through
 * session state. FillReceiptsOrderLines turns each receipt with money left into a credit-card or
 * check row via GetReceiptDetailsBasedOnType, and FillRefundOrderLines splits order lines into
 * refundable and non-refundable lists. UpdateRefundBalancesAfterSelection copies the DTO's totals
 * onto the view model. When one receipt is edited, GetRefundReceiptOrderLineDetail finds the row,
 * writes the changes into the session DTO through UpdateReceiptDetailBO, then into the row and its
 * parent order view model. All of these rely on session keys built from SessionKey and view model
 * GUIDs.
 */
using System;
using System.Web.Mvc;
using System.Collections.Generic;
using System.Linq;
using Milerel.API;
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.UI.Action;
using Milerel.Web.Repositories.Shared.Interfaces;
using ViewModel = Milerel.Web.Models.Generated.Order;
using Milerel.API.Community;
using Milerel.API.Base;
using Milerel.API.Base.OrderInfo;
using Utils = Milerel.Web.Common.Utils;

namespace Milerel.Web.Repositories.Generated.Base
{
	public partial class OrderRepository: BaseControllerRepository, IOrderRepository
	{
		#region RefundOrder

        /// <summary>
        /// Runs only when the DTO has at least one receipt; with none, the list and
        /// AnyReceiptWithAvailableAmount keep whatever they held.
        /// </summary>
        private void FillReceiptsOrderLines(RefundOrderVM storeObj, RefundDTO refundDTO, string invoiceCurrency)
        {
            if (refundDTO.ReceiptDetails != null && refundDTO.ReceiptDetails.Count > 0)
            {
                // The flag and list are reset first so a refill reflects only the current DTO; the
                // flag turns true again only if some receipt still has money available.
                storeObj.AnyReceiptWithAvailableAmount = false;
                int index = 0;
                storeObj.ReceiptOrderLineDetailList.Clear();

                foreach(var receipt in refundDTO.ReceiptDetails)
                {
                    // Receipts with nothing left to refund are skipped and take no index, so with
                    // available amounts 0, 5 and 3 the two kept rows get indexes 0 and 1.
                    if (receipt.ActualAmountAvailable > 0)
                    {
                        storeObj.AnyReceiptWithAvailableAmount = true;
                        RefundBaseReceiptOrderLineDetail retVal = GetReceiptDetailsBasedOnType(receipt, index, invoiceCurrency, storeObj.VmPath);
                        // These order fields are set after the helper returns, so the order's own
                        // OrderDate replaces the CCStartDate the helper put on the row.
                        retVal.OrderNumber = storeObj.OrderNumber;
                        retVal.OrderDate = storeObj.OrderDate;
                        retVal.BillToLabelName = storeObj.BillToLabelName;
                        // GetRefundReceiptOrderLineDetail later builds the parent's session keys
                        // from this GUID, both for the order view model and for its "_APIDTO" copy
                        // of the DTO.
                        retVal.CallerViewModelGuid = storeObj.ViewModelGuid;    // access Caller Order object from all ReceiptOrderLineDetail VMs
                        index++;
                        storeObj.ReceiptOrderLineDetailList.Add(retVal);
                    }
                }
            }
        }

        /// <summary>
        /// Picks the row subclass from IsCCReceipt, fills the fields that belong to that type, then
        /// the shared amounts, dates and receipt type description; index is the row position chosen
        /// by the caller.
        /// </summary>
        private RefundBaseReceiptOrderLineDetail GetReceiptDetailsBasedOnType(ReceiptDetailDTO receiptDetailBO, int index, string invoiceCurrency, string parentVMPath)
        {
            RefundBaseReceiptOrderLineDetail retVal = null;

            if (receiptDetailBO.IsCCReceipt)
            {
                // A credit-card row carries the card, its billing address and the country and
                // state pick lists the edit row needs.
                RefundCreditCardReceiptOrderLineDetail ccReceipt = new RefundCreditCardReceiptOrderLineDetail();

                // Get credit card information.
                ccReceipt.CardNum = receiptDetailBO.RequestedCreditCardNumber;
                // These Requested values come from the DTO, so edits saved earlier through
                // UpdateReceiptDetailBO reappear when the rows are rebuilt.
                ccReceipt.ExpirationDate = receiptDetailBO.RequestedCCExpirationDate;
                ccReceipt.AuthNum = receiptDetailBO.OriginalCCAuthReference;
                ccReceipt.AddressLine1 = receiptDetailBO.RequestedCCAddress;
                ccReceipt.City = receiptDetailBO.RequestedCCCity;
                ccReceipt.State = receiptDetailBO.RequestedCCState;
                ccReceipt.PostalCode = receiptDetailBO.RequestedCCPostalCode;
                ccReceipt.CountryCode = receiptDetailBO.RequestedCCCountryCode;

                // Get refund checkboxes
                if (receiptDetailBO.RequestedPayByCheckFlag)
                    ccReceipt.RefundByCheck = true;

                // The checkboxes are only ever switched on here; a false flag leaves the new
                // object's default in place.
                if (receiptDetailBO.RequestedPresettledFlag)
                    ccReceipt.PreSettled = true;

                // The country list is looked up by the customer-address country code property for
                // the current user, organization and unit.
                ccReceipt.CountryList = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "CustomerInfo.CustomerAddresses.CountryCode").Collection;
                // The state list depends on the country, so it must come after CountryCode is
                // assigned above.
                ccReceipt.StateList = sharedRepository.GetAllActiveStates(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, ccReceipt.CountryCode);
                // Suffixing the parent path gives each edit row its own view model path under the
                // order, one for card rows and one for check rows.
                ccReceipt.VmPath = parentVMPath + ".RefundOrderCreditCardEditRow";
                ccReceipt.PayorName = receiptDetailBO.RequestedCCName;
                // The address fields must be filled before this call, since GetFormattedAddress
                // reads them from the row.
                ccReceipt.FormattedAddress = GetFormattedAddress(ccReceipt);

                retVal = ccReceipt;
            }
            else
            {
                // A check row keeps the check number, the pre-cut flag, the refund-to address and
                // the payor's customer ids.
                RefundCheckReceiptOrderLineDetail checkReceipt = new RefundCheckReceiptOrderLineDetail();
                
                // Get check specific content
                checkReceipt.CheckNum = receiptDetailBO.RequestedCheckNumber;
                checkReceipt.IsCheckPreCut = receiptDetailBO.RequestedCheckPreCutFlag;
                checkReceipt.AddressId = receiptDetailBO.RequestedRefundToAddressId;
                checkReceipt.AddressTypeCode = receiptDetailBO.RequestedRefundToAddressTypeCode;
                checkReceipt.MasterCustomerId = receiptDetailBO.PayorMasterCustomerId;
                checkReceipt.SubCustomerId = receiptDetailBO.PayorSubCustomerId;
                checkReceipt.VmPath = parentVMPath + ".RefundOrderCheckEditRow"; 

                checkReceipt.PayorName = receiptDetailBO.PayorName;
                // Unlike card rows, the check address text is taken as the DTO already formatted
                // it.
                checkReceipt.FormattedAddress = receiptDetailBO.PayorAddress;

                retVal = checkReceipt;      
            }

            // Fill receipts for common properties
            retVal.Index = index;

            // For credit-card rows built by FillReceiptsOrderLines this value is overwritten with
            // the order's date afterwards.
            retVal.OrderDate = receiptDetailBO.CCStartDate;         
            retVal.ReceiptNum = receiptDetailBO.ReceiptNumber;
            retVal.ReceiptDate = receiptDetailBO.ReceiptDate;
            // DateTime.MaxValue marks a missing receipt date, so ReceiptDateStr stays unset rather
            // than showing 12/31/9999; a real date like March 5, 2021 becomes "03/05/2021".
            if (retVal.ReceiptDate != DateTime.MaxValue)
                retVal.ReceiptDateStr = receiptDetailBO.ReceiptDate.ToString("MM/dd/yyyy");
            retVal.ReceiptTypeCode = receiptDetailBO.ReceiptTypeCode;

            retVal.IsCCReceipt = receiptDetailBO.IsCCReceipt;

            // The lookup of receipt type codes is narrowed to the current organization and unit
            // through these extra clauses.
            Dictionary<string, object> customClauses = new Dictionary<string,object>();
            customClauses.Add("OrganizationId", Utils.CurrentOrgId);
            customClauses.Add("OrganizationUnitId", Utils.CurrentOrgUnitId);
            List<LookUpTypeViewModel> codes = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "AccountingInfo.ARBatchDetails.ReceiptTypeCode", customClauses).Collection;
            // When the code is found its description is shown; otherwise, including when the list
            // is null or empty, the raw code stands in as the description.
            if (codes != null && codes.Count > 0 && codes.Any(c => c.Code.Equals(retVal.ReceiptTypeCode)))
            {
                retVal.ReceiptTypeDesc = codes.FirstOrDefault(c => c.Code.Equals(retVal.ReceiptTypeCode)).Desc;
            }
            else
            {
                retVal.ReceiptTypeDesc = retVal.ReceiptTypeCode;
            }

            // Each amount is stored both as the number and as a string formatted for the invoice
            // currency.
            retVal.PaymentAmount = receiptDetailBO.ReceiptAmount;
            retVal.PaymentAmountStr = GetFormattedDecimalValue(retVal.PaymentAmount, invoiceCurrency);
            retVal.AvailableAmount = receiptDetailBO.ActualAmountAvailable;
            retVal.AvailableAmountStr = GetFormattedDecimalValue(retVal.AvailableAmount, invoiceCurrency);
            // The refund amount starts from what the DTO already records as requested, which is
            // zero-or-previous on first load and the user's last edit afterwards.
            retVal.RefundAmount = receiptDetailBO.RequestedPaymentRefundAmount;
            retVal.RefundAmountStr = GetFormattedDecimalValue(receiptDetailBO.RequestedPaymentRefundAmount, invoiceCurrency);
            retVal.Comments = receiptDetailBO.RequestedCheckNotes;
            
            return retVal;
        }

        /// <summary>
        /// Joins the card billing address into three lines, street, city, then state and postal
        /// code separated by a space, for example "1 Main St\nSpringfield\nIL 62701"; string.Format
        /// writes null parts as empty text.
        /// </summary>
        private string GetFormattedAddress(RefundCreditCardReceiptOrderLineDetail ccReceipt)
        {
            return string.Format("{0}\n{1}\n{2} {3}", ccReceipt.AddressLine1, ccReceipt.City, ccReceipt.State,
                                ccReceipt.PostalCode);
        }

        /// <summary>
        /// Copies each of the seven order totals from the DTO's Actual values onto the view model,
        /// each paired with a string in the DTO's invoice currency; the available total comes from
        /// ActualTotalCreditAmount.
        /// </summary>
        private static void UpdateRefundBalancesAfterSelection(RefundOrderVM storeObj, RefundDTO refundDTO)
        {
            storeObj.TotalInvoicedAmount = refundDTO.ActualTotalInvoicedAmount; 
            storeObj.TotalInvoicedAmountStr = GetFormattedDecimalValue(refundDTO.ActualTotalInvoicedAmount, refundDTO.InvoiceCurrency);
            storeObj.TotalPaidAmount = refundDTO.ActualTotalPaidAmount;
            storeObj.TotalPaidAmountStr = GetFormattedDecimalValue(refundDTO.ActualTotalPaidAmount, refundDTO.InvoiceCurrency);
            storeObj.TotalAdjustmentsAmount = refundDTO.ActualTotalAdjustmentAmount;
            storeObj.TotalAdjustmentsAmountStr = GetFormattedDecimalValue(refundDTO.ActualTotalAdjustmentAmount, refundDTO.InvoiceCurrency);
            storeObj.TotalAlreadyRefundedAmount = refundDTO.ActualTotalRefundedAmount;
            storeObj.TotalAlreadyRefundedAmountStr = GetFormattedDecimalValue(refundDTO.ActualTotalRefundedAmount, refundDTO.InvoiceCurrency);
            storeObj.TotalOrderBalanceAmount = refundDTO.ActualTotalOrderBalanceAmount;
            storeObj.TotalOrderBalanceAmountStr = GetFormattedDecimalValue(refundDTO.ActualTotalOrderBalanceAmount, refundDTO.InvoiceCurrency);
            storeObj.TotalAvailableAmount = refundDTO.ActualTotalCreditAmount;
            storeObj.TotalAvailableAmountStr = GetFormattedDecimalValue(refundDTO.ActualTotalCreditAmount, refundDTO.InvoiceCurrency);
            storeObj.TotalRefundAmount = refundDTO.ActualTotalRefundAmount; 
            storeObj.TotalRefundAmountStr = GetFormattedDecimalValue(refundDTO.ActualTotalRefundAmount, refundDTO.InvoiceCurrency);
        }

        /// <summary>
        /// Sorts each refund detail into one of two lists: lines with a payment above zero go to
        /// the refundable list, all others to the do-not-refund list.
        /// </summary>
        private void FillRefundOrderLines(RefundOrderVM storeObj, RefundDTO refundDTO, string invoiceCurrency)
        {
            if (refundDTO.RefundDetails != null && refundDTO.RefundDetails.Count > 0)
            {
                // The two lists keep separate counters, so each list's indexes start at 0 and have
                // no gaps.
                int refundOrderLinesIndex = 0;
                int doNotRefundOrderLinesIndex = 0;
            
				foreach (var refundLine in refundDTO.RefundDetails)
				{
                    // Neither list is cleared here, so each call adds its rows to whatever the
                    // lists already hold.
                    if (refundLine.ActualPaymentAmount > 0)
                    {
                        // Indents each line by four &nbsp; for every level above 1; for example, a
                        // LineLevel of 3 adds eight non-breaking spaces before the description.
                        storeObj.RefundOrderLineDetailList.Add(
                            new RefundOrderLineDetail()
                            {
                                Index = refundOrderLinesIndex++,
                                OrderNumber = refundLine.OrderNumber,
                                ProductQty = refundLine.OrderQuantity,
                                OrderLineNumber = refundLine.OrderLineNumber, 
                                AvailableAmount = refundLine.ActualCreditAmount,
                                AvailableAmountStr = GetFormattedDecimalValue(refundLine.ActualCreditAmount, invoiceCurrency),
                                ProdDesc = refundLine.ProductDescription,
                                PaymentAmount = refundLine.ActualPaymentAmount,
                                PaymentAmountStr = GetFormattedDecimalValue(refundLine.ActualPaymentAmount, invoiceCurrency),
                                IndentedProdDesc = ((refundLine.LineLevel > 1) ? String.Concat(Enumerable.Repeat("&nbsp;&nbsp;&nbsp;&nbsp;", refundLine.LineLevel - 1)) + refundLine.ProductDescription : refundLine.ProductDescription)
                            });
                    }
                    else
                    {
                        // Non-refundable lines carry the same fields plus the reason the DTO gives
                        // for not refunding them.
                        storeObj.DoNotRefundOrderLineDetailList.Add(
                            new RefundOrderLineDetail()
                            {
                                Index = doNotRefundOrderLinesIndex++,
                                OrderNumber = refundLine.OrderNumber,
                                ProductQty = refundLine.OrderQuantity,
                                OrderLineNumber = refundLine.OrderLineNumber,
                                AvailableAmount = refundLine.ActualCreditAmount,
                                AvailableAmountStr = GetFormattedDecimalValue(refundLine.ActualCreditAmount, invoiceCurrency),
                                ProdDesc = refundLine.ProductDescription,
                                PaymentAmount = refundLine.ActualPaymentAmount,
                                PaymentAmountStr = GetFormattedDecimalValue(refundLine.ActualPaymentAmount, invoiceCurrency),
                                IndentedProdDesc = ((refundLine.LineLevel > 1) ? String.Concat(Enumerable.Repeat("&nbsp;&nbsp;&nbsp;&nbsp;", refundLine.LineLevel - 1)) + refundLine.ProductDescription : refundLine.ProductDescription),
                                Reason = refundLine.ReasonForNoRefund
                            });
                    }
				}
            }
        }

        /// <summary>
        /// Loads the order view model and returns the receipt row whose number matches
        /// contextData.EditReceiptNum, also storing it under its own session key when persistState
        /// is true.
        /// </summary>
        public RefundBaseReceiptOrderLineDetail SaveRefundOrderDetailsAndLoadReceiptDetails(string vmPath, bool persistState , RefundOrderVM contextData)
        {
            // GetRefundOrderVM is given the posted contextData, so the order view model it returns
            // is the one this receipt lookup runs against.
            RefundOrderVM refundOrderVM = GetRefundOrderVM(vmPath, persistState, contextData);
            RefundBaseReceiptOrderLineDetail contextData_ReceiptDetail = null;
            if (refundOrderVM != null)
            {
                // Any then First means that if two rows share a receipt number, the first one in
                // list order is used.
                if (refundOrderVM.ReceiptOrderLineDetailList.Any(line => line.ReceiptNum.Equals(contextData.EditReceiptNum)))
                {
                    contextData_ReceiptDetail = refundOrderVM.ReceiptOrderLineDetailList.First(l => l.ReceiptNum.Equals(contextData.EditReceiptNum));
                }
            }

            // A null order view model and a receipt number with no row both end here with null,
            // and nothing is written to the session.
            if (contextData_ReceiptDetail == null)
            {
                return null;
            }

            // The key is the repository's SessionKey plus the row's own GUID, the same pattern
            // GetRefundReceiptOrderLineDetail reads back.
            string contextData_sessionKey = SessionKey + "." + contextData_ReceiptDetail.ViewModelGuid;

            if (persistState)
            {
                State.Session.Set<RefundBaseReceiptOrderLineDetail>(contextData_sessionKey, contextData_ReceiptDetail);
            }

            return contextData_ReceiptDetail;
        }

        /// <summary>
        /// Applies the posted edits in contextData to one receipt row, pushes them into the
        /// parent's session DTO and parent order view model, and returns the updated row; null
        /// means the row could not be found.
        /// </summary>
        public RefundBaseReceiptOrderLineDetail GetRefundReceiptOrderLineDetail(string vmPath, bool persistState , RefundBaseReceiptOrderLineDetail contextData)
        {
            // The receipt row is stored per row GUID, so each edited receipt has its own session
            // entry.
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            RefundBaseReceiptOrderLineDetail retVal = null;

            RefundOrderVM callerRefundOrderVM = null;       // Get parent order 
            if (persistState)
            {
                // Without persistState the session copy is ignored and the row is always rebuilt
                // from the parent order.
                retVal = State.Session.Get<RefundBaseReceiptOrderLineDetail>(sessionKey);
            }

            if (retVal == null)
            {
                // The parent order is found through CallerViewModelGuid, which
                // FillReceiptsOrderLines put on every receipt row.
                callerRefundOrderVM = GetRefundOrderVM(vmPath, persistState, new RefundOrderVM() { ViewModelGuid = contextData.CallerViewModelGuid });
                if (callerRefundOrderVM != null)
                {
                    if (callerRefundOrderVM.ReceiptOrderLineDetailList.Any(line => line.ReceiptNum == contextData.ReceiptNum))
                    {
                        retVal = callerRefundOrderVM.ReceiptOrderLineDetailList.First(l => l.ReceiptNum == contextData.ReceiptNum);
                    }
                }
                if (retVal == null)
                {
                    return null;
                }
                // The rebuilt row takes the posted GUID so it is saved under the same sessionKey
                // the caller will use next time.
                retVal.ViewModelGuid = contextData.ViewModelGuid;
            }

            // The parent keeps its RefundDTO under its own key plus "_APIDTO"; edits are written
            // there so a later save sends the changed values.
            string callerOrderSessionKey_APIDTO = SessionKey + "." + retVal.CallerViewModelGuid + "_APIDTO";
            RefundDTO callerRefundOrderDTO = State.Session.Get<RefundDTO>(callerOrderSessionKey_APIDTO);
            if (callerRefundOrderDTO != null)
            {
                ReceiptDetailDTO retLine = callerRefundOrderDTO.ReceiptDetails.Find(line => line.ReceiptNumber.Equals(retVal.ReceiptNum));
                // This must run before UpdateReceiptOrderLineDetailBasedOnType, because it finds
                // changes by comparing contextData with retVal's current values; once retVal is
                // overwritten, nothing would differ and the DTO would stay unchanged.
                UpdateReceiptDetailBO(retLine, contextData, retVal);

                // The DTO is written back so the changes are stored in session for later requests.
                State.Session.Set<RefundDTO>(callerOrderSessionKey_APIDTO, callerRefundOrderDTO);
            }

            // After the DTO step, the row itself is updated from contextData and its country and
            // state lists are reloaded.
            UpdateReceiptOrderLineDetailBasedOnType(contextData, retVal);

            // The parent order view model is then read from session so its copy of this receipt
            // row shows the same edits.
            string callerOrderSessionKey = SessionKey + "." + retVal.CallerViewModelGuid;
            callerRefundOrderVM = State.Session.Get<RefundOrderVM>(callerOrderSessionKey);

            if (callerRefundOrderVM != null)
            {
                if (callerRefundOrderVM.ReceiptOrderLineDetailList.Any(r => r.ReceiptNum.Equals(retVal.ReceiptNum)))
                {
                    RefundBaseReceiptOrderLineDetail parentObject = callerRefundOrderVM.ReceiptOrderLineDetailList.FirstOrDefault(r => r.ReceiptNum.Equals(retVal.ReceiptNum));
                    if (parentObject != null)
                    {
                        // The updated row's values are handed to the matching row in the parent's
                        // receipt list, so the order page shows the edit.
                        Milerel.Web.Models.Core.Utility.CopyValues(retVal, parentObject, true);

                        var ccRetVal = retVal as RefundCreditCardReceiptOrderLineDetail;
                        var parentCCExt = parentObject as RefundCreditCardReceiptOrderLineDetail;
                        if (ccRetVal != null && parentCCExt != null)
                        {
                            // For card rows the state list is assigned separately, so the parent
                            // row ends with the same list as the edited row.
                            parentCCExt.StateList = ccRetVal.StateList;
                        };
                    }                                        
                }
                State.Session.Set<RefundOrderVM>(callerOrderSessionKey, callerRefundOrderVM);
            }
          
            // The path arrives with dashes and is stored with dots, for example "Order-Receipt"
            // becomes "Order.Receipt".
            retVal.VmPath = vmPath.Replace("-", ".");

            if (persistState)
            {
                State.Session.Set<RefundBaseReceiptOrderLineDetail>(sessionKey, retVal);
            }

            return retVal;
        }

        /// <summary>
        /// Moves each posted value into both the stored row and the DTO receipt line, but only when
        /// the value is present and differs from the stored one; empty strings, a null amount, a
        /// zero address id or DateTime.MinValue count as not given.
        /// </summary>
        private void UpdateReceiptDetailBO(ReceiptDetailDTO receiptLine, RefundBaseReceiptOrderLineDetail contextData, RefundBaseReceiptOrderLineDetail storeObj)
        {
            // A changed refund amount is reformatted in the receipt line's own currency, not the
            // order's invoice currency.
            if (contextData.RefundAmount != null && !contextData.RefundAmount.Equals(storeObj.RefundAmount))
            {
                storeObj.RefundAmount = contextData.RefundAmount;
                if (storeObj.RefundAmount != null)
                {
                    receiptLine.RequestedPaymentRefundAmount = storeObj.RefundAmount.Value;
                    storeObj.RefundAmountStr = GetFormattedDecimalValue(storeObj.RefundAmount.Value, receiptLine.CurrencyCode);
                }
            }

            // Because empty comments are treated as not given, a comment cannot be cleared through
            // this path.
            if (!string.IsNullOrEmpty(contextData.Comments) && !contextData.Comments.Equals(storeObj.Comments))
            {
                receiptLine.RequestedCheckNotes = storeObj.Comments = contextData.Comments;
            }

            // The branch follows the DTO line's type; both casts must succeed or no type-specific
            // field is copied.
            if (receiptLine.IsCCReceipt)
            {
                var contextCCReceipt = contextData as RefundCreditCardReceiptOrderLineDetail;
                var storeCCReceipt = storeObj as RefundCreditCardReceiptOrderLineDetail;
                if (contextCCReceipt != null && storeCCReceipt != null)
                {
                    if (!string.IsNullOrEmpty(contextCCReceipt.RefundCheckNum) && !contextCCReceipt.RefundCheckNum.Equals(storeCCReceipt.RefundCheckNum))
                    {
                        receiptLine.RequestedCheckNumber = storeCCReceipt.RefundCheckNum = contextCCReceipt.RefundCheckNum;
                    }
                    if (contextCCReceipt.ExpirationDate != DateTime.MinValue && !contextCCReceipt.ExpirationDate.Equals(storeCCReceipt.ExpirationDate))
                    {
                        receiptLine.RequestedCCExpirationDate = storeCCReceipt.ExpirationDate = contextCCReceipt.ExpirationDate;
                    }
                    if (!string.IsNullOrEmpty(contextCCReceipt.AddressLine1) && !contextCCReceipt.AddressLine1.Equals(storeCCReceipt.AddressLine1))
                    {
                        receiptLine.RequestedCCAddress = storeCCReceipt.AddressLine1 = contextCCReceipt.AddressLine1;
                    }
                    if (!string.IsNullOrEmpty(contextCCReceipt.City) && !contextCCReceipt.City.Equals(storeCCReceipt.City))
                    {
                        receiptLine.RequestedCCCity = storeCCReceipt.City = contextCCReceipt.City;
                    }
                    if (!string.IsNullOrEmpty(contextCCReceipt.State) && !contextCCReceipt.State.Equals(storeCCReceipt.State))
                    {
                        receiptLine.RequestedCCState = storeCCReceipt.State = contextCCReceipt.State;
                    }
                    if (!string.IsNullOrEmpty(contextCCReceipt.PostalCode) && !contextCCReceipt.PostalCode.Equals(storeCCReceipt.PostalCode))
                    {
                        receiptLine.RequestedCCPostalCode = storeCCReceipt.PostalCode = contextCCReceipt.PostalCode;
                    }
                    if (!string.IsNullOrEmpty(contextCCReceipt.CountryCode) && !contextCCReceipt.CountryCode.Equals(storeCCReceipt.CountryCode))
                    {
                        receiptLine.RequestedCCCountryCode = storeCCReceipt.CountryCode = contextCCReceipt.CountryCode;
                    }

                    // Refund checkboxes
                    receiptLine.RequestedPayByCheckFlag = false;
                    receiptLine.RequestedPresettledFlag = false;

                    if (contextCCReceipt.RefundByCheck.GetValueOrDefault(false))
                    {
                        receiptLine.RequestedPayByCheckFlag = true;
                        receiptLine.RequestedPresettledFlag = false;
                    }
                    // This check runs last, so if both boxes are ticked, pre-settled wins:
                    // RequestedPresettledFlag ends true and RequestedPayByCheckFlag false.
                    if (contextCCReceipt.PreSettled.GetValueOrDefault(false))
                    {
                        receiptLine.RequestedPresettledFlag = true;
                        receiptLine.RequestedPayByCheckFlag = false;
                    }
                }
            }
            else
            {
                var contextReceipt = contextData as RefundCheckReceiptOrderLineDetail;
                var storeReceipt = storeObj as RefundCheckReceiptOrderLineDetail;
                if (contextReceipt != null && storeReceipt != null)
                {
                    if (!string.IsNullOrEmpty(contextReceipt.CheckNum) && !contextReceipt.CheckNum.Equals(storeReceipt.CheckNum))
                    {
                        receiptLine.RequestedCheckNumber = storeReceipt.CheckNum = contextReceipt.CheckNum;
                    }
                    // IsCheckPreCut is nullable, and null is skipped; a real change is stored on
                    // the row and sent to the DTO as true or false.
                    if (contextReceipt.IsCheckPreCut != null && !contextReceipt.IsCheckPreCut.Equals(storeReceipt.IsCheckPreCut))
                    {
                        storeReceipt.IsCheckPreCut = contextReceipt.IsCheckPreCut;
                        receiptLine.RequestedCheckPreCutFlag = storeReceipt.IsCheckPreCut.GetValueOrDefault(false);
                    }
                    if (contextReceipt.AddressId != 0 && !contextReceipt.AddressId.Equals(storeReceipt.AddressId))
                    {
                        receiptLine.RequestedRefundToAddressId = storeReceipt.AddressId = contextReceipt.AddressId;
                    }
                    if (!string.IsNullOrEmpty(contextReceipt.AddressTypeCode) && !contextReceipt.AddressTypeCode.Equals(storeReceipt.AddressTypeCode))
                    {
                        receiptLine.RequestedRefundToAddressTypeCode = storeReceipt.AddressTypeCode = contextReceipt.AddressTypeCode;
                    }

                    // The row's address text is always refreshed from the DTO's payor address,
                    // whether or not the address id changed.
                    storeReceipt.FormattedAddress = receiptLine.PayorAddress;
                }
            }
        }

        /// <summary>
        /// Chooses the card or check subclass from the stored row's IsCCReceipt, where null counts
        /// as a check, and passes the posted and stored rows of that type to CopyValues.
        /// </summary>
        private void UpdateReceiptOrderLineDetailBasedOnType(RefundBaseReceiptOrderLineDetail contextData, RefundBaseReceiptOrderLineDetail storeObj)
        {
            if (storeObj.IsCCReceipt.GetValueOrDefault())
            {
                var ccContextData = contextData as RefundCreditCardReceiptOrderLineDetail;
                var ccStoreObj = storeObj as RefundCreditCardReceiptOrderLineDetail;

                Milerel.Web.Models.Core.Utility.CopyValues(ccContextData, ccStoreObj);
                // Both lists are reloaded after the copy because CountryCode may have changed, and
                // the state list depends on it.
                ccStoreObj.CountryList = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "CustomerInfo.CustomerAddresses.CountryCode").Collection;
                ccStoreObj.StateList = sharedRepository.GetAllActiveStates(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, ccStoreObj.CountryCode);
            }
            else
            {
                // Refund Check
                Milerel.Web.Models.Core.Utility.CopyValues(contextData as RefundCheckReceiptOrderLineDetail, storeObj as RefundCheckReceiptOrderLineDetail);
            }

        }

        #endregion
	}
}
