Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.API.Generated.CommonInfo
Imports Milerel.API.Core.DataPortalClient
Imports TIMSS.Enumerations
Namespace MeetingInfo

    Partial Public Class ProductMeetings
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Builds the one schema for this collection. It maps each property to its column, caption,
        ''' limits and default, then adds the lookup codes and the related lists. Properties with
        ''' ParentObject "MeetingProduct" are held on the MeetingProduct item linked by ProductId
        ''' near the end. The rest sit on the PRODUCT table. Both optional arguments fall back to
        ''' fixed values when empty.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            ' Entry and exit are logged at Debug level around the whole build. No Try block wraps
            ' the steps between them. If any step throws, such as one of the cached parameter
            ' reads for the customer id fields, the exiting message is never written and objSchema
            ' never reaches Schemas.Add, which runs only as the last step before it.
            _logger.Debug("Entering InitializeSchema")
            ' The schema is assembled in this local variable. Each property and list is configured
            ' in its own With block and handed to objSchema.Add in turn. The finished object is
            ' published once, near the end.
            Dim objSchema As New Schema
            ' When strFullName is null or empty, the name falls back to _List.FullName.
            If Not String.IsNullOrEmpty(strFullName) Then objSchema.Name = strFullName Else objSchema.Name = _List.FullName
            ' When strItemCaption is null or empty, the caption falls back to the fixed "Product
            ' Meeting".
            If Not String.IsNullOrEmpty(strItemCaption) Then objSchema.ItemCaption = strItemCaption Else objSchema.ItemCaption = "Product Meeting"
            ' PRODUCT is the base table. Properties without ParentObject map to its columns.
            objSchema.TableName = "PRODUCT"
            ' UsePrimarySearchGroup relies on the PrimarySearchGroup property, column
            ' PRIMARY_SEARCH_GROUP with at most 12 characters, defined further down.
            objSchema.UsePrimarySearchGroup = True
            ' DatabaseObjectType is set once for the whole schema, after TableName. None of the
            ' property entries below changes it, including those tagged with ParentObject.
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' Every value property below repeats the same three steps: create a PropertyInfo of
            ' the class that matches its CLR Type, fill it inside a With block, then pass it to
            ' objSchema.Add. StringValuePropertyInfo goes with String, DateValuePropertyInfo with
            ' DateTime, BooleanValuePropertyInfo with Boolean, LongValuePropertyInfo with Long,
            ' IntegerValuePropertyInfo with Integer and DecimalValuePropertyInfo with Decimal.
            ' Keep the class and the Type in step when a column changes type, for example a count
            ' widened from Integer to Long.
            Dim piAddedBy As New StringValuePropertyInfo()
            With piAddedBy
                ' Name is the property name and ColumnName the database column, and here they
                ' differ: AddedBy reads ADDOPER. The CodeParameter and RelationshipPair entries
                ' further down refer to properties by Name, for example "OrganizationId" rather
                ' than ORG_ID. Renaming a property therefore means updating those string
                ' references as well.
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                ' PropertyTypeEnum has three uses in this schema. Value marks plain columns such
                ' as this one, Code marks the lookup-backed entries built with CodePropertyInfo,
                ' and List marks the related collections built with ListPropertyInfo.
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                ' IsValueType is True on every value and code property and False on every list, so
                ' it follows the PropertyType split.
                .IsValueType = True
                ' AddedBy is required yet has no DefaultValue, unlike the required dates, counts
                ' and codes further down, which carry one. Nothing in this schema fills it on a
                ' new row.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' TypeRef names the shared data type behind the column. ChangedBy uses the same
                ' USER_ID type with the same MaxLength of 20, so a change to one length belongs in
                ' both. A 21-character user id, for example, is over the limit on either property.
                .TypeRef = "USER_ID"
                ' Every property in this schema uses AccessModifiers.Public. Whether a value can
                ' change is governed by IsReadOnly.OnInsert and OnUpdate, which only the key,
                ' identity and counter properties set.
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With

            objSchema.Add(piAddedBy)
            ' AddedOn and AddedBy read the ADD columns, and ChangedOn and ChangedBy read the MOD
            ' columns. Of the four, only AddedBy is required, and none of them has a DefaultValue.
            Dim piAddedOn As New DateValuePropertyInfo()
            With piAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                ' Type is the CLR type, DateTime, while TypeRef below holds the database type name
                ' "datetime". Every date property here pairs the two the same way.
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piAddedOn)
            ' The Appeal, Campaign and Fund exclusive flags share names with the Appeal, Campaign
            ' and Fund code lookups further down, which this schema keeps as separate properties.
            ' Each of the three flags defaults to False.
            Dim piAppealExclusiveFlag As New BooleanValuePropertyInfo()
            With piAppealExclusiveFlag
                .Name = "AppealExclusiveFlag"
                .ColumnName = "APPEAL_EXCLUSIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Appeal Exclusive"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                ' A literal False is the same on every schema build. The date defaults, by
                ' contrast, depend on the moment the build runs.
                .DefaultValue = False
            End With

            objSchema.Add(piAppealExclusiveFlag)
            Dim piAvailableDate As New DateValuePropertyInfo()
            With piAvailableDate
                .Name = "AvailableDate"
                .ColumnName = "AVAILABLE_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Available from"
                .IsValueType = True
                ' AvailableDate is required and gets the build-time default below. ExpirationDate,
                ' captioned "Available thru", is neither required nor defaulted, and nothing in
                ' this schema keeps it after AvailableDate.
                .IsRequired = True
                ' Only the properties that set IsAvailableforAdvancedSearch to True are marked for
                ' advanced search. Every other property leaves the flag unset.
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' The default is evaluated once, when this schema is built, not when a row is
                ' created. `.Date` keeps only the day. A schema built before midnight keeps the
                ' earlier day as the default for rows made after it.
                .DefaultValue = App.ServerDateTime.Date
            End With

            objSchema.Add(piAvailableDate)
            ' AvailableToOrdersFlag is one of five YES_NO flags marked for advanced search. The
            ' other four are MasterProductFlag, ValidFlag, EnforceMasterBlockFlag and
            ' MultiDayFlag.
            Dim piAvailableToOrdersFlag As New BooleanValuePropertyInfo()
            With piAvailableToOrdersFlag
                .Name = "AvailableToOrdersFlag"
                .ColumnName = "AVAILABLE_TO_ORDERS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Available to Order"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piAvailableToOrdersFlag)
            Dim piCampaignExclusiveFlag As New BooleanValuePropertyInfo()
            With piCampaignExclusiveFlag
                .Name = "CampaignExclusiveFlag"
                .ColumnName = "CAMPAIGN_EXCLUSIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Campaign Exclusive"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piCampaignExclusiveFlag)
            ' The four credit card descriptors are description, city, phone and URL. Each sets
            ' MinLength 0, so an empty value is valid, and they differ only in MaxLength: 25, 35,
            ' 13 and 13. A 26-character billing description is over its limit, while the same text
            ' fits in the 35-character city field.
            Dim piCCBillingDescription As New StringValuePropertyInfo()
            With piCCBillingDescription
                .Name = "CCBillingDescription"
                .ColumnName = "CREDIT_CARD_BILLING_DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Billing Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 25
            End With
            objSchema.Add(piCCBillingDescription)
            Dim piCCCityBillingDescription As New StringValuePropertyInfo()
            With piCCCityBillingDescription
                .Name = "CCCityBillingDescription"
                .ColumnName = "CREDIT_CARD_CITY_BILLING_DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "City"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 35
            End With
            objSchema.Add(piCCCityBillingDescription)
            Dim piCCPhoneBillingDescription As New StringValuePropertyInfo()
            With piCCPhoneBillingDescription
                .Name = "CCPhoneBillingDescription"
                .ColumnName = "CREDIT_CARD_PHONE_BILLING_DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Phone"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 13
            End With
            objSchema.Add(piCCPhoneBillingDescription)
            Dim piCCURLBillingDescription As New StringValuePropertyInfo()
            With piCCURLBillingDescription
                .Name = "CCURLBillingDescription"
                .ColumnName = "CREDIT_CARD_URL_BILLING_DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "URL"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' The URL descriptor shares the 13-character limit of the phone descriptor.
                ' ProductUrl, a separate column, allows 150.
                .MaxLength = 13
            End With
            objSchema.Add(piCCURLBillingDescription)
            Dim piChangedBy As New StringValuePropertyInfo()
            With piChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With

            objSchema.Add(piChangedBy)
            Dim piChangedOn As New DateValuePropertyInfo()
            With piChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piChangedOn)
            Dim piDratatixYCccFlag As New BooleanValuePropertyInfo()
            With piDratatixYCccFlag
                ' This property and MeetingProduct_DRATATIXCccFlag further down both map to column
                ' USR_Y_CCC_FLAG. This one has no ParentObject, so it is the PRODUCT copy. The
                ' other is the MeetingProduct copy. The two Name values must stay distinct because
                ' both live in one schema.
                .Name = "Product_DRATATIXCccFlag"
                .ColumnName = "USR_Y_CCC_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Ccc Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piDratatixYCccFlag)
            ' Uppercase capitalization and a 24-character limit set this code apart from
            ' CourseCode and ExamCode. Those two share its CODE_CODE TypeRef but set neither rule.
            Dim piDratatixProductSubclassCode As New StringValuePropertyInfo()
            With piDratatixProductSubclassCode
                .Name = "DRATATIXProductSubclassCode"
                .ColumnName = "USR_Y_PRODUCT_SUBCLASS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product Subclass Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
                ' Uppercase is applied to this code, so values compare without regard to the case
                ' typed.
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With

            objSchema.Add(piDratatixProductSubclassCode)
            ' LongValuePropertyInfo with GetType(Long) carries every value here whose range goes
            ' past the Integer limit, including ProductId, DescriptionTextId,
            ' MeetingBadgeConfigMasterId and the two sold quantities.
            Dim piConcurrencyId As New LongValuePropertyInfo()
            With piConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' ConcurrencyId is capped at 999,999,999,999 (twelve nines), so it must stay Long.
                .MaxValue = 999999999999
            End With

            objSchema.Add(piConcurrencyId)
            ' CourseCode and ExamCode are plain value strings typed CODE_CODE, with no lookup,
            ' MaxLength or capitalization rule. This schema neither bounds their length nor checks
            ' them against a code list. The codes that are checked are the CodePropertyInfo
            ' entries after OrderConfText.
            Dim piCourseCode As New StringValuePropertyInfo()
            With piCourseCode
                .Name = "CourseCode"
                .ColumnName = "COURSE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Course Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piCourseCode)
            Dim piCreateTransactionFlag As New BooleanValuePropertyInfo()
            With piCreateTransactionFlag
                .Name = "CreateTransactionFlag"
                .ColumnName = "CREATE_TRANSACTION_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Create Transactions"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piCreateTransactionFlag)
            ' CumSoldQuantity has no DefaultValue. YtdSoldQuantity, with the same QUANTITY type
            ' and the same range, defaults to 0. Neither is required or read-only.
            Dim piCumSoldQty As New LongValuePropertyInfo()
            With piCumSoldQty
                .Name = "CumSoldQuantity"
                .ColumnName = "CUM_SOLD_QTY"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total Sold Quantity"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Public
                ' Long is needed here. The range is -9,999,999,999 to 9,999,999,999, ten nines
                ' each way, which is past the Integer limit of 2,147,483,647. Negative totals are
                ' allowed.
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With

            objSchema.Add(piCumSoldQty)
            ' DescriptionTextId shares the NUMERIC_ID type and range of ProductId but is an
            ' ordinary optional value. No list or lookup in this schema pairs on it.
            Dim piDescriptionTextId As New LongValuePropertyInfo()
            With piDescriptionTextId
                .Name = "DescriptionTextId"
                .ColumnName = "DESCRIPTION_TEXT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description Text ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With

            objSchema.Add(piDescriptionTextId)
            Dim piDirectPriceUpdateFlag As New BooleanValuePropertyInfo()
            With piDirectPriceUpdateFlag
                .Name = "DirectPriceUpdateFlag"
                .ColumnName = "DIRECT_PRICE_UPDATE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Allow Price Update"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piDirectPriceUpdateFlag)
            ' The agency commission flag and the sales commission flag are separate columns with
            ' separate False defaults. No rule here links them, so setting one leaves the other as
            ' it is.
            Dim piEligibleForAgencyCommissionFlag As New BooleanValuePropertyInfo()
            With piEligibleForAgencyCommissionFlag
                .Name = "EligibleForAgencyCommissionFlag"
                .ColumnName = "ELIGIBLE_FOR_AGENCY_COMMISSION_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Eligible For Agency Commission Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piEligibleForAgencyCommissionFlag)
            Dim piEligibleForCommissionFlag As New BooleanValuePropertyInfo()
            With piEligibleForCommissionFlag
                .Name = "EligibleForCommissionFlag"
                .ColumnName = "ELIGIBLE_FOR_COMMISSION_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Eligible For Sales Commission"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piEligibleForCommissionFlag)
            Dim piEligibleForFreeShipping As New BooleanValuePropertyInfo()
            With piEligibleForFreeShipping
                .Name = "EligibleForFreeShipping"
                .ColumnName = "ELIGIBLE_FOR_FREE_SHIPPING_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Eligible For Free Shipping"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piEligibleForFreeShipping)
            Dim piExamCode As New StringValuePropertyInfo()
            With piExamCode
                .Name = "ExamCode"
                .ColumnName = "EXAM_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Exam Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piExamCode)
            ' ExcludeFromDiscountFlag sets no DefaultValue. IsDonationFlag, OnePriceOnlyFlag and
            ' QuestionnaireActiveFlag are the other product flags left without one. The remaining
            ' product flags all carry a default.
            Dim piExcludeFromDiscountFlag As New BooleanValuePropertyInfo()
            With piExcludeFromDiscountFlag
                .Name = "ExcludeFromDiscountFlag"
                .ColumnName = "EXCLUDE_FROM_DISCOUNT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Exclude from Discount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piExcludeFromDiscountFlag)
            ' ExpirationDate gets no value from this schema on a new row. It and AvailableDate are
            ' the two dates marked for advanced search.
            Dim piExpirationDate As New DateValuePropertyInfo()
            With piExpirationDate
                .Name = "ExpirationDate"
                .ColumnName = "EXPIRATION_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Available thru"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piExpirationDate)
            Dim piFundExclusiveFlag As New BooleanValuePropertyInfo()
            With piFundExclusiveFlag
                .Name = "FundExclusiveFlag"
                .ColumnName = "FUND_EXCLUSIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fund Exclusive"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piFundExclusiveFlag)
            Dim piHasAssignedSalesRepFlag As New BooleanValuePropertyInfo()
            With piHasAssignedSalesRepFlag
                .Name = "HasAssignedSalesRepFlag"
                .ColumnName = "HAS_ASSIGNED_SALES_REP_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Has Assigned Sales Rep"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piHasAssignedSalesRepFlag)
            Dim piIsDonationFlag As New BooleanValuePropertyInfo()
            With piIsDonationFlag
                .Name = "IsDonationFlag"
                .ColumnName = "DONATION_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Is a Donation"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piIsDonationFlag)
            Dim piLastSoldDate As New DateValuePropertyInfo()
            With piLastSoldDate
                .Name = "LastSoldDate"
                .ColumnName = "LAST_SOLD_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Last Sold"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piLastSoldDate)
            ' LongName, captioned "Product Name", is required and holds up to 1000 characters
            ' under PRODUCT_LONG_DESCRIPTION. ShortName, captioned "Invoice Description", is the
            ' required medium form at 500 characters, the same type and length as
            ' QuestionnaireTitle.
            Dim piLongName As New StringValuePropertyInfo()
            With piLongName
                .Name = "LongName"
                .ColumnName = "LONG_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product Name"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_LONG_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 1000
            End With
            objSchema.Add(piLongName)
            Dim piMasterProductFlag As New BooleanValuePropertyInfo()
            With piMasterProductFlag
                .Name = "MasterProductFlag"
                .ColumnName = "MASTER_PRODUCT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Master Product"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piMasterProductFlag)
            ' Only MaxValue is set, so this NUMERIC_ID has no lower bound in this schema.
            ' DescriptionTextId and ProductId, by contrast, also set MinValue 0. Its upper bound
            ' goes past the Integer limit, which is why it is a Long.
            Dim piMeetingBadgeConfigMasterId As New LongValuePropertyInfo()
            With piMeetingBadgeConfigMasterId
                .Name = "MeetingBadgeConfigMasterId"
                .ColumnName = "MTG_BADGE_CONFIG_MASTER_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Meeting Badge Config Master Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxValue = 999999999999
            End With

            objSchema.Add(piMeetingBadgeConfigMasterId)
            Dim piMembersOnlyFlag As New BooleanValuePropertyInfo()
            With piMembersOnlyFlag
                .Name = "MembersOnlyFlag"
                .ColumnName = "MEMBERS_ONLY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Members Only"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piMembersOnlyFlag)
            Dim piOnePriceOnlyFlag As New BooleanValuePropertyInfo()
            With piOnePriceOnlyFlag
                .Name = "OnePriceOnlyFlag"
                .ColumnName = "ONE_PRICE_ONLY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "One Price Only Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piOnePriceOnlyFlag)
            Dim piOrganizationId As New StringValuePropertyInfo()
            With piOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                ' OrganizationId is required and at most 8 characters. It feeds the Appeal,
                ' Campaign, Fund and currency lookups and the SubsystemRateDefaults pairs.
                .MaxLength = 8
            End With

            objSchema.Add(piOrganizationId)
            Dim piOrganizationUnitId As New StringValuePropertyInfo()
            With piOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                ' OrganizationUnitId is also required and at most 8 characters. It feeds the same
                ' lookups except currency.
                .MaxLength = 8
            End With

            objSchema.Add(piOrganizationUnitId)
            ' This is the only DecimalValuePropertyInfo here. Decimal keeps fractions such as
            ' 12.5, which an Integer property could not hold. There is no DefaultValue. 100 is the
            ' highest value in range, and 100.5 is over MaxValue.
            Dim piPackageDiscountPct As New DecimalValuePropertyInfo()
            With piPackageDiscountPct
                .Name = "PackageDiscountPct"
                .ColumnName = "PACKAGE_DISCOUNT_PCT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Package Discount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE"
                .AccessModifier = AccessModifiers.Public
                ' The range 0 to 100 puts the discount on a percent scale. 25 means a quarter off,
                ' while 0.25 would mean a quarter of one percent.
                .MinValue = 0
                .MaxValue = 100
            End With

            objSchema.Add(piPackageDiscountPct)
            Dim piParentProduct As New StringValuePropertyInfo()
            With piParentProduct
                ' ParentProduct stores a product code under PRODUCT_CODE, not a number. The
                ' numeric parent, ParentProductID, sits on the meeting row as a separate column,
                ' and this schema keeps no rule tying the two together.
                .Name = "ParentProduct"
                .ColumnName = "PARENT_PRODUCT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Parent Product"
                .IsValueType = True
                .IsRequired = True
                ' ParentProduct is read-only on update. It drives ParentProductInfo,
                ' SubProductsWithParent and the MemberGroup pair on MembershipProduct.
                .IsReadOnly.OnUpdate = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With

            objSchema.Add(piParentProduct)
            Dim piPrimarySearchGroup As New StringValuePropertyInfo()
            With piPrimarySearchGroup
                .Name = "PrimarySearchGroup"
                .ColumnName = "PRIMARY_SEARCH_GROUP"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Primary Search Group"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 12
            End With

            objSchema.Add(piPrimarySearchGroup)
            Dim piProductCode As New StringValuePropertyInfo()
            With piProductCode
                .Name = "ProductCode"
                .ColumnName = "PRODUCT_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product Code"
                .IsValueType = True
                .IsRequired = True
                ' ProductCode is required, read-only on update and limited to 24 characters. That
                ' is the PRODUCT_CODE length shared with ParentProduct, MultiDayId and
                ' RepeatedEventId.
                .IsReadOnly.OnUpdate = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With

            objSchema.Add(piProductCode)
            Dim piProductId As New LongValuePropertyInfo()
            With piProductId
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product ID"
                ' ProductId is both auto-numbered and read-only on update. Callers never supply or
                ' change it. The range 0 to 999,999,999,999 (twelve nines) needs Long, since it is
                ' far past the Integer limit of 2,147,483,647.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' ProductId is the only property given a KeyPosition. The row key is this single
                ' column.
                .KeyPosition = 1
                .IsAvailableforAdvancedSearch = True
                ' ProductId is the only property here with IsNumberGeneratedUpfront set to True.
                ' Most lists below pair on ProductId with ValuePropogationFlags.Copy, so the id
                ' needs a value before those child rows can be keyed to it.
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With

            objSchema.Add(piProductId)
            ' The type is EMAIL_ADDRESS, but no MaxLength or format rule is set here.
            Dim piProductManagerEmail As New StringValuePropertyInfo()
            With piProductManagerEmail
                .Name = "ProductManagerEmail"
                .ColumnName = "PRODUCT_MGR_EMAIL"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product Manager Email"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piProductManagerEmail)
            Dim piProductStatusDate As New DateValuePropertyInfo()
            With piProductStatusDate
                .Name = "ProductStatusDate"
                .ColumnName = "PRODUCT_STATUS_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Status Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' ProductStatusDate is required and uses the same build-time server date as
                ' AvailableDate. A new row passes the required check without the caller setting
                ' it.
                .DefaultValue = App.ServerDateTime.Date
            End With

            objSchema.Add(piProductStatusDate)
            ' ProductSubLine is captioned "Product Sub-Title" and capped at 100 characters. It is
            ' the only property in this schema typed COMMENTS_SHORT.
            Dim piProductSubLine As New StringValuePropertyInfo()
            With piProductSubLine
                .Name = "ProductSubLine"
                .ColumnName = "PRODUCT_SUB_LINE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product Sub-Title"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_SHORT"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 100
            End With

            objSchema.Add(piProductSubLine)
            Dim piProductUrl As New StringValuePropertyInfo()
            With piProductUrl
                .Name = "ProductUrl"
                .ColumnName = "PRODUCT_URL"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product URL"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "URL"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 150
            End With

            objSchema.Add(piProductUrl)
            Dim piQuantityPerUnit As New IntegerValuePropertyInfo()
            With piQuantityPerUnit
                .Name = "QuantityPerUnit"
                .ColumnName = "QUANTITY_PER_UNIT"
                ' QuantityPerUnit uses IntegerValuePropertyInfo with GetType(Integer), as do the
                ' meeting counts further down, such as Capacity, MaxTickets and the registration
                ' figures. Of these Integer properties, this one has the widest range, -999,999 to
                ' 999,999, still well inside Integer.
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Quantity"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                ' QuantityPerUnit is required and defaults to 1. The range -999,999 to 999,999
                ' fits in Integer, and negative values are accepted.
                .DefaultValue = 1
                .MinValue = -999999
                .MaxValue = 999999
            End With

            objSchema.Add(piQuantityPerUnit)
            Dim piQuestionnaireActiveFlag As New BooleanValuePropertyInfo()
            With piQuestionnaireActiveFlag
                .Name = "QuestionnaireActiveFlag"
                .ColumnName = "QUESTIONNAIRE_ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Is Questionnaire Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piQuestionnaireActiveFlag)
            ' QuestionnaireTitle shares the PRODUCT_MEDIUM_DESCRIPTION type and 500-character
            ' limit with ShortName. It is optional, and no rule here ties it to
            ' QuestionnaireActiveFlag.
            Dim piQuestionnaireTitle As New StringValuePropertyInfo()
            With piQuestionnaireTitle
                .Name = "QuestionnaireTitle"
                .ColumnName = "QUESTIONNAIRE_TITLE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Questionnaire Title"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 500
            End With

            objSchema.Add(piQuestionnaireTitle)
            Dim piRenewableFlag As New BooleanValuePropertyInfo()
            With piRenewableFlag
                .Name = "RenewableFlag"
                .ColumnName = "RENEWABLE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Renewable"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piRenewableFlag)
            Dim piReturnableFlag As New BooleanValuePropertyInfo()
            With piReturnableFlag
                .Name = "ReturnableFlag"
                .ColumnName = "RETURNABLE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Returnable"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piReturnableFlag)
            ' SegmentControlFlag heads the segment group, which continues with SegmentDescription,
            ' SegmentQualifier1 and SegmentQualifier2 and, among the codes, SegmentRuleCode. The
            ' schema does not make any of those fields depend on this flag.
            Dim piSegmentControlFlag As New BooleanValuePropertyInfo()
            With piSegmentControlFlag
                .Name = "SegmentControlFlag"
                .ColumnName = "SEGMENT_CONTROL_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Create Segment Member Records for Customers Purchasing this Product"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piSegmentControlFlag)
            ' SegmentDescription is varchar with no MaxLength. The two qualifiers after it are
            ' capped at 8000.
            Dim piSegmentDescription As New StringValuePropertyInfo()
            With piSegmentDescription
                .Name = "SegmentDescription"
                .ColumnName = "SEGMENT_DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piSegmentDescription)
            Dim piSegmentQualifier1 As New StringValuePropertyInfo()
            With piSegmentQualifier1
                .Name = "SegmentQualifier1"
                .ColumnName = "SEGMENT_QUALIFIER1"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Qualifier1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' The two segment qualifiers allow up to 8000 characters each, with MinLength 0 so
                ' empty is valid.
                .MaxLength = 8000
            End With

            objSchema.Add(piSegmentQualifier1)
            Dim piSegmentQualifier2 As New StringValuePropertyInfo()
            With piSegmentQualifier2
                .Name = "SegmentQualifier2"
                .ColumnName = "SEGMENT_QUALIFIER2"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Qualifier2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With

            objSchema.Add(piSegmentQualifier2)
            Dim piShortName As New StringValuePropertyInfo()
            With piShortName
                .Name = "ShortName"
                .ColumnName = "SHORT_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Invoice Description"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 500
            End With

            objSchema.Add(piShortName)
            Dim piStandingOrderBackissFlag As New BooleanValuePropertyInfo()
            With piStandingOrderBackissFlag
                .Name = "StandingOrderBackissFlag"
                .ColumnName = "STANDING_ORDER_BACKISS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Provide Standing Orders Back Issues"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piStandingOrderBackissFlag)
            Dim piValidFlag As New BooleanValuePropertyInfo()
            With piValidFlag
                .Name = "ValidFlag"
                .ColumnName = "VALID_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Valid"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piValidFlag)
            ' YtdSoldQuantity mirrors CumSoldQuantity in type and range. Its default of 0 sits
            ' inside a range that also runs below zero, so -1 passes the range check as readily as
            ' 1.
            Dim piYtdSoldQty As New LongValuePropertyInfo()
            With piYtdSoldQty
                .Name = "YtdSoldQuantity"
                .ColumnName = "YTD_SOLD_QTY"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "YTD Sold Quantity"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With

            objSchema.Add(piYtdSoldQty)
            Dim piZeroPriceFlag As New BooleanValuePropertyInfo()
            With piZeroPriceFlag
                .Name = "ZeroPriceFlag"
                .ColumnName = "ZEROPRICE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Zero Price"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piZeroPriceFlag)
            ' AllowCapacityOverride is a plain flag. Setting it to True does not widen the 0 to
            ' 99999 Capacity range or change any other limit in this schema.
            Dim piAllowCapacityOverride As New BooleanValuePropertyInfo()
            With piAllowCapacityOverride
                .Name = "AllowCapacityOverride"
                .ColumnName = "ALLOW_CAPACITY_OVERRIDE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Allow Capacity Override"
                .IsValueType = True
                ' This is the first property marked with ParentObject "MeetingProduct". The block
                ' through InviteOnlyFlag, plus EventFormatCode, SessionTrackCode and TimeZoneCode,
                ' carries that mark. Removing it would treat a property as part of the PRODUCT
                ' table instead.
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piAllowCapacityOverride)
            Dim piAllowRegistrationOfOthersFlag As New BooleanValuePropertyInfo()
            With piAllowRegistrationOfOthersFlag
                .Name = "AllowRegistrationOfOthersFlag"
                .ColumnName = "ALLOW_REGISTRATION_OF_OTHERS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Allow Registrant to Register Others"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                ' This flag and AttendanceDefaultFlag default to True. The other YES_NO flags here
                ' with a default start at False.
                .DefaultValue = True
            End With

            objSchema.Add(piAllowRegistrationOfOthersFlag)
            Dim piAllowSessionConflictFlag As New BooleanValuePropertyInfo()
            With piAllowSessionConflictFlag
                .Name = "AllowSessionConflictFlag"
                .ColumnName = "ALLOW_SESSION_CONFLICT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Allow Registration Time Conflicts"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piAllowSessionConflictFlag)
            Dim piAttendanceDefaultFlag As New BooleanValuePropertyInfo()
            With piAttendanceDefaultFlag
                .Name = "AttendanceDefaultFlag"
                .ColumnName = "ATTENDANCE_DEFAULT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Default attendance to 'Y'"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = True
            End With

            objSchema.Add(piAttendanceDefaultFlag)
            Dim piAvailableForDailyRates As New BooleanValuePropertyInfo()
            With piAvailableForDailyRates
                .Name = "AvailableForDailyRatesFlag"
                .ColumnName = "AVAILABLE_FOR_ALL_DAILY_RATES_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Available to All Daily Registrants"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piAvailableForDailyRates)
            Dim piCapacity As New IntegerValuePropertyInfo()
            With piCapacity
                .Name = "Capacity"
                .ColumnName = "CAPACITY"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Capacity"
                .IsValueType = True
                .IsRequired = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                ' Capacity defaults to 99999, which is also its MaxValue. A new meeting starts at
                ' the top of the allowed range. Any real limit has to be lowered from there, never
                ' raised.
                .DefaultValue = 99999
                .MinValue = 0
                .MaxValue = 99999
            End With

            objSchema.Add(piCapacity)
            ' Column USR_Y_BILLING_ELIGIBLE_FLAG exists only on the meeting row here. Unlike
            ' USR_Y_CCC_FLAG, it has no PRODUCT copy, so a single Name is enough.
            Dim piDratatixBillingEligibleFlag As New BooleanValuePropertyInfo()
            With piDratatixBillingEligibleFlag
                .Name = "DRATATIXBillingEligibleFlag"
                .ColumnName = "USR_Y_BILLING_ELIGIBLE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Billing Eligible Flag"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piDratatixBillingEligibleFlag)
            Dim piDratatixYCccFlag_MeetingProduct As New BooleanValuePropertyInfo()
            With piDratatixYCccFlag_MeetingProduct
                ' Same column name, USR_Y_CCC_FLAG, as Product_DRATATIXCccFlag above. ParentObject
                ' "MeetingProduct" puts this one on the meeting row. The prefixed Name keeps the
                ' two apart in the schema.
                .Name = "MeetingProduct_DRATATIXCccFlag"
                .ColumnName = "USR_Y_CCC_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Ccc Flag"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piDratatixYCccFlag_MeetingProduct)
            Dim piCommittee As New StringValuePropertyInfo()
            With piCommittee
                .Name = "Committee"
                .ColumnName = "COMMITTEE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Committee"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                ' MaxLength comes from the cached application parameter CUS / CUSTOMER_ID_LENGTH.
                ' It is read once per schema build with a new BusinessContext. A later change to
                ' that parameter does not reach a schema already built.
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With

            objSchema.Add(piCommittee)
            Dim piCoordinator As New StringValuePropertyInfo()
            With piCoordinator
                .Name = "Coordinator"
                .ColumnName = "COORDINATOR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Coordinator"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                ' Same cached CUSTOMER_ID_LENGTH lookup as Committee. Both Coordinator and
                ' Committee use TypeRef CUSTOMER_ID, so they share the same length.
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With

            objSchema.Add(piCoordinator)
            ' CreateSessionDetailPage sets no DefaultValue. DisplayEmergencyContact and
            ' DisplaySpecialNeedsControl, just below, are the other meeting flags without one.
            Dim piCreateSessionDetailPage As New BooleanValuePropertyInfo()
            With piCreateSessionDetailPage
                .Name = "CreateSessionDetailPage"
                .ColumnName = "CREATE_SESSION_DETAIL_PAGE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Create Session Detail Page"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piCreateSessionDetailPage)
            ' DailyFlag and AvailableForDailyRatesFlag are independent columns. No rule here ties
            ' one to the other.
            Dim piDailyFlag As New BooleanValuePropertyInfo()
            With piDailyFlag
                .Name = "DailyFlag"
                .ColumnName = "DAILY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Daily Registration Product"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piDailyFlag)
            ' DefaultRegistrantTypeSource and RegistrantTypeSource both use LONG_DESCRIPTION with
            ' no MaxLength set, so this schema does not bound their length.
            Dim piDefaultRegistrantTypeSource As New StringValuePropertyInfo()
            With piDefaultRegistrantTypeSource
                .Name = "DefaultRegistrantTypeSource"
                .ColumnName = "DEFAULT_REGISTRANT_TYPE_SOURCE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Default Passkey Registrant Type Source"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piDefaultRegistrantTypeSource)
            Dim piDisplayEmergencyContact As New BooleanValuePropertyInfo()
            With piDisplayEmergencyContact
                .Name = "DisplayEmergencyContact"
                .ColumnName = "DISPLAY_EMERGENCY_CONTACT_INFO_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Display Emergency Contact"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piDisplayEmergencyContact)
            Dim piDisplaySpecialNeedsControl As New BooleanValuePropertyInfo()
            With piDisplaySpecialNeedsControl
                .Name = "DisplaySpecialNeedsControl"
                .ColumnName = "DISPLAY_SPECIAL_NEEDS_CONTROL_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Display Special Needs Control"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piDisplaySpecialNeedsControl)
            ' EnableHotelReservationFlag goes with HotelReservationEventID further down. That id
            ' holds up to 50 characters and may be empty under MinLength 0. The schema does not
            ' require the id when this flag is True.
            Dim piEnableHotelReservationFlag As New BooleanValuePropertyInfo()
            With piEnableHotelReservationFlag
                .Name = "EnableHotelReservationFlag"
                .ColumnName = "ENABLE_HOTEL_RESERVATION_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Enable Hotel Reservation"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piEnableHotelReservationFlag)
            Dim piEndDate As New DateValuePropertyInfo()
            With piEndDate
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "End Date and Time"
                .IsValueType = True
                .IsRequired = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' EndDate and StartDate both default to the same build-time server date. A new
                ' meeting therefore begins and ends at the start of that day until the caller sets
                ' times. Nothing in this schema orders the two dates.
                .DefaultValue = App.ServerDateTime.Date
            End With

            objSchema.Add(piEndDate)
            ' The RequirementInventories list below pairs on ParentProductID alone. This flag
            ' takes no part in that relationship.
            Dim piEnforceInventoryFlag As New BooleanValuePropertyInfo()
            With piEnforceInventoryFlag
                .Name = "EnforceInventoryFlag"
                .ColumnName = "ENFORCE_INVENTORY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Predefine Requirements Inventory"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piEnforceInventoryFlag)
            Dim piEnforceMasterBlockFlag As New BooleanValuePropertyInfo()
            With piEnforceMasterBlockFlag
                .Name = "EnforceMasterBlockFlag"
                .ColumnName = "ENFORCE_MASTER_BLOCK_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Predefine Conference Room Inventory"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piEnforceMasterBlockFlag)
            ' This is the third of three GetCachedData calls in one build: one for Committee, one
            ' for Coordinator and one for this field, each with its own new BusinessContext.
            Dim piFacilityMasterCustomer As New StringValuePropertyInfo()
            With piFacilityMasterCustomer
                .Name = "FacilityMasterCustomer"
                .ColumnName = "FACILITY_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Facility ID"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                ' FacilityMasterCustomer is a CUSTOMER_ID too. It takes its MaxLength from the
                ' same cached parameter, so all three customer fields change length together.
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With

            objSchema.Add(piFacilityMasterCustomer)
            Dim piFacilitySubCustomer As New IntegerValuePropertyInfo()
            With piFacilitySubCustomer
                .Name = "FacilitySubCustomer"
                .ColumnName = "FACILITY_SUB_CUST"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                ' The sub id ranges over -999 to 999 and pairs with FacilityMasterCustomer.
                .MinValue = -999
                .MaxValue = 999
            End With

            objSchema.Add(piFacilitySubCustomer)
            Dim piFillDate As New DateValuePropertyInfo()
            With piFillDate
                .Name = "FillDate"
                .ColumnName = "FILL_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fill Date"
                .IsValueType = True
                ' FillDate is read-only on both insert and update. Callers never set it through
                ' this schema, and any value must come from elsewhere.
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piFillDate)
            Dim piHotelReservationEventID As New StringValuePropertyInfo()
            With piHotelReservationEventID
                .Name = "HotelReservationEventID"
                .ColumnName = "HOTEL_RESERVATION_EVENT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Passkey Event ID"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
            End With

            objSchema.Add(piHotelReservationEventID)
            Dim piIncludeInProgramFlag As New BooleanValuePropertyInfo()
            With piIncludeInProgramFlag
                .Name = "IncludeInProgramFlag"
                .ColumnName = "INCLUDE_IN_PROGRAM_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Include in Program"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piIncludeInProgramFlag)
            Dim piLastRefundDate As New DateValuePropertyInfo()
            With piLastRefundDate
                .Name = "LastRefundDate"
                .ColumnName = "LAST_REFUND_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Last Refund"
                .IsValueType = True
                .IsRequired = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' LastRefundDate and LastRegistrationDate are required. They default to the same
                ' build-time date as the meeting dates, so all four match on a new row.
                .DefaultValue = App.ServerDateTime.Date
            End With

            objSchema.Add(piLastRefundDate)
            Dim piLastRegistrationDate As New DateValuePropertyInfo()
            With piLastRegistrationDate
                .Name = "LastRegistrationDate"
                .ColumnName = "LAST_REGISTRATION_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Last Registration"
                .IsValueType = True
                .IsRequired = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' LastRegistrationDate takes the same build-time server date default as
                ' LastRefundDate.
                .DefaultValue = App.ServerDateTime.Date
            End With

            objSchema.Add(piLastRegistrationDate)
            Dim piLimitedSeatsThreshold As New IntegerValuePropertyInfo()
            With piLimitedSeatsThreshold
                .Name = "LimitedSeatsThreshold"
                .ColumnName = "LIMITED_SEATS_THRESHOLD"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Limited Seats Threshold"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' The threshold shares the 0 to 99999 range with Capacity. Nothing here keeps it
                ' below Capacity.
                .MaxValue = 99999
            End With

            objSchema.Add(piLimitedSeatsThreshold)
            ' Location is free text of up to 100 characters on the meeting row. The
            ' ParentProductLocations list is a separate collection keyed by ParentProductID and
            ' does not read this value.
            Dim piLocation As New StringValuePropertyInfo()
            With piLocation
                .Name = "Location"
                .ColumnName = "LOCATION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Location"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 100
            End With

            objSchema.Add(piLocation)
            Dim piMaxRegistrantRegistrations As New IntegerValuePropertyInfo()
            With piMaxRegistrantRegistrations
                .Name = "MaxRegistrantRegistrations"
                .ColumnName = "MAX_REGISTRANT_REGISTRATIONS"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Max Registrations Per Registrant"
                .IsValueType = True
                .IsRequired = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                ' A default of 0 sits on the MinValue. The required check passes without the
                ' caller setting a value.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With

            objSchema.Add(piMaxRegistrantRegistrations)
            Dim piMaxTickets As New IntegerValuePropertyInfo()
            With piMaxTickets
                .Name = "MaxTickets"
                .ColumnName = "MAX_TICKETS"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Tickets"
                .IsValueType = True
                .IsRequired = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 1
                ' MaxTickets has MinValue 1 and defaults to 1. Zero tickets is out of range, while
                ' the registration counts above may be 0.
                .MinValue = 1
                .MaxValue = 99999
            End With

            objSchema.Add(piMaxTickets)
            Dim piMeetingLength As New IntegerValuePropertyInfo()
            With piMeetingLength
                .Name = "MeetingLength"
                .ColumnName = "MTG_LENGTH"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Meeting Length"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = AccessModifiers.Public
                ' MeetingLength defaults to 0 within 0 to 99999. The schema does not derive it
                ' from StartDate and EndDate.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With

            objSchema.Add(piMeetingLength)
            ' MinRequiredRegistrations has the same 0 default and 0 to 99999 range as
            ' MaxRegistrantRegistrations. The schema does not compare it with Capacity or
            ' Registrations. A minimum of 500 beside a Capacity of 100 therefore passes the range
            ' checks.
            Dim piMinRequiredRegistrations As New IntegerValuePropertyInfo()
            With piMinRequiredRegistrations
                .Name = "MinRequiredRegistrations"
                .ColumnName = "MIN_REQUIRED_REGISTRATIONS"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Min Required Registrations"
                .IsValueType = True
                .IsRequired = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With

            objSchema.Add(piMinRequiredRegistrations)
            Dim piMultiDayFlag As New BooleanValuePropertyInfo()
            With piMultiDayFlag
                .Name = "MultiDayFlag"
                .ColumnName = "MULTI_DAY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Multi-Day"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piMultiDayFlag)
            ' MultiDayId holds a product code of up to 24 characters under PRODUCT_CODE, not a
            ' numeric id. Nothing here requires it when MultiDayFlag is True.
            Dim piMultiDayId As New StringValuePropertyInfo()
            With piMultiDayId
                .Name = "MultiDayId"
                .ColumnName = "MULTI_DAY_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Multi-Day"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With

            objSchema.Add(piMultiDayId)
            Dim piParentProductID As New LongValuePropertyInfo()
            With piParentProductID
                ' ParentProductID lives on the meeting row. The location, inventory and
                ' session-track lists pair on it, so those lists follow this value.
                .Name = "ParentProductID"
                .ColumnName = "PARENT_PRODUCT_ID"
                ' This is a Long like ProductId, but it sets no MinValue or MaxValue, the same as
                ' RepeatingRootProductId.
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Parent Product ID"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piParentProductID)
            Dim piRegistrantTypeSource As New StringValuePropertyInfo()
            With piRegistrantTypeSource
                .Name = "RegistrantTypeSource"
                .ColumnName = "REGISTRANT_TYPE_SOURCE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Passkey Registrant Type Source"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piRegistrantTypeSource)
            Dim piRegistrations As New IntegerValuePropertyInfo()
            With piRegistrations
                .Name = "Registrations"
                .ColumnName = "REGISTRATIONS"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Registered"
                .IsValueType = True
                .IsRequired = True
                ' Registrations is read-only on insert and update but still required. It relies on
                ' DefaultValue 0 to pass on a new row. Counts are kept in 0 to 99999.
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With

            objSchema.Add(piRegistrations)
            ' RepeatedEventId, RepeatingFlag and RepeatingRootProductId sit side by side as a
            ' product code, a flag and a numeric id. No relationship in this schema pairs on any
            ' of the three.
            Dim piRepeatedEventId As New StringValuePropertyInfo()
            With piRepeatedEventId
                .Name = "RepeatedEventId"
                .ColumnName = "REPEATED_EVENT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Repeated Event"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With

            objSchema.Add(piRepeatedEventId)
            Dim piRepeatingFlag As New BooleanValuePropertyInfo()
            With piRepeatingFlag
                .Name = "RepeatingFlag"
                .ColumnName = "REPEATING_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Repeating"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piRepeatingFlag)
            Dim piRepeatingRootProductId As New LongValuePropertyInfo()
            With piRepeatingRootProductId
                .Name = "RepeatingRootProductId"
                .ColumnName = "REPEATING_ROOT_PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Repeating Root Product Id"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piRepeatingRootProductId)
            Dim piStartDate As New DateValuePropertyInfo()
            With piStartDate
                .Name = "StartDate"
                .ColumnName = "START_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Begin Date and Time"
                .IsValueType = True
                .IsRequired = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' StartDate takes the same default as EndDate, so the pair are equal on a new row.
                .DefaultValue = App.ServerDateTime.Date
            End With

            objSchema.Add(piStartDate)
            Dim piToleranceAfter As New IntegerValuePropertyInfo()
            With piToleranceAfter
                .Name = "ToleranceAfter"
                .ColumnName = "TOLERANCE_AFTER"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Tolerance After"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                ' ToleranceAfter allows -99 to 99, so negative values are in range.
                .MinValue = -99
                ' 99 is the highest value allowed and 100 is over MaxValue. At the other end, -99
                ' is the lowest.
                .MaxValue = 99
            End With

            objSchema.Add(piToleranceAfter)
            Dim piToleranceBefore As New IntegerValuePropertyInfo()
            With piToleranceBefore
                .Name = "ToleranceBefore"
                .ColumnName = "TOLERANCE_BEFORE"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Tolerance Before"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                ' ToleranceBefore has the same -99 to 99 range as ToleranceAfter. Keep the two in
                ' step if one range changes.
                .MinValue = -99
                .MaxValue = 99
            End With

            objSchema.Add(piToleranceBefore)
            Dim piTwitterHashTag As New StringValuePropertyInfo()
            With piTwitterHashTag
                .Name = "TwitterHashtag"
                .ColumnName = "TWITTER_HASHTAG"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Twitter Hashtag"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 140
            End With

            objSchema.Add(piTwitterHashTag)
            ' WaitListCapacity is required and defaults to 0, so a new meeting starts with a
            ' waitlist capacity of 0 beside a Capacity of 99999. Its 0 to 99999 range matches the
            ' other meeting counts.
            Dim piWaitListCapacity As New IntegerValuePropertyInfo()
            With piWaitListCapacity
                .Name = "WaitListCapacity"
                .ColumnName = "WAIT_LIST_CAPACITY"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Waitlist Capacity"
                .IsValueType = True
                .IsRequired = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With

            objSchema.Add(piWaitListCapacity)
            Dim piWaitListRegistrations As New IntegerValuePropertyInfo()
            With piWaitListRegistrations
                .Name = "WaitListRegistrations"
                .ColumnName = "WAIT_LIST_REGISTRATIONS"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Current Waitlist"
                .IsValueType = True
                .IsRequired = True
                ' WaitListRegistrations follows the same rule as Registrations. It is read-only
                ' both ways, required, and starts at 0 from its default.
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With

            objSchema.Add(piWaitListRegistrations)
            Dim piWebdiplayRegistrantContactInfo As New BooleanValuePropertyInfo()
            With piWebdiplayRegistrantContactInfo
                .Name = "WebDisplayRegistrantContactInfoFlag"
                .ColumnName = "WEB_DISPLAY_REGISTRANT_CONTACT_INFO_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Display Registrant Contact Info"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piWebdiplayRegistrantContactInfo)
            Dim piInviteOnlyFlag As New BooleanValuePropertyInfo()
            With piInviteOnlyFlag
                .Name = "InviteOnlyFlag"
                .ColumnName = "INVITE_ONLY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Invite Only Flag"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piInviteOnlyFlag)
            ' No ParentObject is set here or on OrderConfText. These two resume the PRODUCT
            ' properties even though they follow the meeting block.
            Dim piUseProductClassConfTextFlag As New BooleanValuePropertyInfo()
            With piUseProductClassConfTextFlag
                .Name = "UseProductClassConfTextFlag"
                .ColumnName = "USE_PRODUCT_CLASS_CONF_TEXT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Use Product Class Conf Text Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(piUseProductClassConfTextFlag)
            ' OrderConfText has no MaxLength, so this schema sets no length limit on it.
            Dim piOrderConfText As New StringValuePropertyInfo()
            With piOrderConfText
                .Name = "OrderConfText"
                .ColumnName = "ORDER_CONF_TEXT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Conf Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "nvarchar"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(piOrderConfText)

            ' A CodePropertyInfo adds LookupType, LookupName and Parameters to the usual fields.
            ' LookupList entries such as this one name a lookup of their own, here
            ' AppealListLookup.
            Dim piAppeal As New CodePropertyInfo()
            With piAppeal
                .LookupType = LookupConfigType.LookupList
                .LookupName = "AppealListLookup"
                .Name = "Appeal"
                .ColumnName = "APPEAL"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Appeal"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "APPEAL_CODE"
                .AccessModifier = AccessModifiers.Public
                ' Appeal, Campaign and Fund lists are filtered by this row's OrganizationId and
                ' OrganizationUnitId. Both are required, so the lookup always has both values. A
                ' change of either can leave a chosen code outside the new list.
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With

            objSchema.Add(piAppeal)
            Dim piCampaign As New CodePropertyInfo()
            With piCampaign
                .LookupType = LookupConfigType.LookupList
                .LookupName = "CampaignListLookup"
                .Name = "Campaign"
                .ColumnName = "CAMPAIGN"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Campaign"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CAMPAIGN_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With

            objSchema.Add(piCampaign)
            Dim piDratatixBranch As New CodePropertyInfo()
            With piDratatixBranch
                .LookupType = LookupConfigType.LookupList
                .LookupName = "BranchLookup"
                .Name = "DRATATIXBranch"
                .ColumnName = "USR_BRANCH"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Branch"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' Unlike the other org-filtered lookups, this one reads properties named DRATATIXOrgId
                ' and DRATATIXOrgUnitId rather than OrganizationId and OrganizationUnitId.
                .Parameters.Add(New CodeParameter("ORG_ID", "DRATATIXOrgId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "DRATATIXOrgUnitId", True))
            End With

            objSchema.Add(piDratatixBranch)
            Dim piCurrencyLockCode As New CodePropertyInfo()
            With piCurrencyLockCode
                .LookupType = LookupConfigType.LookupList
                .LookupName = "AvailableCurrencyCodeLookup"
                .Name = "CurrencyLockCode"
                .ColumnName = "CURRENCY_LOCK_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Currency Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' The currency list is filtered by OrganizationId only, not by the unit.
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
            End With

            objSchema.Add(piCurrencyLockCode)
            Dim piFund As New CodePropertyInfo()
            With piFund
                .LookupType = LookupConfigType.LookupList
                .LookupName = "FundListLookup"
                .Name = "Fund"
                .ColumnName = "FUND"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Fund"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "FUND_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With

            objSchema.Add(piFund)
            Dim piPackageSelectionTypeCode As New CodePropertyInfo()
            With piPackageSelectionTypeCode
                ' NonLookupList entries all use AppCodeLookup. A subsystem and a code type select
                ' the list, passed as fixed text, for example "PCK" and "PACKAGE_SELECTION_TYPE".
                .LookupType = LookupConfigType.NonLookupList
                .LookupName = "AppCodeLookup"
                .Name = "PackageSelectionTypeCode"
                .ColumnName = "PACKAGE_SELECTION_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Package Selection Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' Because they are passed with False, "PCK" and "PACKAGE_SELECTION_TYPE" go to the
                ' lookup as written. Every row sees the same list whatever its Subsystem.
                .Parameters.Add(New CodeParameter("Subsystem", "PCK", False))
                .Parameters.Add(New CodeParameter("Type", "PACKAGE_SELECTION_TYPE", False))
            End With

            objSchema.Add(piPackageSelectionTypeCode)
            Dim piPricingMethodCode As New CodePropertyInfo()
            With piPricingMethodCode
                .LookupType = LookupConfigType.NonLookupList
                .LookupName = "AppCodeLookup"
                .Name = "PricingMethodCode"
                .ColumnName = "PRICING_METHOD_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Pricing Method"
                .IsValueType = True
                ' The code is required, and the "PROD" default below fills it on a new row without
                ' the caller setting it.
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New CodeParameter("Type", "PRICING_METHOD", False))
                ' "PROD" is fixed text and is not checked here against the ORD / PRICING_METHOD
                ' list. Changing the codes in that list requires the default to follow.
                .DefaultValue = "PROD"
            End With

            objSchema.Add(piPricingMethodCode)
            Dim piProductClassCode As New CodePropertyInfo()
            With piProductClassCode
                .LookupType = LookupConfigType.NonLookupList
                .LookupName = "AppCodeLookup"
                ' ProductClassText pairs on ProductClassCode and Subsystem, so a new class code
                ' moves the product to another class text row. Unlike ProductTypeCode, this code
                ' is not read-only on update.
                .Name = "ProductClassCode"
                .ColumnName = "PRODUCT_CLASS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Product Class"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' In this CodeParameter, True marks the second argument as a property name. The
                ' class list follows this row's Subsystem. ProductTypeCode below works the same
                ' way. Fixed parameters such as "PRODUCT_CLASS" are passed with False.
                .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
                .Parameters.Add(New CodeParameter("Type", "PRODUCT_CLASS", False))
            End With

            objSchema.Add(piProductClassCode)
            ' ProductStatusDate is a separate property. Nothing in this schema updates it when
            ' this code changes.
            Dim piProductStatusCode As New CodePropertyInfo()
            With piProductStatusCode
                .LookupType = LookupConfigType.NonLookupList
                .LookupName = "AppCodeLookup"
                .Name = "ProductStatusCode"
                .ColumnName = "PRODUCT_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Product Status"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New CodeParameter("Type", "PRODUCT_STATUS", False))
                ' The default status "A" is likewise fixed text. It is not validated against ORD /
                ' PRODUCT_STATUS in this schema.
                .DefaultValue = "A"
            End With

            objSchema.Add(piProductStatusCode)
            Dim piProductTypeCode As New CodePropertyInfo()
            With piProductTypeCode
                .LookupType = LookupConfigType.NonLookupList
                .LookupName = "AppCodeLookup"
                .Name = "ProductTypeCode"
                .ColumnName = "PRODUCT_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Product Type"
                .IsValueType = True
                .IsRequired = True
                ' ProductTypeCode joins ProductId, ProductCode, ParentProduct and Subsystem as the
                ' properties locked on update. They identify the product and key the lists below.
                .IsReadOnly.OnUpdate = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' The type list depends on this row's Subsystem. Subsystem is read-only on update,
                ' so the set of valid types does not shift after insert.
                .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
                .Parameters.Add(New CodeParameter("Type", "PRODUCT_TYPE", False))
            End With

            objSchema.Add(piProductTypeCode)
            ' The CUS subsystem and the SEGMENT_RULE type are literals, so segment rules come from
            ' one fixed list whatever this product's Subsystem.
            Dim piSegmentRuleCode As New CodePropertyInfo()
            With piSegmentRuleCode
                .LookupType = LookupConfigType.NonLookupList
                .LookupName = "AppCodeLookup"
                .Name = "SegmentRuleCode"
                .ColumnName = "SEGMENT_RULE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Segment Rule"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "SEGMENT_RULE", False))
            End With

            objSchema.Add(piSegmentRuleCode)
            Dim piSubsystem As New CodePropertyInfo()
            With piSubsystem
                ' Subsystem uses its own LookupList, AppSubsystemProductLookup, rather than
                ' AppCodeLookup. Its value then feeds the Subsystem parameter of ProductClassCode
                ' and ProductTypeCode.
                .LookupType = LookupConfigType.LookupList
                .LookupName = "AppSubsystemProductLookup"
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Subsystem"
                .IsValueType = True
                .IsRequired = True
                ' Subsystem is read-only on update. ParentProductInfo, SubProductsWithParent,
                ' ProductClassText and SubsystemRateDefaults all pair on it, so a later change
                ' would detach those lists.
                .IsReadOnly.OnUpdate = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' The subsystem list is filtered with the fixed value "Y" for PRODUCT_FLAG, passed
                ' as a literal (False) rather than a property name.
                .Parameters.Add(New CodeParameter("PRODUCT_FLAG", "Y", False))
            End With

            objSchema.Add(piSubsystem)
            Dim piUnitOfMeasureCode As New CodePropertyInfo()
            With piUnitOfMeasureCode
                .LookupType = LookupConfigType.NonLookupList
                .LookupName = "AppCodeLookup"
                .Name = "UnitOfMeasureCode"
                .ColumnName = "UNIT_OF_MEASURE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Unit Measure"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New CodeParameter("Type", "UNIT_OF_MEASURE", False))
                ' "EACH" is the fixed default for the required unit of measure, drawn from ORD /
                ' UNIT_OF_MEASURE.
                .DefaultValue = "EACH"
            End With

            objSchema.Add(piUnitOfMeasureCode)
            'Meeting
            Dim piEventFormatCode As New CodePropertyInfo()
            ' EventFormatCode, SessionTrackCode and TimeZoneCode carry ParentObject
            ' MeetingProduct, like the meeting value block, and each reads a fixed MTG code type.
            ' Of the three, only TimeZoneCode is required.
            With piEventFormatCode
                .LookupType = LookupConfigType.NonLookupList
                .LookupName = "AppCodeLookup"
                .Name = "EventFormatCode"
                .ColumnName = "EVENT_FORMAT_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Event Format"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("SUBSYSTEM", "MTG", False))
                .Parameters.Add(New CodeParameter("Type", "EVENT_FORMAT", False))
            End With

            objSchema.Add(piEventFormatCode)
            ' The session track here is a single optional code from MTG / SESSION_TRACK. The two
            ' track lists below are separate collections paired on product ids, not on this code.
            Dim piSessionTrackCode As New CodePropertyInfo()
            With piSessionTrackCode
                .LookupType = LookupConfigType.NonLookupList
                .LookupName = "AppCodeLookup"
                .Name = "SessionTrackCode"
                .ColumnName = "SESSION_TRACK_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Session Track"
                .IsValueType = True
                .ParentObject = "MeetingProduct"
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
                .Parameters.Add(New CodeParameter("Type", "SESSION_TRACK", False))
            End With

            objSchema.Add(piSessionTrackCode)
            Dim piTimeZoneCode As New CodePropertyInfo()
            With piTimeZoneCode
                .LookupType = LookupConfigType.NonLookupList
                .LookupName = "AppCodeLookup"
                .Name = "TimeZoneCode"
                .ColumnName = "TIME_ZONE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Time Zone"
                .IsValueType = True
                .IsRequired = True
                .ParentObject = "MeetingProduct"
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
                .Parameters.Add(New CodeParameter("Type", "TIME_ZONE", False))
                ' TimeZoneCode is required. It defaults to "UNDEFINED", so a new meeting passes
                ' the required check without a real zone.
                .DefaultValue = "UNDEFINED"
            End With

            objSchema.Add(piTimeZoneCode)

            ' No ColumnName is set, so this value is not mapped to a column of PRODUCT. Whatever
            ' fills it does so outside this schema, and nothing here computes it from Capacity and
            ' Registrations.
            Dim piCapacityAvailable As New IntegerValuePropertyInfo()
            ' CapacityAvailable also sets no ParentObject, TypeRef or Unicode. It is therefore not
            ' placed on the meeting row the way Capacity and Registrations are.
            With piCapacityAvailable
                .Name = "CapacityAvailable"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Capacity Available"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piCapacityAvailable)

            ' No ColumnName either, like CapacityAvailable. Nothing here derives it from
            ' WaitListCapacity and WaitListRegistrations.
            Dim piWaitListAvailable As New IntegerValuePropertyInfo()
            With piWaitListAvailable
                .Name = "WaitListAvailable"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Wait List Available"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With

            objSchema.Add(piWaitListAvailable)

            'Lists

            Dim piMeetingParentProductTracks As New ListPropertyInfo
            ' Each list repeats one pattern: a ListPropertyInfo with PropertyType List, then a
            ' Relationship giving the target collection, its occurrence bounds and its type, then
            ' one or more RelationshipPair entries. The first two arguments of a pair name a
            ' property on this row and a property on the target. Every pair here passes
            ' ValuePropogationFlags.Copy.
            With piMeetingParentProductTracks
                .Name = "MeetingParentProductTracks"
                .Type = GetType(MeetingParentProductTracks)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Meeting Parent Product Tracks"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(MeetingParentProductTracks)
                ' MinOccurs is 0 on every list, the MeetingProduct list included, so none of the
                ' related collections has to hold an item.
                .Relationship.MinOccurs = 0
                ' Every list whose Type is itself a collection uses MaxOccurs 0. Lists holding a
                ' single item use 1.
                .Relationship.MaxOccurs = 0
                ' Most lists use Cascading. ParentProductInfo, PricingList, SubProductsWithParent
                ' and SubsystemRateDefaults use Prerequisite instead.
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                ' Parent tracks pair on ProductId alone. Session tracks below also pair on the
                ' parent id.
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piMeetingParentProductTracks)

            Dim piMeetingSessionProductTracks As New ListPropertyInfo
            With piMeetingSessionProductTracks
                .Name = "MeetingSessionProductTracks"
                .Type = GetType(MeetingSessionProductTracks)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Meeting Session Product Tracks"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(MeetingSessionProductTracks)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
                ' This list needs two pairs, ProductId and the meeting row's ParentProductID. The
                ' target property is spelled ParentProductId. Names here are matched to the target
                ' collection as written.
                .Relationship.Add(New RelationshipPair("ParentProductID", "ParentProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piMeetingSessionProductTracks)

            Dim piParentProductLocations As New ListPropertyInfo
            With piParentProductLocations
                .Name = "ParentProductLocations"
                .Type = GetType(MeetingProductLocations)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Parent Product Locations"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(MeetingProductLocations)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                ' The source side is the meeting row's ParentProductID, not this row's ProductId.
                ' Locations are keyed by the parent meeting's product id, so sessions under one
                ' parent see the same list.
                .Relationship.Add(New RelationshipPair("ParentProductID", "ProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piParentProductLocations)

            Dim piRequirementInventories As New ListPropertyInfo
            With piRequirementInventories
                .Name = "RequirementInventories"
                .Type = GetType(MeetingRequirementInventories)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Requirement Inventories"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(MeetingRequirementInventories)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                ' Requirement inventories are keyed the same way as ParentProductLocations. The
                ' meeting row's ParentProductID is matched to the child's ProductId.
                .Relationship.Add(New RelationshipPair("ParentProductID", "ProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piRequirementInventories)

            ' RoomScheduleDetails and RoomScheduleMasters are separate collections, each keyed on
            ' ProductId alone. Nothing in this schema links a detail to a master.
            Dim piRoomScheduleDetails As New ListPropertyInfo
            With piRoomScheduleDetails
                .Name = "RoomScheduleDetails"
                .Type = GetType(MeetingRoomScheduleDetails)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Room Schedule Details"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(MeetingRoomScheduleDetails)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piRoomScheduleDetails)

            Dim piRoomScheduleMasters As New ListPropertyInfo
            With piRoomScheduleMasters
                .Name = "RoomScheduleMasters"
                .Type = GetType(MeetingRoomScheduleMasters)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Room Schedule Masters"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(MeetingRoomScheduleMasters)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piRoomScheduleMasters)

            ' From Accounts on, most targets are named with full namespaces under ProductInfo or
            ' MembershipInfo. The MeetingInfo collections above, and MeetingProduct at the end,
            ' are named directly.
            Dim piAccounts As New ListPropertyInfo
            With piAccounts
                .Name = "Accounts"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductAccounts)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Accounts"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductAccounts)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piAccounts)

            Dim piCancellationFees As New ListPropertyInfo
            With piCancellationFees
                .Name = "CancellationFees"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductCancelFees)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "ProductCancelFees"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductCancelFees)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piCancellationFees)
            Dim piComponents As New ListPropertyInfo
            With piComponents
                .Name = "Components"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductComponents)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Components"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductComponents)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piComponents)
            Dim piMembershipProduct As New ListPropertyInfo
            With piMembershipProduct
                .Name = "MembershipProduct"
                .Type = GetType(Milerel.API.Generated.MembershipInfo.MembershipProduct)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Membership Product"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.MembershipInfo.MembershipProducts)
                .Relationship.MinOccurs = 0
                ' MaxOccurs 1 is used where Type is the single item class, here MembershipProduct.
                ' TargetCollectionInterface is still the plural collection. The same pattern holds
                ' for ParentProductInfo, ProductClassText, ProductSeo, WebControl and
                ' MeetingProduct.
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
                ' The second pair maps ParentProduct to the membership row's MemberGroup. Its
                ' third argument is False while every other pair in this schema passes True. Keep
                ' the two pairs in this form.
                .Relationship.Add(New RelationshipPair("ParentProduct", "MemberGroup", False, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piMembershipProduct)
            Dim piParentProductInfo As New ListPropertyInfo
            With piParentProductInfo
                .Name = "ParentProductInfo"
                .Type = GetType(Milerel.API.Generated.ProductInfo.Product)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Parent Product Info"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                ' This is a CompositeReference, not a Composition. It points at a product row
                ' rather than owning one. At most one row is expected.
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("Subsystem", "Subsystem", True, ValuePropogationFlags.Copy))
                ' The pairs below match the product whose ProductCode equals this row's
                ' ParentProduct. That product must also have ParentProduct equal to it and share
                ' the Subsystem. With ParentProduct "X", only a product coded "X" whose own parent
                ' is "X" qualifies.
                .Relationship.Add(New RelationshipPair("ParentProduct", "ProductCode", True, ValuePropogationFlags.Copy))
                ' This pair also maps ParentProduct to ParentProduct, so the target is the product
                ' that is its own parent. Dropping this pair would widen the match to any product
                ' with that code in the subsystem.
                .Relationship.Add(New RelationshipPair("ParentProduct", "ParentProduct", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piParentProductInfo)
            Dim piPaymentSchedules As New ListPropertyInfo
            With piPaymentSchedules
                .Name = "PaymentSchedules"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductPaymentSchedules)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Payment Schedules"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductPaymentSchedules)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piPaymentSchedules)
            Dim piPricingList As New ListPropertyInfo
            With piPricingList
                .Name = "PricingList"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductPricingList)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "PricingList"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductPricingList)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                ' PricingList is a CompositeReference even though it pairs on ProductId. The other
                ' ProductId-keyed lists, such as Accounts and PaymentSchedules, are Composition.
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piPricingList)
            Dim piProductClassText As New ListPropertyInfo
            With piProductClassText
                .Name = "ProductClassText"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductClassText)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Product Class Text"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductClassTextList)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("Subsystem", "Subsystem", True, ValuePropogationFlags.Copy))
                ' Class text is keyed by Subsystem and ProductClassCode, not by ProductId.
                ' Products of the same subsystem and class resolve to the same text row. It
                ' relates to UseProductClassConfTextFlag and OrderConfText above.
                .Relationship.Add(New RelationshipPair("ProductClassCode", "ProductClassCode", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piProductClassText)
            ' ProductSeo and WebControl are the only lists that set no Caption. Both hold at most
            ' one item keyed on ProductId.
            Dim piProductSeo As New ListPropertyInfo
            With piProductSeo
                .Name = "ProductSeo"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductSeo)
                .PropertyType = PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductSeoList)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piProductSeo)
            ' RateCodes, Relations and RevenueDistributionMasters are Cascading collections with
            ' no upper bound, each keyed on ProductId alone.
            Dim piRateCodes As New ListPropertyInfo
            With piRateCodes
                .Name = "RateCodes"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductRateCodes)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "RateCodes"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductRateCodes)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piRateCodes)
            Dim piRelations As New ListPropertyInfo
            With piRelations
                .Name = "Relations"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductRelations)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Product Relations"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductRelations)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piRelations)
            Dim piRevenueDistributionMasters As New ListPropertyInfo
            With piRevenueDistributionMasters
                .Name = "RevenueDistributionMasters"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductRevenueDistributionMasters)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Revenue Distribution Masters"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductRevenueDistributionMasters)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piRevenueDistributionMasters)
            Dim piSubProductsWithParent As New ListPropertyInfo
            With piSubProductsWithParent
                .Name = "SubProductsWithParent"
                .Type = GetType(Milerel.API.Generated.ProductInfo.Products)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Sub Products With Parent"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                ' There is no pair on ProductId, so membership depends only on ParentProduct and
                ' Subsystem. Both of those are read-only on update, so the set this row matches
                ' does not shift after insert.
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                ' The list matches every product in the same Subsystem with the same
                ' ParentProduct. This row matches itself. So does the parent product, whose
                ' ParentProduct is its own code.
                .Relationship.Add(New RelationshipPair("ParentProduct", "ParentProduct", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("Subsystem", "Subsystem", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piSubProductsWithParent)
            Dim piSubsystemRateDefaults As New ListPropertyInfo
            With piSubsystemRateDefaults
                .Name = "SubsystemRateDefaults"
                .Type = GetType(Milerel.API.Generated.ProductInfo.RateStructureDefaultRates)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Subsystem Rate Defaults"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.RateStructureDefaultRates)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                ' Rate defaults are keyed by organization, unit and subsystem, not by product.
                ' Many products share the same rows, and this is a reference rather than an owned
                ' list.
                .Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("Subsystem", "Subsystem", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piSubsystemRateDefaults)
            Dim piWebControl As New ListPropertyInfo
            With piWebControl
                .Name = "WebControl"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductWebControl)
                .PropertyType = PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductWebControls)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piWebControl)

            Dim piMeetingProduct As New ListPropertyInfo
            With piMeetingProduct
                .Name = "MeetingProduct"
                .Type = GetType(MeetingProduct)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Meeting Product"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(MeetingProducts)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                ' AutoInsert and AutoDelete tie the MeetingProduct row to this product row. That
                ' row holds every property marked with ParentObject "MeetingProduct" above, so
                ' those values have a row to land in. Its only pair is ProductId, so it relies on
                ' the id that is generated upfront.
                .Relationship.AutoInsert = True
                ' No other list sets AutoInsert or AutoDelete. Every other related collection
                ' leaves both unset.
                .Relationship.AutoDelete = True
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            End With

            objSchema.Add(piMeetingProduct)

            ' The schema is registered only after every property and list has been added.
            Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

    End Class
End Namespace
