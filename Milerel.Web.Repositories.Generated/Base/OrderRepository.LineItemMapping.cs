/*
 * Moves order line data between API order-detail business objects and the subsystem-specific line
 * item view models of OrderRepository. Two UpdateOrderDetailBO overloads push view model edits
 * onto a BO.OrderDetail, and both write only values that are present and different. One compares
 * the edited line with a stored earlier copy of the same view model. The other compares it with
 * the business object's own current values. ConvertToVMLineItem goes the other way: it builds a
 * view model from an API OrderDetail, copies its fields, then calls UpdateReadOnlyFlagonAllProps
 * to mirror each mapped property's read-only state into the view model's ApiAttributes.
 */
namespace Milerel.Web.Repositories.Generated.Base
{
    using Milerel.API.Core;
    using Milerel.Logging;
    using Milerel.Web.Common.Attributes;
    using Milerel.Web.Common.Exceptions;
    using Milerel.Web.Common.Models;
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Repositories.Generated.Interfaces;
    using System;
    using API = Milerel.API.Generated;
    using UI = Milerel.Web.UI.Action;
    using BO = Milerel.API.Generated.OrderInfo;
    using VM = Milerel.Web.Models.Generated.Order;
    using System.Linq;
    using Milerel.Web.Common;
    using System.Reflection;
    using CD = Milerel.API.Community.OrderInfo.CommunityOrderCommon;
    using Milerel.API.Community.OrderInfo;
    using Milerel.API.Generated.GlobalDataCacheInfo;
    using Utils = Milerel.Web.Common.Utils;
    using PropertyInfo = System.Reflection.PropertyInfo;
    public partial class OrderRepository : BaseControllerRepository, IOrderRepository
    {
        /// <summary>
        /// Applies the edits in contextData to orderLine, using storeObj, the earlier copy of the
        /// same line, to tell what changed. A field is written only when the new value is present
        /// (non-empty string, non-zero number, non-MinValue date or non-null nullable) and differs
        /// from storeObj. So fields the user left alone are not rewritten, even if orderLine holds
        /// something else. Order matters: the autopay method code is set first, then EFT and card
        /// children are added or removed from it, then EFT details go onto whatever EftInfo
        /// remains.
        /// </summary>
        private void UpdateOrderDetailBO(BO.OrderDetail orderLine, VM.LineItem contextData, VM.LineItem storeObj)
        {
            // Rate and status codes go through the Set methods rather than property assignment,
            // and an empty value never clears the current code.
            if (!string.IsNullOrEmpty(contextData.RateStructure) && !contextData.RateStructure.Equals(storeObj.RateStructure))
                orderLine.SetRateStructure(contextData.RateStructure);
            if (!string.IsNullOrEmpty(contextData.RateCode) && !contextData.RateCode.Equals(storeObj.RateCode))
                orderLine.SetRateCode(contextData.RateCode);
            if (!string.IsNullOrEmpty(contextData.LineStatus) && !contextData.LineStatus.Equals(storeObj.LineStatus))
                orderLine.SetLineStatusCode(contextData.LineStatus);
            if (!string.IsNullOrEmpty(contextData.FulFillStatus) && !contextData.FulFillStatus.Equals(storeObj.FulFillStatus))
                orderLine.SetFulfillStatusCode(contextData.FulFillStatus);
            // Only the first two characters of AutoPay become the method code; the rest carries
            // the reference parsed further below. This check compares that prefix with orderLine's
            // current code, not with storeObj. NONE, in any letter case, is stored whole instead
            // of being cut to two characters.
            if (!string.IsNullOrEmpty(contextData.AutoPay) && !contextData.AutoPay.Substring(0, 2).Equals(orderLine.AutoPayMethodCode))
                orderLine.AutoPayMethodCode = string.Equals(contextData.AutoPay, "NONE", StringComparison.InvariantCultureIgnoreCase) ? contextData.AutoPay : contextData.AutoPay.Substring(0, 2);       
            if (!string.IsNullOrEmpty(contextData.ProductDesc) && !contextData.ProductDesc.Equals(storeObj.ProductDesc))
                orderLine.Description = contextData.ProductDesc;
            // Comments and DRATATIXExitComments may be set to an empty string, because only null
            // counts as no input here, unlike the string fields above.
            if (contextData.Comments != null && !contextData.Comments.Equals(storeObj.Comments))
            {
                orderLine.Comments = contextData.Comments;
            }
            if (contextData.DRATATIXExitComments != null && !contextData.DRATATIXExitComments.Equals(storeObj.DRATATIXExitComments))
            {
                orderLine.DRATATIXExitComments = contextData.DRATATIXExitComments;
            }
            // Runs whenever the nullable flag differs from storeObj. A change to null is included,
            // and GetValueOrDefault then writes false.
            if (!contextData.IsAutoRenewCC.Equals(storeObj.IsAutoRenewCC))
                orderLine.RenewToCCFlag = contextData.IsAutoRenewCC.GetValueOrDefault();
            // With method code CommonConstants.DD, AutoPay is expected in three dash-separated
            // parts with the EFT record id in the middle. A null AutoPay becomes an empty string,
            // which splits into one part, so the EFT child is then left as it is.
            if (orderLine.AutoPayMethodCode == CommonConstants.DD)
            {
                string[] bankValue = (contextData.AutoPay ?? string.Empty).Split('-');
                if (bankValue.Length == 3)
                {
                    // An existing EftInfo holding a different customer record id is removed so the
                    // block below adds a new one. For example, AutoPay with middle part 42 keeps
                    // an EftInfo with id 42, including its BeginDate, but replaces one with id 7.
                    if (orderLine.EftInfo != null && !(long.Parse(bankValue[1]) == orderLine.EftInfo.CustomerEftInfoId))
                    {
                        // RemoveAll clears the named child collection, and the null check that
                        // follows then decides whether to add a fresh child.
                        orderLine.Children["EftInfo"].RemoveAll();
                    }
                    if (orderLine.EftInfo == null)
                    {
                        orderLine.Children["EftInfo"].Add();
                        // BeginDate is stamped with the server date, time part dropped, only when
                        // the child is newly added.
                        orderLine.EftInfo.BeginDate = Global.App.ServerDateTime.Date;
                        orderLine.EftInfo.CustomerEftInfoId = long.Parse(bankValue[1]);
                    }
                }
            }
            else
            {
                // Any method code other than CommonConstants.DD drops the EFT child, so moving a
                // line off DD discards its bank record.
                orderLine.Children["EftInfo"].RemoveAll();
            }
            // EFT detail fields apply only when an EftInfo survives the step above, either kept or
            // newly added; otherwise these view model values are ignored.
            if (orderLine.EftInfo != null)
            {
                if (contextData.LastInstallmentAmount.HasValue && !contextData.LastInstallmentAmount.Equals(storeObj.LastInstallmentAmount))
                    orderLine.EftInfo.BaseLastInstallmentAmount = contextData.LastInstallmentAmount.GetValueOrDefault();
                if (!contextData.IsPrenoteRequired.Equals(storeObj.IsPrenoteRequired))
                    orderLine.EftInfo.PrenoteRequiredFlag = contextData.IsPrenoteRequired.GetValueOrDefault();
                if (contextData.LastInstallmentDate != DateTime.MinValue && !contextData.LastInstallmentDate.Equals(storeObj.LastInstallmentDate))
                    orderLine.EftInfo.LastInstallmentDate = contextData.LastInstallmentDate.GetValueOrDefault();
                if (!string.IsNullOrEmpty(contextData.Routingnumber) && !contextData.Routingnumber.Equals(storeObj.Routingnumber))
                    orderLine.EftInfo.RoutingNumber = contextData.Routingnumber;
                if (!string.IsNullOrEmpty(contextData.Bankname) && !contextData.Bankname.Equals(storeObj.Bankname))
                    orderLine.EftInfo.BankName = contextData.Bankname;
                if (!string.IsNullOrEmpty(contextData.Bankaccountnumber) && !contextData.Bankaccountnumber.Equals(storeObj.Bankaccountnumber))
                    orderLine.EftInfo.BankAccountNumber = contextData.Bankaccountnumber;
            }
            // Card handling mirrors the EFT block: AutoPay's middle part is the customer card
            // profile id and its third part the receipt type code. An existing CreditCardInfo is
            // replaced when either differs. For example, middle part 42 with third part R replaces
            // a child holding 42 and S.
            if (orderLine.AutoPayMethodCode == CommonConstants.CC)
            {
                string[] creditCardValue = (contextData.AutoPay ?? string.Empty).Split('-');
                if (creditCardValue.Length == 3)
                {
                    if (orderLine.CreditCardInfo != null && (long.Parse(creditCardValue[1]) != orderLine.CreditCardInfo.CustomerCreditCardProfileId || creditCardValue[2] != orderLine.CreditCardInfo.ReceiptTypeCode))
                    {
                        orderLine.Children["CreditCardInfo"].RemoveAll();
                    }
                    if (orderLine.CreditCardInfo == null)
                    {
                        // The card child is added empty and then given only the profile id and
                        // receipt type taken from AutoPay.
                        orderLine.Children["CreditCardInfo"].Add();
                        orderLine.CreditCardInfo.CustomerCreditCardProfileId = long.Parse(creditCardValue[1]);
                        orderLine.CreditCardInfo.ReceiptTypeCode = creditCardValue[2];
                    }
                }
            }
            else if (orderLine.CreditCardInfo != null)
            {
                orderLine.Children["CreditCardInfo"].RemoveAll();
            }
            if (!string.IsNullOrEmpty(contextData.LineStatusReasonCode) && !contextData.LineStatusReasonCode.Equals(storeObj.LineStatusReasonCode))
                orderLine.LineStatusReasonCode = contextData.LineStatusReasonCode;
            // A PayPriority of 0 counts as not entered, so this path cannot set a priority to 0.
            if (contextData.PayPriority != 0 && !contextData.PayPriority.Equals(storeObj.PayPriority))
                orderLine.PayPriority = contextData.PayPriority;
            if (!string.IsNullOrEmpty(contextData.AgencyReference) && !contextData.AgencyReference.Equals(storeObj.AgencyReference))
                orderLine.AgencyReference = contextData.AgencyReference;
            // The switch keys on the business object's Subsystem and casts both view models to
            // that subsystem's line item type. The INV, SUB, MISC and MBR cases skip their fields
            // when either cast gives null.
            switch (orderLine.Subsystem)
            {
                case CommonConstants.INV:
                    {
                        var invLine = contextData as VM.INVOrderEntryLineItem;
                        var invLinestore = storeObj as VM.INVOrderEntryLineItem;
                        if (invLine != null && invLinestore != null)
                        {
                            // WarehouseId and BinLocation go through setter methods, while
                            // ShipDate and TrackingNumber are assigned directly.
                            if (!string.IsNullOrEmpty(invLine.WarehouseId) && !invLinestore.WarehouseId.Equals(invLine.WarehouseId))
                                orderLine.SetWarehouseId(invLine.WarehouseId);
                            if (invLine.ShipDate != DateTime.MinValue && invLinestore.ShipDate != invLine.ShipDate)
                                orderLine.ShipDate = invLine.ShipDate;
                            if (!string.IsNullOrEmpty(invLine.BinLocation) && !invLinestore.BinLocation.Equals(invLine.BinLocation))
                                orderLine.SetBinLocation(invLine.BinLocation);
                            if (!string.IsNullOrEmpty(invLine.TrackingNum) && !invLinestore.TrackingNum.Equals(invLine.TrackingNum))
                                orderLine.TrackingNumber = invLine.TrackingNum;
                        }
                        break;
                    }
                case CommonConstants.SUB:
                    {
                        var subLine = contextData as VM.SUBOrderEntryLineItem;
                        var subLinestore = storeObj as VM.SUBOrderEntryLineItem;
                        if (subLine != null && subLinestore != null)
                        {
                            // Subscription start and end dates map to the line's cycle dates
                            // through SetCycleBeginDate and SetCycleEndDate.
                            if (subLine.SubStartDate != DateTime.MinValue && subLinestore.SubStartDate != subLine.SubStartDate)
                                orderLine.SetCycleBeginDate(subLine.SubStartDate);
                            if (subLine.SubEndDate != DateTime.MinValue && subLinestore.SubEndDate != subLine.SubEndDate)
                                orderLine.SetCycleEndDate(subLine.SubEndDate);
                            // Issue numbers are written onto the start and end issue records'
                            // SupplementSeq. The end one is written only when EndIssueInfo exists.
                            if (subLine.IssueStartNum != 0 && !subLinestore.IssueStartNum.Equals(subLine.IssueStartNum))
                                orderLine.StartIssueInfo.SupplementSeq = subLine.IssueStartNum;
                            if (subLine.IssueEndNum != 0 && orderLine.EndIssueInfo != null && !subLinestore.IssueEndNum.Equals(subLine.IssueEndNum))
                                orderLine.EndIssueInfo.SupplementSeq = subLine.IssueEndNum;
                            if (subLine.InitialBeginDate != DateTime.MinValue && subLinestore.InitialBeginDate != subLine.InitialBeginDate)
                                orderLine.InitialBeginDate = subLine.InitialBeginDate;
                            if (subLine.NextOrderRenewalDate != DateTime.MinValue && subLinestore.NextOrderRenewalDate != subLine.NextOrderRenewalDate)
                                orderLine.RenewalDateNextOrder = subLine.NextOrderRenewalDate;
                            if (subLine.OrderRenewalDate != DateTime.MinValue && subLinestore.OrderRenewalDate != subLine.OrderRenewalDate)
                                orderLine.RenewalDateThisOrder = subLine.OrderRenewalDate;
                            if (subLine.RenewalNoticeCount != 0 && !subLinestore.RenewalNoticeCount.Equals(subLine.RenewalNoticeCount))
                                orderLine.RenewalNoticeCount = subLine.RenewalNoticeCount;
                            // AutoRenew overwrites RenewToCCFlag, which was already set from
                            // IsAutoRenewCC above. A SUB line with both changed therefore ends
                            // with the AutoRenew value.
                            if (subLine.AutoRenew.HasValue && !subLinestore.AutoRenew.Value.Equals(subLine.AutoRenew.Value))
                                orderLine.RenewToCCFlag = subLine.AutoRenew.Value;
                        }
                        break;
                    }
                case CommonConstants.MISC:
                    {
                        var miscLine = contextData as VM.MISCOrderEntryLineItem;
                        var miscLinestore = storeObj as VM.MISCOrderEntryLineItem;
                        if (miscLine != null && miscLinestore != null)
                        {
                            if (!string.IsNullOrEmpty(miscLine.RecurrenceFrequencyCode) && !miscLinestore.RecurrenceFrequencyCode.Equals(miscLine.RecurrenceFrequencyCode))
                                orderLine.RecurringCode = miscLine.RecurrenceFrequencyCode;
                            // For MISC lines AutoRenew goes to RenewalCreatedFlag rather than to
                            // RenewToCCFlag.
                            if (miscLine.AutoRenew.HasValue && !miscLinestore.AutoRenew.Value.Equals(miscLine.AutoRenew.Value))
                                orderLine.RenewalCreatedFlag = miscLine.AutoRenew.Value;
                        }
                        break;
                    }
                case CommonConstants.MTG:
                    {
                        var mtgLine = contextData as VM.MTGOrderEntryLineItem;
                        // MTG lines always take their cycle dates from the meeting start and end
                        // dates, with no change or MinValue check, before the other fields are
                        // compared.
                        orderLine.SetCycleBeginDate(mtgLine.MeetingStartDate);
                        orderLine.SetCycleEndDate(mtgLine.MeetingEndDate);
                        var mtgLinestore = storeObj as VM.MTGOrderEntryLineItem;
                        if (!string.IsNullOrEmpty(mtgLine.CourseCode) && !mtgLine.CourseCode.Equals(mtgLinestore.CourseCode))
                            orderLine.CourseCode = mtgLine.CourseCode;
                        if (!string.IsNullOrEmpty(mtgLine.ExamCode) && !mtgLine.ExamCode.Equals(mtgLinestore.ExamCode))
                            orderLine.ExamCode = mtgLine.ExamCode;
                        // An ExamId of 0 counts as no exam entered and leaves the line's ExamId as
                        // it is.
                        if (mtgLine.ExamId != 0 && !mtgLine.ExamId.Equals(mtgLinestore.ExamId))
                            orderLine.ExamId = mtgLine.ExamId;
                        if (!string.IsNullOrEmpty(mtgLine.Password) && !mtgLine.Password.Equals(mtgLinestore.Password))
                            orderLine.Password = mtgLine.Password;
                        if (!string.IsNullOrEmpty(mtgLine.GradeCode) && !mtgLine.GradeCode.Equals(mtgLinestore.GradeCode))
                            orderLine.GradeCode = mtgLine.GradeCode;
                        if(mtgLine.AttendanceFlag.HasValue &&  !mtgLine.AttendanceFlag.Equals(mtgLinestore.AttendanceFlag))
                            orderLine.AttendanceFlag = mtgLine.AttendanceFlag.GetValueOrDefault();
                        break;
                    }
                case CommonConstants.MBR:
                    {
                        var mbrLine = contextData as VM.MBROrderEntryLineItem;
                        var mbrLinestore = storeObj as VM.MBROrderEntryLineItem;
                        if (mbrLine != null && mbrLinestore != null)
                        {
                            if (mbrLine.StartDate != DateTime.MinValue && mbrLinestore.StartDate != mbrLine.StartDate)
                                orderLine.SetCycleBeginDate(mbrLine.StartDate);
                            if (mbrLine.EndDate != DateTime.MinValue && mbrLinestore.EndDate != mbrLine.EndDate)
                                orderLine.SetCycleEndDate(mbrLine.EndDate);
                            if (mbrLine.InitialBeginDate != DateTime.MinValue && mbrLinestore.InitialBeginDate != mbrLine.InitialBeginDate)
                                orderLine.InitialBeginDate = mbrLine.InitialBeginDate;
                            if (mbrLine.NextOrderRenewalDate != DateTime.MinValue && mbrLinestore.NextOrderRenewalDate != mbrLine.NextOrderRenewalDate)
                                orderLine.RenewalDateNextOrder = mbrLine.NextOrderRenewalDate;
                            if (mbrLine.OrderRenewalDate != DateTime.MinValue && mbrLinestore.OrderRenewalDate != mbrLine.OrderRenewalDate)
                                orderLine.RenewalDateThisOrder = mbrLine.OrderRenewalDate;
                            if (mbrLine.RenewalNoticeCount != 0 && !mbrLinestore.RenewalNoticeCount.Equals(mbrLine.RenewalNoticeCount))
                                orderLine.RenewalNoticeCount = mbrLine.RenewalNoticeCount;
                            // As with SUB, AutoRenew overwrites the RenewToCCFlag set from
                            // IsAutoRenewCC earlier in this method.
                            if (mbrLine.AutoRenew.HasValue && !mbrLinestore.AutoRenew.Value.Equals(mbrLine.AutoRenew.Value))
                                orderLine.RenewToCCFlag = mbrLine.AutoRenew.Value;
                            // LockerNumber exists only on MBR lines and is stored as
                            // DRATATIXLockerNumber.
                            if (!string.IsNullOrEmpty(mbrLine.LockerNumber) && !mbrLine.LockerNumber.Equals(mbrLinestore.LockerNumber))
                                orderLine.DRATATIXLockerNumber = mbrLine.LockerNumber;
                        }
                        break;
                    }
            }
        }
        /// <summary>
        /// Applies a line item view model straight onto orderLine without a stored copy, comparing
        /// each field with the business object's current value. It covers fewer fields than the
        /// overload above. AutoPay is copied whole rather than cut to two characters, and no EFT or
        /// card children are added or removed. An existing EftInfo only gets installment and
        /// prenote values, and MTG lines are left untouched.
        /// </summary>
        private void UpdateOrderDetailBO(BO.OrderDetail orderLine, VM.LineItem lineItemVM)
        {
            if (!string.IsNullOrEmpty(lineItemVM.RateStructure) && !orderLine.RateStructure.Equals(lineItemVM.RateStructure))
                orderLine.SetRateStructure(lineItemVM.RateStructure);
            if (!string.IsNullOrEmpty(lineItemVM.RateCode) && !orderLine.RateCode.Equals(lineItemVM.RateCode))
                orderLine.SetRateCode(lineItemVM.RateCode);
            if (!string.IsNullOrEmpty(lineItemVM.LineStatus) && !orderLine.LineStatusCode.Equals(lineItemVM.LineStatus))
                orderLine.SetLineStatusCode(lineItemVM.LineStatus);
            if (!string.IsNullOrEmpty(lineItemVM.FulFillStatus) && !orderLine.FulfillStatusCode.Equals(lineItemVM.FulFillStatus))
                orderLine.SetFulfillStatusCode(lineItemVM.FulFillStatus);
            if (!string.IsNullOrEmpty(lineItemVM.AutoPay) && !orderLine.AutoPayMethodCode.Equals(lineItemVM.AutoPay))
                orderLine.AutoPayMethodCode = lineItemVM.AutoPay;
            // Only a non-null IsAutoRenewCC is applied, so null leaves the flag as it is, unlike
            // the overload above.
            if (lineItemVM.IsAutoRenewCC.HasValue && !lineItemVM.IsAutoRenewCC.Equals(orderLine.RenewToCCFlag))
                orderLine.RenewToCCFlag = lineItemVM.IsAutoRenewCC.GetValueOrDefault(false);

            if (orderLine.EftInfo != null)
            {
                if (lineItemVM.LastInstallmentAmount.HasValue && !lineItemVM.LastInstallmentAmount.Equals(orderLine.EftInfo.BaseLastInstallmentAmount))
                    orderLine.EftInfo.BaseLastInstallmentAmount = lineItemVM.LastInstallmentAmount.HasValue ? lineItemVM.LastInstallmentAmount.Value : 0;
                if (lineItemVM.IsPrenoteRequired.HasValue && !lineItemVM.IsPrenoteRequired.Equals(orderLine.EftInfo.PrenoteRequiredFlag))
                    orderLine.EftInfo.PrenoteRequiredFlag = lineItemVM.IsPrenoteRequired.GetValueOrDefault(false);
                // A null LastInstallmentDate becomes DateTime.MinValue through GetValueOrDefault
                // and is skipped.
                if (lineItemVM.LastInstallmentDate.GetValueOrDefault() != DateTime.MinValue && !lineItemVM.LastInstallmentDate.Equals(orderLine.EftInfo.LastInstallmentDate))
                    orderLine.EftInfo.LastInstallmentDate = lineItemVM.LastInstallmentDate.GetValueOrDefault();
            }
            switch (orderLine.Subsystem)
            {
                case CommonConstants.INV:
                    {
                        var invLine = lineItemVM as VM.INVOrderEntryLineItem;
                        if (invLine != null)
                        {
                            // WarehouseId and BinLocation are assigned directly here, where the
                            // overload above uses SetWarehouseId and SetBinLocation.
                            if (!string.IsNullOrEmpty(invLine.WarehouseId) && !orderLine.WarehouseId.Equals(invLine.WarehouseId))
                                orderLine.WarehouseId = invLine.WarehouseId;
                            if (invLine.ShipDate != DateTime.MinValue && orderLine.ShipDate != invLine.ShipDate)
                                orderLine.ShipDate = invLine.ShipDate;
                            if (!string.IsNullOrEmpty(invLine.BinLocation) && !orderLine.BinLocation.Equals(invLine.BinLocation))
                                orderLine.BinLocation = invLine.BinLocation;
                            if (!string.IsNullOrEmpty(invLine.TrackingNum) && !orderLine.TrackingNumber.Equals(invLine.TrackingNum))
                                orderLine.TrackingNumber = invLine.TrackingNum;
                        }
                        break;
                    }
                case CommonConstants.SUB:
                    {
                        var subLine = lineItemVM as VM.SUBOrderEntryLineItem;
                        if (subLine != null)
                        {
                            if (subLine.SubStartDate != DateTime.MinValue && orderLine.CycleBeginDate != subLine.SubStartDate)
                                orderLine.SetCycleBeginDate(subLine.SubStartDate);
                            if (subLine.SubEndDate != DateTime.MinValue && orderLine.CycleEndDate != subLine.SubEndDate)
                                orderLine.SetCycleEndDate(subLine.SubEndDate);
                            if (subLine.IssueStartNum != 0 && !orderLine.StartIssueInfo.SupplementSeq.Equals(subLine.IssueStartNum))
                                orderLine.StartIssueInfo.SupplementSeq = subLine.IssueStartNum;
                            if (subLine.IssueEndNum != 0 && orderLine.EndIssueInfo != null && !orderLine.EndIssueInfo.SupplementSeq.Equals(subLine.IssueEndNum))
                                orderLine.EndIssueInfo.SupplementSeq = subLine.IssueEndNum;
                            if (subLine.InitialBeginDate != DateTime.MinValue && orderLine.InitialBeginDate != subLine.InitialBeginDate)
                                orderLine.InitialBeginDate = subLine.InitialBeginDate;
                            if (subLine.NextOrderRenewalDate != DateTime.MinValue && orderLine.RenewalDateNextOrder != subLine.NextOrderRenewalDate)
                                orderLine.RenewalDateNextOrder = subLine.NextOrderRenewalDate;
                            if (subLine.OrderRenewalDate != DateTime.MinValue && orderLine.RenewalDateThisOrder != subLine.OrderRenewalDate)
                                orderLine.RenewalDateThisOrder = subLine.OrderRenewalDate;
                            if (subLine.RenewalNoticeCount != 0 && !orderLine.RenewalNoticeCount.Equals(subLine.RenewalNoticeCount))
                                orderLine.RenewalNoticeCount = subLine.RenewalNoticeCount;
                            if (subLine.AutoRenew.HasValue && !orderLine.RenewToCCFlag.Equals(subLine.AutoRenew.Value))
                                orderLine.RenewToCCFlag = subLine.AutoRenew.Value;
                        }
                        break;
                    }
                case CommonConstants.MISC:
                    {
                        var miscLine = lineItemVM as VM.MISCOrderEntryLineItem;
                        if (miscLine != null)
                        {
                            if (!string.IsNullOrEmpty(miscLine.RecurrenceFrequencyCode) && !orderLine.RecurringCode.Equals(miscLine.RecurrenceFrequencyCode))
                                orderLine.RecurringCode = miscLine.RecurrenceFrequencyCode;
                            if (miscLine.AutoRenew.HasValue && !orderLine.RenewalCreatedFlag.Equals(miscLine.AutoRenew.Value))
                                orderLine.RenewalCreatedFlag = miscLine.AutoRenew.Value;
                        }
                        break;
                    }
                // This overload applies no MTG-specific fields.
                case CommonConstants.MTG:
                    {
                        break;
                    }
                case CommonConstants.MBR:
                    {
                        var mbrLine = lineItemVM as VM.MBROrderEntryLineItem;
                        if (mbrLine != null)
                        {
                            if (mbrLine.StartDate != DateTime.MinValue && orderLine.CycleBeginDate != mbrLine.StartDate)
                                orderLine.SetCycleBeginDate(mbrLine.StartDate);
                            if (mbrLine.EndDate != DateTime.MinValue && orderLine.CycleEndDate != mbrLine.EndDate)
                                orderLine.SetCycleEndDate(mbrLine.EndDate);
                            if (mbrLine.InitialBeginDate != DateTime.MinValue && orderLine.InitialBeginDate != mbrLine.InitialBeginDate)
                                orderLine.InitialBeginDate = mbrLine.InitialBeginDate;
                            if (mbrLine.NextOrderRenewalDate != DateTime.MinValue && orderLine.RenewalDateNextOrder != mbrLine.NextOrderRenewalDate)
                                orderLine.RenewalDateNextOrder = mbrLine.NextOrderRenewalDate;
                            if (mbrLine.OrderRenewalDate != DateTime.MinValue && orderLine.RenewalDateThisOrder != mbrLine.OrderRenewalDate)
                                orderLine.RenewalDateThisOrder = mbrLine.OrderRenewalDate;
                            if (mbrLine.RenewalNoticeCount != 0 && !orderLine.RenewalNoticeCount.Equals(mbrLine.RenewalNoticeCount))
                                orderLine.RenewalNoticeCount = mbrLine.RenewalNoticeCount;
                            // For MBR lines this overload writes AutoRenew to AlwaysRenewFlag,
                            // while the overload above writes it to RenewToCCFlag.
                            if (mbrLine.AutoRenew.HasValue && !orderLine.AlwaysRenewFlag.Equals(mbrLine.AutoRenew.Value))
                                orderLine.AlwaysRenewFlag = mbrLine.AutoRenew.Value;
                        }
                        break;
                    }
            }
        }
        /// <summary>
        /// Builds the view model for one order detail. It first sets values taken from related
        /// objects and caches: bill-to customer ids from the order master, image URL, badge counts,
        /// whether class questions exist, discount reason text and index. It then copies the detail
        /// through UI.CommonHelper.UpdateViewModel, sets read-only flags, derives the indented
        /// product code and fills code lists. viewModelGuid is stored as CallerViewModelGuid, and
        /// setDefaults is passed on to PopulateCodeListProps.
        /// </summary>
        private VM.LineItem ConvertToVMLineItem(API.OrderInfo.OrderDetail detail, int index, string userId, string orgId, string orgUnitId, string viewModelGuid, string parentVMPath, bool setDefaults)
        {
            // The concrete line item type is chosen from the detail's Subsystem, with parentVMPath
            // and the detail passed along.
            var result = GetLineItemInstanceBasedOnSubsystem(detail.Subsystem, parentVMPath, detail);
            result.MasterCustomerId = detail.OrderMaster.BillMasterCustomerId;
            result.SubCustomerId = detail.OrderMaster.BillSubCustomerId;
            result.SubsystemImageUrl = Utils.GetProductImageUrl(detail.Subsystem, detail.Product.DRATATIXCccFlag);
            result.CallerViewModelGuid = viewModelGuid;
            result.TotalFreeBadgesAllowed = detail.TotalFreeBadges;
            result.TotalFreeBadgesUsed = detail.TotalFreeBadgesUsed;
            result.TotalPaidBadgesAllowed = detail.TotalPaidBadges;
            result.TotalPaidBadgesUsed = detail.TotalPaidBadgesUsed;
            result.IsAssociateProductType = detail.Product.IsAssociateProductType;
            // IsQuestionExists is true whenever the cache returns any object for the line's
            // subsystem, product class and subclass.
            var cachedDRATATIXProductClassQuestion = CD.HelperObject.CacheUserDefinedYProductClassQuestions(detail.Subsystem, detail.Product.ProductClassCode, detail.Product.DRATATIXProductSubclassCode, new BusinessContext(userId, orgId, orgUnitId));
            result.IsQuestionExists = cachedDRATATIXProductClassQuestion != null;
            // The discount reason text is looked up in cached application codes under ORD and
            // DISCOUNT_REASON. With no reason code the description becomes an empty string rather
            // than null.
            if (!string.IsNullOrEmpty(detail.DRATATIXDiscountReasonCode))
                result.DRATATIXDiscountReasonDesc = CachedApplicationCode.GetCachedData(new BusinessContext(userId, orgId, orgUnitId), CommonConstants.ORD, APIConstants.DISCOUNT_REASON, detail.DRATATIXDiscountReasonCode).Description;
            else
                result.DRATATIXDiscountReasonDesc = string.Empty;
            result.Index = index;
            UI.CommonHelper.UpdateViewModel(detail, result, true);
            UpdateReadOnlyFlagonAllProps(detail, result);
            // Reads LineLevel and ProductCode from result as they stand after the copy above. It
            // prefixes four non-breaking space entities per level beyond the first: LineLevel 3
            // gives two groups, eight entities, before the code. Level 1 or lower gives the bare
            // code.
            if (result.LineLevel > 1)
            {
                result.IndentedProductCode = string.Concat(Enumerable.Repeat("&nbsp;&nbsp;&nbsp;&nbsp;", result.LineLevel - 1)) + result.ProductCode;
            }
            else
            {
                result.IndentedProductCode = result.ProductCode;
            }
            // Code lists are filled last, from the same business context values and the detail.
            PopulateCodeListProps(userId, orgId, orgUnitId, result, setDefaults, detail);
            // ShipToCustomerName is never returned as null.
            if (result.ShipToCustomerName == null)
                result.ShipToCustomerName = string.Empty;
            return result;
        }
        /// <summary>
        /// Mirrors the business object's read-only state onto each mapped property's ApiAttributes
        /// entry. Every public property of the view model's runtime type is checked for an ApiMap
        /// attribute whose path names a property directly on the detail. Paths containing a dot are
        /// skipped, as are properties without ApiMap or with an empty path.
        /// </summary>
        private void UpdateReadOnlyFlagonAllProps(API.OrderInfo.OrderDetail detail, VM.LineItem result)
        {
            foreach (PropertyInfo item in result.GetType().GetProperties())
            {
                // Only the first ApiMap attribute found on a property is used.
                var attribute = item.GetCustomAttributes(typeof(ApiMap), true).FirstOrDefault();
                if (attribute != null)
                {
                    // The path is read from the attribute's path field by name through
                    // UI.CommonHelper.GetFieldValue.
                    string roPath = UI.CommonHelper.GetFieldValue(attribute, "path");
                    if (!string.IsNullOrEmpty(roPath))
                    {
                        if (!roPath.Contains("."))
                        {
                            // DateTime properties store the flag under CommonConstants.ReadOnly
                            // and all others under CommonConstants.IsReadonly. A nullable DateTime
                            // does not equal typeof(DateTime), so it falls to IsReadonly.
                            if (item.PropertyType == typeof(DateTime))
                            {
                                // The key is overwritten when present and added otherwise, so a
                                // second call on the same view model updates the existing entry.
                                if (result.ApiAttributes[item.Name].ContainsKey(CommonConstants.ReadOnly))
                                {
                                    result.ApiAttributes[item.Name][CommonConstants.ReadOnly] = detail.IsPropertyReadOnly(roPath);
                                }
                                else
                                {
                                    result.ApiAttributes[item.Name].Add(CommonConstants.ReadOnly, detail.IsPropertyReadOnly(roPath));
                                }
                            }
                            else
                            {
                                if (result.ApiAttributes[item.Name].ContainsKey(CommonConstants.IsReadonly))
                                {
                                    result.ApiAttributes[item.Name][CommonConstants.IsReadonly] = detail.IsPropertyReadOnly(roPath);
                                }
                                else
                                {
                                    result.ApiAttributes[item.Name].Add(CommonConstants.IsReadonly, detail.IsPropertyReadOnly(roPath));
                                }
                            }
                        }
                    }
                }
            }
        }
    }
}
