' Provides a typed collection of SubscriptionAuditStats business objects and describes how each
' one maps to the SUB_AUDIT_STATS table. InitializeClass records the list and item interface types
' and their API types. InitializeSchema then builds one Schema that lists every column with its
' .NET type, caption, length or value range, required flag and, for code columns, the lookup used
' to check it. That method reads _List.FullName for its default name, so it relies on
' InitializeClass having run first. The public members wrap the base collection and cast its
' results to this list and item type: the indexer, Find, FindAll, the Expand overloads, Fill by
' key, Add and Remove. PropertyDescriptors supplies data-binding metadata from the concrete item
' type.
Imports System.Runtime.Serialization
Imports Milerel.API.Core.LookupEnums
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace SubscriptionInfo
''' <summary>
''' Serializable permits runtime serialization, which the SerializationInfo constructor below
''' supports. The ComponentModel attributes give the list a description and mark it bindable as a
''' list for designers and data-binding consumers.
''' </summary>
<Serializable()>
<System.ComponentModel.Description("SubscriptionAuditStatsList")>
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class SubscriptionAuditStatsList
Inherits Milerel.API.Core.BusinessObjectCollection

    ''' <summary>
    ''' A single logger shared by every instance of the class. The Debug calls below trace method
    ''' entry and exit; the entry and exit lines of InitializeClass and InitializeSchema let the two
    ''' initialization phases be told apart in a trace.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Parameterless constructor that leaves all set-up to the base collection.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub 
    ''' <summary>
    ''' Forwards the user, organization and organization-unit identifiers to the base, so the
    ''' collection is built in that context.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    ''' <summary>
    ''' Builds the list under a given name and attached to a parent business object. Because
    ''' InitializeClass only fills in a default when Name is empty, a name given here is kept.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub
    ''' <summary>
    ''' Deserialization constructor required by the Serializable pattern. It hands the stored
    ''' SerializationInfo to the base, which rebuilds the collection's state.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Sets the identity of the collection: its default name, its namespace tag, and the interface
    ''' and API types of the list and its items. InitializeSchema and PropertyDescriptors depend on
    ''' the fields set here.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Name is read with .Length, so it must not be Nothing at this point. An empty name gets
        ' the class name, and a name that is already set is left as it is.
        If Me.Name.Length = 0 Then
            Me.Name = "SubscriptionAuditStatsList"
        End If
        ' Tags the collection with the SubscriptionInfo namespace value, matching the Namespace
        ' block that encloses the class.
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.SubscriptionInfo

        ' _List holds the declared list type. Its FullName becomes the default schema name in
        ' InitializeSchema, and GetAPITypeForInterface turns it into the API type kept in
        ' _ListType.
        _List = GetType(SubscriptionAuditStatsList)
        _ListType = GetAPITypeForInterface(_List)

        ' _Item and _ItemType describe the element type in the same way. PropertyDescriptors makes
        ' the same GetAPITypeForInterface call for SubscriptionAuditStats to find the type whose
        ' descriptors it returns.
        _Item = GetType(SubscriptionAuditStats)
        _ItemType = GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Typed, read-only default indexer. Unlike a List indexer it does not throw for a bad index.
    ''' With Count = 3, indexes 0 to 2 return items, while 3 or -1 return Nothing. Callers must
    ''' therefore check the result for Nothing rather than catch an exception.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As SubscriptionAuditStats
        Get
            ' Uses non-short-circuiting And. Both operands are plain integer comparisons, so
            ' evaluating both has no side effects. For an empty list, Count = 0 makes every index
            ' fail the test.
            If (nIndex >= 0) And (nIndex < MyBase.Count) Then
                ' The base item is narrowed to SubscriptionAuditStats on return. This assumes
                ' every element stored in the list is of that type.
                Return MyBase.Item(nIndex)
            Else
                Return Nothing
            End If
        End Get
    End Property

	''' <summary>
	''' Returns the first item that satisfies Match, or Nothing if the list is empty or no item
	''' matches. A Nothing predicate is rejected with ArgumentNullException before any work is done.
	''' </summary>
	Public Function Find(Match As Predicate(Of SubscriptionAuditStats)) As SubscriptionAuditStats
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionAuditStats))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The search runs over the list returned by the typed Expand(), not by iterating Me
            ' directly. Any change Expand makes to the contents therefore happens before matching
            ' starts.
            Dim oList As SubscriptionAuditStatsList = Me.Expand()
            ' Select casts each element to SubscriptionAuditStats, and an element of another type
            ' would raise InvalidCastException. Where and FirstOrDefault are evaluated lazily, so
            ' the predicate is called only until the first match. For items [A, B, C] with B the
            ' first match, C is never tested.
            Return oList.Select(Function(obj) CType(obj, SubscriptionAuditStats)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Returns every item that satisfies Match, in list order, as a new List. When nothing matches
    ''' the result is an empty list, never Nothing. Argument checking is the same as in Find.
    ''' </summary>
    Public Function FindAll(Match As Predicate(Of SubscriptionAuditStats)) As List(Of SubscriptionAuditStats)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionAuditStats))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Uses the same Expand() source as Find, so Find always returns the first element of
            ' what FindAll would return for the same predicate.
            Dim oList As SubscriptionAuditStatsList = Me.Expand()
            ' ToList forces the whole sequence at once, so the predicate runs once for every
            ' element and the returned list is a separate object from this collection.
            Return oList.Select(Function(obj) CType(obj, SubscriptionAuditStats)).Where(Function(obj) Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' Shadows the base Expand so callers get the typed list without casting. CType throws
    ''' InvalidCastException if the base returns a list of another type.
    ''' </summary>
    Public Shadows Function Expand() As SubscriptionAuditStatsList
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(), SubscriptionAuditStatsList)
    End Function

    ''' <summary>
    ''' Typed form of Expand that takes a Filter. The filter is passed to the base unchanged, and
    ''' the result is cast the same way as in the parameterless overload.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As SubscriptionAuditStatsList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), SubscriptionAuditStatsList)
    End Function

    ''' <summary>
    ''' Typed form of Expand that takes a Filter and the append flag. Both are passed straight to
    ''' the base, so their meaning comes entirely from the base implementation.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As SubscriptionAuditStatsList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), SubscriptionAuditStatsList)
    End Function


	 ''' <summary>
	 ''' Loads the rows whose SubAuditStatsId equals the given value. That column is the only one in
	 ''' the schema with a KeyPosition, so this is the key lookup. Overridable, so a subclass may
	 ''' change how a single row is loaded.
	 ''' </summary>
	 Public Overridable Overloads Sub Fill(ByVal SubAuditStatsId As Long)
                _logger.Debug(BusinessContext, "Executing Fill(ByVal SubAuditStatsId As Long)")
                ' Clearing the filter first is needed because Filter is collection state. Without
                ' Reset, conditions left by an earlier call would be combined with the key
                ' condition and could exclude the wanted row.
                Filter.Reset()
                ' The filter is keyed by property name, not column name. Renaming the
                ' SubAuditStatsId property in the schema would have to be matched here.
                Filter.Add("SubAuditStatsId", SubAuditStatsId)
                ' The parameterless Fill must come last, because it uses whatever Filter holds at
                ' the moment it is called.
                Fill()
    End Sub

    ''' <summary>
    ''' Appends an existing item and returns its zero-based index. On an empty list the first Add
    ''' returns 0, and the next returns 1.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As SubscriptionInfo.SubscriptionAuditStats) As Integer		
                _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionAuditStats)")
                ' Calling Add through a List(Of BusinessObject) reference binds to the non-virtual
                ' List.Add. This bypasses any Add that BusinessObjectCollection declares, and it
                ' only works if the base collection derives from List(Of BusinessObject).
                CType(Me, List(Of BusinessObject)).Add(Item)
                ' The index is computed as Count - 1 right after the append, which is correct
                ' because List.Add always puts the new item at the end.
                Return CType(Me, List(Of BusinessObject)).Count - 1
    End Function

    ''' <summary>
    ''' Asks the base to create and add a new item, then narrows it to SubscriptionAuditStats. The
    ''' cast throws if the base creates an item of another type.
    ''' </summary>
    Public Overridable Shadows Function Add() As SubscriptionAuditStats
                _logger.Debug(BusinessContext, "Executing Add()")
                Return CType(MyBase.Add, SubscriptionAuditStats)
    End Function

    ''' <summary>
    ''' Typed wrapper that hands removal to the base Remove, so any bookkeeping the base does for
    ''' removed objects still runs.
    ''' </summary>
    Public Overridable Shadows Sub Remove(ByVal Item As SubscriptionInfo.SubscriptionAuditStats)
                _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionAuditStats)")
                MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Builds the single Schema that describes SUB_AUDIT_STATS and registers it on the collection.
    ''' Each property info pairs a property Name with its ColumnName, .NET Type, caption and checks.
    ''' The two optional arguments let a caller override the schema name and item caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim s As New Schema()
        ' String.IsNullOrEmpty treats Nothing and "" the same way, so the Optional default "" and
        ' an explicit Nothing both fall through to the default name.
        If Not String.IsNullOrEmpty(strFullName) Then
            s.Name = strFullName
        Else
            ' Uses the full type name recorded by InitializeClass. If _List has not been set yet,
            ' reading FullName raises NullReferenceException.
            s.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            s.ItemCaption = strItemCaption
        Else
            ' Default caption used when the caller passes none, with the same empty-or-Nothing
            ' rule as the name.
            s.ItemCaption = "Subscription Audit Stats"
        End If


        ' The table name must match the ColumnName values below. All of them are columns of this
        ' one table.
        s.TableName = "SUB_AUDIT_STATS"
        s.UsePrimarySearchGroup = True
        s.DatabaseObjectType = 0     'Table


		        ' String columns give a MaxLength that matches the column width. AddedBy allows up
		        ' to 20 characters and is required. The entries are added in source order, so the
		        ' Schema lists its properties in this order.
		        Dim oAddedBy As New StringValuePropertyInfo() With { _
            .Name = "AddedBy", _
            .ColumnName = "ADDOPER", _
            .Type = GetType(String), _
            .PropertyType = 0, _
            .Caption = "Added by", _
            .IsValueType = True, _
            .IsRequired = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "USER_ID", _
           .AccessModifier = 1, _
             .MaxLength = 20 }
            s.Add(oAddedBy)
        ' Date properties carry no length or range limits. Only IsRequired, where present,
        ' constrains them, and AddedOn has no IsRequired setting.
        Dim oAddedOn As New DateValuePropertyInfo() With { _
            .Name = "AddedOn", _
            .ColumnName = "ADDDATE", _
            .Type = GetType(Date), _
            .PropertyType = 0, _
            .Caption = "Added on", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "datetime", _
           .AccessModifier = 1 }
            s.Add(oAddedOn)
        ' Boolean flags are stored in columns typed by the YES_NO reference. The same pattern
        ' repeats for PaidFlag, PostExpireFlag, QualifiedFlag and QualifiedPaidFlag.
        Dim oAddFlag As New BooleanValuePropertyInfo() With { _
            .Name = "AddFlag", _
            .ColumnName = "ADD_FLAG", _
            .Type = GetType(Boolean), _
            .PropertyType = 0, _
            .Caption = "Subscription Add", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "YES_NO", _
           .AccessModifier = 1 }
            s.Add(oAddFlag)
        ' AddressLabel allows up to 800 characters, far wider than the other descriptive strings,
        ' and is not required.
        Dim oAddressLabel As New StringValuePropertyInfo() With { _
            .Name = "AddressLabel", _
            .ColumnName = "ADDRESS_LABEL", _
            .Type = GetType(String), _
            .PropertyType = 0, _
            .Caption = "Address Label", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "varchar", _
           .AccessModifier = 1, _
             .MaxLength = 800 }
            s.Add(oAddressLabel)
        ' One of the few properties marked IsAvailableforAdvancedSearch; AuditRegionCode and
        ' QualificationMethodCode are the others. It sets MinLength = 0 together with a MaxLength
        ' of 8000.
        Dim oAuditRegionBreakCode As New StringValuePropertyInfo() With { _
            .Name = "AuditRegionBreakCode", _
            .ColumnName = "AUDIT_REGION_BREAK_CODE", _
            .Type = GetType(String), _
            .IsAvailableforAdvancedSearch = True, _
            .PropertyType = 0, _
            .Caption = "Audit Region Break", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "char", _
           .AccessModifier = 1, _
            .MinLength = 0, _
             .MaxLength = 8000 }
            s.Add(oAuditRegionBreakCode)
        ' Amount-typed decimals allow ±9999999999999.99, that is 13 integer digits and 2 decimal
        ' places. A value such as 10000000000000.00 falls outside this range.
        Dim oBaseExtendedAmount As New DecimalValuePropertyInfo() With { _
            .Name = "BaseExtendedAmount", _
            .ColumnName = "BASE_EXTENDED_AMOUNT", _
            .Type = GetType(Decimal), _
            .PropertyType = 0, _
            .Caption = "Extended Amount", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "AMOUNT", _
           .AccessModifier = 1, _
         .MinValue = -9999999999999.99D, _
           .MaxValue = 9999999999999.99D }
            s.Add(oBaseExtendedAmount)
        Dim oBaseTotalAmount As New DecimalValuePropertyInfo() With { _
            .Name = "BaseTotalAmount", _
            .ColumnName = "BASE_TOTAL_AMOUNT", _
            .Type = GetType(Decimal), _
            .PropertyType = 0, _
            .Caption = "Total Amount", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "AMOUNT", _
           .AccessModifier = 1, _
         .MinValue = -9999999999999.99D, _
           .MaxValue = 9999999999999.99D }
            s.Add(oBaseTotalAmount)
        ' Price-typed values have a narrower range than amounts, ±9999999999.99, which is 10
        ' integer digits. A unit price of 12345678901.00 is over the limit, while the same figure
        ' as an extended amount is within range.
        Dim oBaseUnitPrice As New DecimalValuePropertyInfo() With { _
            .Name = "BaseUnitPrice", _
            .ColumnName = "BASE_UNIT_PRICE", _
            .Type = GetType(Decimal), _
            .PropertyType = 0, _
            .Caption = "Unit Price", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "PRICE", _
           .AccessModifier = 1, _
         .MinValue = -9999999999.99D, _
           .MaxValue = 9999999999.99D }
            s.Add(oBaseUnitPrice)
        ' Mirrors AddedBy (same type reference and 20-character limit), but it is not marked
        ' required.
        Dim oChangedBy As New StringValuePropertyInfo() With { _
            .Name = "ChangedBy", _
            .ColumnName = "MODOPER", _
            .Type = GetType(String), _
            .PropertyType = 0, _
            .Caption = "Modified by", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "USER_ID", _
           .AccessModifier = 1, _
             .MaxLength = 20 }
            s.Add(oChangedBy)
        Dim oChangedOn As New DateValuePropertyInfo() With { _
            .Name = "ChangedOn", _
            .ColumnName = "MODDATE", _
            .Type = GetType(Date), _
            .PropertyType = 0, _
            .Caption = "Modified on", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "datetime", _
           .AccessModifier = 1 }
            s.Add(oChangedOn)
        ' CompanyQualDate is one of the qualification dates marked required, together with the
        ' industry, job function, job title, SIC and QUAL_DATE dates.
        Dim oCompanyQualDate As New DateValuePropertyInfo() With { _
            .Name = "CompanyQualDate", _
            .ColumnName = "COMPANY_QUAL_DATE", _
            .Type = GetType(Date), _
            .PropertyType = 0, _
            .Caption = "Company Qualification Date", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "datetime", _
           .AccessModifier = 1, _
         .IsRequired = True }
            s.Add(oCompanyQualDate)
        ' ConcurrencyId is a Long limited to 0 through 999999999999, which is 12 digits. That is
        ' above Integer's 2147483647, so the wider type is needed.
        Dim oConcurrencyId As New LongValuePropertyInfo() With { _
            .Name = "ConcurrencyId", _
            .ColumnName = "CONCURRENCY_ID", _
            .Type = GetType(Long), _
            .PropertyType = 0, _
            .Caption = "Concurrency ID", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "CONCURRENCY_ID", _
           .AccessModifier = 1, _
         .MinValue = 0, _
           .MaxValue = 999999999999 }
            s.Add(oConcurrencyId)
        ' CountryCode is required and limited to 5 characters. Its MinLength of 0 is set
        ' separately from the IsRequired flag.
        Dim oCountryCode As New StringValuePropertyInfo() With { _
            .Name = "CountryCode", _
            .ColumnName = "COUNTRY_CODE", _
            .Type = GetType(String), _
            .PropertyType = 0, _
            .Caption = "Country", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "COUNTRY_CODE", _
           .AccessModifier = 1, _
             .MinLength = 0, _
             .MaxLength = 5, _
         .IsRequired = True }
            s.Add(oCountryCode)
        Dim oCycleBeginDate As New DateValuePropertyInfo() With { _
            .Name = "CycleBeginDate", _
            .ColumnName = "CYCLE_BEGIN_DATE", _
            .Type = GetType(Date), _
            .PropertyType = 0, _
            .Caption = "Begin Date", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "datetime", _
           .AccessModifier = 1 }
            s.Add(oCycleBeginDate)
        Dim oCycleEndDate As New DateValuePropertyInfo() With { _
            .Name = "CycleEndDate", _
            .ColumnName = "CYCLE_END_DATE", _
            .Type = GetType(Date), _
            .PropertyType = 0, _
            .Caption = "End Date", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "datetime", _
           .AccessModifier = 1 }
            s.Add(oCycleEndDate)
        Dim oIndustryQualDate As New DateValuePropertyInfo() With { _
            .Name = "IndustryQualDate", _
            .ColumnName = "INDUSTRY_QUAL_DATE", _
            .Type = GetType(Date), _
            .PropertyType = 0, _
            .Caption = "Industry Qualification Date", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "datetime", _
           .AccessModifier = 1, _
         .IsRequired = True }
            s.Add(oIndustryQualDate)
        Dim oJobFunctionQualDate As New DateValuePropertyInfo() With { _
            .Name = "JobFunctionQualDate", _
            .ColumnName = "JOB_FUNCTION_QUAL_DATE", _
            .Type = GetType(Date), _
            .PropertyType = 0, _
            .Caption = "Job Function Qualification Date", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "datetime", _
           .AccessModifier = 1, _
         .IsRequired = True }
            s.Add(oJobFunctionQualDate)
        Dim oJobTitleQualDate As New DateValuePropertyInfo() With { _
            .Name = "JobTitleQualDate", _
            .ColumnName = "JOB_TITLE_QUAL_DATE", _
            .Type = GetType(Date), _
            .PropertyType = 0, _
            .Caption = "Job Title Qualification Date", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "datetime", _
           .AccessModifier = 1, _
         .IsRequired = True }
            s.Add(oJobTitleQualDate)
        Dim oLastPaymentDate As New DateValuePropertyInfo() With { _
            .Name = "LastPaymentDate", _
            .ColumnName = "LAST_PAYMENT_DATE", _
            .Type = GetType(Date), _
            .PropertyType = 0, _
            .Caption = "Last Payment Due", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "datetime", _
           .AccessModifier = 1 }
            s.Add(oLastPaymentDate)
        Dim oMarketCode As New StringValuePropertyInfo() With { _
            .Name = "MarketCode", _
            .ColumnName = "MARKET_CODE", _
            .Type = GetType(String), _
            .PropertyType = 0, _
            .Caption = "Market Code", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1, _
             .MinLength = 0, _
             .MaxLength = 24 }
            s.Add(oMarketCode)
        ' NthControlSeq is stored as Integer with a range of -99999 to 99999. This fits
        ' comfortably within 32 bits.
        Dim oNthControlSeq As New IntegerValuePropertyInfo() With { _
            .Name = "NthControlSeq", _
            .ColumnName = "NTH_CONTROL_SEQ", _
            .Type = GetType(Integer), _
            .PropertyType = 0, _
            .Caption = "Nth Control Order", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "COUNT_SMALL", _
           .AccessModifier = 1, _
         .MinValue = -99999, _
           .MaxValue = 99999 }
            s.Add(oNthControlSeq)
        Dim oOrderDate As New DateValuePropertyInfo() With { _
            .Name = "OrderDate", _
            .ColumnName = "ORDER_DATE", _
            .Type = GetType(Date), _
            .PropertyType = 0, _
            .Caption = "Order Date", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "datetime", _
           .AccessModifier = 1 }
            s.Add(oOrderDate)
        ' OrderQuantity allows ±9999999999, which is 10 digits. For example 9999999999 is larger
        ' than Integer.MaxValue of 2147483647, which is why a Long property is used.
        Dim oOrderQuantity As New LongValuePropertyInfo() With { _
            .Name = "OrderQuantity", _
            .ColumnName = "ORDER_QTY", _
            .Type = GetType(Long), _
            .PropertyType = 0, _
            .Caption = "Quantity", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "QUANTITY", _
           .AccessModifier = 1, _
         .MinValue = -9999999999, _
           .MaxValue = 9999999999, _
         .IsRequired = True }
            s.Add(oOrderQuantity)
        ' OrganizationId and the OrganizationUnitId that follows are both required, share the ORG
        ' type reference and are limited to 8 characters.
        Dim oOrganizationId As New StringValuePropertyInfo() With { _
            .Name = "OrganizationId", _
            .ColumnName = "ORG_ID", _
            .Type = GetType(String), _
            .PropertyType = 0, _
            .Caption = "Organization", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "ORG", _
           .AccessModifier = 1, _
             .MinLength = 0, _
             .MaxLength = 8, _
         .IsRequired = True }
            s.Add(oOrganizationId)
        Dim oOrganizationUnitId As New StringValuePropertyInfo() With { _
            .Name = "OrganizationUnitId", _
            .ColumnName = "ORG_UNIT_ID", _
            .Type = GetType(String), _
            .PropertyType = 0, _
            .Caption = "Org Unit", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "ORG", _
           .AccessModifier = 1, _
             .MinLength = 0, _
             .MaxLength = 8, _
         .IsRequired = True }
            s.Add(oOrganizationUnitId)
        Dim oPaidFlag As New BooleanValuePropertyInfo() With { _
            .Name = "PaidFlag", _
            .ColumnName = "PAID_FLAG", _
            .Type = GetType(Boolean), _
            .PropertyType = 0, _
            .Caption = "Paid", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "YES_NO", _
           .AccessModifier = 1 }
            s.Add(oPaidFlag)
        ' PaymentTotal uses the same amount range as the base amounts above, but unlike them it is
        ' marked required.
        Dim oPaymentTotal As New DecimalValuePropertyInfo() With { _
            .Name = "PaymentTotal", _
            .ColumnName = "PAYMENT_TOTAL", _
            .Type = GetType(Decimal), _
            .PropertyType = 0, _
            .Caption = "Payment Total", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "AMOUNT", _
           .AccessModifier = 1, _
         .MinValue = -9999999999999.99D, _
           .MaxValue = 9999999999999.99D, _
         .IsRequired = True }
            s.Add(oPaymentTotal)
        Dim oPostalCode As New StringValuePropertyInfo() With { _
            .Name = "PostalCode", _
            .ColumnName = "POSTAL_CODE", _
            .Type = GetType(String), _
            .PropertyType = 0, _
            .Caption = "Postal Code", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "POSTAL_CODE", _
           .AccessModifier = 1, _
             .MinLength = 0, _
             .MaxLength = 15 }
            s.Add(oPostalCode)
        Dim oPostExpireFlag As New BooleanValuePropertyInfo() With { _
            .Name = "PostExpireFlag", _
            .ColumnName = "POST_EXPIRE_FLAG", _
            .Type = GetType(Boolean), _
            .PropertyType = 0, _
            .Caption = "Post Expiration", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "YES_NO", _
           .AccessModifier = 1 }
            s.Add(oPostExpireFlag)
        ' QualBatch uses the BATCH_ID type reference, is required and is limited to 10 characters.
        Dim oQualBatch As New StringValuePropertyInfo() With { _
            .Name = "QualBatch", _
            .ColumnName = "QUAL_BATCH", _
            .Type = GetType(String), _
            .PropertyType = 0, _
            .Caption = "Qualification Batch", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "BATCH_ID", _
           .AccessModifier = 1, _
             .MaxLength = 10, _
         .IsRequired = True }
            s.Add(oQualBatch)
        ' QUAL_DATE and QUALIFICATION_DATE below are separate columns with the same caption,
        ' "Qualification Date". Only QUAL_DATE is required, so the Name, not the caption,
        ' identifies which one is meant.
        Dim oQualDate As New DateValuePropertyInfo() With { _
            .Name = "QualDate", _
            .ColumnName = "QUAL_DATE", _
            .Type = GetType(Date), _
            .PropertyType = 0, _
            .Caption = "Qualification Date", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "datetime", _
           .AccessModifier = 1, _
         .IsRequired = True }
            s.Add(oQualDate)
        Dim oQualificationDate As New DateValuePropertyInfo() With { _
            .Name = "QualificationDate", _
            .ColumnName = "QUALIFICATION_DATE", _
            .Type = GetType(Date), _
            .PropertyType = 0, _
            .Caption = "Qualification Date", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "datetime", _
           .AccessModifier = 1 }
            s.Add(oQualificationDate)
        Dim oQualifiedFlag As New BooleanValuePropertyInfo() With { _
            .Name = "QualifiedFlag", _
            .ColumnName = "QUALIFIED_FLAG", _
            .Type = GetType(Boolean), _
            .PropertyType = 0, _
            .Caption = "Qualified", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "YES_NO", _
           .AccessModifier = 1 }
            s.Add(oQualifiedFlag)
        Dim oQualifiedPaidFlag As New BooleanValuePropertyInfo() With { _
            .Name = "QualifiedPaidFlag", _
            .ColumnName = "QUALIFIED_PAID_FLAG", _
            .Type = GetType(Boolean), _
            .PropertyType = 0, _
            .Caption = "Qualified Paid", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "YES_NO", _
           .AccessModifier = 1 }
            s.Add(oQualifiedPaidFlag)
        ' RateAmount uses the same amount range as the other amounts and is required.
        Dim oRateAmount As New DecimalValuePropertyInfo() With { _
            .Name = "RateAmount", _
            .ColumnName = "RATE_AMOUNT", _
            .Type = GetType(Decimal), _
            .PropertyType = 0, _
            .Caption = "Rate Amount", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "AMOUNT", _
           .AccessModifier = 1, _
         .MinValue = -9999999999999.99D, _
           .MaxValue = 9999999999999.99D, _
         .IsRequired = True }
            s.Add(oRateAmount)
        Dim oSicQualDate As New DateValuePropertyInfo() With { _
            .Name = "SicQualDate", _
            .ColumnName = "SIC_QUAL_DATE", _
            .Type = GetType(Date), _
            .PropertyType = 0, _
            .Caption = "SIC Qualification Date", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "datetime", _
           .AccessModifier = 1, _
         .IsRequired = True }
            s.Add(oSicQualDate)
        Dim oStateCode As New StringValuePropertyInfo() With { _
            .Name = "StateCode", _
            .ColumnName = "STATE_CODE", _
            .Type = GetType(String), _
            .PropertyType = 0, _
            .Caption = "State", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "STATE_CODE", _
           .AccessModifier = 1, _
             .MinLength = 0, _
             .MaxLength = 6, _
         .IsRequired = True }
            s.Add(oStateCode)
        ' The only property with a KeyPosition, which makes SubAuditStatsId the single-column key.
        ' It is the column Fill(Long) filters on, and it is limited to 0 through 999999999999.
        Dim oSubAuditStatsId As New LongValuePropertyInfo() With { _
            .Name = "SubAuditStatsId", _
            .ColumnName = "SUB_AUDIT_STATS_ID", _
            .Type = GetType(Long), _
            .PropertyType = 0, _
            .Caption = "Audit Stats ID", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "NUMERIC_ID", _
           .AccessModifier = 1, _
         .MinValue = 0, _
           .MaxValue = 999999999999, _
         .IsRequired = True, _
           .KeyPosition = 1 }
            s.Add(oSubAuditStatsId)
        ' SubIssueFulfillmentId uses the same NUMERIC_ID type reference and 12-digit range as the
        ' key, but it has no KeyPosition.
        Dim oSubIssueFulfillmentId As New LongValuePropertyInfo() With { _
            .Name = "SubIssueFulfillmentId", _
            .ColumnName = "SUB_ISSUE_FULFILLMENT_ID", _
            .Type = GetType(Long), _
            .PropertyType = 0, _
            .Caption = "Issue Fulfillment ID", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "NUMERIC_ID", _
           .AccessModifier = 1, _
         .MinValue = 0, _
           .MaxValue = 999999999999, _
         .IsRequired = True }
            s.Add(oSubIssueFulfillmentId)
        ' SubscriptionLength is a Decimal limited to -999 through 999. It is required even though
        ' its type reference is plain numeric.
        Dim oSubscriptionLength As New DecimalValuePropertyInfo() With { _
            .Name = "SubscriptionLength", _
            .ColumnName = "SUBSCRIPTION_LENGTH", _
            .Type = GetType(Decimal), _
            .PropertyType = 0, _
            .Caption = "Subscription Length", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
             .Unicode = False, _
           .TypeRef = "numeric", _
           .AccessModifier = 1, _
         .MinValue = -999, _
           .MaxValue = 999, _
         .IsRequired = True }
            s.Add(oSubscriptionLength)
        ' Code properties are looked up through AppCodeLookup. Two CodeParameters select the valid
        ' values: Subsystem "SUB" and a Type naming the code list, here ADDRESS_ANALYSIS. Each
        ' code property below follows this pattern with its own Type value.
        Dim oAddressAnalysisCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "AddressAnalysisCode", _
            .ColumnName = "ADDRESS_ANALYSIS_CODE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Address Analysis", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1, _
         .IsRequired = True }
             ' The parameters are added after the object initializer, since Parameters is filled
             ' through Add on the existing collection rather than being assigned.
             oAddressAnalysisCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oAddressAnalysisCode.Parameters.Add(New CodeParameter("Type", "ADDRESS_ANALYSIS", False))
            s.Add(oAddressAnalysisCode)
        ' AuditRegionCode is a code property that is also available for advanced search. It is not
        ' marked required.
        Dim oAuditRegionCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "AuditRegionCode", _
            .ColumnName = "AUDIT_REGION_CODE", _
            .Type = GetType(String), _
            .IsAvailableforAdvancedSearch = True, _
            .PropertyType = 1, _
            .Caption = "Audit Region", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1 }
             oAuditRegionCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oAuditRegionCode.Parameters.Add(New CodeParameter("Type", "AUDIT_REGION", False))
            s.Add(oAuditRegionCode)
        ' AuditRegionSubCode draws its values from a separate AUDIT_REGION_SUB list rather than
        ' AUDIT_REGION, and it is optional.
        Dim oAuditRegionSubCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "AuditRegionSubCode", _
            .ColumnName = "AUDIT_REGION_SUB_CODE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Audit Sub-Region", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1 }
             oAuditRegionSubCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oAuditRegionSubCode.Parameters.Add(New CodeParameter("Type", "AUDIT_REGION_SUB", False))
            s.Add(oAuditRegionSubCode)
        Dim oAuditTypeCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "AuditTypeCode", _
            .ColumnName = "AUDIT_TYPE_CODE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Audit Type", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1, _
         .IsRequired = True }
             oAuditTypeCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oAuditTypeCode.Parameters.Add(New CodeParameter("Type", "AUDIT_TYPE", False))
            s.Add(oAuditTypeCode)
        Dim oCompanySizeCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "CompanySizeCode", _
            .ColumnName = "COMPANY_SIZE_CODE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Company Size", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1, _
         .IsRequired = True }
             oCompanySizeCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oCompanySizeCode.Parameters.Add(New CodeParameter("Type", "COMPANY_SIZE", False))
            s.Add(oCompanySizeCode)
        Dim oCustomerClassCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "CustomerClassCode", _
            .ColumnName = "CUSTOMER_CLASS_CODE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Customer Class", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1, _
         .IsRequired = True }
             oCustomerClassCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oCustomerClassCode.Parameters.Add(New CodeParameter("Type", "CUSTOMER_CLASS", False))
            s.Add(oCustomerClassCode)
        Dim oCustomerStatusCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "CustomerStatusCode", _
            .ColumnName = "CUSTOMER_STATUS_CODE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Customer Status", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1, _
         .IsRequired = True }
             oCustomerStatusCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oCustomerStatusCode.Parameters.Add(New CodeParameter("Type", "CUSTOMER_STATUS", False))
            s.Add(oCustomerStatusCode)
        Dim oFulfillStatusCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "FulfillStatusCode", _
            .ColumnName = "FULFILL_STATUS_CODE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Fulfill Status", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1, _
         .IsRequired = True }
             oFulfillStatusCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oFulfillStatusCode.Parameters.Add(New CodeParameter("Type", "FULFILL_STATUS", False))
            s.Add(oFulfillStatusCode)
        Dim oIndustryCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "IndustryCode", _
            .ColumnName = "INDUSTRY_CODE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Industry", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1, _
         .IsRequired = True }
             oIndustryCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oIndustryCode.Parameters.Add(New CodeParameter("Type", "INDUSTRY", False))
            s.Add(oIndustryCode)
        Dim oJobFunctionCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "JobFunctionCode", _
            .ColumnName = "JOB_FUNCTION_CODE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Job Function", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1, _
         .IsRequired = True }
             oJobFunctionCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oJobFunctionCode.Parameters.Add(New CodeParameter("Type", "JOB_FUNCTION", False))
            s.Add(oJobFunctionCode)
        Dim oJobTitleCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "JobTitleCode", _
            .ColumnName = "JOB_TITLE_CODE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Job Title", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1, _
         .IsRequired = True }
             oJobTitleCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oJobTitleCode.Parameters.Add(New CodeParameter("Type", "JOB_TITLE", False))
            s.Add(oJobTitleCode)
        ' LineStatusCode and OrderLineStatus below both have the caption "Line Status" but map to
        ' different columns and code types (LINE_STATUS and ORDER_LINE_STATUS).
        Dim oLineStatusCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "LineStatusCode", _
            .ColumnName = "LINE_STATUS_CODE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Line Status", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1, _
         .IsRequired = True }
             oLineStatusCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oLineStatusCode.Parameters.Add(New CodeParameter("Type", "LINE_STATUS", False))
            s.Add(oLineStatusCode)
        Dim oOrderLineStatus As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "OrderLineStatus", _
            .ColumnName = "ORDER_LINE_STATUS", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Line Status", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1, _
         .IsRequired = True }
             oOrderLineStatus.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oOrderLineStatus.Parameters.Add(New CodeParameter("Type", "ORDER_LINE_STATUS", False))
            s.Add(oOrderLineStatus)
        ' QualificationCode is optional and draws its values from the QUALIFICATION code type.
        Dim oQualificationCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "QualificationCode", _
            .ColumnName = "QUALIFICATION_CODE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Qualification Type", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1 }
             oQualificationCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oQualificationCode.Parameters.Add(New CodeParameter("Type", "QUALIFICATION", False))
            s.Add(oQualificationCode)
        ' QualificationMethodCode and QualMethodCode further down share the caption "Qualification
        ' Method". They differ in column, in code type (QUALIFICATION_METHOD versus QUAL_METHOD),
        ' in whether they are required, and in advanced-search availability.
        Dim oQualificationMethodCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "QualificationMethodCode", _
            .ColumnName = "QUALIFICATION_METHOD_CODE", _
            .Type = GetType(String), _
            .IsAvailableforAdvancedSearch = True, _
            .PropertyType = 1, _
            .Caption = "Qualification Method", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1 }
             oQualificationMethodCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oQualificationMethodCode.Parameters.Add(New CodeParameter("Type", "QUALIFICATION_METHOD", False))
            s.Add(oQualificationMethodCode)
        Dim oQualificationSourceCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "QualificationSourceCode", _
            .ColumnName = "QUALIFICATION_SOURCE_CODE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Qualification Source Type", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1 }
             oQualificationSourceCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oQualificationSourceCode.Parameters.Add(New CodeParameter("Type", "QUALIFICATION_SOURCE", False))
            s.Add(oQualificationSourceCode)
        Dim oQualMethodCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "QualMethodCode", _
            .ColumnName = "QUAL_METHOD_CODE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Qualification Method", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1, _
         .IsRequired = True }
             oQualMethodCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oQualMethodCode.Parameters.Add(New CodeParameter("Type", "QUAL_METHOD", False))
            s.Add(oQualMethodCode)
        ' RateCode and RateStructure use separate code types, RATE and RATE_STRUCTURE. Neither is
        ' marked required.
        Dim oRateCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "RateCode", _
            .ColumnName = "RATE_CODE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Rate Code", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1 }
             oRateCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oRateCode.Parameters.Add(New CodeParameter("Type", "RATE", False))
            s.Add(oRateCode)
        Dim oRateStructure As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "RateStructure", _
            .ColumnName = "RATE_STRUCTURE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "Rate Structure", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1 }
             oRateStructure.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oRateStructure.Parameters.Add(New CodeParameter("Type", "RATE_STRUCTURE", False))
            s.Add(oRateStructure)
        ' SicCode is required and pairs with the required SicQualDate above.
        Dim oSicCode As New CodePropertyInfo() With { _
            .LookupType = LookupConfigType.Code, _
            .LookupName = "AppCodeLookup", _
            .Name = "SicCode", _
            .ColumnName = "SIC_CODE", _
            .Type = GetType(String), _
            .PropertyType = 1, _
            .Caption = "SIC Code", _
            .IsValueType = True, _
             .Unicode = False, _
           .TypeRef = "CODE_CODE", _
           .AccessModifier = 1, _
         .IsRequired = True }
             oSicCode.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            oSicCode.Parameters.Add(New CodeParameter("Type", "SIC", False))
            s.Add(oSicCode)
    
        ' The schema is registered only after all properties are added, so it is never stored
        ' half-built. Each call appends one more Schema, and nothing in this method removes one
        ' added earlier.
        Me.Schemas.Add(s)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Shared and shadowing, so it is called on the type, not on an instance. It resolves the
    ''' concrete API type of SubscriptionAuditStats and prefers that type's own static
    ''' PropertyDescriptors method. If there is none, it uses the descriptors the type exposes
    ''' through reflection.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim oType As Type = GetAPITypeForInterface(GetType(SubscriptionAuditStats))
        ' FlattenHierarchy also finds a public static PropertyDescriptors inherited from a base
        ' type. If more than one public static method has that name, GetMethod raises
        ' AmbiguousMatchException.
        Dim method As System.Reflection.MethodInfo = oType.GetMethod("PropertyDescriptors",System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
        If method IsNot Nothing Then
            ' Invoke passes no target and no arguments, so the method found must be static and
            ' take no parameters. Its result is cast to PropertyDescriptorCollection.
            Return CType(method.Invoke(Nothing,Nothing),System.ComponentModel.PropertyDescriptorCollection)
        Else
            ' Fallback when the item type has no such method: TypeDescriptor builds the collection
            ' from the type's public properties and any registered type descriptor.
            Return System.ComponentModel.TypeDescriptor.GetProperties(oType)
        End If
    End Function

End Class
End Namespace
