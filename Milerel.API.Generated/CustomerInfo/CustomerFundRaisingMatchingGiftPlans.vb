' Defines a bindable, serializable collection of customer fund-raising matching gift plans, and
' the schema that maps each plan to the CUS_FND_MATCHING_GIFT_PLAN table. InitializeClass records
' the declared and resolved list and item types. When no name is passed, InitializeSchema reads
' _List.FullName as the default schema name, so InitializeClass must already have set _List. The
' schema holds value columns, two code columns looked up through AppCodeLookup, several named
' values with no column, and two links to Customer. Typed wrappers cast the base collection's
' results to this collection's own types, and Find, FindAll and Fill build on Expand and the
' collection's Filter.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports MilerelDataCacheInfo = Milerel.API.Generated.GlobalDataCacheInfo
Imports Milerel.Contract
Imports TIMSS.Utilities.Utility
Imports US = TIMSS.Utilities.StringUtilities
Imports TIMSS.Utilities
Imports Milerel.Logging
Imports TIMSS.Utilities.GlobalCache
Imports TIMSS
Imports TIMSS.Enumerations

Namespace CustomerInfo
    ''' <summary>
    ''' Represents Description for CustomerFundRaisingMatchingGiftPlans
    ''' </summary>

    <Serializable()> _
    <Description("CustomerFundRaisingMatchingGiftPlans")> _
    <Bindable(True)> _
    <ListBindable(True)> _
    Public Class CustomerFundRaisingMatchingGiftPlans
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance of this class. Shadows hides any base member of
        ''' the same name, so every logging call in this class writes through this class's logger.
        ''' </summary>
        Private Shared Shadows ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


        ''' <summary>
        ''' Parameterless constructor. It adds no setup of its own and leaves everything to the base
        ''' constructor.
        ''' </summary>
        Public Sub New()
            Call MyBase.New()
        End Sub

#Region "Constructors"
        ''' <summary>
        ''' Creates the collection for a user, organization and organization unit. The three values
        ''' go unchanged to the base constructor, and nothing else runs afterwards.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
            Exit Sub
        End Sub

        ''' <summary>
        ''' Creates the collection as a named child of ParentObject by passing both to the base.
        ''' InitializeClass replaces Name only when it is empty, so a non-empty name that is already
        ''' in place is kept.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.new(Name, ParentObject)
            Exit Sub
        End Sub

        ''' <summary>
        ''' Deserialization constructor. The class is marked Serializable, and this signature hands
        ''' the stored SerializationInfo and StreamingContext to the base so the collection can be
        ''' rebuilt from a stream.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

        ''' <summary>
        ''' Sets the collection's identity: a default Name if none is set, the CustomerInfo
        ''' namespace, and the declared list and item types together with the types
        ''' App.GetAPITypeForInterface resolves for them. InitializeSchema reads _List, so this must
        ''' run before a schema is built without an explicit name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")


            ' Only an empty Name is replaced. A name set earlier, for example through the (Name,
            ' ParentObject) constructor, stays as it is.
            If Name.Length = 0 Then
                Name = "CustomerFundRaisingMatchingGiftPlans"
            End If

            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
            _List = GetType(CustomerFundRaisingMatchingGiftPlans)
            ' Each declared type is stored next to the type App.GetAPITypeForInterface returns for
            ' it. The resolved type can differ from the declared one, and PropertyDescriptors
            ' below does the same lookup for the item type.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerFundRaisingMatchingGiftPlan)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub ' InitializeClass

        ''' <summary>
        ''' Typed indexer. Valid indexes run from 0 to Count - 1 and return the element cast to
        ''' CustomerFundRaisingMatchingGiftPlan. Any other index returns Nothing instead of
        ''' throwing. With Count = 3, indexes 0, 1 and 2 return items, while -1 or 3 return Nothing.
        ''' Callers must therefore test the result for Nothing, not catch an exception.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerFundRaisingMatchingGiftPlan
            Get
                If (nIndex >= 0 And nIndex < Count) Then
                    ' CType throws InvalidCastException if the stored element is not a
                    ' CustomerFundRaisingMatchingGiftPlan. The range test above only guards the
                    ' index.
                    Return CType(MyBase.Item(nIndex), CustomerFundRaisingMatchingGiftPlan)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first plan that Match accepts, or Nothing when none does. The search does
        ''' not walk this collection directly. It calls the parameterless Expand() and runs over the
        ''' collection that call returns, casting each element and stopping at the first hit.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of CustomerFundRaisingMatchingGiftPlan)) As CustomerFundRaisingMatchingGiftPlan
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerFundRaisingMatchingGiftPlan))")

            ' A null predicate is rejected with ArgumentNullException naming Match, before Expand
            ' is called. Nothing is loaded or expanded on that path.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' DirectCast throws InvalidCastException for an element of another type. Because the
            ' LINQ chain is evaluated lazily, elements after the first match are never cast or
            ' tested.
            Return Expand().Select(Of CustomerFundRaisingMatchingGiftPlan)(Function(obj) DirectCast(obj, CustomerFundRaisingMatchingGiftPlan)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Works like Find but keeps every match, in the order the expanded collection enumerates
        ''' them. ToList always builds a new list, so an empty list, not Nothing, comes back when
        ''' nothing matches. Adding to or removing from that list leaves the collection unchanged.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerFundRaisingMatchingGiftPlan)) As List(Of CustomerFundRaisingMatchingGiftPlan)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerFundRaisingMatchingGiftPlan))")

            ' The same null check as Find, so a null predicate fails before any expansion rather
            ' than inside the lambda.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' Every element of the expanded collection is cast and tested exactly once. One
            ' element of the wrong type stops the whole call with InvalidCastException.
            Return Expand().Select(Of CustomerFundRaisingMatchingGiftPlan)(Function(obj) DirectCast(obj, CustomerFundRaisingMatchingGiftPlan)).Where(Function(obj) Match(obj)).ToList()
        End Function

#Region "Expand Methods"
        ''' <summary>
        ''' Each of the three Expand overloads hides its base counterpart and only narrows the
        ''' result type. It logs, forwards its arguments unchanged, and casts what the base returns
        ''' to CustomerFundRaisingMatchingGiftPlans. CType throws InvalidCastException if the base
        ''' result is of another type.
        ''' </summary>
        Public Shadows Function Expand() As CustomerFundRaisingMatchingGiftPlans
            _logger.Debug(BusinessContext, "Executing Expand()")

            Return CType(MyBase.Expand(), CustomerFundRaisingMatchingGiftPlans)
        End Function

        ''' <summary>
        ''' Passes newFilter straight to the base Expand. Find and FindAll use only the
        ''' parameterless form, so a filter given here does not reach them.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerFundRaisingMatchingGiftPlans
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

            Return CType(MyBase.Expand(newFilter), CustomerFundRaisingMatchingGiftPlans)
        End Function

        ''' <summary>
        ''' The append flag is forwarded exactly as given. This overload adds no handling of its own
        ''' beyond logging and the cast.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerFundRaisingMatchingGiftPlans
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Return CType(MyBase.Expand(newFilter, append), CustomerFundRaisingMatchingGiftPlans)
        End Function
#End Region

        ''' <summary>
        ''' Loads by key. The collection's Filter is reset, one condition on
        ''' CustomerFundRaisingMatchingGiftPlanId is added, and the parameterless Fill does the
        ''' loading. Because the filter belongs to the collection, any conditions a caller set
        ''' before this call are reset along with it. The method is Overridable, so a derived
        ''' collection can replace this sequence.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CustomerFundRaisingMatchingGiftPlanId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal CustomerFundRaisingMatchingGiftPlanId As Long)")

            ' Reset comes before Add, so the key condition is not joined to conditions left from
            ' an earlier query. For key 42, the filter then holds only
            ' CustomerFundRaisingMatchingGiftPlanId = 42 when Fill runs.
            Filter.Reset()
            Filter.Add("CustomerFundRaisingMatchingGiftPlanId", CustomerFundRaisingMatchingGiftPlanId)
            Fill()
        End Sub

        ''' <summary>
        ''' Adds an existing plan and returns Count - 1, read after the base Add. If the base
        ''' appended the item, that value is its index: a collection holding 3 plans before the call
        ''' returns 3.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As CustomerFundRaisingMatchingGiftPlan) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerFundRaisingMatchingGiftPlan)")

            MyBase.Add(Item)
            Return Count - 1
        End Function

        ''' <summary>
        ''' Asks the base to create and add a new item, then returns it cast to the plan type. CType
        ''' throws InvalidCastException if the base creates an element of another type.
        ''' </summary>
        Public Overridable Overloads Function Add() As CustomerFundRaisingMatchingGiftPlan
            _logger.Debug(BusinessContext, "Executing Add()")

            Return CType(MyBase.Add(), CustomerFundRaisingMatchingGiftPlan)
        End Function

        ''' <summary>
        ''' Removes the given plan by delegating to the base Remove. This typed overload adds
        ''' nothing but logging.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As CustomerFundRaisingMatchingGiftPlan)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerFundRaisingMatchingGiftPlan)")

            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds the one Schema this collection adds to Schemas. It covers the table name, a
        ''' property entry per column, several named values with no column, and two links to
        ''' Customer. An optional argument that is Nothing or empty falls back to a default: the
        ''' name to _List.FullName, which needs InitializeClass to have run, and the caption to a
        ''' fixed text.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As New Schema
            ' Nothing and the empty string are treated alike. IsNot Nothing is tested first, so
            ' AndAlso never reads Length on Nothing. The caption test below follows the same
            ' pattern.
            If strFullName IsNot Nothing AndAlso strFullName.Length > 0 Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If

            If strItemCaption IsNot Nothing AndAlso strItemCaption.Length > 0 Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Customer Fund Raising Matching Gift Plan"
            End If

            ' The schema targets a table, not a view. Every entry below with a ColumnName refers
            ' to a column of this table.
            objSchema.TableName = "CUS_FND_MATCHING_GIFT_PLAN"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

#Region "Property Initialization"

            '-------------------- 
            '
            '   Property: CustomerFundRaisingMatchingGiftPlanId
            '
            '--------------------
            Dim customerfundraisingmatchinggiftplanidProperty As New LongValuePropertyInfo
            ' The key. Only this entry sets KeyPosition, so it is the single key column declared
            ' here. It is auto-numbered, not generated up front, and read-only on update. Its
            ' range of 0 to 999999999999 allows twelve digits. That literal is too large for
            ' Integer, so VB types it as Long, matching the property type.
            With customerfundraisingmatchinggiftplanidProperty
                .Name = "CustomerFundRaisingMatchingGiftPlanId"
                .ColumnName = "CUS_FND_MATCHING_GIFT_PLAN_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer Fundraising Matching Gift Plan Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(customerfundraisingmatchinggiftplanidProperty)

            '-------------------- 
            '
            '   Property: OrganizationId
            '
            '--------------------
            Dim organizationidProperty As New StringValuePropertyInfo
            ' OrganizationId and OrganizationUnitId share the ORG type reference and an
            ' 8-character limit. Both are required and read-only on update, so once saved they
            ' cannot change through an update. A 9-character value falls outside MaxLength.
            With organizationidProperty
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(organizationidProperty)

            '-------------------- 
            '
            '   Property: OrganizationUnitId
            '
            '--------------------
            Dim organizationunitidProperty As New StringValuePropertyInfo
            With organizationunitidProperty
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(organizationunitidProperty)

            '-------------------- 
            '
            '   Property: MasterCustomerId
            '
            '--------------------
            Dim mastercustomeridProperty As New StringValuePropertyInfo
            ' Required and read-only on update, like the organization columns. Its MaxLength is
            ' not a fixed number: it is read from the cached CUS application parameter
            ' CUSTOMER_ID_LENGTH each time the schema is built.
            With mastercustomeridProperty
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                ' GetCachedData is called with a freshly created BusinessContext, and CInt
                ' converts ParameterValue. A parameter value of 12 gives a limit of 12. A value
                ' CInt cannot convert throws InvalidCastException and aborts the whole schema
                ' build. InTributeToMasterCustomer reads the same parameter, so both customer id
                ' columns get the same length.
                .MaxLength = CInt(MilerelDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            objSchema.Add(mastercustomeridProperty)

            '-------------------- 
            '
            '   Property: SubCustomerId
            '
            '--------------------
            Dim subcustomeridProperty As New IntegerValuePropertyInfo
            ' Required Integer from -999 to 999 with a default of 0, so a new row starts at sub
            ' customer 0 unless set. Together with MasterCustomerId, it forms the pair the owner
            ' relationship matches on at the end of the schema.
            With subcustomeridProperty
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = -999
                .MaxValue = 999
            End With
            objSchema.Add(subcustomeridProperty)

            '-------------------- 
            '
            '   Property: BeginDate
            '
            '--------------------
            Dim begindateProperty As New DateValuePropertyInfo
            ' Required start date with the datetime type reference. It is the only date entry
            ' whose default drops the time of day.
            With begindateProperty
                .Name = "BeginDate"
                .ColumnName = "BEGIN_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' The default is evaluated once, when InitializeSchema runs, not each time a row
                ' is created. Date drops the time part, so a server time of 14:30 yields midnight
                ' of the same day. AddedOn below keeps the full time.
                .DefaultValue = App.ServerDateTime.Date
            End With
            objSchema.Add(begindateProperty)

            '-------------------- 
            '
            '   Property: EndDate
            '
            '--------------------
            Dim enddateProperty As New DateValuePropertyInfo
            ' Unlike BeginDate, EndDate sets neither IsRequired nor a default, so the schema
            ' declares no value for it on a new row.
            With enddateProperty
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objSchema.Add(enddateProperty)

            '-------------------- 
            '
            '   Property: PerGiftMatchUpToAmount
            '
            '--------------------
            Dim pergiftmatchuptoamountProperty As New DecimalValuePropertyInfo
            ' Required amount from 0 to 9999999999999.99: thirteen integer digits and two
            ' decimals, with negatives out of range. The D suffix makes the bounds Decimal
            ' literals, matching the Decimal property type, and the default is 0.
            With pergiftmatchuptoamountProperty
                .Name = "PerGiftMatchUpToAmount"
                .ColumnName = "PER_GIFT_MATCH_UP_TO_AMOUNT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Employee Gift(s) Will be Matched Up to"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999999.99D
            End With
            objSchema.Add(pergiftmatchuptoamountProperty)

            '-------------------- 
            '
            '   Property: PerGiftMatchingPct
            '
            '--------------------
            Dim pergiftmatchingpctProperty As New DecimalValuePropertyInfo
            ' Required percentage bounded from 0 to 100 inclusive, with a default of 0. A value of
            ' 150 or -5 falls outside the range.
            With pergiftmatchingpctProperty
                .Name = "PerGiftMatchingPct"
                .ColumnName = "PER_GIFT_MATCHING_PCT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Per-Gift Matching Percent"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 100
            End With
            objSchema.Add(pergiftmatchingpctProperty)

            '-------------------- 
            '
            '   Property: PlanLimitAmount
            '
            '--------------------
            Dim planlimitamountProperty As New DecimalValuePropertyInfo
            ' Unlike the other amount columns, PlanLimitAmount accepts negatives. Its range runs
            ' symmetrically from -9999999999999.99 to 9999999999999.99, and the default is 0.
            With planlimitamountProperty
                .Name = "PlanLimitAmount"
                .ColumnName = "PLAN_LIMIT_AMOUNT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Plan Limit Amount"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D
            End With
            objSchema.Add(planlimitamountProperty)

            '-------------------- 
            '
            '   Property: Fund
            '
            '--------------------
            Dim fundProperty As New StringValuePropertyInfo
            ' Fund, Appeal and Campaign are 24-character codes, each with its own type reference.
            ' None of them sets IsRequired or a default.
            With fundProperty
                .Name = "Fund"
                .ColumnName = "FUND"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fund"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FUND_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With
            objSchema.Add(fundProperty)

            '-------------------- 
            '
            '   Property: Appeal
            '
            '--------------------
            Dim appealProperty As New StringValuePropertyInfo
            With appealProperty
                .Name = "Appeal"
                .ColumnName = "APPEAL"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Appeal"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "APPEAL_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With
            objSchema.Add(appealProperty)

            '-------------------- 
            '
            '   Property: Campaign
            '
            '--------------------
            Dim campaignProperty As New StringValuePropertyInfo
            With campaignProperty
                .Name = "Campaign"
                .ColumnName = "CAMPAIGN"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Campaign"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CAMPAIGN_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With
            objSchema.Add(campaignProperty)

            '-------------------- 
            '
            '   Property: AcknowledgementName
            '
            '--------------------
            Dim acknowledgementnameProperty As New StringValuePropertyInfo
            ' Optional name of up to 80 characters, typed as a full name. A longer value falls
            ' outside MaxLength.
            With acknowledgementnameProperty
                .Name = "AcknowledgementName"
                .ColumnName = "ACKNOWLEDGEMENT_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Acknowledgement Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 80
            End With
            objSchema.Add(acknowledgementnameProperty)

            '-------------------- 
            '
            '   Property: InTributeToDescription
            '
            '--------------------
            Dim intributetodescriptionProperty As New StringValuePropertyInfo
            ' The three InTributeTo entries describe a tribute. This one is a free description of
            ' up to 255 characters. The master and sub customer entries after it are the local
            ' side of the InTributeToCustomerInfo link at the end of the schema.
            With intributetodescriptionProperty
                .Name = "InTributeToDescription"
                .ColumnName = "IN_TRIBUTE_TO_DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "In Tribute To Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 255
            End With
            objSchema.Add(intributetodescriptionProperty)

            '-------------------- 
            '
            '   Property: InTributeToMasterCustomer
            '
            '--------------------
            Dim intributetomastercustomerProperty As New StringValuePropertyInfo
            With intributetomastercustomerProperty
                .Name = "InTributeToMasterCustomer"
                .ColumnName = "IN_TRIBUTE_TO_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "In Tribute To Master Customer"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = CInt(MilerelDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            objSchema.Add(intributetomastercustomerProperty)

            '-------------------- 
            '
            '   Property: InTributeToSubCustomer
            '
            '--------------------
            Dim intributetosubcustomerProperty As New IntegerValuePropertyInfo
            ' Required, with the same -999 to 999 range as SubCustomerId. Unlike SubCustomerId, it
            ' sets no DefaultValue, so the schema supplies no starting value for it.
            With intributetosubcustomerProperty
                .Name = "InTributeToSubCustomer"
                .ColumnName = "IN_TRIBUTE_TO_SUB_CUST"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "In Tribute To Sub Customer"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = -999
                .MaxValue = 999
            End With
            objSchema.Add(intributetosubcustomerProperty)

            '-------------------- 
            '
            '   Property: Comments
            '
            '--------------------
            Dim commentsProperty As New StringValuePropertyInfo
            ' Optional medium comment of up to 255 characters, with no default.
            With commentsProperty
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 255
            End With
            objSchema.Add(commentsProperty)

            '-------------------- 
            '
            '   Property: TotalMatchedDonationsQuantity
            '
            '--------------------
            Dim totalmatcheddonationsquantityProperty As New LongValuePropertyInfo
            ' TotalMatchedDonationsQuantity is a Long count from 0 to 9999999999, ten digits. The
            ' two amounts after it share the 0 to 9999999999999.99 range. All three are required
            ' and default to 0, so a new plan starts with zero totals.
            With totalmatcheddonationsquantityProperty
                .Name = "TotalMatchedDonationsQuantity"
                .ColumnName = "TOTAL_MATCHED_DONATIONS_QTY"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total Matched Donations Quantity"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999
            End With
            objSchema.Add(totalmatcheddonationsquantityProperty)

            '-------------------- 
            '
            '   Property: TotalGiftMatchedAmount
            '
            '--------------------
            Dim totalgiftmatchedamountProperty As New DecimalValuePropertyInfo
            With totalgiftmatchedamountProperty
                .Name = "TotalGiftMatchedAmount"
                .ColumnName = "TOTAL_GIFT_MATCHED_AMOUNT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total Gift Matched Amount"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999999.99D
            End With
            objSchema.Add(totalgiftmatchedamountProperty)

            '-------------------- 
            '
            '   Property: TotalDonationAmount
            '
            '--------------------
            Dim totaldonationamountProperty As New DecimalValuePropertyInfo
            With totaldonationamountProperty
                .Name = "TotalDonationAmount"
                .ColumnName = "TOTAL_DONATION_AMOUNT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total Donation Amount"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999999.99D
            End With
            objSchema.Add(totaldonationamountProperty)

            '-------------------- 
            '
            '   Property: FND720LastUpdateDate
            '
            '--------------------
            Dim fnd720lastupdatedateProperty As New DateValuePropertyInfo
            ' FND720LastUpdateDate and PlanLimitReachedDate are optional dates with no default.
            ' They are left unset on a new row unless a caller assigns them.
            With fnd720lastupdatedateProperty
                .Name = "FND720LastUpdateDate"
                .ColumnName = "FND720_LAST_UPDATE_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "FND720 Last Update Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objSchema.Add(fnd720lastupdatedateProperty)

            '-------------------- 
            '
            '   Property: PlanLimitReachedDate
            '
            '--------------------
            Dim planlimitreacheddateProperty As New DateValuePropertyInfo
            With planlimitreacheddateProperty
                .Name = "PlanLimitReachedDate"
                .ColumnName = "PLAN_LIMIT_REACHED_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Plan Limit Reached Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objSchema.Add(planlimitreacheddateProperty)

            '-------------------- 
            '
            '   Property: AddedBy
            '
            '--------------------
            Dim addedbyProperty As New StringValuePropertyInfo
            ' Audit columns. AddedBy and AddedOn are required, while ChangedBy and ChangedOn set
            ' no IsRequired. The user id columns allow 20 characters.
            With addedbyProperty
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(addedbyProperty)

            '-------------------- 
            '
            '   Property: AddedOn
            '
            '--------------------
            Dim addedonProperty As New DateValuePropertyInfo
            With addedonProperty
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' AddedOn defaults to the full App.ServerDateTime, time included. Like BeginDate,
                ' the value is taken once, when the schema is built.
                .DefaultValue = App.ServerDateTime
            End With
            objSchema.Add(addedonProperty)

            '-------------------- 
            '
            '   Property: ChangedBy
            '
            '--------------------
            Dim changedbyProperty As New StringValuePropertyInfo
            With changedbyProperty
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(changedbyProperty)

            '-------------------- 
            '
            '   Property: ChangedOn
            '
            '--------------------
            Dim changedonProperty As New DateValuePropertyInfo
            With changedonProperty
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objSchema.Add(changedonProperty)

            '-------------------- 
            '
            '   Property: ConcurrencyId
            '
            '--------------------
            Dim concurrencyidProperty As New LongValuePropertyInfo
            ' Required Long that defaults to 0, with a range of -999999999999 to 999999999999. The
            ' code shown only declares it in the schema and never compares or changes it.
            With concurrencyidProperty
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(concurrencyidProperty)

            '-------------------- 
            '
            '   Property: MatchingGiftPlanTypeCode
            '
            '--------------------
            Dim matchinggiftplantypecodeProperty As New CodePropertyInfo
            ' Code column whose values come from AppCodeLookup, narrowed by two parameters:
            ' subsystem FND and type MATCHING_GIFT_PLAN_TYPE. It is required. TributeTypeCode
            ' below uses the same lookup with type TRIBUTE_TYPE and sets no IsRequired.
            With matchinggiftplantypecodeProperty
                .LookupType = Core.LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "MatchingGiftPlanTypeCode"
                .ColumnName = "MATCHING_GIFT_PLAN_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Matching Gift Plan Type"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New Core.CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New Core.CodeParameter("Type", "MATCHING_GIFT_PLAN_TYPE", False))
            End With
            objSchema.Add(matchinggiftplantypecodeProperty)

            '-------------------- 
            '
            '   Property: TributeTypeCode
            '
            '--------------------
            Dim tributetypecodeProperty As New CodePropertyInfo
            ' The same lookup setup as MatchingGiftPlanTypeCode, but with the TRIBUTE_TYPE code
            ' type. Both code entries pass False as the third argument of each CodeParameter.
            With tributetypecodeProperty
                .LookupType = Core.LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "TributeTypeCode"
                .ColumnName = "TRIBUTE_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Tribute Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New Core.CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New Core.CodeParameter("Type", "TRIBUTE_TYPE", False))
            End With
            objSchema.Add(tributetypecodeProperty)

            '-------------------- 
            '
            '   Property: Available
            '
            '--------------------
            Dim availableProperty As New DecimalValuePropertyInfo
            ' From here through PlanDescriptionMessage, the entries set no ColumnName, TypeRef,
            ' length or range. No table column is named for them and no bounds are declared; only
            ' name, type and caption are given.
            With availableProperty
                .Name = "Available"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Available"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objSchema.Add(availableProperty)

            '-------------------- 
            '
            '   Property: DonationsMatched
            '
            '--------------------
            Dim donationsmatchedProperty As New DecimalValuePropertyInfo
            With donationsmatchedProperty
                .Name = "DonationsMatched"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Donations Matched"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objSchema.Add(donationsmatchedProperty)

            '-------------------- 
            '
            '   Property: DonorsMatched
            '
            '--------------------
            Dim donorsmatchedProperty As New DecimalValuePropertyInfo
            With donorsmatchedProperty
                .Name = "DonorsMatched"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Donors Matched"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objSchema.Add(donorsmatchedProperty)

            '-------------------- 
            '
            '   Property: MatchingGiftPayments
            '
            '--------------------
            Dim matchinggiftpaymentsProperty As New DecimalValuePropertyInfo
            With matchinggiftpaymentsProperty
                .Name = "MatchingGiftPayments"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Matching Gift Payments"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objSchema.Add(matchinggiftpaymentsProperty)

            '-------------------- 
            '
            '   Property: MatchingGiftPledges
            '
            '--------------------
            Dim matchinggiftpledgesProperty As New DecimalValuePropertyInfo
            With matchinggiftpledgesProperty
                .Name = "MatchingGiftPledges"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Matching Gift Pledges"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objSchema.Add(matchinggiftpledgesProperty)

            '-------------------- 
            '
            '   Property: MaximumEmployeeMatchedGiftAmount
            '
            '--------------------
            Dim maximumemployeematchedgiftamountProperty As New DecimalValuePropertyInfo
            With maximumemployeematchedgiftamountProperty
                .Name = "MaximumEmployeeMatchedGiftAmount"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Maximum Matching Gift Amount per Employee"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' The only column-less entry with a default, 0.00.
                .DefaultValue = 0.00
            End With
            objSchema.Add(maximumemployeematchedgiftamountProperty)

            '-------------------- 
            '
            '   Property: PerGiftLimitDescription
            '
            '--------------------
            Dim pergiftlimitdescriptionProperty As New StringValuePropertyInfo
            With pergiftlimitdescriptionProperty
                .Name = "PerGiftLimitDescription"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Per Gift Limit Description"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objSchema.Add(pergiftlimitdescriptionProperty)

            '-------------------- 
            '
            '   Property: PlanDescriptionMessage
            '
            '--------------------
            Dim plandescriptionmessageProperty As New StringValuePropertyInfo
            With plandescriptionmessageProperty
                .Name = "PlanDescriptionMessage"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Plan Description Message"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objSchema.Add(plandescriptionmessageProperty)

            '
            ' Relationship: CustomerFundRaisingMatchingGiftPlanCustomerInfo
            '
            Dim CustomerFundRaisingMatchingGiftPlanCustomerInfoProperty As New ListPropertyInfo
            ' Owner link to Customer, with Customers as the target collection type. MinOccurs 0
            ' lets a plan exist with no matching customer.
            With CustomerFundRaisingMatchingGiftPlanCustomerInfoProperty
                .Name = "CustomerFundRaisingMatchingGiftPlanCustomerInfo"
                .Type = GetType(Customer)
                .PropertyType = PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
                ' Links the plan to its owning customer through the same two columns on each side.
                ' MaxOccurs 1 allows at most one match, and ValuePropogationFlags.DoNotCopy means no
                ' values are pushed across the link.
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
            End With
            objSchema.Add(CustomerFundRaisingMatchingGiftPlanCustomerInfoProperty)

            '
            ' Relationship: InTributeToCustomerInfo
            '
            Dim InTributeToCustomerInfoProperty As New ListPropertyInfo
            ' Second link to Customer, this time for the tribute customer. The local
            ' InTributeToSubCustomer and InTributeToMasterCustomer columns are paired with the
            ' target's SubCustomerId and MasterCustomerId. So the two links differ only in which
            ' local columns feed the match. MinOccurs 0 allows the link to find no customer.
            With InTributeToCustomerInfoProperty
                .Name = "InTributeToCustomerInfo"
                .Type = GetType(Customer)
                .PropertyType = PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
                .Relationship.Add(New RelationshipPair("InTributeToSubCustomer", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("InTributeToMasterCustomer", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
            End With
            objSchema.Add(InTributeToCustomerInfoProperty)
#End Region

            ' The schema is added to Schemas only after every property and link has been placed on
            ' it.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Returns property descriptors for the item type, not for this collection. It resolves the
        ''' item's runtime type through App.GetAPITypeForInterface. If that type or one of its bases
        ''' exposes a public static PropertyDescriptors method, that method is called. Otherwise the
        ''' result falls back to TypeDescriptor.GetProperties on the resolved type.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            Dim _bo As Type = App.GetAPITypeForInterface(GetType(CustomerFundRaisingMatchingGiftPlan))
            ' FlattenHierarchy lets GetMethod find a public static PropertyDescriptors declared on
            ' a base of the item type. The lookup is by name alone, so more than one public static
            ' overload with that name makes GetMethod throw AmbiguousMatchException.
            Dim _pi As System.Reflection.MethodInfo = _bo.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)

            If _pi Is Nothing Then
                ' With no such method, the descriptors come from the standard component model for
                ' the resolved item type.
                Return TypeDescriptor.GetProperties(_bo)
            End If

            ' Invoke receives Nothing as the target because the method is static, and Nothing as
            ' the argument list, so the method found must take no parameters. The result is cast
            ' with CType to PropertyDescriptorCollection.
            Return CType(_pi.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
        End Function
    End Class
End Namespace
