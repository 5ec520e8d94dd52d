Imports Milerel.API.Core

Namespace OrderInfo

    Partial Public Class OrderDetails

        ''' <summary>
        ''' The ORDER_DETAIL table, one row per order number and line number.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            Dim s As Schema = SchemaColumns.NewSchema(If(String.IsNullOrEmpty(strFullName), _List.FullName, strFullName),
                If(String.IsNullOrEmpty(strItemCaption), "Order Detail", strItemCaption), "ORDER_DETAIL", GetType(OrderDetail),
                "AccountBeginDate,ActualAdjustment,ActualAgencyUnitDiscount,ActualCalculatedShipAmount," &
                "ActualCancellationAmount,ActualCouponAmount,ActualExtendedAmount,ActualFreeShipAmount," &
                "ActualSalesTaxAmount,ActualShipAmount,ActualShipSurchargeAmount,ActualShipTaxAmount," &
                "ActualSpaceCreditAmount,ActualTaxAmount,ActualTotalAmount,ActualTradeForServiceAmount," &
                "ActualUnitDiscount,ActualUnitPrice,ActualUnitPriceTaxable,ActualVatTaxAmount,AddedBy=ADDOPER," &
                "AddedOn=ADDDATE,AdvertisingMediaCode,AdvertisingScheduleId=ADV_SCHEDULE_ID," &
                "AgencyCommissionPercent=AGENCY_COMMISSION_PCT,AgencyDiscountPercent,AgencyReference," &
                "AgencyUnitDiscount,AllowPaymentFlag,AlwaysRenewFlag,Appeal,ARAccount,AttendanceFlag,BackIssuesFlag," &
                "BaseAdjustment,BaseCalculatedShipAmount,BaseCancellationAmount,BaseCouponAmount,BaseExtendedAmount," &
                "BaseFreeShipAmount,BaseSalesTaxAmount,BaseShipAmount,BaseShipSurchargeAmount,BaseShipTaxAmount," &
                "BaseSpaceCreditAmount,BaseTaxAmount,BaseTotalAmount,BaseTradeForServiceAmount,BaseUnitDiscount," &
                "BaseUnitPrice,BaseUnitPriceTaxable,BaseVatTaxAmount,Batch,BinLocation,BlockSalesTaxFlag,Campaign," &
                "ChangedBy=MODOPER,ChangedOn=MODDATE,DRATATIXExitComments,DRATATIXGrade,DRATATIXJetpayYFAR680XJobid," &
                "DRATATIXLockerNumber,Comments,CommentsOnInvoiceFlag,ConcurrencyId,ConfirmationDate," &
                "ConsolidatedAssociateClassAutoCreatedFlag,CouponCode,CourseCode,CurrencyCode,CycleBeginDate," &
                "CycleEndDate,DeferredCCAuthExpDate,DeferredCCAuthorization," &
                "DeferredReceiptNumber=DEFERRED_RECEIPT_NO,Description,DueDate,DuesScheduleBasisFrom,DuesScheduleId," &
                "EmailNotificationForDigitalSubscriptionFlag=SUB_EMAIL_NOTIFICATION_DIGITAL_ISSUE_FLAG,EndIssue," &
                "EndSupplement,ExamCode,ExamId,FreeShippingId,FulfillDate,Fund,GraceDate,InitialBeginDate," &
                "InvoiceDate,InvoiceNumber=INVOICE_NO,InvoicePostedFlag,InvoicePrintDate,IssuesArchivedFlag,KeyCode," &
                "LineCompleteFlag,LineLevel,LineStatusDate,ListCode,ManualAgencyCommissionFlag," &
                "ManualAgencyDiscountFlag,ManualDiscountFlag,ManualDiscountOverrideFlag,ManualRateOverrideFlag," &
                "ManualSalesCommissionFlag,ManualShipFlag,ManualWarehouseFlag,MarketCode," &
                "MeetingRoomScheduleMasterId=MTG_ROOM_SCHEDULE_MASTER_ID,OrderDate,OrderLineNumber=ORDER_LINE_NO," &
                "OrderNumber=ORDER_NO,OrderQuantity=ORDER_QTY,OrganizationId=ORG_ID,OrganizationUnitId=ORG_UNIT_ID," &
                "OriginalOrderLineNumber=ORIGINAL_ORDER_LINE_NO,OriginalOrderNumber=ORIGINAL_ORDER_NO," &
                "OriginalShipAddressId,PackageFlag,PackageProductId,ParentProduct,Password,PayPriority,PplAccount," &
                "PriceBeginDate,PricingCurrencyCode,ProductCode,ProductDiscountId,ProductId,ProrateFlag," &
                "QualifiedForFreeShipping=QUALIFIED_FOR_FREE_SHIPPING_FLAG,RelatedLineNumber=RELATED_LINE_NO," &
                "RenewalCreatedFlag,RenewalDateNextOrder,RenewalDateThisOrder,RenewalNoticeCount,RenewToCCFlag," &
                "RequestedQuantity,RequiresDiscountCalculation,ReturnedQuantity,RevenueDistributionBeginDate," &
                "RMANumber,SalesCommissionPercent=SALES_COMMISSION_PCT,ShipAddressId,ShipDate,ShipMasterCustomerId," &
                "ShippingProcessId,ShippingVatPercentage,ShipSalesTerritory,ShipSubCustomerId," &
                "SolicitorMasterCustomer=SOLICITOR_MAST_CUST,SolicitorSubCustomer=SOLICITOR_SUB_CUST,StartIssue," &
                "StartSupplement,Subsystem,TaxableFlag,TrackingNumber=TRACKING_NO,TranscriptCreatedFlag,TransferDate," &
                "TransferFromOrder,TransferFromOrderLineNumber,TransferToOrder,TransferToOrderLineNumber,VATPct," &
                "Xrate,XrateDate,DrataTixSplitBillMasterCustomerId,DrataTixSplitBillSubCustomerId,AppealActivityCode," &
                "AutoPayMethodCode,DRATATIXDiscountReasonCode,FulfillStatusCode:ORD/FULFILL_STATUS,GradeCode,InvoiceMethodCode," &
                "LineStatusCode:ORD/LINE_STATUS,LineStatusReasonCode,LineTypeCode,OriginalShipAddressTypeCode,PayFrequencyCode:ORD/PAY_FREQUENCY," &
                "ProductTypeCode,RateCode,RateStructure,RecognitionStatusCode,RecurringCode,ShipAddressTypeCode:CUS/ADDRESS_TYPE," &
                "ShippingVatCategoryCode,ShipViaCode:ORD/SHIP_VIA,SolicitorTeam,TaxCategoryCode:ORD/TAX_CATEGORY,TransferPrintDigitalCode," &
                "VATCategoryCode:ORD/VAT_CATEGORY,WarehouseId",
                "OrderNumber", "OrderLineNumber")
            ' Amounts go below zero (adjustments and cancellations), within the range of the generated amount columns.
            For Each amount As DecimalValuePropertyInfo In s.OfType(Of DecimalValuePropertyInfo)().Where(Function(p) p.Name Like "*Amount" OrElse p.Name Like "*Adjustment")
                ' Only DecimalValuePropertyInfo entries already in s are changed, and only those
                ' whose names end in Amount or Adjustment. For example, ActualShipAmount and
                ' BaseAdjustment get this floor, while AgencyUnitDiscount and VATPct do not match.
                ' Like with a leading * accepts any prefix and, unless the project sets Option
                ' Compare Text, is case-sensitive. The computed decimals added further down, such
                ' as ActualLinePaymentAmount and WriteOffAmount, are added after this loop, so
                ' this floor is not applied to them even though their names end in Amount.
                amount.MinValue = -9999999999999.99D
            Next
            SchemaColumns.AddLists(s, GetType(OrderDetail),
                "Product=ProductInfo.Products:ProductId",
                "RateCodeItem=ProductInfo.ProductRateCodes:ProductId,RateStructure,RateCode",
                "ProductDiscount=ProductInfo.ProductDiscounts:ProductDiscountId",
                "ShipCustomer=CustomerInfo.Customers:ShipMasterCustomerId>MasterCustomerId,ShipSubCustomerId>SubCustomerId",
                "DRATATIXCoPayorCustomer=CustomerInfo.Customers:DrataTixSplitBillMasterCustomerId>MasterCustomerId,DrataTixSplitBillSubCustomerId>SubCustomerId",
                "ShipAddress=CustomerInfo.CustomerAddresses:ShipAddressId>CustomerAddressId",
                "ShipAddressDetailInfo=CustomerInfo.CustomerAddressDetails:ShipMasterCustomerId>MasterCustomerId,ShipSubCustomerId>SubCustomerId,ShipAddressId>CustomerAddressId,ShipAddressTypeCode>AddressTypeCode",
                "TranscriptCustomerControls=TranscriptInfo.TranscriptCustomerControls:ShipMasterCustomerId>MasterCustomerId,ShipSubCustomerId>SubcustomerId",
                "Coupon=OrderInfo.OrderCoupons:CouponCode",
                "CampaignInfo=FundRaisingInfo.FundRaisingCampaigns:Campaign",
                "KeyCodeInfo=MarketingInfo.MarketingMailMasters:KeyCode",
                "MarketCodeInfo=MarketingInfo.MarketingMarketMasters:MarketCode",
                "AdvertisingMedia=AdvertisingInfo.AdvertisingMediaList:AdvertisingMediaCode>MediaCode",
                "ProductBooth=ExhibitionInfo.ExhibitionProductBooths",
                "PaymentSchedules=OrderInfo.OrderPaymentSchedules",
                "CreditCardInfo=OrderInfo.OrderDetailCCInfoList",
                "EftInfo=OrderInfo.OrderDetailEftInfoList",
                "OrderAdvertisingDetail=OrderInfo.OrderAdvertisingDetails",
                "OrderFundRaisingDetail=OrderInfo.OrderFundRaisingDetails",
                "MembershipAssociates=OrderInfo.OrderMembershipAssociates",
                "MembershipSubscriptions=OrderInfo.OrderMembershipSubscriptions",
                "Badges=OrderInfo.OrderDetailBadges",
                "SalesReps=OrderInfo.OrderDetailSalesReps",
                "DCDInfoList=OrderInfo.OrderDetailECDInfoList",
                "ExhibitionBoothHistories=OrderInfo.OrderExhibitionBoothHistories",
                "OrderDetailHotels=OrderInfo.OrderDetailHotels",
                "OrderLineTransactions=AccountingInfo.ARTransactions",
                "OrderQuestions=ApplicationInfo.ApplicationQuestionAnswers",
                "SubscriptionIssueFulfillments=SubscriptionInfo.SubscriptionIssueFulfillments",
                "DCDFileDownLoadInfoList=DigitalContentDeliveryInfo.DigitalContentDeliverySendLogs",
                "DRATATIXPreferences=CommunityInfo.DRATATIXPreferencees",
                "DRATATIXOrderExtraQuestionAnswer=CommunityInfo.DRATATIXOrderExtraQuestionAnswers",
                "CMTYCCCOrderParticipations=CommunityInfo.DRATATIXCccOrderParticipations",
                "DRATATIXSplitBilling=CommunityInfo.DRATATIXCccOrdsplitBillings:OrderNumber>DRATATIXOrderNumber,OrderLineNumber>DRATATIXOrderLineNumber",
                "DRATATIXOrderAttendance=CommunityInfo.DRATATIXCccOrderAttendances:OrderNumber>CmtOrderNumber,OrderLineNumber>CmtOrderLineNumber",
                "AddressHistories=OrderInfo.OrderAddressHistories")
            ' The meeting's location and room are worked out by the line, not read from a column.
            For Each computed As String In {"MeetingFacilityLocation", "MeetingRoomDescription"}
                s.Add(New StringValuePropertyInfo() With {.Name = computed, .Type = GetType(String), .PropertyType = PropertyTypeEnum.Value,
                    .IsValueType = True, .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public})
            Next
            ' So are the line's balance, payments, refunds, deferred and written-off amounts.
            For Each computed As String In {"CurrentActualLineBalance", "ActualLinePaymentAmount", "ActualTotalRefundAmount", "DeferredAmount", "WriteOffAmount"}
                s.Add(New DecimalValuePropertyInfo() With {.Name = computed, .Type = GetType(Decimal), .PropertyType = PropertyTypeEnum.Value,
                    .IsValueType = True, .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public})
            Next
            Schemas.Add(s)
        End Sub

    End Class

End Namespace
