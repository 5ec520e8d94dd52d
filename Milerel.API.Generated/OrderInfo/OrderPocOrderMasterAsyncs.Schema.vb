Option Explicit On
Imports System.ComponentModel
Imports Milerel.API.Core
Imports System
Imports TIMSS
Imports TIMSS.Enumerations

Namespace OrderInfo

    ''' <summary>Collection for <see cref="OrderPocOrderMasterAsync">OrderPocOrderMasterAsync business objects</see>.</summary>
    ''' <seealso cref="Milerel.API.Generated.OrderInfo.OrderPocOrderMasterAsync">OrderPocOrderMasterAsync</seealso>
    Partial Public Class OrderPocOrderMasterAsyncs
        
        ''' <summary>
        ''' A null or empty argument falls back to the defaults below: the list type's full name and
        ''' a fixed caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' The entry and exit debug messages bracket the whole build. A log that has the entry
            ' line but no exit line points to a failure partway through, such as one of the three
            ' customer id length lookups throwing.
            _logger.Debug("Entering InitializeSchema")
            ' A new Schema is made on every call, so repeated calls build separate schema objects
            ' rather than amending one. Each is filled with all of its columns before it is
            ' registered at the end of the method.
            Dim itemSchema As Schema = New Schema
            ' Only Nothing and the empty string fall back. A string of spaces such as "  " is
            ' neither, so it passes this test and becomes the schema name unchanged.
            If Not (String.IsNullOrEmpty(strFullName)) Then
                itemSchema.Name = strFullName
            Else
                ' The fallback name is whatever _List.FullName holds when this method runs. It is
                ' neither trimmed nor checked here.
                itemSchema.Name = _List.FullName
            End If
            ' The caption test works like the name test: a caption of only spaces is kept as
            ' given, and only Nothing or "" selects the fixed caption below.
            If Not (String.IsNullOrEmpty(strItemCaption)) Then
                itemSchema.ItemCaption = strItemCaption
            Else
                ' The fixed caption is a spaced-out form of the business object's name. It has no
                ' effect on the table or column mapping, which comes from TableName and the
                ' ColumnName values.
                itemSchema.ItemCaption = "Order Poc Order Master Async"
            End If
            ' Each ColumnName below must name a column of this table. Each Name is the property
            ' name that callers filter on.
            itemSchema.TableName = "ORD_POC_ORDER_MASTER_ASYNC"
            ' This flag and the object type below are schema-wide settings, set once before any
            ' column is added. None of the column blocks that follow changes them.
            itemSchema.UsePrimarySearchGroup = true
            ' The schema is declared against a database table, matching the TableName set just
            ' above, rather than against another kind of database object.
            itemSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            'Schema.PropertyInfoList
            Dim AddedByPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' AddedBy and AddedOn are required, but ChangedBy and ChangedOn are not. A record that
            ' was never changed therefore has no change audit values.
            AddedByPropertyInfo.Name = "AddedBy"
            ' ColumnName is the physical column and Name is the property, and the two often
            ' differ, as with ADDOPER here or XRATE and ORDER_NO below. A change to either side
            ' has to keep the pair consistent, or the property no longer maps to the intended
            ' column.
            AddedByPropertyInfo.ColumnName = "ADDOPER"
            ' String columns declare System.String and the five date columns declare
            ' System.DateTime. Type is set explicitly in each block rather than being taken from
            ' the PropertyInfo class the block uses.
            AddedByPropertyInfo.Type = GetType(String)
            ' PropertyType is Value on all 39 columns, so no column in this schema is declared as
            ' any other kind of property.
            AddedByPropertyInfo.PropertyType = PropertyTypeEnum.Value
            AddedByPropertyInfo.Caption = "Added By"
            ' IsValueType is True on all 39 columns, strings included, although System.String is a
            ' reference type in .NET. This flag therefore does not follow the CLR's own value-type
            ' rule.
            AddedByPropertyInfo.IsValueType = true
            ' Required columns, 26 of the 39, are marked one by one. A block that leaves out this
            ' line leaves its column optional, which is how the other 13 columns, such as Batch
            ' and ChangedBy, end up optional.
            AddedByPropertyInfo.IsRequired = true
            ' IsNumberGeneratedUpfront is False on every column, the key column included, so this
            ' schema marks no value as generated ahead of time.
            AddedByPropertyInfo.IsNumberGeneratedUpfront = false
            ' Unicode is False on every column, so none of the string columns is declared as a
            ' Unicode column in this schema.
            AddedByPropertyInfo.Unicode = false
            ' AddedBy and ChangedBy share the USER_ID type reference and the same 20-character
            ' limit, so a user id that fits one fits the other.
            AddedByPropertyInfo.TypeRef = "USER_ID"
            ' Every column gets the Private access modifier. No column in this schema is given any
            ' other modifier.
            AddedByPropertyInfo.AccessModifier = AccessModifiers.Private
            ' MinLength is 0 on every string column, so the length settings here only cap values
            ' from above. With MaxLength 20, a 21-character user id is over the limit.
            AddedByPropertyInfo.MinLength = 0
            AddedByPropertyInfo.MaxLength = 20
            ' Columns are added in alphabetical order of their Name, from AddedBy to
            ' ShipSubCustomerId, which shows where a new column would fit in the sequence.
            itemSchema.Add(AddedByPropertyInfo)
            ' Date columns use DateValuePropertyInfo and never set MinLength or MaxLength. Only
            ' the string columns carry length limits.
            Dim AddedOnPropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
            AddedOnPropertyInfo.Name = "AddedOn"
            ' ADDDATE pairs with ADDOPER, but the two are set up independently: the date has a
            ' default, while the required user id has none and has to come from the caller.
            AddedOnPropertyInfo.ColumnName = "ADDDATE"
            AddedOnPropertyInfo.Type = GetType(System.DateTime)
            AddedOnPropertyInfo.PropertyType = PropertyTypeEnum.Value
            AddedOnPropertyInfo.Caption = "Added On"
            AddedOnPropertyInfo.IsValueType = true
            AddedOnPropertyInfo.IsRequired = true
            AddedOnPropertyInfo.IsNumberGeneratedUpfront = false
            AddedOnPropertyInfo.Unicode = false
            ' All five date columns share the datetime type reference: AddedOn, ChangedOn,
            ' ExchangeRateDate, OrderDate and ProcessedToProductionDate.
            AddedOnPropertyInfo.TypeRef = "datetime"
            AddedOnPropertyInfo.AccessModifier = AccessModifiers.Private
            ' Today.Date is read once, when this schema is built, not when a record is added, and
            ' its time part is midnight. If the same schema is still used after midnight, new
            ' records get the earlier day.
            AddedOnPropertyInfo.DefaultValue = System.DateTime.Today.Date
            ' AddedOn is one of only four columns with a DefaultValue. The others are
            ' ConcurrencyId with "0", CurrencyCode with "USD" and ProcessedToProductionFlag with
            ' "N", and each default matches its column's declared Type.
            itemSchema.Add(AddedOnPropertyInfo)
            Dim ApplicationPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' Application is one of four varchar columns, and their limits differ: 30 here, 12 for
            ' CCTransactionId, 20 for CheckReference and 80 for OrderRejectReason.
            ApplicationPropertyInfo.Name = "Application"
            ApplicationPropertyInfo.ColumnName = "APPLICATION"
            ApplicationPropertyInfo.Type = GetType(String)
            ApplicationPropertyInfo.PropertyType = PropertyTypeEnum.Value
            ApplicationPropertyInfo.Caption = "Application"
            ApplicationPropertyInfo.IsValueType = true
            ApplicationPropertyInfo.IsRequired = true
            ApplicationPropertyInfo.IsNumberGeneratedUpfront = false
            ApplicationPropertyInfo.Unicode = false
            ' Application is required, allows up to 30 characters and has no default here, so a
            ' caller has to supply it.
            ApplicationPropertyInfo.TypeRef = "varchar"
            ApplicationPropertyInfo.AccessModifier = AccessModifiers.Private
            ApplicationPropertyInfo.MinLength = 0
            ApplicationPropertyInfo.MaxLength = 30
            itemSchema.Add(ApplicationPropertyInfo)
            Dim BatchPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            BatchPropertyInfo.Name = "Batch"
            ' BATCH uses the BATCH_ID type reference with a 10-character limit, so a batch value
            ' of 11 characters such as "ABCDEFGHIJK" is over the limit.
            BatchPropertyInfo.ColumnName = "BATCH"
            BatchPropertyInfo.Type = GetType(String)
            BatchPropertyInfo.PropertyType = PropertyTypeEnum.Value
            BatchPropertyInfo.Caption = "Batch"
            BatchPropertyInfo.IsValueType = true
            ' IsRequired is never set for Batch, so the batch column is optional.
            BatchPropertyInfo.IsNumberGeneratedUpfront = false
            BatchPropertyInfo.Unicode = false
            BatchPropertyInfo.TypeRef = "BATCH_ID"
            BatchPropertyInfo.AccessModifier = AccessModifiers.Private
            BatchPropertyInfo.MinLength = 0
            BatchPropertyInfo.MaxLength = 10
            itemSchema.Add(BatchPropertyInfo)
            Dim BillAddressIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            BillAddressIdPropertyInfo.Name = "BillAddressId"
            ' BillAddressId is one of four NUMERIC_ID columns, with ShipAddressId,
            ' OrderMasterAsyncId and ReceiptNumber. All four are capped at 9 characters, but only
            ' ReceiptNumber is optional.
            BillAddressIdPropertyInfo.ColumnName = "BILL_ADDRESS_ID"
            BillAddressIdPropertyInfo.Type = GetType(String)
            BillAddressIdPropertyInfo.PropertyType = PropertyTypeEnum.Value
            BillAddressIdPropertyInfo.Caption = "Bill Address Id"
            BillAddressIdPropertyInfo.IsValueType = true
            BillAddressIdPropertyInfo.IsRequired = true
            BillAddressIdPropertyInfo.IsNumberGeneratedUpfront = false
            BillAddressIdPropertyInfo.Unicode = false
            ' Address ids use NUMERIC_ID but are held as strings of at most 9 characters, so the
            ' largest id that fits is "999999999".
            BillAddressIdPropertyInfo.TypeRef = "NUMERIC_ID"
            BillAddressIdPropertyInfo.AccessModifier = AccessModifiers.Private
            BillAddressIdPropertyInfo.MinLength = 0
            BillAddressIdPropertyInfo.MaxLength = 9
            itemSchema.Add(BillAddressIdPropertyInfo)
            Dim BillAddressTypeCodePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' Address type, customer class and customer status codes on the bill side are all
            ' required and use CODE_CODE. The ship side further down repeats the same three codes
            ' with the same settings.
            BillAddressTypeCodePropertyInfo.Name = "BillAddressTypeCode"
            BillAddressTypeCodePropertyInfo.ColumnName = "BILL_ADDRESS_TYPE_CODE"
            BillAddressTypeCodePropertyInfo.Type = GetType(String)
            BillAddressTypeCodePropertyInfo.PropertyType = PropertyTypeEnum.Value
            ' Captions drop the Code suffix, as in "Bill Address Type" here, and CurrencyCode is
            ' captioned just "Currency". A caption therefore cannot be relied on to recover the
            ' property Name.
            BillAddressTypeCodePropertyInfo.Caption = "Bill Address Type"
            BillAddressTypeCodePropertyInfo.IsValueType = true
            BillAddressTypeCodePropertyInfo.IsRequired = true
            BillAddressTypeCodePropertyInfo.IsNumberGeneratedUpfront = false
            BillAddressTypeCodePropertyInfo.Unicode = false
            ' Every code column typed CODE_CODE in this schema shares the same 24-character limit.
            BillAddressTypeCodePropertyInfo.TypeRef = "CODE_CODE"
            BillAddressTypeCodePropertyInfo.AccessModifier = AccessModifiers.Private
            BillAddressTypeCodePropertyInfo.MinLength = 0
            BillAddressTypeCodePropertyInfo.MaxLength = 24
            itemSchema.Add(BillAddressTypeCodePropertyInfo)
            Dim BillCustomerClassCodePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            BillCustomerClassCodePropertyInfo.Name = "BillCustomerClassCode"
            ' BILL_CUSTOMER_CLASS_CODE is one of ten CODE_CODE columns, and all ten are required,
            ' so a new record needs every one of these codes filled to meet this schema's required
            ' rules.
            BillCustomerClassCodePropertyInfo.ColumnName = "BILL_CUSTOMER_CLASS_CODE"
            BillCustomerClassCodePropertyInfo.Type = GetType(String)
            BillCustomerClassCodePropertyInfo.PropertyType = PropertyTypeEnum.Value
            BillCustomerClassCodePropertyInfo.Caption = "Bill Customer Class"
            BillCustomerClassCodePropertyInfo.IsValueType = true
            BillCustomerClassCodePropertyInfo.IsRequired = true
            BillCustomerClassCodePropertyInfo.IsNumberGeneratedUpfront = false
            BillCustomerClassCodePropertyInfo.Unicode = false
            BillCustomerClassCodePropertyInfo.TypeRef = "CODE_CODE"
            BillCustomerClassCodePropertyInfo.AccessModifier = AccessModifiers.Private
            BillCustomerClassCodePropertyInfo.MinLength = 0
            BillCustomerClassCodePropertyInfo.MaxLength = 24
            itemSchema.Add(BillCustomerClassCodePropertyInfo)
            Dim BillCustomerStatusCodePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            BillCustomerStatusCodePropertyInfo.Name = "BillCustomerStatusCode"
            BillCustomerStatusCodePropertyInfo.ColumnName = "BILL_CUSTOMER_STATUS_CODE"
            BillCustomerStatusCodePropertyInfo.Type = GetType(String)
            BillCustomerStatusCodePropertyInfo.PropertyType = PropertyTypeEnum.Value
            BillCustomerStatusCodePropertyInfo.Caption = "Bill Customer Status"
            BillCustomerStatusCodePropertyInfo.IsValueType = true
            BillCustomerStatusCodePropertyInfo.IsRequired = true
            BillCustomerStatusCodePropertyInfo.IsNumberGeneratedUpfront = false
            BillCustomerStatusCodePropertyInfo.Unicode = false
            BillCustomerStatusCodePropertyInfo.TypeRef = "CODE_CODE"
            BillCustomerStatusCodePropertyInfo.AccessModifier = AccessModifiers.Private
            BillCustomerStatusCodePropertyInfo.MinLength = 0
            BillCustomerStatusCodePropertyInfo.MaxLength = 24
            itemSchema.Add(BillCustomerStatusCodePropertyInfo)
            Dim BillMasterCustomerIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            BillMasterCustomerIdPropertyInfo.Name = "BillMasterCustomerId"
            ' The bill customer is identified by a master id plus a sub id. Both parts are
            ' optional here, unlike the payor pair, which is required.
            BillMasterCustomerIdPropertyInfo.ColumnName = "BILL_MASTER_CUSTOMER_ID"
            BillMasterCustomerIdPropertyInfo.Type = GetType(String)
            BillMasterCustomerIdPropertyInfo.PropertyType = PropertyTypeEnum.Value
            BillMasterCustomerIdPropertyInfo.Caption = "Bill Master Customer Id"
            BillMasterCustomerIdPropertyInfo.IsValueType = true
            ' The bill master customer id is optional, while the bill address id and the bill
            ' address, class and status codes above are all required.
            BillMasterCustomerIdPropertyInfo.IsNumberGeneratedUpfront = false
            BillMasterCustomerIdPropertyInfo.Unicode = false
            ' CUSTOMER_ID is the type reference of the bill, payor and ship master ids. These
            ' three are the only columns whose MaxLength is not a fixed number in this code.
            BillMasterCustomerIdPropertyInfo.TypeRef = "CUSTOMER_ID"
            BillMasterCustomerIdPropertyInfo.AccessModifier = AccessModifiers.Private
            BillMasterCustomerIdPropertyInfo.MinLength = 0
            ' The length limit comes from the cached CUS / CUSTOMER_ID_LENGTH application
            ' parameter and is read every time the schema is built. CInt turns a value such as
            ' "12" into 12 and throws InvalidCastException on a value that is not numeric. The
            ' payor and ship master customer ids read the same parameter, so all three limits stay
            ' equal.
            BillMasterCustomerIdPropertyInfo.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(),"CUS","CUSTOMER_ID_LENGTH").ParameterValue)
            itemSchema.Add(BillMasterCustomerIdPropertyInfo)
            Dim BillSubCustomerIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            BillSubCustomerIdPropertyInfo.Name = "BillSubCustomerId"
            ' BILL_SUB_CUSTOMER_ID is optional like the master id. The schema has no rule that
            ' ties the two together, so either part of the bill customer can be left empty on its
            ' own.
            BillSubCustomerIdPropertyInfo.ColumnName = "BILL_SUB_CUSTOMER_ID"
            BillSubCustomerIdPropertyInfo.Type = GetType(String)
            BillSubCustomerIdPropertyInfo.PropertyType = PropertyTypeEnum.Value
            BillSubCustomerIdPropertyInfo.Caption = "Bill Sub Customer Id"
            BillSubCustomerIdPropertyInfo.IsValueType = true
            BillSubCustomerIdPropertyInfo.IsNumberGeneratedUpfront = false
            BillSubCustomerIdPropertyInfo.Unicode = false
            ' SUB_SEQUENCE is the type reference of all three sub customer ids, for bill, payor
            ' and ship, and each of them is capped at 5 characters.
            BillSubCustomerIdPropertyInfo.TypeRef = "SUB_SEQUENCE"
            BillSubCustomerIdPropertyInfo.AccessModifier = AccessModifiers.Private
            BillSubCustomerIdPropertyInfo.MinLength = 0
            ' Sub-customer ids are capped at 5 characters, separately from the configured master
            ' customer id length.
            BillSubCustomerIdPropertyInfo.MaxLength = 5
            itemSchema.Add(BillSubCustomerIdPropertyInfo)
            Dim CCTransactionIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            CCTransactionIdPropertyInfo.Name = "CCTransactionId"
            ' The physical column name is shortened to CC_TXN_ID while the property name is
            ' spelled out, so filters have to use CCTransactionId, not the column name.
            CCTransactionIdPropertyInfo.ColumnName = "CC_TXN_ID"
            CCTransactionIdPropertyInfo.Type = GetType(String)
            CCTransactionIdPropertyInfo.PropertyType = PropertyTypeEnum.Value
            CCTransactionIdPropertyInfo.Caption = "CC Transaction Id"
            CCTransactionIdPropertyInfo.IsValueType = true
            CCTransactionIdPropertyInfo.IsNumberGeneratedUpfront = false
            CCTransactionIdPropertyInfo.Unicode = false
            CCTransactionIdPropertyInfo.TypeRef = "varchar"
            CCTransactionIdPropertyInfo.AccessModifier = AccessModifiers.Private
            CCTransactionIdPropertyInfo.MinLength = 0
            ' The card transaction id is optional and limited to 12 characters.
            CCTransactionIdPropertyInfo.MaxLength = 12
            itemSchema.Add(CCTransactionIdPropertyInfo)
            Dim ChangedByPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            ChangedByPropertyInfo.Name = "ChangedBy"
            ' MODOPER and MODDATE hold the change audit pair, mirroring ADDOPER and ADDDATE for
            ' the add pair.
            ChangedByPropertyInfo.ColumnName = "MODOPER"
            ChangedByPropertyInfo.Type = GetType(String)
            ChangedByPropertyInfo.PropertyType = PropertyTypeEnum.Value
            ChangedByPropertyInfo.Caption = "Changed By"
            ChangedByPropertyInfo.IsValueType = true
            ChangedByPropertyInfo.IsNumberGeneratedUpfront = false
            ChangedByPropertyInfo.Unicode = false
            ChangedByPropertyInfo.TypeRef = "USER_ID"
            ChangedByPropertyInfo.AccessModifier = AccessModifiers.Private
            ChangedByPropertyInfo.MinLength = 0
            ChangedByPropertyInfo.MaxLength = 20
            itemSchema.Add(ChangedByPropertyInfo)
            Dim ChangedOnPropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
            ChangedOnPropertyInfo.Name = "ChangedOn"
            ChangedOnPropertyInfo.ColumnName = "MODDATE"
            ChangedOnPropertyInfo.Type = GetType(System.DateTime)
            ChangedOnPropertyInfo.PropertyType = PropertyTypeEnum.Value
            ChangedOnPropertyInfo.Caption = "Changed On"
            ChangedOnPropertyInfo.IsValueType = true
            ' ChangedOn has no default, unlike AddedOn, so it is only set when a caller sets it.
            ChangedOnPropertyInfo.IsNumberGeneratedUpfront = false
            ChangedOnPropertyInfo.Unicode = false
            ChangedOnPropertyInfo.TypeRef = "datetime"
            ChangedOnPropertyInfo.AccessModifier = AccessModifiers.Private
            itemSchema.Add(ChangedOnPropertyInfo)
            Dim CheckReferencePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            CheckReferencePropertyInfo.Name = "CheckReference"
            ' CheckReference is an optional varchar of at most 20 characters with no default, so
            ' it stays unset unless a caller fills it.
            CheckReferencePropertyInfo.ColumnName = "CHECK_REFERENCE"
            CheckReferencePropertyInfo.Type = GetType(String)
            CheckReferencePropertyInfo.PropertyType = PropertyTypeEnum.Value
            CheckReferencePropertyInfo.Caption = "Check Reference"
            CheckReferencePropertyInfo.IsValueType = true
            CheckReferencePropertyInfo.IsNumberGeneratedUpfront = false
            CheckReferencePropertyInfo.Unicode = false
            CheckReferencePropertyInfo.TypeRef = "varchar"
            CheckReferencePropertyInfo.AccessModifier = AccessModifiers.Private
            CheckReferencePropertyInfo.MinLength = 0
            CheckReferencePropertyInfo.MaxLength = 20
            itemSchema.Add(CheckReferencePropertyInfo)
            Dim ConcurrencyIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            ConcurrencyIdPropertyInfo.Name = "ConcurrencyId"
            ' CONCURRENCY_ID uses a type reference of the same name. Its 9-character cap equals
            ' that of the NUMERIC_ID columns, so "999999999" is the longest value that fits.
            ConcurrencyIdPropertyInfo.ColumnName = "CONCURRENCY_ID"
            ConcurrencyIdPropertyInfo.Type = GetType(String)
            ConcurrencyIdPropertyInfo.PropertyType = PropertyTypeEnum.Value
            ConcurrencyIdPropertyInfo.Caption = "Concurrency Id"
            ConcurrencyIdPropertyInfo.IsValueType = true
            ' The concurrency id is a required string, not a number. New records start at "0", and
            ' the value may be at most 9 characters long.
            ConcurrencyIdPropertyInfo.IsRequired = true
            ConcurrencyIdPropertyInfo.IsNumberGeneratedUpfront = false
            ConcurrencyIdPropertyInfo.Unicode = false
            ConcurrencyIdPropertyInfo.TypeRef = "CONCURRENCY_ID"
            ConcurrencyIdPropertyInfo.AccessModifier = AccessModifiers.Private
            ' The default "0" is a string because the column's Type is String. An Integer 0 would
            ' not match the declared Type.
            ConcurrencyIdPropertyInfo.DefaultValue = "0"
            ConcurrencyIdPropertyInfo.MinLength = 0
            ConcurrencyIdPropertyInfo.MaxLength = 9
            itemSchema.Add(ConcurrencyIdPropertyInfo)
            Dim CurrencyCodePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            CurrencyCodePropertyInfo.Name = "CurrencyCode"
            ' CURRENCY_CODE is required, and the "USD" default set below lets a new record meet
            ' that rule without the caller naming a currency. A 7-character code would exceed the
            ' 6-character limit.
            CurrencyCodePropertyInfo.ColumnName = "CURRENCY_CODE"
            CurrencyCodePropertyInfo.Type = GetType(String)
            CurrencyCodePropertyInfo.PropertyType = PropertyTypeEnum.Value
            CurrencyCodePropertyInfo.Caption = "Currency"
            CurrencyCodePropertyInfo.IsValueType = true
            CurrencyCodePropertyInfo.IsRequired = true
            CurrencyCodePropertyInfo.IsNumberGeneratedUpfront = false
            CurrencyCodePropertyInfo.Unicode = false
            CurrencyCodePropertyInfo.TypeRef = "CURRENCY"
            CurrencyCodePropertyInfo.AccessModifier = AccessModifiers.Private
            ' New records default to "USD", and the column allows up to 6 characters.
            CurrencyCodePropertyInfo.DefaultValue = "USD"
            CurrencyCodePropertyInfo.MinLength = 0
            CurrencyCodePropertyInfo.MaxLength = 6
            itemSchema.Add(CurrencyCodePropertyInfo)
            Dim ExchangeRatePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            ExchangeRatePropertyInfo.Name = "ExchangeRate"
            ' XRATE is a required column with no default, so every record needs an explicit rate
            ' string from the caller.
            ExchangeRatePropertyInfo.ColumnName = "XRATE"
            ' The exchange rate is stored as a string of at most 9 characters, with the decimal
            ' point counted. "1.2345678" fits, while "12.3456789" (10 characters) does not.
            ExchangeRatePropertyInfo.Type = GetType(String)
            ExchangeRatePropertyInfo.PropertyType = PropertyTypeEnum.Value
            ExchangeRatePropertyInfo.Caption = "Exchange Rate"
            ExchangeRatePropertyInfo.IsValueType = true
            ExchangeRatePropertyInfo.IsRequired = true
            ExchangeRatePropertyInfo.IsNumberGeneratedUpfront = false
            ExchangeRatePropertyInfo.Unicode = false
            ' EXCHANGE_RATE is the type reference of this column only. The schema applies no
            ' numeric format to it beyond the 9-character cap.
            ExchangeRatePropertyInfo.TypeRef = "EXCHANGE_RATE"
            ExchangeRatePropertyInfo.AccessModifier = AccessModifiers.Private
            ExchangeRatePropertyInfo.MinLength = 0
            ExchangeRatePropertyInfo.MaxLength = 9
            itemSchema.Add(ExchangeRatePropertyInfo)
            Dim ExchangeRateDatePropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
            ExchangeRateDatePropertyInfo.Name = "ExchangeRateDate"
            ' XRATE_DATE and XRATE are both required by this schema, so a record that meets its
            ' required rules carries both a rate and the date of that rate.
            ExchangeRateDatePropertyInfo.ColumnName = "XRATE_DATE"
            ExchangeRateDatePropertyInfo.Type = GetType(System.DateTime)
            ExchangeRateDatePropertyInfo.PropertyType = PropertyTypeEnum.Value
            ExchangeRateDatePropertyInfo.Caption = "Exchange Rate Date"
            ExchangeRateDatePropertyInfo.IsValueType = true
            ' ExchangeRateDate and OrderDate are required, yet unlike AddedOn no default is given
            ' for them here, so the caller must provide both.
            ExchangeRateDatePropertyInfo.IsRequired = true
            ExchangeRateDatePropertyInfo.IsNumberGeneratedUpfront = false
            ExchangeRateDatePropertyInfo.Unicode = false
            ExchangeRateDatePropertyInfo.TypeRef = "datetime"
            ExchangeRateDatePropertyInfo.AccessModifier = AccessModifiers.Private
            itemSchema.Add(ExchangeRateDatePropertyInfo)
            Dim OrderDatePropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
            OrderDatePropertyInfo.Name = "OrderDate"
            OrderDatePropertyInfo.ColumnName = "ORDER_DATE"
            OrderDatePropertyInfo.Type = GetType(System.DateTime)
            OrderDatePropertyInfo.PropertyType = PropertyTypeEnum.Value
            OrderDatePropertyInfo.Caption = "Order Date"
            OrderDatePropertyInfo.IsValueType = true
            OrderDatePropertyInfo.IsRequired = true
            OrderDatePropertyInfo.IsNumberGeneratedUpfront = false
            OrderDatePropertyInfo.Unicode = false
            OrderDatePropertyInfo.TypeRef = "datetime"
            OrderDatePropertyInfo.AccessModifier = AccessModifiers.Private
            itemSchema.Add(OrderDatePropertyInfo)
            Dim OrderMasterAsyncIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            OrderMasterAsyncIdPropertyInfo.Name = "OrderMasterAsyncId"
            ' ORDER_MASTER_ASYNC_ID is the key column. It is required, has no default and has
            ' IsNumberGeneratedUpfront set to False, so this schema itself supplies no key value.
            OrderMasterAsyncIdPropertyInfo.ColumnName = "ORDER_MASTER_ASYNC_ID"
            OrderMasterAsyncIdPropertyInfo.Type = GetType(String)
            OrderMasterAsyncIdPropertyInfo.PropertyType = PropertyTypeEnum.Value
            OrderMasterAsyncIdPropertyInfo.Caption = "Order Master Async Id"
            OrderMasterAsyncIdPropertyInfo.IsValueType = true
            OrderMasterAsyncIdPropertyInfo.IsRequired = true
            ' This column has KeyPosition 1 and no other column has a key position, so it alone
            ' forms the primary key. Fill(String) filters on this column only and relies on that.
            OrderMasterAsyncIdPropertyInfo.KeyPosition = 1
            OrderMasterAsyncIdPropertyInfo.IsNumberGeneratedUpfront = false
            OrderMasterAsyncIdPropertyInfo.Unicode = false
            OrderMasterAsyncIdPropertyInfo.TypeRef = "NUMERIC_ID"
            OrderMasterAsyncIdPropertyInfo.AccessModifier = AccessModifiers.Private
            OrderMasterAsyncIdPropertyInfo.MinLength = 0
            ' The key is held as a string of at most 9 characters, matching the other NUMERIC_ID
            ' columns.
            OrderMasterAsyncIdPropertyInfo.MaxLength = 9
            itemSchema.Add(OrderMasterAsyncIdPropertyInfo)
            Dim OrderNumberPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            OrderNumberPropertyInfo.Name = "OrderNumber"
            ' The column name ORDER_NO differs from the property name OrderNumber, and the type
            ' reference reuses the column name.
            OrderNumberPropertyInfo.ColumnName = "ORDER_NO"
            OrderNumberPropertyInfo.Type = GetType(String)
            OrderNumberPropertyInfo.PropertyType = PropertyTypeEnum.Value
            OrderNumberPropertyInfo.Caption = "Order Number"
            OrderNumberPropertyInfo.IsValueType = true
            ' The order number is optional and limited to 10 characters. Records are keyed on
            ' OrderMasterAsyncId, not on this column.
            OrderNumberPropertyInfo.IsNumberGeneratedUpfront = false
            OrderNumberPropertyInfo.Unicode = false
            OrderNumberPropertyInfo.TypeRef = "ORDER_NO"
            OrderNumberPropertyInfo.AccessModifier = AccessModifiers.Private
            OrderNumberPropertyInfo.MinLength = 0
            OrderNumberPropertyInfo.MaxLength = 10
            itemSchema.Add(OrderNumberPropertyInfo)
            Dim OrderRejectReasonPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            OrderRejectReasonPropertyInfo.Name = "OrderRejectReason"
            ' At 80 characters, the reject reason has the largest fixed MaxLength of all the
            ' columns here.
            OrderRejectReasonPropertyInfo.ColumnName = "ORDER_REJECT_REASON"
            OrderRejectReasonPropertyInfo.Type = GetType(String)
            OrderRejectReasonPropertyInfo.PropertyType = PropertyTypeEnum.Value
            OrderRejectReasonPropertyInfo.Caption = "Order Reject Reason"
            OrderRejectReasonPropertyInfo.IsValueType = true
            OrderRejectReasonPropertyInfo.IsNumberGeneratedUpfront = false
            OrderRejectReasonPropertyInfo.Unicode = false
            OrderRejectReasonPropertyInfo.TypeRef = "varchar"
            OrderRejectReasonPropertyInfo.AccessModifier = AccessModifiers.Private
            OrderRejectReasonPropertyInfo.MinLength = 0
            ' The reject reason is optional free text of up to 80 characters.
            OrderRejectReasonPropertyInfo.MaxLength = 80
            itemSchema.Add(OrderRejectReasonPropertyInfo)
            Dim OrderStatusCodePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            OrderStatusCodePropertyInfo.Name = "OrderStatusCode"
            OrderStatusCodePropertyInfo.ColumnName = "ORDER_STATUS_CODE"
            OrderStatusCodePropertyInfo.Type = GetType(String)
            OrderStatusCodePropertyInfo.PropertyType = PropertyTypeEnum.Value
            OrderStatusCodePropertyInfo.Caption = "Order Status"
            OrderStatusCodePropertyInfo.IsValueType = true
            ' The order status and the processing status further down are separate required code
            ' columns.
            OrderStatusCodePropertyInfo.IsRequired = true
            OrderStatusCodePropertyInfo.IsNumberGeneratedUpfront = false
            OrderStatusCodePropertyInfo.Unicode = false
            OrderStatusCodePropertyInfo.TypeRef = "CODE_CODE"
            OrderStatusCodePropertyInfo.AccessModifier = AccessModifiers.Private
            OrderStatusCodePropertyInfo.MinLength = 0
            OrderStatusCodePropertyInfo.MaxLength = 24
            itemSchema.Add(OrderStatusCodePropertyInfo)
            Dim OrganizationIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            OrganizationIdPropertyInfo.Name = "OrganizationId"
            ' ORG_ID and ORG_UNIT_ID are shortened forms of the property names OrganizationId and
            ' OrganizationUnitId.
            OrganizationIdPropertyInfo.ColumnName = "ORG_ID"
            OrganizationIdPropertyInfo.Type = GetType(String)
            OrganizationIdPropertyInfo.PropertyType = PropertyTypeEnum.Value
            OrganizationIdPropertyInfo.Caption = "Organization Id"
            OrganizationIdPropertyInfo.IsValueType = true
            OrganizationIdPropertyInfo.IsRequired = true
            OrganizationIdPropertyInfo.IsNumberGeneratedUpfront = false
            OrganizationIdPropertyInfo.Unicode = false
            OrganizationIdPropertyInfo.TypeRef = "ORG"
            OrganizationIdPropertyInfo.AccessModifier = AccessModifiers.Private
            OrganizationIdPropertyInfo.MinLength = 0
            ' The organization and organization unit columns both use the ORG type reference, are
            ' both required and are both limited to 8 characters.
            OrganizationIdPropertyInfo.MaxLength = 8
            itemSchema.Add(OrganizationIdPropertyInfo)
            Dim OrganizationUnitIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            OrganizationUnitIdPropertyInfo.Name = "OrganizationUnitId"
            OrganizationUnitIdPropertyInfo.ColumnName = "ORG_UNIT_ID"
            OrganizationUnitIdPropertyInfo.Type = GetType(String)
            OrganizationUnitIdPropertyInfo.PropertyType = PropertyTypeEnum.Value
            OrganizationUnitIdPropertyInfo.Caption = "Organization Unit Id"
            OrganizationUnitIdPropertyInfo.IsValueType = true
            ' OrganizationUnitId repeats OrganizationId's settings one for one, apart from its
            ' names and caption.
            OrganizationUnitIdPropertyInfo.IsRequired = true
            OrganizationUnitIdPropertyInfo.IsNumberGeneratedUpfront = false
            OrganizationUnitIdPropertyInfo.Unicode = false
            OrganizationUnitIdPropertyInfo.TypeRef = "ORG"
            OrganizationUnitIdPropertyInfo.AccessModifier = AccessModifiers.Private
            OrganizationUnitIdPropertyInfo.MinLength = 0
            OrganizationUnitIdPropertyInfo.MaxLength = 8
            itemSchema.Add(OrganizationUnitIdPropertyInfo)
            Dim PayorMasterCustomerIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            PayorMasterCustomerIdPropertyInfo.Name = "PayorMasterCustomerId"
            ' The payor is the only customer whose master and sub ids are both required. Its
            ' master id limit is read from the cache again below, with a new BusinessContext.
            PayorMasterCustomerIdPropertyInfo.ColumnName = "PAYOR_MASTER_CUSTOMER_ID"
            PayorMasterCustomerIdPropertyInfo.Type = GetType(String)
            PayorMasterCustomerIdPropertyInfo.PropertyType = PropertyTypeEnum.Value
            PayorMasterCustomerIdPropertyInfo.Caption = "Payor Master Customer Id"
            PayorMasterCustomerIdPropertyInfo.IsValueType = true
            ' The payor master and payor sub customer ids are both required. The bill and ship
            ' customer id pairs are both optional.
            PayorMasterCustomerIdPropertyInfo.IsRequired = true
            PayorMasterCustomerIdPropertyInfo.IsNumberGeneratedUpfront = false
            PayorMasterCustomerIdPropertyInfo.Unicode = false
            PayorMasterCustomerIdPropertyInfo.TypeRef = "CUSTOMER_ID"
            PayorMasterCustomerIdPropertyInfo.AccessModifier = AccessModifiers.Private
            PayorMasterCustomerIdPropertyInfo.MinLength = 0
            ' This is the same expression as for the bill master id. Any change to how the limit
            ' is read has to be made in all three places to keep the three columns alike.
            PayorMasterCustomerIdPropertyInfo.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(),"CUS","CUSTOMER_ID_LENGTH").ParameterValue)
            itemSchema.Add(PayorMasterCustomerIdPropertyInfo)
            Dim PayorSubCustomerIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            PayorSubCustomerIdPropertyInfo.Name = "PayorSubCustomerId"
            PayorSubCustomerIdPropertyInfo.ColumnName = "PAYOR_SUB_CUSTOMER_ID"
            PayorSubCustomerIdPropertyInfo.Type = GetType(String)
            PayorSubCustomerIdPropertyInfo.PropertyType = PropertyTypeEnum.Value
            PayorSubCustomerIdPropertyInfo.Caption = "Payor Sub Customer Id"
            PayorSubCustomerIdPropertyInfo.IsValueType = true
            PayorSubCustomerIdPropertyInfo.IsRequired = true
            PayorSubCustomerIdPropertyInfo.IsNumberGeneratedUpfront = false
            PayorSubCustomerIdPropertyInfo.Unicode = false
            PayorSubCustomerIdPropertyInfo.TypeRef = "SUB_SEQUENCE"
            PayorSubCustomerIdPropertyInfo.AccessModifier = AccessModifiers.Private
            PayorSubCustomerIdPropertyInfo.MinLength = 0
            PayorSubCustomerIdPropertyInfo.MaxLength = 5
            itemSchema.Add(PayorSubCustomerIdPropertyInfo)
            Dim ProcessedToProductionDatePropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
            ProcessedToProductionDatePropertyInfo.Name = "ProcessedToProductionDate"
            ' Apart from ChangedOn, PROCESSED_TO_PRODUCTION_DATE is the only optional date column.
            ' AddedOn, ExchangeRateDate and OrderDate are required.
            ProcessedToProductionDatePropertyInfo.ColumnName = "PROCESSED_TO_PRODUCTION_DATE"
            ProcessedToProductionDatePropertyInfo.Type = GetType(System.DateTime)
            ProcessedToProductionDatePropertyInfo.PropertyType = PropertyTypeEnum.Value
            ProcessedToProductionDatePropertyInfo.Caption = "Processed To Production Date"
            ProcessedToProductionDatePropertyInfo.IsValueType = true
            ' The processed-to-production date is optional, while the flag below is required and
            ' defaults to "N". Nothing in this schema ties the two together.
            ProcessedToProductionDatePropertyInfo.IsNumberGeneratedUpfront = false
            ProcessedToProductionDatePropertyInfo.Unicode = false
            ProcessedToProductionDatePropertyInfo.TypeRef = "datetime"
            ProcessedToProductionDatePropertyInfo.AccessModifier = AccessModifiers.Private
            itemSchema.Add(ProcessedToProductionDatePropertyInfo)
            Dim ProcessedToProductionFlagPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            ProcessedToProductionFlagPropertyInfo.Name = "ProcessedToProductionFlag"
            ' The flag uses the YES_NO type reference with MaxLength 1, so "N" fits and "NO", at 2
            ' characters, does not.
            ProcessedToProductionFlagPropertyInfo.ColumnName = "PROCESSED_TO_PRODUCTION_FLAG"
            ProcessedToProductionFlagPropertyInfo.Type = GetType(String)
            ProcessedToProductionFlagPropertyInfo.PropertyType = PropertyTypeEnum.Value
            ProcessedToProductionFlagPropertyInfo.Caption = "Processed To Production"
            ProcessedToProductionFlagPropertyInfo.IsValueType = true
            ProcessedToProductionFlagPropertyInfo.IsRequired = true
            ProcessedToProductionFlagPropertyInfo.IsNumberGeneratedUpfront = false
            ProcessedToProductionFlagPropertyInfo.Unicode = false
            ProcessedToProductionFlagPropertyInfo.TypeRef = "YES_NO"
            ProcessedToProductionFlagPropertyInfo.AccessModifier = AccessModifiers.Private
            ' The YES_NO flag holds one character and starts as "N" on new records.
            ProcessedToProductionFlagPropertyInfo.DefaultValue = "N"
            ProcessedToProductionFlagPropertyInfo.MinLength = 0
            ProcessedToProductionFlagPropertyInfo.MaxLength = 1
            itemSchema.Add(ProcessedToProductionFlagPropertyInfo)
            Dim ProcessingStatusCodePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            ProcessingStatusCodePropertyInfo.Name = "ProcessingStatusCode"
            ' PROCESSING_STATUS_CODE is a CODE_CODE column like ORDER_STATUS_CODE, with the same
            ' 24-character limit and no default.
            ProcessingStatusCodePropertyInfo.ColumnName = "PROCESSING_STATUS_CODE"
            ProcessingStatusCodePropertyInfo.Type = GetType(String)
            ProcessingStatusCodePropertyInfo.PropertyType = PropertyTypeEnum.Value
            ProcessingStatusCodePropertyInfo.Caption = "Processing Status"
            ProcessingStatusCodePropertyInfo.IsValueType = true
            ProcessingStatusCodePropertyInfo.IsRequired = true
            ProcessingStatusCodePropertyInfo.IsNumberGeneratedUpfront = false
            ProcessingStatusCodePropertyInfo.Unicode = false
            ProcessingStatusCodePropertyInfo.TypeRef = "CODE_CODE"
            ProcessingStatusCodePropertyInfo.AccessModifier = AccessModifiers.Private
            ProcessingStatusCodePropertyInfo.MinLength = 0
            ProcessingStatusCodePropertyInfo.MaxLength = 24
            itemSchema.Add(ProcessingStatusCodePropertyInfo)
            Dim RateStructurePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            RateStructurePropertyInfo.Name = "RateStructure"
            RateStructurePropertyInfo.ColumnName = "RATE_STRUCTURE"
            RateStructurePropertyInfo.Type = GetType(String)
            RateStructurePropertyInfo.PropertyType = PropertyTypeEnum.Value
            RateStructurePropertyInfo.Caption = "Rate Structure"
            RateStructurePropertyInfo.IsValueType = true
            ' The rate structure is a required code of up to 24 characters with no default.
            RateStructurePropertyInfo.IsRequired = true
            RateStructurePropertyInfo.IsNumberGeneratedUpfront = false
            RateStructurePropertyInfo.Unicode = false
            RateStructurePropertyInfo.TypeRef = "CODE_CODE"
            RateStructurePropertyInfo.AccessModifier = AccessModifiers.Private
            RateStructurePropertyInfo.MinLength = 0
            RateStructurePropertyInfo.MaxLength = 24
            itemSchema.Add(RateStructurePropertyInfo)
            Dim ReceiptNumberPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            ReceiptNumberPropertyInfo.Name = "ReceiptNumber"
            ' RECEIPT_NO is a NUMERIC_ID string like the address ids, but it is optional. It
            ' allows up to 9 characters, so "123456789" fits and "1234567890" does not.
            ReceiptNumberPropertyInfo.ColumnName = "RECEIPT_NO"
            ReceiptNumberPropertyInfo.Type = GetType(String)
            ReceiptNumberPropertyInfo.PropertyType = PropertyTypeEnum.Value
            ReceiptNumberPropertyInfo.Caption = "Receipt Number"
            ReceiptNumberPropertyInfo.IsValueType = true
            ' The receipt number is optional, while the receipt type code below is required.
            ReceiptNumberPropertyInfo.IsNumberGeneratedUpfront = false
            ReceiptNumberPropertyInfo.Unicode = false
            ReceiptNumberPropertyInfo.TypeRef = "NUMERIC_ID"
            ReceiptNumberPropertyInfo.AccessModifier = AccessModifiers.Private
            ReceiptNumberPropertyInfo.MinLength = 0
            ReceiptNumberPropertyInfo.MaxLength = 9
            itemSchema.Add(ReceiptNumberPropertyInfo)
            Dim ReceiptTypeCodePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            ReceiptTypeCodePropertyInfo.Name = "ReceiptTypeCode"
            ' RECEIPT_TYPE_CODE is required even when ReceiptNumber is left empty. Nothing in this
            ' schema links the two columns.
            ReceiptTypeCodePropertyInfo.ColumnName = "RECEIPT_TYPE_CODE"
            ReceiptTypeCodePropertyInfo.Type = GetType(String)
            ReceiptTypeCodePropertyInfo.PropertyType = PropertyTypeEnum.Value
            ReceiptTypeCodePropertyInfo.Caption = "Receipt Type"
            ReceiptTypeCodePropertyInfo.IsValueType = true
            ReceiptTypeCodePropertyInfo.IsRequired = true
            ReceiptTypeCodePropertyInfo.IsNumberGeneratedUpfront = false
            ReceiptTypeCodePropertyInfo.Unicode = false
            ReceiptTypeCodePropertyInfo.TypeRef = "CODE_CODE"
            ReceiptTypeCodePropertyInfo.AccessModifier = AccessModifiers.Private
            ReceiptTypeCodePropertyInfo.MinLength = 0
            ReceiptTypeCodePropertyInfo.MaxLength = 24
            itemSchema.Add(ReceiptTypeCodePropertyInfo)
            Dim ShipAddressIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            ShipAddressIdPropertyInfo.Name = "ShipAddressId"
            ' The ship block repeats the bill block: a required 9-character address id, three
            ' required CODE_CODE codes, and an optional master id and sub id.
            ShipAddressIdPropertyInfo.ColumnName = "SHIP_ADDRESS_ID"
            ShipAddressIdPropertyInfo.Type = GetType(String)
            ShipAddressIdPropertyInfo.PropertyType = PropertyTypeEnum.Value
            ShipAddressIdPropertyInfo.Caption = "Ship Address Id"
            ShipAddressIdPropertyInfo.IsValueType = true
            ShipAddressIdPropertyInfo.IsRequired = true
            ShipAddressIdPropertyInfo.IsNumberGeneratedUpfront = false
            ShipAddressIdPropertyInfo.Unicode = false
            ShipAddressIdPropertyInfo.TypeRef = "NUMERIC_ID"
            ShipAddressIdPropertyInfo.AccessModifier = AccessModifiers.Private
            ShipAddressIdPropertyInfo.MinLength = 0
            ShipAddressIdPropertyInfo.MaxLength = 9
            itemSchema.Add(ShipAddressIdPropertyInfo)
            Dim ShipAddressTypeCodePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            ShipAddressTypeCodePropertyInfo.Name = "ShipAddressTypeCode"
            ShipAddressTypeCodePropertyInfo.ColumnName = "SHIP_ADDRESS_TYPE_CODE"
            ShipAddressTypeCodePropertyInfo.Type = GetType(String)
            ShipAddressTypeCodePropertyInfo.PropertyType = PropertyTypeEnum.Value
            ShipAddressTypeCodePropertyInfo.Caption = "Ship Address Type"
            ShipAddressTypeCodePropertyInfo.IsValueType = true
            ShipAddressTypeCodePropertyInfo.IsRequired = true
            ShipAddressTypeCodePropertyInfo.IsNumberGeneratedUpfront = false
            ShipAddressTypeCodePropertyInfo.Unicode = false
            ShipAddressTypeCodePropertyInfo.TypeRef = "CODE_CODE"
            ShipAddressTypeCodePropertyInfo.AccessModifier = AccessModifiers.Private
            ShipAddressTypeCodePropertyInfo.MinLength = 0
            ShipAddressTypeCodePropertyInfo.MaxLength = 24
            itemSchema.Add(ShipAddressTypeCodePropertyInfo)
            Dim ShipCustomerClassCodePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            ShipCustomerClassCodePropertyInfo.Name = "ShipCustomerClassCode"
            ShipCustomerClassCodePropertyInfo.ColumnName = "SHIP_CUSTOMER_CLASS_CODE"
            ShipCustomerClassCodePropertyInfo.Type = GetType(String)
            ShipCustomerClassCodePropertyInfo.PropertyType = PropertyTypeEnum.Value
            ShipCustomerClassCodePropertyInfo.Caption = "Ship Customer Class"
            ShipCustomerClassCodePropertyInfo.IsValueType = true
            ShipCustomerClassCodePropertyInfo.IsRequired = true
            ShipCustomerClassCodePropertyInfo.IsNumberGeneratedUpfront = false
            ShipCustomerClassCodePropertyInfo.Unicode = false
            ShipCustomerClassCodePropertyInfo.TypeRef = "CODE_CODE"
            ShipCustomerClassCodePropertyInfo.AccessModifier = AccessModifiers.Private
            ShipCustomerClassCodePropertyInfo.MinLength = 0
            ShipCustomerClassCodePropertyInfo.MaxLength = 24
            itemSchema.Add(ShipCustomerClassCodePropertyInfo)
            Dim ShipCustomerStatusCodePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            ShipCustomerStatusCodePropertyInfo.Name = "ShipCustomerStatusCode"
            ShipCustomerStatusCodePropertyInfo.ColumnName = "SHIP_CUSTOMER_STATUS_CODE"
            ShipCustomerStatusCodePropertyInfo.Type = GetType(String)
            ShipCustomerStatusCodePropertyInfo.PropertyType = PropertyTypeEnum.Value
            ShipCustomerStatusCodePropertyInfo.Caption = "Ship Customer Status"
            ShipCustomerStatusCodePropertyInfo.IsValueType = true
            ShipCustomerStatusCodePropertyInfo.IsRequired = true
            ShipCustomerStatusCodePropertyInfo.IsNumberGeneratedUpfront = false
            ShipCustomerStatusCodePropertyInfo.Unicode = false
            ShipCustomerStatusCodePropertyInfo.TypeRef = "CODE_CODE"
            ShipCustomerStatusCodePropertyInfo.AccessModifier = AccessModifiers.Private
            ShipCustomerStatusCodePropertyInfo.MinLength = 0
            ShipCustomerStatusCodePropertyInfo.MaxLength = 24
            itemSchema.Add(ShipCustomerStatusCodePropertyInfo)
            Dim ShipMasterCustomerIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            ShipMasterCustomerIdPropertyInfo.Name = "ShipMasterCustomerId"
            ShipMasterCustomerIdPropertyInfo.ColumnName = "SHIP_MASTER_CUSTOMER_ID"
            ShipMasterCustomerIdPropertyInfo.Type = GetType(String)
            ShipMasterCustomerIdPropertyInfo.PropertyType = PropertyTypeEnum.Value
            ShipMasterCustomerIdPropertyInfo.Caption = "Ship Master Customer Id"
            ShipMasterCustomerIdPropertyInfo.IsValueType = true
            ' The ship master customer id is optional, like the bill one, and its length limit
            ' comes from the same cached parameter.
            ShipMasterCustomerIdPropertyInfo.IsNumberGeneratedUpfront = false
            ShipMasterCustomerIdPropertyInfo.Unicode = false
            ShipMasterCustomerIdPropertyInfo.TypeRef = "CUSTOMER_ID"
            ShipMasterCustomerIdPropertyInfo.AccessModifier = AccessModifiers.Private
            ShipMasterCustomerIdPropertyInfo.MinLength = 0
            ' This is the third copy of the customer id length lookup. Its result is read afresh
            ' here rather than reused from the bill or payor lines above.
            ShipMasterCustomerIdPropertyInfo.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(),"CUS","CUSTOMER_ID_LENGTH").ParameterValue)
            itemSchema.Add(ShipMasterCustomerIdPropertyInfo)
            Dim ShipSubCustomerIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            ShipSubCustomerIdPropertyInfo.Name = "ShipSubCustomerId"
            ShipSubCustomerIdPropertyInfo.ColumnName = "SHIP_SUB_CUSTOMER_ID"
            ShipSubCustomerIdPropertyInfo.Type = GetType(String)
            ShipSubCustomerIdPropertyInfo.PropertyType = PropertyTypeEnum.Value
            ShipSubCustomerIdPropertyInfo.Caption = "Ship Sub Customer Id"
            ShipSubCustomerIdPropertyInfo.IsValueType = true
            ShipSubCustomerIdPropertyInfo.IsNumberGeneratedUpfront = false
            ShipSubCustomerIdPropertyInfo.Unicode = false
            ' ShipSubCustomerId is the last column added and ends the alphabetical run.
            ShipSubCustomerIdPropertyInfo.TypeRef = "SUB_SEQUENCE"
            ShipSubCustomerIdPropertyInfo.AccessModifier = AccessModifiers.Private
            ShipSubCustomerIdPropertyInfo.MinLength = 0
            ShipSubCustomerIdPropertyInfo.MaxLength = 5
            ' After this call the schema holds all 39 columns: 34 string columns and 5 date
            ' columns.
            itemSchema.Add(ShipSubCustomerIdPropertyInfo)
            ' The schema is registered once per InitializeSchema call, after all of its columns
            ' have been added.
            Schemas.Add(itemSchema)
            ' This line runs only when every step above succeeded. An exception from one of the
            ' length lookups skips both the registration and this exit message.
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        
        ''' <summary>
        ''' Returns the component-model property descriptors for the business object this collection
        ''' holds. It resolves the concrete type registered for the OrderPocOrderMasterAsync
        ''' interface, then uses a public static PropertyDescriptors method on that type if one
        ''' exists, or TypeDescriptor otherwise. [Global] is in brackets because Global is a Visual
        ''' Basic keyword.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Descriptors come from the concrete type registered for the OrderPocOrderMasterAsync
            ' interface, not from the interface declaration itself.
            Dim origType As System.Type = [Global].App.GetAPITypeForInterface(GetType(OrderInfo.OrderPocOrderMasterAsync))
            ' The method is looked up by name alone, so several public static overloads named
            ' PropertyDescriptors would raise AmbiguousMatchException. FlattenHierarchy also finds
            ' such a method when it is declared on a base class.
            Dim pdMethod As System.Reflection.MethodInfo = origType.GetMethod("PropertyDescriptors",(System.Reflection.BindingFlags.Static Or (System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)))
            ' The binding flags name Static but not Instance, so an instance method called
            ' PropertyDescriptors is ignored and the TypeDescriptor branch runs. If
            ' GetAPITypeForInterface returned Nothing, GetMethod would already have thrown
            ' NullReferenceException. In the Invoke branch, an exception thrown by the found
            ' method arrives wrapped in TargetInvocationException, and a result of another type
            ' makes CType throw InvalidCastException.
            If (pdMethod Is Nothing) Then
                ' When no such method exists, the standard component-model property list of the
                ' concrete type is used.
                Return TypeDescriptor.GetProperties(origType)
            Else
                ' The method is invoked with no target and no arguments, so it must be static and
                ' take no parameters.
                Return CType(pdMethod.Invoke(Nothing,Nothing),Global.System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
        
    End Class
    
End Namespace
