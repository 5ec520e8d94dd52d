Imports System
Imports System.Reflection
Imports System.Runtime.Serialization
Imports TIMSS
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports Microsoft.VisualBasic
Imports Milerel.Logging

Namespace OrderInfo

    ''' <summary>
    ''' This is a typed list of fundraising detail rows for sales order lines, mapped to table
    ''' ORDER_FND_DETAIL. The binding attributes let the list be data-bound directly.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.Description("OrderFundRaisingDetails"), _
     System.ComponentModel.Bindable(True), _
     System.ComponentModel.ListBindable(True)> _
    Public Class OrderFundRaisingDetails
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' A single logger is shared by every instance of this class.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#Region "Constructors"
        ''' <summary>
        ''' The parameterless constructor adds nothing of its own and leaves all setup to
        ''' BusinessObjectCollection. Neither InitializeClass nor InitializeSchema is called
        ''' anywhere in this class, so when they run is decided by the base.
        ''' </summary>
        Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' User, organization and organization unit IDs go to the base constructor unchanged and in
        ''' this order. No value is checked here, so an empty or Nothing argument reaches the base
        ''' exactly as given.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' This constructor gives the collection a name and a parent business object.
        ''' InitializeClass keeps that name and only supplies one when it is empty.
        ''' </summary>
        Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' Neither argument is kept in a field of this class. Both go straight to the base
            ' constructor.
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' The serialization constructor is needed to rebuild the collection from
        ''' SerializationInfo. Removing it breaks deserialization of this Serializable type.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' info and context are forwarded untouched. The Shared _logger belongs to the type,
            ' not to an instance, so it is not part of the serialized state and needs no restoring
            ' here.
            MyBase.New(info, context)
        End Sub

#End Region

        ''' <summary>
        ''' The assignments run in a fixed order: the name default, the namespace tag, then each
        ''' interface type followed by its resolved API type. _ListType and _ItemType are each
        ''' looked up from the field set on the line before. Moving a lookup above its source would
        ''' resolve whatever that field held before, not the intended type.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            ' The Entering and Exiting debug lines bracket the whole method. If a type lookup
            ' throws, the Entering line is written without its matching Exiting line, which points
            ' to a failure inside this method.
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced, so a name set through a constructor survives.
            If Name.Length = 0 Then
                ' The test reads Name.Length, so it relies on Name being an empty string rather
                ' than Nothing when no name was supplied. With the parameterless constructor the
                ' name becomes OrderFundRaisingDetails. With the named constructor and a name such
                ' as Details, it stays Details.
                Name = "OrderFundRaisingDetails"
            End If
            ' The namespace tag is set on every call, unlike the name. It is therefore OrderInfo
            ' however the collection was built.
            MilerelNamespace = NamespaceEnum.OrderInfo
            ' _List must be set before InitializeSchema builds its default schema name from
            ' _List.FullName.
            _List = GetType(OrderInfo.OrderFundRaisingDetails)
            ' The interface type is mapped to the concrete API collection type registered with the
            ' application.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            ' _Item holds the same item type that Item, Find, FindAll and both Add overloads cast
            ' to. It is set before _ItemType for the same reason _List is set before _ListType.
            _Item = GetType(OrderInfo.OrderFundRaisingDetail)
            ' The item type is resolved the same way. PropertyDescriptors repeats this lookup on
            ' its own because it is Shared and cannot read these fields.
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#Region "Properties"
        ''' <summary>
        ''' An index outside 0 to Count - 1 returns Nothing instead of throwing, so callers must
        ''' test the result before using it.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderInfo.OrderFundRaisingDetail
            Get
                ' Both bounds are checked. With Count 3, indexes 0, 1 and 2 return rows, while -1
                ' and 3 return Nothing. Because this property Shadows the base indexer, code that
                ' holds the collection through a BusinessObjectCollection reference reaches the
                ' base Item instead of this check.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' The base indexer returns an untyped item. CType throws InvalidCastException
                    ' if the stored object is not an OrderFundRaisingDetail; it does not return
                    ' Nothing in that case.
                    Return CType(MyBase.Item(nIndex), OrderInfo.OrderFundRaisingDetail)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region

#Region "Collection Functions"
        ''' <summary>
        ''' Returns the first match in the Expand() result, or Nothing if none match. A Nothing
        ''' predicate is rejected before Expand runs.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of OrderInfo.OrderFundRaisingDetail)) As OrderInfo.OrderFundRaisingDetail
            ' The search is lazy. FirstOrDefault stops enumerating at the first item that Match
            ' accepts, so later items are never passed to the predicate. Items are tested in the
            ' order Expand returns them, and the reference type's default makes a search with no
            ' match return Nothing.
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderFundRaisingDetail))")
            ' The null test comes before the predicate is first used inside the lambda. Without
            ' it, a Nothing predicate would fail later with a NullReferenceException during
            ' enumeration. With an empty Expand result it would not fail at all, so the error
            ' would depend on the data.
            If Match Is Nothing Then
                ' The exception's parameter name is the literal "Match", the same text as the
                ' parameter. Renaming the parameter means updating this string, here and in
                ' FindAll.
                Throw New System.ArgumentNullException("Match")
            End If

            ' The search runs over the collection Expand() returns, not over the rows held
            ' directly in Me.
            Dim objFilteredDataset As OrderFundRaisingDetails = Expand()

            ' The cast throws InvalidCastException if Expand yields an item that is not an
            ' OrderFundRaisingDetail.
            Return objFilteredDataset.Select(Function(obj) CType(obj, OrderInfo.OrderFundRaisingDetail)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Always returns a new list, which is empty when nothing matches and never Nothing.
        ''' Changing that list does not add rows to or remove rows from this collection.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of OrderInfo.OrderFundRaisingDetail)) As System.Collections.Generic.List(Of OrderInfo.OrderFundRaisingDetail)
            ' FindAll follows Find step for step. The only difference is ToList in place of
            ' FirstOrDefault, which makes Match run on every item instead of stopping at the first
            ' hit.
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderFundRaisingDetail))")
            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If

            ' Like Find, this searches the Expand() result. Both methods therefore see the same
            ' rows for the same collection state.
            Dim objFilteredDataset As OrderFundRaisingDetails = Expand()

            ' ToList keeps Expand's order. For example, if Expand yields four rows and Match
            ' accepts the second and fourth, the list holds those two rows in that order. CType on
            ' a reference type only casts, so each list entry is the same object Expand returned,
            ' and editing a row's properties through the list edits that object.
            Return objFilteredDataset.Select(Function(obj) CType(obj, OrderInfo.OrderFundRaisingDetail)).Where(Function(obj) Match(obj)).ToList
        End Function

        ''' <summary>
        ''' This is a typed wrapper over the base Expand. The cast throws if the base returns a
        ''' different collection type.
        ''' </summary>
        Public Shadows Function Expand() As OrderInfo.OrderFundRaisingDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' The base Expand returns its own collection type. CType narrows the result so that
            ' Find and FindAll can use it as OrderFundRaisingDetails without casting.
            Return CType(MyBase.Expand(), OrderInfo.OrderFundRaisingDetails)
        End Function

        ''' <summary>
        ''' newFilter is forwarded unchanged. This overload adds only logging and the typed cast, so
        ''' any difference in behaviour from Expand() comes from the base.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As OrderInfo.OrderFundRaisingDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), OrderInfo.OrderFundRaisingDetails)
        End Function

        ''' <summary>
        ''' Passes append through unchanged to the base Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderInfo.OrderFundRaisingDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' All three Expand overloads cast with CType in the same way. A Nothing result passes
            ' through as Nothing, and any other collection type throws InvalidCastException.
            Return CType(MyBase.Expand(newFilter, append), OrderInfo.OrderFundRaisingDetails)
        End Function

        ''' <summary>
        ''' The filter is reset first so that criteria from an earlier query cannot narrow this
        ''' load. Resetting after the two Adds would drop them. The line number is sent as text, for
        ''' example 3 becomes "3".
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Integer)
            ' For example, Fill("1000", 3) resets the filter, adds OrderNumber with "1000" and
            ' OrderLineNumber with "3", and then runs the parameterless Fill.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Integer)")
            Me.Filter.Reset()
            ' These filter names are the same strings as the Name values of the two key properties
            ' built in InitializeSchema. Renaming either property there means changing the
            ' matching string here. OrderNumber is passed as given, so Nothing or an empty string
            ' goes into the filter unchanged.
            Me.Filter.Add("OrderNumber", OrderNumber)
            ' No range check happens here. A line number outside the schema's 0 to 999 range, such
            ' as -1, is still sent, as the text "-1".
            Me.Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
            ' The load uses only the order and line filter built just above.
            Me.Fill()
        End Sub

        ''' <summary>
        ''' The return value is Count - 1 taken after the add. For example, 2 rows before the add
        ''' gives 2. That is the new row's index only when the base appends at the end.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As OrderInfo.OrderFundRaisingDetail) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderFundRaisingDetail)")
            ' This method runs no checks of its own. How Nothing or a row already in the list is
            ' handled is decided by the base Add.
            MyBase.Add(Item)
            ' Count is read after the base Add, so adding to an empty collection returns 0. If
            ' Count does not change during the call, the value is the index of the previous last
            ' row, or -1 when the collection was empty.
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base creates the new row, and the cast throws InvalidCastException if the base
        ''' returns any other item type.
        ''' </summary>
        Public Overridable Shadows Function Add() As OrderInfo.OrderFundRaisingDetail
            ' This overload returns the row itself, while Add(Item) returns a position. A caller
            ' that needs both must read the position from the collection afterwards.
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), OrderInfo.OrderFundRaisingDetail)
        End Function

        Public Overridable Sub Remove(ByVal Item As OrderInfo.OrderFundRaisingDetail)
            ' The row is passed to the base unchanged. Unlike Add(Item), Remove reports nothing
            ' back, so a caller cannot tell from this call whether the row was present.
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderFundRaisingDetail)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Empty or Nothing arguments fall back to the list type's full name and to the caption
        ''' "Order Fundraising Detail".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' The schema maps each property Name to a column of ORDER_FND_DETAIL and gives it a
            ' type, caption, TypeRef and optional limits. Properties are added in alphabetical
            ' order of Name. The schema joins Schemas only after the last property, at the end of
            ' the method.
            _logger.Debug("Entering InitializeSchema")
            ' A new Schema is built on every call, and each call adds it to Schemas at the end.
            ' The collection therefore gets one more schema per call.
            Dim objClassSchema As Schema = New Schema
            ' This fallback depends on InitializeClass having already set _List.
            If Not String.IsNullOrEmpty(strFullName) Then objClassSchema.Name = strFullName Else objClassSchema.Name = _List.FullName
            ' For example, InitializeSchema("", "Gift Detail") keeps the default schema name but
            ' uses the caption Gift Detail.
            If Not String.IsNullOrEmpty(strItemCaption) Then objClassSchema.ItemCaption = strItemCaption Else objClassSchema.ItemCaption = "Order Fundraising Detail"
            ' Every ColumnName below is a column of this one table. The schema defines no property
            ' from any other table.
            objClassSchema.TableName = "ORDER_FND_DETAIL"
            objClassSchema.UsePrimarySearchGroup = True
            objClassSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' Only AddedBy is required among the audit fields. ChangedBy, AddedOn and ChangedOn
            ' may stay empty.
            Dim objAddedByProp As New StringValuePropertyInfo With _
                  {.Name = "AddedBy", .ColumnName = "ADDOPER", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Added by", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "USER_ID", .AccessModifier = AccessModifiers.Public, .MaxLength = 20}
            ' AddedBy and ChangedBy share TypeRef USER_ID and MaxLength 20, so both audit user
            ' columns take values of the same form and length.
            objClassSchema.Add(objAddedByProp)

            ' AddedOn and ChangedOn are DateTime with TypeRef datetime and carry no MinValue or
            ' MaxValue. The same holds for every date property in this schema.
            Dim objAddedOnProp As New DateValuePropertyInfo With _
                  {.Name = "AddedOn", .ColumnName = "ADDDATE", .Type = GetType(System.DateTime), .PropertyType = PropertyTypeEnum.Value, .Caption = "Added on", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objAddedOnProp)

            Dim objAnonymousFlagProp As New BooleanValuePropertyInfo With _
                  {.Name = "AnonymousFlag", .ColumnName = "ANONYMOUS_FLAG", .Type = GetType(System.Boolean), .PropertyType = PropertyTypeEnum.Value, .Caption = "Anonymous", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "YES_NO", .AccessModifier = AccessModifiers.Public}
            ' AnonymousFlag, GiveTributeCustomerCreditFlag, RecurringGiftFlag and
            ' RestrictedGiftFlag default to False. The other flags here have no default.
            objAnonymousFlagProp.DefaultValue = False
            objClassSchema.Add(objAnonymousFlagProp)

            ' BrokerageContactName, BrokerageFirm and CompanyMatchingGift are FULL_NAME strings
            ' with MaxLength 80. The brokerage phone uses PHONE_NUMBER with the longer limit of
            ' 100.
            Dim objBrokerageContactNameProp As New StringValuePropertyInfo With _
                  {.Name = "BrokerageContactName", .ColumnName = "BROKERAGE_CONTACT_NAME", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Contact", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "FULL_NAME", .AccessModifier = AccessModifiers.Public, .MaxLength = 80}
            objClassSchema.Add(objBrokerageContactNameProp)

            Dim objBrokerageContactPhoneProp As New StringValuePropertyInfo With _
                  {.Name = "BrokerageContactPhone", .ColumnName = "BROKERAGE_CONTACT_PHONE", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Contact Phone", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "PHONE_NUMBER", .AccessModifier = AccessModifiers.Public, .MaxLength = 100}
            objClassSchema.Add(objBrokerageContactPhoneProp)

            Dim objBrokerageFirmProp As New StringValuePropertyInfo With _
                  {.Name = "BrokerageFirm", .ColumnName = "BROKERAGE_FIRM", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Brokerage Firm", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "FULL_NAME", .AccessModifier = AccessModifiers.Public, .MaxLength = 80}
            objClassSchema.Add(objBrokerageFirmProp)

            ' ChangedBy maps to MODOPER, the counterpart of ADDOPER used by AddedBy.
            Dim objChangedByProp As New StringValuePropertyInfo With _
                  {.Name = "ChangedBy", .ColumnName = "MODOPER", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Modified by", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "USER_ID", .AccessModifier = AccessModifiers.Public, .MaxLength = 20}
            objClassSchema.Add(objChangedByProp)

            Dim objChangedOnProp As New DateValuePropertyInfo With _
                  {.Name = "ChangedOn", .ColumnName = "MODDATE", .Type = GetType(System.DateTime), .PropertyType = PropertyTypeEnum.Value, .Caption = "Modified on", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objChangedOnProp)

            ' CompanyMatchesGiftFlag is a Boolean. The matching gift itself, CompanyMatchingGift
            ' just below, is held as text of up to 80 characters.
            Dim objCompanyMatchesGiftFlagProp As New BooleanValuePropertyInfo With _
                  {.Name = "CompanyMatchesGiftFlag", .ColumnName = "COMPANY_MATCHES_GIFT_FLAG", .Type = GetType(System.Boolean), .PropertyType = PropertyTypeEnum.Value, .Caption = "Company Matches Gift?", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "YES_NO", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objCompanyMatchesGiftFlagProp)

            Dim objCompanyMatchingGiftProp As New StringValuePropertyInfo With _
                  {.Name = "CompanyMatchingGift", .ColumnName = "COMPANY_MATCHING_GIFT", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Company Matching Gift", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "FULL_NAME", .AccessModifier = AccessModifiers.Public, .MaxLength = 80}
            objClassSchema.Add(objCompanyMatchingGiftProp)

            ' ConcurrencyId is Int64 with TypeRef CONCURRENCY_ID. Its limit 999999999999 is larger
            ' than the Integer range, so the unsuffixed literal is typed Long, which matches the
            ' property.
            Dim objConcurrencyIdProp As New LongValuePropertyInfo With _
                  {.Name = "ConcurrencyId", .ColumnName = "CONCURRENCY_ID", .Type = GetType(System.Int64), .PropertyType = PropertyTypeEnum.Value, .Caption = "Concurrency ID", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CONCURRENCY_ID", .AccessModifier = AccessModifiers.Public}
            objConcurrencyIdProp.MinValue = 0
            ' The range 0 to 999999999999 is twelve nines. Only MaxValue is set on the matching
            ' gift plan ID below, so that field has no lower bound.
            objConcurrencyIdProp.MaxValue = 999999999999
            objClassSchema.Add(objConcurrencyIdProp)

            ' CreateTransactionFlag is a YES_NO Boolean that is neither required nor given a
            ' default.
            Dim objCreateTransactionFlagProp As New BooleanValuePropertyInfo With _
                  {.Name = "CreateTransactionFlag", .ColumnName = "CREATE_TRANSACTION_FLAG", .Type = GetType(System.Boolean), .PropertyType = PropertyTypeEnum.Value, .Caption = "Create Txn", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "YES_NO", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objCreateTransactionFlagProp)

            Dim objCustomerFundRaisingMatchingGiftPlanIDProp As New LongValuePropertyInfo With _
                  {.Name = "CustomerFundRaisingMatchingGiftPlanID", .ColumnName = "CUS_FND_MATCHING_GIFT_PLAN_ID", .Type = GetType(System.Int64), .PropertyType = PropertyTypeEnum.Value, .Caption = "Customer Fundraising Matching Gift Plan ID", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "NUMERIC_ID", .AccessModifier = AccessModifiers.Public}
            objCustomerFundRaisingMatchingGiftPlanIDProp.MaxValue = 999999999999
            objClassSchema.Add(objCustomerFundRaisingMatchingGiftPlanIDProp)

            ' EstimatedValue is required and defaults to 0. ValueOnSaleDate is also required but
            ' has no default, so it must be set before a save.
            Dim objEstimatedValueProp As New DecimalValuePropertyInfo With _
                  {.Name = "EstimatedValue", .ColumnName = "ESTIMATED_VALUE", .Type = GetType(System.Decimal), .PropertyType = PropertyTypeEnum.Value, .Caption = "Value on Receipt Date", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "AMOUNT", .AccessModifier = AccessModifiers.Public}
            objEstimatedValueProp.DefaultValue = 0
            ' MinValue 0 keeps EstimatedValue non-negative. With the default of 0, a new row
            ' already sits on the lower bound.
            objEstimatedValueProp.MinValue = 0
            ' The D suffix keeps this bound a Decimal. An unsuffixed literal would be a Double and
            ' could not hold .99 exactly. The range allows 13 integer digits and 2 decimals.
            objEstimatedValueProp.MaxValue = 9999999999999.99D
            objClassSchema.Add(objEstimatedValueProp)

            ' Unlike the event master, product, team and auction IDs, the event detail and
            ' registrant IDs carry no MinValue or MaxValue.
            Dim objFndEventDetailIDProp As New LongValuePropertyInfo With _
                  {.Name = "FndEventDetailID", .ColumnName = "FND_EVENT_DETAIL_ID", .Type = GetType(System.Int64), .PropertyType = PropertyTypeEnum.Value, .Caption = "Event Detail ID", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "BIGINT", .AccessModifier = AccessModifiers.Public}
            ' The event detail and registrant IDs are Int64 with TypeRef BIGINT, the same type as
            ' the bounded event and auction IDs that follow.
            objClassSchema.Add(objFndEventDetailIDProp)

            Dim objFndEventRegistrantIDProp As New LongValuePropertyInfo With _
                  {.Name = "FndEventRegistrantID", .ColumnName = "FND_EVENT_REGISTRANT_ID", .Type = GetType(System.Int64), .PropertyType = PropertyTypeEnum.Value, .Caption = "Event Registrant ID", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "BIGINT", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objFndEventRegistrantIDProp)

            ' This ID is held as a String even though its TypeRef is NUMERIC_ID, so callers pass
            ' it as text.
            Dim objFndProspectMovesPlanIDProp As New StringValuePropertyInfo With _
                  {.Name = "FndProspectMovesPlanID", .ColumnName = "FND_PROSPECT_MOVES_PLAN_ID", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "FND PROSPECT MOVES PLAN ID", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "NUMERIC_ID", .AccessModifier = AccessModifiers.Public}
            ' No MaxLength is set on this string, unlike the order number strings, which allow 10
            ' characters.
            objClassSchema.Add(objFndProspectMovesPlanIDProp)

            ' 9999999999 is ten nines. As an unsuffixed literal above the Integer range it is
            ' typed Long, which matches these Int64 properties.
            Dim objFundRaisingAuctionItemIdProp As New LongValuePropertyInfo With _
                  {.Name = "FundRaisingAuctionItemId", .ColumnName = "FND_AUCTION_ITEM_ID", .Type = GetType(System.Int64), .PropertyType = PropertyTypeEnum.Value, .Caption = "FundRaising Auction Item Id", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "BIGINT", .AccessModifier = AccessModifiers.Public}
            objFundRaisingAuctionItemIdProp.MinValue = 0
            ' The event and auction ID fields that carry limits all use 0 to 9999999999.
            objFundRaisingAuctionItemIdProp.MaxValue = 9999999999
            objClassSchema.Add(objFundRaisingAuctionItemIdProp)

            Dim objFundRaisingEventMasterIdProp As New LongValuePropertyInfo With _
                  {.Name = "FundRaisingEventMasterId", .ColumnName = "FND_EVENT_MASTER_ID", .Type = GetType(System.Int64), .PropertyType = PropertyTypeEnum.Value, .Caption = "FundRaising Event Master Id", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "BIGINT", .AccessModifier = AccessModifiers.Public}
            objFundRaisingEventMasterIdProp.MinValue = 0
            objFundRaisingEventMasterIdProp.MaxValue = 9999999999
            ' The event master, event product and event team IDs repeat the auction item bounds,
            ' so a value inside the range for one of them is inside the range for all four.
            objClassSchema.Add(objFundRaisingEventMasterIdProp)

            Dim objFundRaisingEventProductIdProp As New LongValuePropertyInfo With _
                  {.Name = "FundRaisingEventProductId", .ColumnName = "FND_EVENT_PRODUCT_ID", .Type = GetType(System.Int64), .PropertyType = PropertyTypeEnum.Value, .Caption = "FundRaising Event Product Id", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "BIGINT", .AccessModifier = AccessModifiers.Public}
            objFundRaisingEventProductIdProp.MinValue = 0
            objFundRaisingEventProductIdProp.MaxValue = 9999999999
            objClassSchema.Add(objFundRaisingEventProductIdProp)

            Dim objFundRaisingEventTeamIDProp As New LongValuePropertyInfo With _
                  {.Name = "FundRaisingEventTeamID", .ColumnName = "FND_EVENT_TEAM_ID", .Type = GetType(System.Int64), .PropertyType = PropertyTypeEnum.Value, .Caption = "Event Team ID", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "BIGINT", .AccessModifier = AccessModifiers.Public}
            objFundRaisingEventTeamIDProp.MinValue = 0
            objFundRaisingEventTeamIDProp.MaxValue = 9999999999
            objClassSchema.Add(objFundRaisingEventTeamIDProp)

            ' GiftBeingMatchedOrderLineNumber is Int32 with TypeRef numeric, like OrderLineNumber
            ' and MatchingGiftOrderLineNumber.
            Dim objGiftBeingMatchedOrderLineNumberProp As New IntegerValuePropertyInfo With _
                  {.Name = "GiftBeingMatchedOrderLineNumber", .ColumnName = "GIFT_BEING_MATCHED_ORDER_LINE_NO", .Type = GetType(System.Int32), .PropertyType = PropertyTypeEnum.Value, .Caption = "Gift Being Matched Order Line Number", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "numeric", .AccessModifier = AccessModifiers.Public}
            ' The link to the matched gift's line is fixed once saved, like the row's own key.
            objGiftBeingMatchedOrderLineNumberProp.IsReadOnly.OnUpdate = True
            ' MinValue 0 rules out a negative matched line, such as -1, and MaxValue below gives
            ' the upper end.
            objGiftBeingMatchedOrderLineNumberProp.MinValue = 0
            ' Order line numbers here share the 0 to 999 range of OrderLineNumber.
            objGiftBeingMatchedOrderLineNumberProp.MaxValue = 999
            objClassSchema.Add(objGiftBeingMatchedOrderLineNumberProp)

            ' GiftBeingMatchedOrderNumber is a String with TypeRef numeric, while
            ' MatchingGiftOrderNumber and OrderNumber use TypeRef ORDER_NO. All three allow 10
            ' characters.
            Dim objGiftBeingMatchedOrderNumberProp As New StringValuePropertyInfo With _
                  {.Name = "GiftBeingMatchedOrderNumber", .ColumnName = "GIFT_BEING_MATCHED_ORDER_NO", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Gift Being Matched Order Number", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "numeric", .AccessModifier = AccessModifiers.Public, .MaxLength = 10}
            ' The matched order number is also read-only on update, so the matched order and line
            ' pair cannot be changed in place.
            objGiftBeingMatchedOrderNumberProp.IsReadOnly.OnUpdate = True
            objClassSchema.Add(objGiftBeingMatchedOrderNumberProp)

            ' GiftFrequencyCode, RecurringGiftStatusCode, StockSymbol,
            ' TributeDonationContactAcknowledgementLetterId and TributeTypeCode are CODE_CODE
            ' strings with no MaxLength. PlanTypeCode and PledgePaymentFrequencyCode, also
            ' CODE_CODE, set MaxLength 24.
            Dim objGiftFrequencyCodeProp As New StringValuePropertyInfo With _
                  {.Name = "GiftFrequencyCode", .ColumnName = "GIFT_FREQUENCY_CODE", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Gift Frequency", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CODE_CODE", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objGiftFrequencyCodeProp)

            Dim objGiveTributeCustomerCreditFlagProp As New BooleanValuePropertyInfo With _
                  {.Name = "GiveTributeCustomerCreditFlag", .ColumnName = "GIVE_TRIBUTE_CUSTOMER_CREDIT_FLAG", .Type = GetType(System.Boolean), .PropertyType = PropertyTypeEnum.Value, .Caption = "Create Soft Credit", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "YES_NO", .AccessModifier = AccessModifiers.Public}
            objGiveTributeCustomerCreditFlagProp.DefaultValue = False
            objClassSchema.Add(objGiveTributeCustomerCreditFlagProp)

            ' InstallmentAmount, EstimatedValue and ValueOnSaleDate are the three AMOUNT decimals.
            ' Only InstallmentAmount is not marked IsRequired.
            Dim objInstallmentAmountProp As New DecimalValuePropertyInfo With _
                  {.Name = "InstallmentAmount", .ColumnName = "INSTALLMENT_AMOUNT", .Type = GetType(System.Decimal), .PropertyType = PropertyTypeEnum.Value, .Caption = "Installment Amount", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "AMOUNT", .AccessModifier = AccessModifiers.Public}
            objInstallmentAmountProp.DefaultValue = 0
            ' InstallmentAmount alone accepts negatives, down to -9999999999999.99. EstimatedValue
            ' and ValueOnSaleDate stop at 0.
            objInstallmentAmountProp.MinValue = -9999999999999.99D
            ' The bounds are symmetric, so -9999999999999.99 and 9999999999999.99 are the extreme
            ' accepted values. One cent beyond either end is out of range.
            objInstallmentAmountProp.MaxValue = 9999999999999.99D
            objClassSchema.Add(objInstallmentAmountProp)

            ' InTributeToDescription allows 255 characters with TypeRef LONG_DESCRIPTION, the same
            ' limit as TributeMessage.
            Dim objInTributeToDescriptionProp As New StringValuePropertyInfo With _
              {.Name = "InTributeToDescription", .ColumnName = "IN_TRIBUTE_TO_DESCR", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Description", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "LONG_DESCRIPTION", .AccessModifier = AccessModifiers.Public, .MaxLength = 255}
            objClassSchema.Add(objInTributeToDescriptionProp)

            Dim objInTributeToLabelNameProp As New StringValuePropertyInfo With _
              {.Name = "InTributeToLabelName", .ColumnName = "IN_TRIBUTE_TO_LABEL_NAME", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "In Tribute To Label Name", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "FULL_NAME", .AccessModifier = AccessModifiers.Public}
            ' MinLength 0 is set explicitly, so an empty label name is within range. Three strings
            ' here set MinLength: this one and the two matching gift name fields, all with 0 and
            ' MaxLength 80.
            objInTributeToLabelNameProp.MinLength = 0
            ' An object initializer only assigns properties after construction. Setting MaxLength
            ' on a separate line therefore has the same effect as putting it in the With block, as
            ' the other FULL_NAME fields do.
            objInTributeToLabelNameProp.MaxLength = 80
            objClassSchema.Add(objInTributeToLabelNameProp)

            Dim objInTributeToMasterCustomerProp As New StringValuePropertyInfo With _
              {.Name = "InTributeToMasterCustomer", .ColumnName = "IN_TRIBUTE_TO_MAST_CUST", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Tribute To", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CUSTOMER_ID", .AccessModifier = AccessModifiers.Public}
            ' MaxLength is read from the cached CUS application parameter CUSTOMER_ID_LENGTH each
            ' time the schema is built, so a change to that parameter shows up at the next schema
            ' build. CInt throws if the parameter value is not numeric, and that aborts the whole
            ' schema build.
            objInTributeToMasterCustomerProp.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            objClassSchema.Add(objInTributeToMasterCustomerProp)

            ' This field is required but defaults to 0, so a new row passes the required check
            ' without a tribute customer being chosen.
            Dim objInTributeToSubCustomerProp As New IntegerValuePropertyInfo With _
              {.Name = "InTributeToSubCustomer", .ColumnName = "IN_TRIBUTE_TO_SUB_CUST", .Type = GetType(System.Int32), .PropertyType = PropertyTypeEnum.Value, .Caption = "In Tribute To", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "SUB_SEQUENCE", .AccessModifier = AccessModifiers.Public}
            objInTributeToSubCustomerProp.DefaultValue = 0
            objInTributeToSubCustomerProp.MinValue = 0
            objInTributeToSubCustomerProp.MaxValue = 999
            objClassSchema.Add(objInTributeToSubCustomerProp)

            ' ListDonorAs follows the FULL_NAME pattern with MaxLength 80.
            Dim objListDonorAsProp As New StringValuePropertyInfo With _
              {.Name = "ListDonorAs", .ColumnName = "LIST_DONOR_AS", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "List Donor As", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "FULL_NAME", .AccessModifier = AccessModifiers.Public, .MaxLength = 80}
            objClassSchema.Add(objListDonorAsProp)

            Dim objMatchingGiftCompanyNameProp As New StringValuePropertyInfo With _
                  {.Name = "MatchingGiftCompanyName", .ColumnName = "MATCHING_GIFT_COMPANY_NAME", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Matching Gift Employer", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "FULL_NAME", .AccessModifier = AccessModifiers.Public}
            objMatchingGiftCompanyNameProp.MinLength = 0
            objMatchingGiftCompanyNameProp.MaxLength = 80
            objClassSchema.Add(objMatchingGiftCompanyNameProp)

            Dim objMatchingGiftEmployeeNameProp As New StringValuePropertyInfo With _
                  {.Name = "MatchingGiftEmployeeName", .ColumnName = "MATCHING_GIFT_EMPLOYEE_NAME", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Matching Gift Employee", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "FULL_NAME", .AccessModifier = AccessModifiers.Public}
            objMatchingGiftEmployeeNameProp.MinLength = 0
            objMatchingGiftEmployeeNameProp.MaxLength = 80
            objClassSchema.Add(objMatchingGiftEmployeeNameProp)

            ' MatchingGiftOrderLineNumber has the same 0 to 999 bounds as the gift-being-matched
            ' line, but it is not marked read-only on update.
            Dim objMatchingGiftOrderLineNumberProp As New IntegerValuePropertyInfo With _
                  {.Name = "MatchingGiftOrderLineNumber", .ColumnName = "MATCHING_GIFT_ORDER_LINE_NO", .Type = GetType(System.Int32), .PropertyType = PropertyTypeEnum.Value, .Caption = "Matching Gift Order Line Number", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "numeric", .AccessModifier = AccessModifiers.Public}
            objMatchingGiftOrderLineNumberProp.MinValue = 0
            objMatchingGiftOrderLineNumberProp.MaxValue = 999
            objClassSchema.Add(objMatchingGiftOrderLineNumberProp)

            ' MatchingGiftOrderNumber is not marked read-only on update, unlike
            ' GiftBeingMatchedOrderNumber.
            Dim objMatchingGiftOrderNumberProp As New StringValuePropertyInfo With _
                  {.Name = "MatchingGiftOrderNumber", .ColumnName = "MATCHING_GIFT_ORDER_NO", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Matching Gift Order Number", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ORDER_NO", .AccessModifier = AccessModifiers.Public, .MaxLength = 10}
            objClassSchema.Add(objMatchingGiftOrderNumberProp)

            ' None of the date properties carries bounds or cross-checks. For example, the schema
            ' does not require PledgeEndDate to fall after PledgeStartDate.
            Dim objNextRecurringGiftDateProp As New DateValuePropertyInfo With _
                  {.Name = "NextRecurringGiftDate", .ColumnName = "NEXT_RECURRING_GIFT_DATE", .Type = GetType(System.DateTime), .PropertyType = PropertyTypeEnum.Value, .Caption = "Next Recurring Gift Date", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objNextRecurringGiftDateProp)

            Dim objOrderLineNumberProp As New IntegerValuePropertyInfo With _
              {.Name = "OrderLineNumber", .ColumnName = "ORDER_LINE_NO", .Type = GetType(System.Int32), .PropertyType = PropertyTypeEnum.Value, .Caption = "Line", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "numeric", .AccessModifier = AccessModifiers.Public}
            ' The key columns are read-only on update. A row keeps its order and line after it is
            ' first saved, and moving it means removing it and adding a new one.
            objOrderLineNumberProp.IsReadOnly.OnUpdate = True
            ' OrderNumber (position 1) and OrderLineNumber (position 2) form the key. Fill filters
            ' on exactly these two properties.
            objOrderLineNumberProp.KeyPosition = 2
            ' OrderLineNumber is required and bounded 0 to 999. A Fill with a line number of 1000
            ' filters on a value this schema would not accept.
            objOrderLineNumberProp.MinValue = 0
            objOrderLineNumberProp.MaxValue = 999
            objClassSchema.Add(objOrderLineNumberProp)

            ' OrderNumber sets no MinLength. Only IsRequired marks it as needed, and MaxLength
            ' caps it at 10 characters.
            Dim objOrderNumberProp As New StringValuePropertyInfo With _
              {.Name = "OrderNumber", .ColumnName = "ORDER_NO", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Order Number", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ORDER_NO", .AccessModifier = AccessModifiers.Public, .MaxLength = 10}
            objOrderNumberProp.IsReadOnly.OnUpdate = True
            ' This is the first key part. MaxLength 10 matches MatchingGiftOrderNumber and
            ' GiftBeingMatchedOrderNumber, so those fields can hold any order number.
            objOrderNumberProp.KeyPosition = 1
            objClassSchema.Add(objOrderNumberProp)

            Dim objPlanTypeCodeProp As New StringValuePropertyInfo With _
              {.Name = "PlanTypeCode", .ColumnName = "PLAN_TYPE_CODE", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Plan Type", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CODE_CODE", .AccessModifier = AccessModifiers.Public, .MaxLength = 24}
            objClassSchema.Add(objPlanTypeCodeProp)

            Dim objPledgeEndDateProp As New DateValuePropertyInfo With _
                  {.Name = "PledgeEndDate", .ColumnName = "PLEDGE_END_DATE", .Type = GetType(System.DateTime), .PropertyType = PropertyTypeEnum.Value, .Caption = "Pledge End Date", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objPledgeEndDateProp)

            Dim objPledgePaymentFrequencyCodeProp As New StringValuePropertyInfo With _
                  {.Name = "PledgePaymentFrequencyCode", .ColumnName = "PLEDGE_PAYMENT_FREQUENCY_CODE", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Pledge Payment Frequency", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CODE_CODE", .AccessModifier = AccessModifiers.Public, .MaxLength = 24}
            objClassSchema.Add(objPledgePaymentFrequencyCodeProp)

            ' Total installments is limited to 0 to 99.
            Dim objPledgePeriodsProp As New IntegerValuePropertyInfo With _
                  {.Name = "PledgePeriods", .ColumnName = "PLEDGE_PERIODS", .Type = GetType(System.Int32), .PropertyType = PropertyTypeEnum.Value, .Caption = "Total Installments", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "numeric", .AccessModifier = AccessModifiers.Public}
            ' For example, 12 installments is within range, while 100 is above MaxValue 99 and -1
            ' is below MinValue 0.
            objPledgePeriodsProp.MinValue = 0
            objPledgePeriodsProp.MaxValue = 99
            objClassSchema.Add(objPledgePeriodsProp)

            Dim objPledgeStartDateProp As New DateValuePropertyInfo With _
                  {.Name = "PledgeStartDate", .ColumnName = "PLEDGE_START_DATE", .Type = GetType(System.DateTime), .PropertyType = PropertyTypeEnum.Value, .Caption = "Pledge Start Date", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objPledgeStartDateProp)

            Dim objRecognizedFlagProp As New BooleanValuePropertyInfo With _
                  {.Name = "RecognizedFlag", .ColumnName = "RECOGNIZED_FLAG", .Type = GetType(System.Boolean), .PropertyType = PropertyTypeEnum.Value, .Caption = "Recognized", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "YES_NO", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objRecognizedFlagProp)

            Dim objRecurringGiftFlagProp As New BooleanValuePropertyInfo With _
                  {.Name = "RecurringGiftFlag", .ColumnName = "RECURRING_GIFT_FLAG", .Type = GetType(System.Boolean), .PropertyType = PropertyTypeEnum.Value, .Caption = "Recurring Gift", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "YES_NO", .AccessModifier = AccessModifiers.Public}
            objRecurringGiftFlagProp.DefaultValue = False
            objClassSchema.Add(objRecurringGiftFlagProp)

            Dim objRecurringGiftStatusCodeProp As New StringValuePropertyInfo With _
                  {.Name = "RecurringGiftStatusCode", .ColumnName = "RECURRING_GIFT_STATUS_CODE", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Recurring Gift Status", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CODE_CODE", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objRecurringGiftStatusCodeProp)

            ' RestrictedDonationRecognitionDate, RestrictedGiftFlag, RestrictionExpirationDate and
            ' RestrictionPurpose form the restriction group. None of them is marked IsRequired.
            Dim objRestrictedDonationRecognitionDateProp As New DateValuePropertyInfo With _
                  {.Name = "RestrictedDonationRecognitionDate", .ColumnName = "RESTRICTED_DONATION_RECOGNITION_DATE", .Type = GetType(System.DateTime), .PropertyType = PropertyTypeEnum.Value, .Caption = "Restricted Donation Recognition Date", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objRestrictedDonationRecognitionDateProp)

            Dim objRestrictedGiftFlagProp As New BooleanValuePropertyInfo With _
                  {.Name = "RestrictedGiftFlag", .ColumnName = "RESTRICTED_GIFT_FLAG", .Type = GetType(System.Boolean), .PropertyType = PropertyTypeEnum.Value, .Caption = "Restricted Gift", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "YES_NO", .AccessModifier = AccessModifiers.Public}
            objRestrictedGiftFlagProp.DefaultValue = False
            objClassSchema.Add(objRestrictedGiftFlagProp)

            Dim objRestrictionExpirationDateProp As New DateValuePropertyInfo With _
                  {.Name = "RestrictionExpirationDate", .ColumnName = "RESTRICTION_EXPIRATION_DATE", .Type = GetType(System.DateTime), .PropertyType = PropertyTypeEnum.Value, .Caption = "Expiration", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objRestrictionExpirationDateProp)

            ' RestrictionPurpose and StockDescription both use COMMENTS_SHORT with MaxLength 100.
            Dim objRestrictionPurposeProp As New StringValuePropertyInfo With _
                  {.Name = "RestrictionPurpose", .ColumnName = "RESTRICTION_PURPOSE", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Restriction Purpose", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "COMMENTS_SHORT", .AccessModifier = AccessModifiers.Public, .MaxLength = 100}
            objClassSchema.Add(objRestrictionPurposeProp)

            ' SaleDate has no IsRequired mark, unlike ValueOnSaleDate near the end of the schema.
            Dim objSaleDateProp As New DateValuePropertyInfo With _
              {.Name = "SaleDate", .ColumnName = "SALE_DATE", .Type = GetType(System.DateTime), .PropertyType = PropertyTypeEnum.Value, .Caption = "Sale Date", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objSaleDateProp)

            Dim objSoftCreditMasterCustomerProp As New StringValuePropertyInfo With _
                  {.Name = "SoftCreditMasterCustomer", .ColumnName = "SOFT_CREDIT_MAST_CUST", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Ship-To ID", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CUSTOMER_ID", .AccessModifier = AccessModifiers.Public}
            ' This uses the same CUSTOMER_ID_LENGTH lookup as the tribute master customer, so all
            ' customer ID columns here share one runtime length limit.
            objSoftCreditMasterCustomerProp.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            objClassSchema.Add(objSoftCreditMasterCustomerProp)

            Dim objSoftCreditSubCustomerProp As New IntegerValuePropertyInfo With _
                  {.Name = "SoftCreditSubCustomer", .ColumnName = "SOFT_CREDIT_SUB_CUSTOMER", .Type = GetType(System.Int32), .PropertyType = PropertyTypeEnum.Value, .Caption = "Sub ID", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "SUB_SEQUENCE", .AccessModifier = AccessModifiers.Public}
            ' The soft credit sub customer allows -999 to 999. The tribute sub customer allows 0
            ' to 999, and the acknowledgement sub customer allows 0 to 99, so the three ranges are
            ' not interchangeable.
            objSoftCreditSubCustomerProp.MinValue = -999
            objSoftCreditSubCustomerProp.MaxValue = 999
            objClassSchema.Add(objSoftCreditSubCustomerProp)

            ' The special credit and debit account columns share TypeRef ACCOUNT_NO and MaxLength
            ' 32.
            Dim objSpecialCreditAccountProp As New StringValuePropertyInfo With _
                  {.Name = "SpecialCreditAccount", .ColumnName = "SPECIAL_CREDIT_ACCOUNT", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Special Credit Account", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ACCOUNT_NO", .AccessModifier = AccessModifiers.Public, .MaxLength = 32}
            objClassSchema.Add(objSpecialCreditAccountProp)

            Dim objSpecialDebitAccountProp As New StringValuePropertyInfo With _
                  {.Name = "SpecialDebitAccount", .ColumnName = "SPECIAL_DEBIT_ACCOUNT", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Special Debit Account", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ACCOUNT_NO", .AccessModifier = AccessModifiers.Public, .MaxLength = 32}
            objClassSchema.Add(objSpecialDebitAccountProp)

            Dim objStockDescriptionProp As New StringValuePropertyInfo With _
                  {.Name = "StockDescription", .ColumnName = "STOCK_DESCRIPTION", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Description", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "COMMENTS_SHORT", .AccessModifier = AccessModifiers.Public, .MaxLength = 100}
            objClassSchema.Add(objStockDescriptionProp)

            Dim objStockSharesProp As New LongValuePropertyInfo With _
                  {.Name = "StockShares", .ColumnName = "STOCK_SHARES", .Type = GetType(System.Int64), .PropertyType = PropertyTypeEnum.Value, .Caption = "Stock Shares", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "QUANTITY", .AccessModifier = AccessModifiers.Public}
            objStockSharesProp.MinValue = 0
            ' Shares are whole numbers held as Int64, from 0 to 9999999999.
            objStockSharesProp.MaxValue = 9999999999
            objClassSchema.Add(objStockSharesProp)

            Dim objStockSymbolProp As New StringValuePropertyInfo With _
                  {.Name = "StockSymbol", .ColumnName = "STOCK_SYMBOL", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Stock Symbol", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CODE_CODE", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objStockSymbolProp)

            Dim objTributeAcknowledgementDateProp As New DateValuePropertyInfo With _
                  {.Name = "TributeAcknowledgementDate", .ColumnName = "TRIBUTE_ACK_DATE", .Type = GetType(System.DateTime), .PropertyType = PropertyTypeEnum.Value, .Caption = "Ack. Date", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objTributeAcknowledgementDateProp)

            Dim objTributeAcknowledgementMasterCustomerIdProp As New StringValuePropertyInfo With _
                  {.Name = "TributeAcknowledgementMasterCustomerId", .ColumnName = "TRIBUTE_ACK_MAST_CUST", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Tribute Acknowledgement Master Customer Id", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CUSTOMER_ID", .AccessModifier = AccessModifiers.Public}
            ' This is the third CUSTOMER_ID_LENGTH lookup. Keep all three in step if the way the
            ' length is sourced changes.
            objTributeAcknowledgementMasterCustomerIdProp.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            objClassSchema.Add(objTributeAcknowledgementMasterCustomerIdProp)

            Dim objTributeAcknowledgementSubCustomerIdProp As New IntegerValuePropertyInfo With _
                  {.Name = "TributeAcknowledgementSubCustomerId", .ColumnName = "TRIBUTE_ACK_SUB_CUST", .Type = GetType(System.Int32), .PropertyType = PropertyTypeEnum.Value, .Caption = "Tribute Acknowledgement Sub Customer Id", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "SUB_SEQUENCE", .AccessModifier = AccessModifiers.Public}
            objTributeAcknowledgementSubCustomerIdProp.MinValue = 0
            ' This range is narrower than the other sub customer fields. A value of 100 to 999
            ' that they accept is rejected here.
            objTributeAcknowledgementSubCustomerIdProp.MaxValue = 99
            objClassSchema.Add(objTributeAcknowledgementSubCustomerIdProp)

            ' The acknowledgement address fields each set their own length: two address lines of
            ' 80, city 40, company 80, email 100, first name 40, last name 60, postal code 15 and
            ' state 40. Country code and prefix set no MaxLength.
            Dim objTributeAcknowledgementToAddress1Prop As New StringValuePropertyInfo With _
                  {.Name = "TributeAcknowledgementToAddress1", .ColumnName = "TRIBUTE_ACK_TO_ADDRESS_1", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Address", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ADDRESS_LINE", .AccessModifier = AccessModifiers.Public, .MaxLength = 80}
            objClassSchema.Add(objTributeAcknowledgementToAddress1Prop)

            Dim objTributeAcknowledgementToAddress2Prop As New StringValuePropertyInfo With _
                  {.Name = "TributeAcknowledgementToAddress2", .ColumnName = "TRIBUTE_ACK_TO_ADDRESS_2", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Address", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ADDRESS_LINE", .AccessModifier = AccessModifiers.Public, .MaxLength = 80}
            objClassSchema.Add(objTributeAcknowledgementToAddress2Prop)

            Dim objTributeAcknowledgementToCityProp As New StringValuePropertyInfo With _
                  {.Name = "TributeAcknowledgementToCity", .ColumnName = "TRIBUTE_ACK_TO_CITY", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "City", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ADDRESS_CITY", .AccessModifier = AccessModifiers.Public, .MaxLength = 40}
            objClassSchema.Add(objTributeAcknowledgementToCityProp)

            Dim objTributeAcknowledgementToCompanyNameProp As New StringValuePropertyInfo With _
                  {.Name = "TributeAcknowledgementToCompanyName", .ColumnName = "TRIBUTE_ACK_TO_COMPANY_NAME", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Company", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "FULL_NAME", .AccessModifier = AccessModifiers.Public, .MaxLength = 80}
            objClassSchema.Add(objTributeAcknowledgementToCompanyNameProp)

            Dim objTributeAcknowledgementToCountryCodeProp As New StringValuePropertyInfo With _
                  {.Name = "TributeAcknowledgementToCountryCode", .ColumnName = "TRIBUTE_ACK_TO_COUNTRY_CODE", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Country", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "COUNTRY_CODE", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objTributeAcknowledgementToCountryCodeProp)

            Dim objTributeAcknowledgementToEmailAddressProp As New StringValuePropertyInfo With _
                  {.Name = "TributeAcknowledgementToEmailAddress", .ColumnName = "TRIBUTE_ACK_TO_EMAIL_ADDRESS", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Email Address", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "EMAIL_ADDRESS", .AccessModifier = AccessModifiers.Public, .MaxLength = 100}
            objClassSchema.Add(objTributeAcknowledgementToEmailAddressProp)

            ' First name and prefix use the plain TypeRef varchar, while last name uses LAST_NAME.
            Dim objTributeAcknowledgementToFirstNameProp As New StringValuePropertyInfo With _
                  {.Name = "TributeAcknowledgementToFirstName", .ColumnName = "TRIBUTE_ACK_TO_FIRST_NAME", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "First Name", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "varchar", .AccessModifier = AccessModifiers.Public, .MaxLength = 40}
            objClassSchema.Add(objTributeAcknowledgementToFirstNameProp)

            Dim objTributeAcknowledgementToLastNameProp As New StringValuePropertyInfo With _
                  {.Name = "TributeAcknowledgementToLastName", .ColumnName = "TRIBUTE_ACK_TO_LAST_NAME", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Last Name", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "LAST_NAME", .AccessModifier = AccessModifiers.Public, .MaxLength = 60}
            objClassSchema.Add(objTributeAcknowledgementToLastNameProp)

            Dim objTributeAcknowledgementToPostalCodeProp As New StringValuePropertyInfo With _
                  {.Name = "TributeAcknowledgementToPostalCode", .ColumnName = "TRIBUTE_ACK_TO_POSTAL_CODE", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Postal Code", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "POSTAL_CODE", .AccessModifier = AccessModifiers.Public, .MaxLength = 15}
            objClassSchema.Add(objTributeAcknowledgementToPostalCodeProp)

            Dim objTributeAcknowledgementToPrefixProp As New StringValuePropertyInfo With _
                  {.Name = "TributeAcknowledgementToPrefix", .ColumnName = "TRIBUTE_ACK_TO_PREFIX", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Prefix", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "varchar", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objTributeAcknowledgementToPrefixProp)

            Dim objTributeAcknowledgementToStateProp As New StringValuePropertyInfo With _
                  {.Name = "TributeAcknowledgementToState", .ColumnName = "TRIBUTE_ACK_TO_STATE", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "State", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "STATE_CODE", .AccessModifier = AccessModifiers.Public, .MaxLength = 40}
            objClassSchema.Add(objTributeAcknowledgementToStateProp)

            Dim objTributeDonationContactAcknowledgementLetterIdProp As New StringValuePropertyInfo With _
                  {.Name = "TributeDonationContactAcknowledgementLetterId", .ColumnName = "TRIBUTE_DONATION_CONTACT_ACK_LETTER_ID", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Letter Code", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CODE_CODE", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objTributeDonationContactAcknowledgementLetterIdProp)

            ' TributeMessage uses COMMENTS_MEDIUM at 255 characters. That is the longest fixed
            ' limit in this schema, shared with InTributeToDescription, since the customer ID
            ' lengths come from a runtime parameter.
            Dim objTributeMessageProp As New StringValuePropertyInfo With _
                  {.Name = "TributeMessage", .ColumnName = "TRIBUTE_MESSAGE", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Tribute Message", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "COMMENTS_MEDIUM", .AccessModifier = AccessModifiers.Public, .MaxLength = 255}
            objClassSchema.Add(objTributeMessageProp)

            Dim objTributeTypeCodeProp As New StringValuePropertyInfo With _
                  {.Name = "TributeTypeCode", .ColumnName = "TRIBUTE_TYPE_CODE", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Tribute Type", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CODE_CODE", .AccessModifier = AccessModifiers.Public}
            objClassSchema.Add(objTributeTypeCodeProp)

            Dim objValueOnSaleDateProp As New DecimalValuePropertyInfo With _
              {.Name = "ValueOnSaleDate", .ColumnName = "VALUE_ON_SALE_DATE", .Type = GetType(System.Decimal), .PropertyType = PropertyTypeEnum.Value, .Caption = "Value on Sale Date", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "AMOUNT", .AccessModifier = AccessModifiers.Public}
            objValueOnSaleDateProp.MinValue = 0
            objValueOnSaleDateProp.MaxValue = 9999999999999.99D
            objClassSchema.Add(objValueOnSaleDateProp)

            ' This adds the finished schema to the collection's Schemas, after all properties have
            ' been added to it.
            Schemas.Add(objClassSchema)
            ' If any earlier step throws, for example the CInt conversion of CUSTOMER_ID_LENGTH,
            ' neither Schemas.Add nor this exit log line runs, and no partial schema is
            ' registered.
            _logger.Debug("Exiting InitializeSchema")
            Return
        End Sub

        ''' <summary>
        ''' This method is Shared and Shadows. It is called on the type, as
        ''' OrderFundRaisingDetails.PropertyDescriptors(), needs no instance, and for calls made
        ''' through this class it hides any base member of the same name.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Descriptors are taken from the concrete API type registered for the item interface,
            ' not from the interface itself.
            Dim TempType As System.Type = [Global].App.GetAPITypeForInterface(GetType(OrderInfo.OrderFundRaisingDetail))
            ' FlattenHierarchy also finds a public shared PropertyDescriptors declared on a base
            ' of the item type. GetMethod by name alone throws AmbiguousMatchException if more
            ' than one such overload is visible.
            Dim TempMethod As MethodInfo = TempType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)

            ' If the registered item type declares a public Shared PropertyDescriptors(), that
            ' method's result is returned after a CType, which passes Nothing through and throws
            ' on any other return type. If no such method exists, TypeDescriptor.GetProperties
            ' lists the public properties of the concrete item type.
            If TempMethod Is Nothing Then
                ' When the item type exposes no PropertyDescriptors method, the descriptors come
                ' from plain TypeDescriptor reflection over the concrete item type.
                Return System.ComponentModel.TypeDescriptor.GetProperties(TempType)
            Else
                ' Invoke with no arguments only fits a parameterless shared method. A
                ' PropertyDescriptors that takes parameters would throw here instead of falling
                ' back.
                Return CType(TempMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
#End Region
    End Class

End Namespace
