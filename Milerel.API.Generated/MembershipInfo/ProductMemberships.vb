Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.Reflection
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports TIMSS.Enumerations
Imports Milerel.API.Generated.ProductInfo

Namespace MembershipInfo
''' <summary>
''' Bindable collection of ProductMembership items. Its schema combines PRODUCT columns with
''' membership columns tagged "MembershipProduct" and declares the related child lists.
''' </summary>
<Description("ProductMemberships"), Bindable(True), ListBindable(True), Serializable()> _
Public Class ProductMemberships
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One shared logger for all instances of this class.
    ''' </summary>
    Private Shared ReadOnly _logger As logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Adds no setup of its own. Nothing in this class calls InitializeClass or InitializeSchema,
    ''' so when those overrides run is decided by BusinessObjectCollection, and the type fields they
    ''' fill are unset until then.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The user, organization and org unit ids are handed to the base unchanged and in the same
    ''' order. This class neither stores nor checks them, so an empty or Nothing id reaches the base
    ''' as it is.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' This is the one constructor here that passes a Name to the base. Because InitializeClass
    ''' replaces the name only when it is empty, a name given here survives initialization, while
    ''' the other constructors end up with "ProductMemberships".
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Signature used by ISerializable deserialization. Everything is passed to the base
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' The lower-case new is the same keyword as New, since Visual Basic keywords ignore case.
        MyBase.new(info, context)
    End Sub

    ''' <summary>
    ''' Fills the type fields the rest of the class reads. InitializeSchema falls back to
    ''' _List.FullName when no strFullName is passed, so this method must have run first for that
    ''' call to work. Each call reassigns every field, so running it twice gives the same state as
    ''' running it once, apart from Name, which keeps the first non-empty value.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        ' The entry and exit debug lines bracket the whole method. If either
        ' GetAPITypeForInterface call throws, the exit line is never written, which shows in the
        ' log where setup stopped.
        _logger.Debug("Entering InitializeClass()")
        ' A default name is applied only when the name is empty, so a name supplied through the
        ' (Name, ParentObject) constructor is kept.
        If Name.Length = 0 Then Name = "ProductMemberships"
        ' Tags the collection with the MembershipInfo member of NamespaceEnum, matching the
        ' namespace the class is declared in. The assignment runs on every call and overwrites any
        ' earlier value.
        MilerelNamespace = NamespaceEnum.MembershipInfo

        ' _List holds the type of this collection class, not of an item. Its FullName becomes the
        ' default schema name, a name ending in MembershipInfo.ProductMemberships.
        _List = GetType(ProductMemberships)
        ' _ListType and _ItemType are resolved through App from the interface types. They are the
        ' concrete types registered for them.
        _ListType = App.GetAPITypeForInterface(_List)
        ' _Item is the item type. The Item indexer, Find and FindAll all treat elements as
        ' ProductMembership, so whatever type App registers for it has to be convertible to that.
        _Item = GetType(ProductMembership)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Shadows only hides the base indexer. Code that holds this object as a
    ''' BusinessObjectCollection still calls the base Item.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ProductMembership
        Get
            ' An out-of-range index, including any negative value, returns Nothing instead of
            ' throwing. Callers must test for Nothing. With Count 3, index 3 returns Nothing.
            If nIndex >= 0 And nIndex < Count Then
                ' Only indices 0 through Count - 1 reach the base indexer. With Count 3, indices
                ' 0, 1 and 2 are passed on, and the base item is converted to ProductMembership on
                ' the way out.
                Return MyBase.Item(nIndex)
            Else
                ' Because no exception is raised, a loop that runs one past the end gets a Nothing
                ' item, and a missing Nothing check only fails later, at the first member access
                ' on that item.
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' The search runs over the collection returned by Expand(), not over Me directly. Returns
    ''' Nothing when no item matches.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of ProductMembership)) As ProductMembership
        ' The log line is written before the null check, so a call with a null predicate still
        ' leaves an entry in the log.
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductMembership))")
        ' A null predicate throws before Expand is called.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' Expand is called on every Find, so each search pays for a fresh expansion. Code that
        ' runs many searches can call Expand once and search the returned collection itself.
        Dim o As ProductMemberships = Expand()
        ' The query is lazy and FirstOrDefault stops at the first match, so Match is not called on
        ' later items. With items A, B and C where B and C both match, Match runs on A and B only
        ' and B is returned. With an empty collection Match never runs and the result is Nothing.
        Return (From obj As ProductMembership In o Where Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Runs over Expand() like Find. It returns an empty list, never Nothing, when nothing matches.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of ProductMembership)) As List(Of ProductMembership)
        ' Logs before validating, in the same order as Find.
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductMembership))")
        ' Same null check as Find, so both methods reject a null predicate before any expansion
        ' work is done.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' As in Find, each call expands again, so the list reflects the collection at the moment
        ' of the call.
        Dim o As ProductMemberships = Expand()
        ' ToList runs Match on every item and copies the matches into a new List. With items A, B
        ' and C where A and C match, the result holds A then C, and later changes to the
        ' collection do not change that list.
        Return (From obj As ProductMembership In o Where Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' Re-typed wrapper so callers get ProductMemberships without a cast. Shadows means base-typed
    ''' references bypass it.
    ''' </summary>
    Public Shadows Function Expand() As ProductMemberships
        ' Logs with BusinessContext, like the other public members. InitializeClass and
        ' InitializeSchema log without it.
        _logger.Debug(BusinessContext, "Executing Expand()")
        ' The base result is converted to ProductMemberships on return. Find and FindAll call this
        ' overload, so a conversion failure here surfaces in them too.
        Return MyBase.Expand()
    End Function

    ''' <summary>
    ''' The filter is passed straight through. How it combines with the collection's current Filter
    ''' is left to the base overload.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As ProductMemberships
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function

    ''' <summary>
    ''' The append argument is passed to the base unchanged.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductMemberships
        ' The log text names the append parameter but not its value, so the log alone cannot tell
        ' which mode a call used.
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function

    ''' <summary>
    ''' Fill by product: earlier filter conditions are reset and only ProductId is added before
    ''' Fill() runs.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal ProductId As Long)
        ' The Long id is the only input. Zero or a negative id is not rejected here and goes into
        ' the filter as text, so -1 becomes "-1".
        _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long)")
        ' Reset comes first so repeated calls do not pile up conditions. Fill(5) followed by
        ' Fill(7) leaves a filter on product 7 alone, not on 5 and 7 together. Any other condition
        ' a caller set before this call is cleared as well.
        Filter.Reset()
        ' The id is passed as text. CStr of a Long gives plain digits, e.g. 12345 becomes "12345".
        Filter.Add("ProductId", CStr(ProductId))
        ' This is the base's parameterless Fill, and it runs with the filter built just above.
        ' Overloads lets this method stand beside that one instead of hiding it, so both stay
        ' callable on a ProductMemberships reference.
        Fill()
    End Sub

    ''' <summary>
    ''' Returns Count - 1 after the base Add, the last position. With 3 items before the call, it
    ''' returns 3.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As ProductMembership) As Integer
        ' The entry is written before the base Add runs, so an add that fails still leaves this
        ' line in the log.
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MembershipInfo.ProductMembership)")
        MyBase.Add(Item)
        ' Count - 1 is read after the base call rather than taken from it, so it is the new item's
        ' index only when the base appends at the end. Adding to an empty collection returns 0.
        Return Count - 1
    End Function

    ''' <summary>
    ''' Returns whatever item the base Add() creates, as a ProductMembership.
    ''' </summary>
    Public Overridable Shadows Function Add() As ProductMembership
        _logger.Debug(BusinessContext, "Executing Add()")
        ' The base creates and adds the item. This overload only converts the result, and that
        ' conversion throws if the base hands back something that is not a ProductMembership.
        Return MyBase.Add()
    End Function

    ''' <summary>
    ''' Shadows the base Remove. Calls through a base-typed reference go to the base directly and
    ''' skip this log line.
    ''' </summary>
    Public Overridable Shadows Sub Remove(ByVal Item As ProductMembership)
        ' Logs before the removal, so a Remove that fails still leaves this entry.
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MembershipInfo.ProductMembership)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Builds one Schema describing ProductMembership rows: plain value columns first, then coded
    ''' lookup columns, then child lists, each added in the order written. The two optional
    ''' arguments override the schema name and item caption. Empty strings keep the defaults.
    ''' Nothing is registered until the final Schemas.Add, so every block in between must succeed
    ''' for the schema to exist.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        ' Logs without BusinessContext, unlike the public members of this class.
        _logger.Debug("Entering InitializeSchema")
        ' Each call creates a fresh Schema. Nothing here looks in Me.Schemas for an existing one
        ' before adding, so what repeated calls do depends on that collection.
        Dim sch As New Schema()

        ' IsNullOrEmpty treats Nothing and "" alike, so both the optional default and an explicit
        ' Nothing fall back to _List.FullName.
        If Not String.IsNullOrEmpty(strFullName) Then
            sch.Name = strFullName
        Else
            ' This relies on _List, which InitializeClass assigns. If _List were still Nothing
            ' here, FullName would throw.
            sch.Name = _List.FullName
        End If

        ' Same fall-back rule as the name: Nothing or "" both give the fixed caption.
        If Not String.IsNullOrEmpty(strItemCaption) Then
            sch.ItemCaption = strItemCaption
        Else
            ' The caption defaults to the singular item name when none is passed.
            sch.ItemCaption = "ProductMembership"
        End If
        ' All non-list properties map to columns named for the PRODUCT table, except those tagged
        ' with the MembershipProduct ParentObject.
        sch.TableName = "PRODUCT"
        ' Turns on primary-search-group handling for this schema. The PrimarySearchGroup column
        ' below holds up to 12 characters.
        sch.UsePrimarySearchGroup = True
        ' The schema is declared against a table object type, matching the TableName set just
        ' above.
        sch.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        ' Every value property below follows one pattern. A typed PropertyInfo is created, Name
        ' gives the API property, ColumnName the database column, and Type the .NET type, and
        ' sch.Add appends it. Renaming a Name breaks any relationship pair or lookup parameter
        ' that refers to it. Changing a ColumnName changes which column the property maps to.
        Dim piAddedBy As New StringValuePropertyInfo()
        With piAddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added by"
            .IsValueType = True
            ' AddedBy is required, while ChangedBy is not. A row can exist with no modifier
            ' recorded.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            ' USER_ID is shared by AddedBy and ChangedBy, and both cap the value at 20 characters.
            .TypeRef = "USER_ID"
            ' Every property in this schema, value, code and list alike, sets AccessModifier to
            ' Private.
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 20
        End With
        sch.Add(piAddedBy)

        ' AddedOn sets neither a default nor IsRequired, unlike AvailableDate and
        ' ProductStatusDate, which take the server date as their default.
        Dim piAddedOn As New DateValuePropertyInfo()
        With piAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Private
        End With
        sch.Add(piAddedOn)

        ' The Boolean flags that follow share TypeRef YES_NO. Most default to False, and the ones
        ' that differ are noted where they appear.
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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piAppealExclusiveFlag)

        ' AvailableDate is the only date property here that is required, searchable and defaulted
        ' together. ProductStatusDate is required and defaulted but not searchable, and
        ' ExpirationDate is searchable with neither.
        Dim piAvailableDate As New DateValuePropertyInfo()
        With piAvailableDate
            .Name = "AvailableDate"
            .ColumnName = "AVAILABLE_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Available from"
            .IsValueType = True
            .IsRequired = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Private
            ' The default is captured when this line runs, as a value, not when a row is added.
            ' .Date drops the time part, so 14:30 on the server becomes midnight of that day.
            .DefaultValue = App.ServerDateTime.Date
        End With
        sch.Add(piAvailableDate)

        ' Searchable like AvailableDate and ExpirationDate, so the availability window and this
        ' flag can all be used as advanced-search criteria.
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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piAvailableToOrdersFlag)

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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piCampaignExclusiveFlag)

        ' The four CC billing fields all use varchar with MinLength 0, so an empty string passes
        ' their length check. Only the maximum differs between them.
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
            .AccessModifier = AccessModifiers.Private
            .MinLength = 0
            ' Limit is 25 characters. The sibling CC description fields allow 35 (city), 13
            ' (phone) and 13 (URL).
            .MaxLength = 25
        End With
        sch.Add(piCCBillingDescription)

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
            .AccessModifier = AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 35
        End With
        sch.Add(piCCCityBillingDescription)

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
            .AccessModifier = AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 13
        End With
        sch.Add(piCCPhoneBillingDescription)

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
            .AccessModifier = AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 13
        End With
        sch.Add(piCCURLBillingDescription)

        ' ChangedBy matches AddedBy field for field except that IsRequired is not set.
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
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 20
        End With
        sch.Add(piChangedBy)

        ' Like AddedOn, ChangedOn has neither a default nor IsRequired in this schema.
        Dim piChangedOn As New DateValuePropertyInfo()
        With piChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Private
        End With
        sch.Add(piChangedOn)

        ' The property and column names do not share a stem here. DRATATIXCccFlag maps to
        ' USR_Y_CCC_FLAG, with the caption Cmt Y Ccc Flag. Search by the column name when tracing
        ' this value in the database.
        Dim piDRATATIXCccFlag As New BooleanValuePropertyInfo()
        With piDRATATIXCccFlag
            .Name = "DRATATIXCccFlag"
            .ColumnName = "USR_Y_CCC_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cmt Y Ccc Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piDRATATIXCccFlag)

        ' Same naming split as the flag above: DRATATIXProductSubclassCode is stored in
        ' USR_Y_PRODUCT_SUBCLASS_CODE.
        Dim piDRATATIXProductSubclassCode As New StringValuePropertyInfo()
        With piDRATATIXProductSubclassCode
            .Name = "DRATATIXProductSubclassCode"
            .ColumnName = "USR_Y_PRODUCT_SUBCLASS_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Subclass Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 24
            ' Values are stored upper-cased, up to 24 characters.
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        sch.Add(piDRATATIXProductSubclassCode)

        ' ConcurrencyId is a Long with no default and no IsRequired. The MinValue below rules out
        ' negatives.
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
            .AccessModifier = AccessModifiers.Private
            .MinValue = 0
            ' Twelve digits: 0 to 999999999999. This fits in a Long, whose maximum has 19 digits.
            .MaxValue = 999999999999
        End With
        sch.Add(piConcurrencyId)

        ' CourseCode uses CODE_CODE with no MaxLength, as ExamCode does.
        ' DRATATIXProductSubclassCode, also CODE_CODE, caps at 24 characters and upper-cases its
        ' values.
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
            .AccessModifier = AccessModifiers.Private
        End With
        sch.Add(piCourseCode)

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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piCreateTransactionFlag)

        ' Being a Long, this property can hold values far beyond the ten-digit MaxValue below. A
        ' value of 10000000000 is rejected by that bound even though the type could store it.
        Dim piCumSoldQuantity As New LongValuePropertyInfo()
        With piCumSoldQuantity
            .Name = "CumSoldQuantity"
            .ColumnName = "CUM_SOLD_QTY"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Total Sold Quantity"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "QUANTITY"
            .AccessModifier = AccessModifiers.Private
            ' The range is symmetric at ten digits, -9999999999 to 9999999999, so negative totals
            ' are accepted.
            .MinValue = -9999999999
            .MaxValue = 9999999999
        End With
        sch.Add(piCumSoldQuantity)

        ' DescriptionTextId has the same 0 to 999999999999 range as ProductId, but it is neither
        ' required nor auto-numbered.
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
            .AccessModifier = AccessModifiers.Private
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        sch.Add(piDescriptionTextId)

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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piDirectPriceUpdateFlag)

        ' EligibleForAgencyCommissionFlag and EligibleForCommissionFlag are separate columns.
        ' Nothing in this schema links them, so setting one leaves the other as it was.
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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piEligibleForAgencyCommissionFlag)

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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piEligibleForCommissionFlag)

        ' EligibleForFreeShipping drops the Flag suffix from its Name, while its column
        ' ELIGIBLE_FOR_FREE_SHIPPING_FLAG keeps it. Code must use the Name exactly as written.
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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piEligibleForFreeShipping)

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
            .AccessModifier = AccessModifiers.Private
        End With
        sch.Add(piExamCode)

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
            ' No DefaultValue is set here. ExcludeFromDiscountFlag, IsDonationFlag,
            ' OnePriceOnlyFlag and QuestionnaireActiveFlag are the flags left without one.
            .AccessModifier = AccessModifiers.Private
        End With
        sch.Add(piExcludeFromDiscountFlag)

        ' ExpirationDate is searchable but optional, with no default. Nothing in this schema
        ' compares it with AvailableDate, so an expiration earlier than the availability date is
        ' not rejected here.
        Dim piExpirationDate As New DateValuePropertyInfo()
        With piExpirationDate
            .Name = "ExpirationDate"
            .ColumnName = "EXPIRATION_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Available thru"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Private
        End With
        sch.Add(piExpirationDate)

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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piFundExclusiveFlag)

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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piHasAssignedSalesRepFlag)

        ' IsDonationFlag maps to DONATION_FLAG. The Is prefix exists only on the property name.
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
            .AccessModifier = AccessModifiers.Private
        End With
        sch.Add(piIsDonationFlag)

        ' LastSoldDate has no default and no IsRequired, so a product that has never been sold can
        ' leave it unset.
        Dim piLastSoldDate As New DateValuePropertyInfo()
        With piLastSoldDate
            .Name = "LastSoldDate"
            .ColumnName = "LAST_SOLD_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Last Sold"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Private
        End With
        sch.Add(piLastSoldDate)

        ' LongName's TypeRef is PRODUCT_LONG_DESCRIPTION, while ShortName and QuestionnaireTitle
        ' use PRODUCT_MEDIUM_DESCRIPTION.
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
            .AccessModifier = AccessModifiers.Private
            ' LongName allows up to 1000 characters and is required. ShortName below allows 500
            ' and is also required.
            .MaxLength = 1000
        End With
        sch.Add(piLongName)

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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piMasterProductFlag)

        ' Unlike DescriptionTextId and ProductId, this NUMERIC_ID sets MaxValue without MinValue,
        ' so no lower bound is declared here.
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
            .AccessModifier = AccessModifiers.Private
            .MaxValue = 999999999999
        End With
        sch.Add(piMeetingBadgeConfigMasterId)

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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piMembersOnlyFlag)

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
            .AccessModifier = AccessModifiers.Private
        End With
        sch.Add(piOnePriceOnlyFlag)

        ' The Product_ prefix tells this product-side ORG_ID apart from the membership-side one
        ' declared later. The two blocks differ only in Name, ParentObject and
        ' IsAvailableforAdvancedSearch, which this one sets and the other does not.
        Dim piProduct_OrganizationId As New StringValuePropertyInfo()
        With piProduct_OrganizationId
            .Name = "Product_OrganizationId"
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
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 8
        End With
        sch.Add(piProduct_OrganizationId)

        ' The org unit pair splits the same way as the organization pair: this product-side one is
        ' searchable, and its membership twin carries the MembershipProduct tag instead.
        Dim piProduct_OrganizationUnitId As New StringValuePropertyInfo()
        With piProduct_OrganizationUnitId
            .Name = "Product_OrganizationUnitId"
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
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 8
        End With
        sch.Add(piProduct_OrganizationUnitId)

        ' Decimal allows fractions, so a value such as 12.5 falls within range while 100.01 is
        ' above MaxValue. The D suffix makes both bounds Decimal literals to match the property's
        ' type.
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
            .AccessModifier = AccessModifiers.Private
            ' The bounds are 0 to 100 inclusive, so 100 is the highest accepted value.
            .MinValue = 0D
            .MaxValue = 100D
        End With
        sch.Add(piPackageDiscountPct)

        ' ParentProduct and ProductCode share TypeRef PRODUCT_CODE and MaxLength 24, so any
        ' product code fits in ParentProduct.
        Dim piParentProduct As New StringValuePropertyInfo()
        With piParentProduct
            .Name = "ParentProduct"
            .ColumnName = "PARENT_PRODUCT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Parent Product"
            .IsValueType = True
            .IsRequired = True
            ' ParentProduct is required and read-only on update. Re-parenting after insert would
            ' also change what ParentProductInfo and SubProductsWithParent resolve to.
            .IsReadOnly.OnUpdate = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 24
        End With
        sch.Add(piParentProduct)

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
            .AccessModifier = AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 12
        End With
        sch.Add(piPrimarySearchGroup)

        Dim piProductCode As New StringValuePropertyInfo()
        With piProductCode
            .Name = "ProductCode"
            .ColumnName = "PRODUCT_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Code"
            .IsValueType = True
            .IsRequired = True
            ' Required and read-only after insert. ParentProductInfo matches ParentProduct against
            ' this column on other rows.
            .IsReadOnly.OnUpdate = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 24
        End With
        sch.Add(piProductCode)

        ' ProductId is the only property in the schema that sets KeyPosition, here at position 1.
        Dim piProductId As New LongValuePropertyInfo()
        With piProductId
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product ID"
            ' Auto-numbered and read-only on update, so the value is assigned once and then stays
            ' fixed for the life of the row.
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            ' Every ProductId-based child relationship in this schema pairs on this property, so
            ' changing its Name breaks those links.
            .KeyPosition = 1
            .IsAvailableforAdvancedSearch = True
            ' This is the only property in the schema with IsNumberGeneratedUpfront set to True.
            ' Every other block that sets it uses False.
            .IsNumberGeneratedUpfront = True
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Private
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        sch.Add(piProductId)

        ' ProductManagerEmail uses TypeRef EMAIL_ADDRESS and sets no MaxLength.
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
            .AccessModifier = AccessModifiers.Private
        End With
        sch.Add(piProductManagerEmail)

        ' ProductStatusDate is required and defaulted but, unlike AvailableDate, not available for
        ' advanced search.
        Dim piProductStatusDate As New DateValuePropertyInfo()
        With piProductStatusDate
            .Name = "ProductStatusDate"
            .ColumnName = "PRODUCT_STATUS_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Status Date"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Private
            ' This default is captured at schema build time, like AvailableDate. A schema built
            ' before midnight keeps that earlier date as the default.
            .DefaultValue = App.ServerDateTime.Date
        End With
        sch.Add(piProductStatusDate)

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
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 100
        End With
        sch.Add(piProductSubLine)

        ' ProductUrl allows 150 characters, while the membership-side OnlineContentURL, also
        ' TypeRef URL, allows 100.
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
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 150
        End With
        sch.Add(piProductUrl)

        ' QuantityPerUnit is an Integer, not a Long like the sold quantities. Its six-digit range
        ' sits well inside Integer's limits.
        Dim piQuantityPerUnit As New IntegerValuePropertyInfo()
        With piQuantityPerUnit
            .Name = "QuantityPerUnit"
            .ColumnName = "QUANTITY_PER_UNIT"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Quantity"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Private
            ' Quantity defaults to 1 and is required. It may range from -999999 to 999999, so zero
            ' and negatives pass this check.
            .DefaultValue = 1
            .MinValue = -999999
            .MaxValue = 999999
        End With
        sch.Add(piQuantityPerUnit)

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
            .AccessModifier = AccessModifiers.Private
        End With
        sch.Add(piQuestionnaireActiveFlag)

        ' QuestionnaireTitle is not required, even when QuestionnaireActiveFlag is True. This
        ' schema does not tie the two together.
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
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 500
        End With
        sch.Add(piQuestionnaireTitle)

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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piRenewableFlag)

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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piReturnableFlag)

        ' SegmentControlFlag, SegmentDescription, the two qualifiers and SegmentRuleCode are
        ' declared independently. No rule here makes the others required when this flag is True.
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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piSegmentControlFlag)

        ' SegmentDescription is varchar with no MaxLength, unlike the two qualifiers that follow
        ' it.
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
            .AccessModifier = AccessModifiers.Private
        End With
        sch.Add(piSegmentDescription)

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
            .AccessModifier = AccessModifiers.Private
            .MinLength = 0
            ' Both segment qualifiers allow up to 8000 characters with no minimum.
            .MaxLength = 8000
        End With
        sch.Add(piSegmentQualifier1)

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
            .AccessModifier = AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 8000
        End With
        sch.Add(piSegmentQualifier2)

        ' The Name and the caption differ here: the property is ShortName, and its caption is
        ' Invoice Description.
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
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 500
        End With
        sch.Add(piShortName)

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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piStandingOrderBackissFlag)

        ' ValidFlag is searchable and defaults to False, so a row created without setting it
        ' starts out as not valid.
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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piValidFlag)

        Dim piYtdSoldQuantity As New LongValuePropertyInfo()
        With piYtdSoldQuantity
            .Name = "YtdSoldQuantity"
            .ColumnName = "YTD_SOLD_QTY"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "YTD Sold Quantity"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "QUANTITY"
            .AccessModifier = AccessModifiers.Private
            ' YtdSoldQuantity defaults to 0, while CumSoldQuantity sets no default.
            .DefaultValue = 0
            .MinValue = -9999999999
            .MaxValue = 9999999999
        End With
        sch.Add(piYtdSoldQuantity)

        ' ZeroPriceFlag maps to ZEROPRICE_FLAG, which has no underscore between ZERO and PRICE.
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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piZeroPriceFlag)

        ' From here through SubgroupSubCustomer, each property carries ParentObject
        ' MembershipProduct. UseProductClassConfTextFlag and OrderConfText, which come after them,
        ' do not.
        Dim piDrataTixMembershipNumber As New IntegerValuePropertyInfo()
        With piDrataTixMembershipNumber
            .Name = "DrataTixMembershipNumber"
            .ColumnName = "USR_Y_MEMBERSHIP_NUMBER"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cmt Y Membership Number"
            .IsValueType = True
            ' ParentObject "MembershipProduct" matches the Name of the child list defined near the
            ' end of this method. The same tag is used on every membership-specific property
            ' below.
            .ParentObject = "MembershipProduct"
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "int"
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = 0
            ' Nine digits either side of zero, well inside Integer's range of about ±2.1 billion.
            .MinValue = -999999999
            .MaxValue = 999999999
        End With
        sch.Add(piDrataTixMembershipNumber)

        ' Description maps to DESCR on the membership side. The product-side text lives in
        ' LongName and ShortName.
        Dim piDescription As New StringValuePropertyInfo()
        With piDescription
            .Name = "Description"
            .ColumnName = "DESCR"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsRequired = True
            .ParentObject = "MembershipProduct"
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
            .AccessModifier = AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 500
        End With
        sch.Add(piDescription)

        Dim piIncludeInCountFlag As New BooleanValuePropertyInfo()
        With piIncludeInCountFlag
            .Name = "IncludeInCountFlag"
            .ColumnName = "INCLUDE_IN_COUNT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Include In Count"
            .IsValueType = True
            .ParentObject = "MembershipProduct"
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piIncludeInCountFlag)

        ' Level1 to Level3 each allow 12 characters, the same limit as PrimarySearchGroup.
        Dim piLevel1 As New StringValuePropertyInfo()
        With piLevel1
            .Name = "Level1"
            .ColumnName = "LEVEL1"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Level 1"
            .IsValueType = True
            .IsRequired = True
            ' Level1 to Level3 are required and fixed after insert, and all use the MBR_LEVEL
            ' type.
            .IsReadOnly.OnUpdate = True
            .ParentObject = "MembershipProduct"
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MBR_LEVEL"
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 12
        End With
        sch.Add(piLevel1)

        Dim piLevel2 As New StringValuePropertyInfo()
        With piLevel2
            .Name = "Level2"
            .ColumnName = "LEVEL2"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Level 2"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .ParentObject = "MembershipProduct"
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MBR_LEVEL"
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 12
        End With
        sch.Add(piLevel2)

        Dim piLevel3 As New StringValuePropertyInfo()
        With piLevel3
            .Name = "Level3"
            .ColumnName = "LEVEL3"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Level 3"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .ParentObject = "MembershipProduct"
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MBR_LEVEL"
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 12
        End With
        sch.Add(piLevel3)

        Dim piOnlineContentURL As New StringValuePropertyInfo()
        With piOnlineContentURL
            .Name = "OnlineContentURL"
            .ColumnName = "ONLINE_CONTENT_URL"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Online Content URL"
            .IsValueType = True
            .ParentObject = "MembershipProduct"
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "URL"
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 100
        End With
        sch.Add(piOnlineContentURL)

        ' This maps to the same ORG_ID column name as Product_OrganizationId, but under a
        ' different property name and tagged with ParentObject "MembershipProduct". The two must
        ' keep distinct Names.
        Dim piMembershipProduct_OrganizationId As New StringValuePropertyInfo()
        With piMembershipProduct_OrganizationId
            .Name = "MembershipProduct_OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization"
            .IsValueType = True
            .IsRequired = True
            .ParentObject = "MembershipProduct"
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 8
        End With
        sch.Add(piMembershipProduct_OrganizationId)

        ' This shares the ORG_UNIT_ID column name with Product_OrganizationUnitId. The
        ' MembershipProduct ParentObject tag and the distinct Name keep them apart.
        Dim piMembershipProduct_OrganizationUnitId As New StringValuePropertyInfo()
        With piMembershipProduct_OrganizationUnitId
            .Name = "MembershipProduct_OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Org Unit"
            .IsValueType = True
            .IsRequired = True
            .ParentObject = "MembershipProduct"
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 8
        End With
        sch.Add(piMembershipProduct_OrganizationUnitId)

        Dim piRecalculateRenewalFlag As New BooleanValuePropertyInfo()
        With piRecalculateRenewalFlag
            .Name = "RecalculateRenewalFlag"
            .ColumnName = "RECALCULATE_RENEWAL_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Recalculate Renewal"
            .IsValueType = True
            .ParentObject = "MembershipProduct"
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Private
            ' RecalculateRenewalFlag and RenewAllComponentsFlag are the only flags here that
            ' default to True. All other defaulted flags start False.
            .DefaultValue = True
        End With
        sch.Add(piRecalculateRenewalFlag)

        Dim piRenewAllComponentsFlag As New BooleanValuePropertyInfo()
        With piRenewAllComponentsFlag
            .Name = "RenewAllComponentsFlag"
            .ColumnName = "RENEW_ALL_COMPONENTS_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Renew Components"
            .IsValueType = True
            .ParentObject = "MembershipProduct"
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = True
        End With
        sch.Add(piRenewAllComponentsFlag)

        ' This MaxLength is the only length limit in the schema that depends on data read while
        ' the schema is built. The parameter lookup runs once per InitializeSchema call.
        Dim piSubgroupMasterCustomer As New StringValuePropertyInfo()
        With piSubgroupMasterCustomer
            .Name = "SubgroupMasterCustomer"
            .ColumnName = "SUBGROUP_MAST_CUST"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub-Group ID"
            .IsValueType = True
            .ParentObject = "MembershipProduct"
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Private
            ' MaxLength is read from the cached application parameter CUS / CUSTOMER_ID_LENGTH
            ' each time the schema is built, not fixed here. CInt fails if that parameter's value
            ' cannot convert to an integer, and the schema is then never registered. The lookup
            ' uses a new BusinessContext rather than this collection's BusinessContext.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        sch.Add(piSubgroupMasterCustomer)

        ' SubgroupSubCustomer sits beside SubgroupMasterCustomer, but each is checked on its own.
        ' Neither is required when the other is set.
        Dim piSubgroupSubCustomer As New IntegerValuePropertyInfo()
        With piSubgroupSubCustomer
            .Name = "SubgroupSubCustomer"
            .ColumnName = "SUBGROUP_SUB_CUST"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = True
            .ParentObject = "MembershipProduct"
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = 0
            ' Three digits either side of zero: -999 to 999, default 0.
            .MinValue = -999
            .MaxValue = 999
        End With
        sch.Add(piSubgroupSubCustomer)

        ' UseProductClassConfTextFlag and OrderConfText carry no MembershipProduct tag, so they
        ' belong with the product-side columns even though they are declared after the membership
        ' ones.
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
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(piUseProductClassConfTextFlag)

        ' OrderConfText sets no MaxLength, so no length check is declared for it here.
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
            .AccessModifier = AccessModifiers.Private
        End With
        sch.Add(piOrderConfText)

        ' The coded properties below use CodePropertyInfo and PropertyTypeEnum.Code. LookupClass
        ' entries point at a named lookup. AppCodeLookup entries use the shared AppCodeLookup,
        ' selected by Subsystem and Type parameters. In each CodeParameter the flag says whether
        ' the second argument is a property of the row (True) or a fixed literal (False). None of
        ' these blocks sets IsNumberGeneratedUpfront.
        Dim piAppeal As New CodePropertyInfo()
        With piAppeal
            .LookupType = LookupEnums.LookupConfigType.LookupClass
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
            .AccessModifier = AccessModifiers.Private
            ' Both lookup parameters pass property names with the flag True, so the code list is
            ' filtered by the row's organization and org unit.
            .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
            .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
        End With
        sch.Add(piAppeal)

        Dim piCampaign As New CodePropertyInfo()
        With piCampaign
            .LookupType = LookupEnums.LookupConfigType.LookupClass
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
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
            .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
        End With
        sch.Add(piCampaign)

        ' DRATATIXBranch is not available for advanced search, unlike Appeal, Campaign and Fund.
        Dim piDRATATIXBranch As New CodePropertyInfo()
        With piDRATATIXBranch
            .LookupType = LookupEnums.LookupConfigType.LookupClass
            .LookupName = "BranchLookup"
            .Name = "DRATATIXBranch"
            .ColumnName = "USR_BRANCH"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Branch"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Private
            ' Unlike Appeal, Campaign and Fund, the branch lookup takes its org parameters from
            ' the DRATATIXOrgId and DRATATIXOrgUnitId properties.
            .Parameters.Add(New CodeParameter("ORG_ID", "DRATATIXOrgId", True))
            .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "DRATATIXOrgUnitId", True))
        End With
        sch.Add(piDRATATIXBranch)

        Dim piCurrencyLockCode As New CodePropertyInfo()
        With piCurrencyLockCode
            .LookupType = LookupEnums.LookupConfigType.LookupClass
            .LookupName = "AvailableCurrencyCodeLookup"
            .Name = "CurrencyLockCode"
            .ColumnName = "CURRENCY_LOCK_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Currency Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Private
            ' The currency lookup is filtered by organization only. No ORG_UNIT_ID parameter is
            ' passed.
            .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
        End With
        sch.Add(piCurrencyLockCode)

        Dim piFund As New CodePropertyInfo()
        With piFund
            .LookupType = LookupEnums.LookupConfigType.LookupClass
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
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
            .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
        End With
        sch.Add(piFund)

        ' Both parameters are fixed literals, so every row sees the same PCK /
        ' PACKAGE_SELECTION_TYPE list, whatever its other values.
        Dim piPackageSelectionTypeCode As New CodePropertyInfo()
        With piPackageSelectionTypeCode
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "PackageSelectionTypeCode"
            .ColumnName = "PACKAGE_SELECTION_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Package Selection Type"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("Subsystem", "PCK", False))
            .Parameters.Add(New CodeParameter("Type", "PACKAGE_SELECTION_TYPE", False))
        End With
        sch.Add(piPackageSelectionTypeCode)

        ' PricingMethodCode is required and defaulted, as ProductStatusCode and UnitOfMeasureCode
        ' are.
        Dim piPricingMethodCode As New CodePropertyInfo()
        With piPricingMethodCode
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "PricingMethodCode"
            .ColumnName = "PRICING_METHOD_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Pricing Method"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
            .Parameters.Add(New CodeParameter("Type", "PRICING_METHOD", False))
            ' The default must be a code that exists in the ORD / PRICING_METHOD list, or a new
            ' row starts with an unlisted code.
            .DefaultValue = "PROD"
        End With
        sch.Add(piPricingMethodCode)

        ' ProductClassCode is required but has no default, so a value must be supplied, and the
        ' valid choices depend on the row's Subsystem.
        Dim piProductClassCode As New CodePropertyInfo()
        With piProductClassCode
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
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
            .AccessModifier = AccessModifiers.Private
            ' The Subsystem parameter is bound to the row's own Subsystem property (flag True), so
            ' the valid class codes depend on the Subsystem chosen. In the other AppCode lookups
            ' the flag is False and the second argument is a fixed code such as "ORD".
            .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
            .Parameters.Add(New CodeParameter("Type", "PRODUCT_CLASS", False))
        End With
        sch.Add(piProductClassCode)

        Dim piProductStatusCode As New CodePropertyInfo()
        With piProductStatusCode
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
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
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
            .Parameters.Add(New CodeParameter("Type", "PRODUCT_STATUS", False))
            ' The default must exist in the ORD / PRODUCT_STATUS list. This field is required, so
            ' new rows rely on this default.
            .DefaultValue = "A"
        End With
        sch.Add(piProductStatusCode)

        Dim piProductTypeCode As New CodePropertyInfo()
        With piProductTypeCode
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "ProductTypeCode"
            .ColumnName = "PRODUCT_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Product Type"
            .IsValueType = True
            .IsRequired = True
            ' Product type cannot change after insert.
            .IsReadOnly.OnUpdate = True
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Private
            ' Product types are filtered by the row's Subsystem, as ProductClassCode is. Subsystem
            ' is read-only on update, so the valid type list stays the same after insert.
            .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
            .Parameters.Add(New CodeParameter("Type", "PRODUCT_TYPE", False))
        End With
        sch.Add(piProductTypeCode)

        ' SegmentRuleCode draws its list from the CUS subsystem, unlike the ORD-based codes above
        ' it.
        Dim piSegmentRuleCode As New CodePropertyInfo()
        With piSegmentRuleCode
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "SegmentRuleCode"
            .ColumnName = "SEGMENT_RULE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Segment Rule"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
            .Parameters.Add(New CodeParameter("Type", "SEGMENT_RULE", False))
        End With
        sch.Add(piSegmentRuleCode)

        ' Subsystem is itself a LookupClass code. Its value then feeds the Subsystem parameter of
        ' ProductClassCode and ProductTypeCode, so it must be set before those lists can be
        ' filtered.
        Dim piSubsystem As New CodePropertyInfo()
        With piSubsystem
            .LookupType = LookupEnums.LookupConfigType.LookupClass
            .LookupName = "AppSubsystemProductLookup"
            .Name = "Subsystem"
            .ColumnName = "SUBSYSTEM"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Subsystem"
            .IsValueType = True
            .IsRequired = True
            ' Subsystem is read-only after insert. ProductClassCode, ProductTypeCode,
            ' ParentProductInfo, SubProductsWithParent, ProductClassText and SubsystemRateDefaults
            ' all key on it.
            .IsReadOnly.OnUpdate = True
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Private
            ' This is a fixed literal (flag False), so only subsystems matching PRODUCT_FLAG "Y"
            ' are offered.
            .Parameters.Add(New CodeParameter("PRODUCT_FLAG", "Y", False))
        End With
        sch.Add(piSubsystem)

        Dim piUnitOfMeasureCode As New CodePropertyInfo()
        With piUnitOfMeasureCode
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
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
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
            .Parameters.Add(New CodeParameter("Type", "UNIT_OF_MEASURE", False))
            ' Required field whose default must exist in ORD / UNIT_OF_MEASURE.
            .DefaultValue = "EACH"
        End With
        sch.Add(piUnitOfMeasureCode)

        ' The membership-tagged codes take their lists from the MBR subsystem, with fixed
        ' parameters.
        Dim piAssociateClassCode As New CodePropertyInfo()
        With piAssociateClassCode
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "AssociateClassCode"
            .ColumnName = "ASSOCIATE_CLASS_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Associate Class"
            .IsValueType = True
            .ParentObject = "MembershipProduct"
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("Subsystem", "MBR", False))
            .Parameters.Add(New CodeParameter("Type", "ASSOCIATE_CLASS", False))
        End With
        sch.Add(piAssociateClassCode)

        ' DefaultEndMask and DefaultStartMask follow the same pattern, using types DEF_END_MASK
        ' and DEF_START_MASK.
        Dim piDefaultEndMask As New CodePropertyInfo()
        With piDefaultEndMask
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "DefaultEndMask"
            .ColumnName = "DEFAULT_END_MASK"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "End Mask"
            .IsValueType = True
            .ParentObject = "MembershipProduct"
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("Subsystem", "MBR", False))
            .Parameters.Add(New CodeParameter("Type", "DEF_END_MASK", False))
        End With
        sch.Add(piDefaultEndMask)

        Dim piDefaultStartMask As New CodePropertyInfo()
        With piDefaultStartMask
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "DefaultStartMask"
            .ColumnName = "DEFAULT_START_MASK"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Start Mask"
            .IsValueType = True
            .ParentObject = "MembershipProduct"
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("SubSystem", "MBR", False))
            .Parameters.Add(New CodeParameter("Type", "DEF_START_MASK", False))
        End With
        sch.Add(piDefaultStartMask)

        ' MemberGroup passes no lookup parameters, so its list is not filtered by any value on the
        ' row.
        Dim piMemberGroup As New CodePropertyInfo()
        With piMemberGroup
            .LookupType = LookupEnums.LookupConfigType.LookupClass
            .LookupName = "MemberGroupLookUp"
            .Name = "MemberGroup"
            .ColumnName = "MEMBER_GROUP"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Member Group"
            .IsValueType = True
            .ParentObject = "MembershipProduct"
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Private
        End With
        sch.Add(piMemberGroup)

        ' The child lists start here. A ListPropertyInfo has no ColumnName. It names the child
        ' type, the target collection interface and the RelationshipPair entries that link parent
        ' properties to child properties. Multi-row lists here use MaxOccurs 0, and single-row
        ' ones use 1.
        Dim piAccounts As New ListPropertyInfo()
        With piAccounts
            .Name = "Accounts"
            .Type = GetType(ProductAccounts)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Accounts"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(ProductAccounts)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 0
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
            ' Accounts rows link by ProductId. The auto-numbered key must be assigned before
            ' children can carry it.
            .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
        End With
        sch.Add(piAccounts)

        ' This list's caption repeats the type name, ProductCancelFees, rather than a spaced
        ' label.
        Dim piCancellationFees As New ListPropertyInfo()
        With piCancellationFees
            .Name = "CancellationFees"
            .Type = GetType(ProductCancelFees)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "ProductCancelFees"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(ProductCancelFees)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 0
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
            .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
        End With
        sch.Add(piCancellationFees)

        Dim piComponents As New ListPropertyInfo()
        With piComponents
            .Name = "Components"
            .Type = GetType(ProductComponents)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Components"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(ProductComponents)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 0
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
            .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
        End With
        sch.Add(piComponents)

        ' This list's Type is the item type MembershipProduct, while TargetCollectionInterface is
        ' the collection MembershipProducts. ParentProductInfo, ProductClassText, ProductSeo and
        ' WebControl use the same item-versus-collection split, and the other lists use the
        ' collection type for both.
        Dim piMembershipProduct As New ListPropertyInfo()
        With piMembershipProduct
            .Name = "MembershipProduct"
            .Type = GetType(MembershipProduct)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Membership Product"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(MembershipProducts)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
            ' Membership data hangs off the product's ProductId. MaxOccurs 1 allows at most one
            ' MembershipProduct row per product.
            .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            ' The second pair links ParentProduct to the target's MemberGroup. It is marked False,
            ' unlike the key pairs used everywhere else in this schema.
            .Relationship.Add(New RelationshipPair("ParentProduct", "MemberGroup", False, ValuePropogationFlags.Copy))
        End With
        sch.Add(piMembershipProduct)

        ' Declared OneToOne with MaxOccurs 1, so at most a single parent row is expected.
        Dim piParentProductInfo As New ListPropertyInfo()
        With piParentProductInfo
            .Name = "ParentProductInfo"
            ' The type is written with its full namespace, even though ProductInfo is imported at
            ' the top of the file.
            .Type = GetType(Milerel.API.Generated.ProductInfo.Product)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Parent Product Info"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(Products)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToOne
            ' The parent product is found by Subsystem plus ParentProduct matched against the
            ' target's ProductCode. ParentProduct is also paired with the target's ParentProduct.
            .Relationship.Add(New RelationshipPair("Subsystem", "Subsystem", True, ValuePropogationFlags.Copy))
            .Relationship.Add(New RelationshipPair("ParentProduct", "ProductCode", True, ValuePropogationFlags.Copy))
            .Relationship.Add(New RelationshipPair("ParentProduct", "ParentProduct", True, ValuePropogationFlags.Copy))
        End With
        sch.Add(piParentProductInfo)

        Dim piPaymentSchedules As New ListPropertyInfo()
        With piPaymentSchedules
            .Name = "PaymentSchedules"
            .Type = GetType(ProductPaymentSchedules)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Payment Schedules"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(ProductPaymentSchedules)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 0
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
            .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
        End With
        sch.Add(piPaymentSchedules)

        Dim piPricingList As New ListPropertyInfo()
        With piPricingList
            .Name = "PricingList"
            .Type = GetType(ProductPricingList)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "PricingList"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(ProductPricingList)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 0
            ' This list is declared OneToOne but linked by ProductId like the OneToMany lists.
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToOne
            .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
        End With
        sch.Add(piPricingList)

        Dim piProductClassText As New ListPropertyInfo()
        With piProductClassText
            .Name = "ProductClassText"
            .Type = GetType(ProductClassText)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Product Class Text"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(ProductClassTextList)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
            ' Class text is keyed on Subsystem and ProductClassCode, not ProductId. All products
            ' of the same class in a subsystem share these rows.
            .Relationship.Add(New RelationshipPair("Subsystem", "Subsystem", True, ValuePropogationFlags.Copy))
            .Relationship.Add(New RelationshipPair("ProductClassCode", "ProductClassCode", True, ValuePropogationFlags.Copy))
        End With
        sch.Add(piProductClassText)

        ' ProductSeo and WebControl set no Caption, unlike the other lists.
        Dim piProductSeo As New ListPropertyInfo()
        With piProductSeo
            .Name = "ProductSeo"
            .Type = GetType(ProductSeo)
            .PropertyType = PropertyTypeEnum.List
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(ProductSeoList)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
            ' At most one SEO row per product (MaxOccurs 1), linked by ProductId.
            .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
        End With
        sch.Add(piProductSeo)

        Dim piRateCodes As New ListPropertyInfo()
        With piRateCodes
            .Name = "RateCodes"
            .Type = GetType(ProductRateCodes)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "RateCodes"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(ProductRateCodes)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 0
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
            .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
        End With
        sch.Add(piRateCodes)

        Dim piRelations As New ListPropertyInfo()
        With piRelations
            .Name = "Relations"
            .Type = GetType(ProductRelations)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Product Relations"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(ProductRelations)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 0
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
            .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
        End With
        sch.Add(piRelations)

        Dim piRevenueDistributionMasters As New ListPropertyInfo()
        With piRevenueDistributionMasters
            .Name = "RevenueDistributionMasters"
            .Type = GetType(ProductRevenueDistributionMasters)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Revenue Distribution Masters"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(ProductRevenueDistributionMasters)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 0
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
            .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
        End With
        sch.Add(piRevenueDistributionMasters)

        ' SubProductsWithParent uses Products as both Type and target, so each element is a full
        ' product row.
        Dim piSubProductsWithParent As New ListPropertyInfo()
        With piSubProductsWithParent
            .Name = "SubProductsWithParent"
            .Type = GetType(Products)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Sub Products With Parent"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(Products)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 0
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToOne
            ' Siblings are matched on ParentProduct and Subsystem, not on ProductId. Every product
            ' that shares both values appears in this list.
            .Relationship.Add(New RelationshipPair("ParentProduct", "ParentProduct", True, ValuePropogationFlags.Copy))
            .Relationship.Add(New RelationshipPair("Subsystem", "Subsystem", True, ValuePropogationFlags.Copy))
        End With
        sch.Add(piSubProductsWithParent)

        Dim piSubsystemRateDefaults As New ListPropertyInfo()
        With piSubsystemRateDefaults
            .Name = "SubsystemRateDefaults"
            .Type = GetType(RateStructureDefaultRates)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Subsystem Rate Defaults"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(RateStructureDefaultRates)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 0
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToOne
            ' Rate defaults are keyed on organization, org unit and subsystem, so every product in
            ' that combination sees the same rows.
            .Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Copy))
            .Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Copy))
            .Relationship.Add(New RelationshipPair("Subsystem", "Subsystem", True, ValuePropogationFlags.Copy))
        End With
        sch.Add(piSubsystemRateDefaults)

        Dim piWebControl As New ListPropertyInfo()
        With piWebControl
            .Name = "WebControl"
            .Type = GetType(ProductWebControl)
            .PropertyType = PropertyTypeEnum.List
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(ProductWebControls)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
            ' At most one web control row per product, linked by ProductId.
            .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
        End With
        sch.Add(piWebControl)

        ' The schema is registered only after every property has been added. An exception anywhere
        ' above leaves Me.Schemas without it, never half-filled.
        Me.Schemas.Add(sch)

        ' Reached only when every block above has succeeded. A failure leaves the entry line in
        ' the log with no matching exit line.
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Returns property descriptors for the concrete type registered for ProductMembership. A
    ''' public shared PropertyDescriptors on that type is preferred. Otherwise TypeDescriptor
    ''' reflection over the type is used. Being Shared, it needs no collection instance, so it can
    ''' be called before any collection is built.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' This resolves the concrete type registered for the ProductMembership interface.
        ' Descriptors then come from that type, not from the interface.
        Dim t As Type = App.GetAPITypeForInterface(GetType(ProductMembership))
        ' FlattenHierarchy lets a public shared PropertyDescriptors declared on a base type be
        ' found as well. GetMethod throws AmbiguousMatchException if several public static
        ' overloads share this name.
        Dim m As MethodInfo = t.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)

        ' This tests only whether such a method exists. Its parameters and return type are not
        ' inspected until Invoke runs.
        If m Is Nothing Then
            ' This is the fallback when no static PropertyDescriptors exists: plain
            ' component-model reflection over the concrete type.
            Return TypeDescriptor.GetProperties(t)
        Else
            ' The call is static and passes no arguments. A matching method that takes parameters
            ' throws TargetParameterCountException, and one that returns some other type fails the
            ' CType cast.
            Return CType(m.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function

End Class

End Namespace
