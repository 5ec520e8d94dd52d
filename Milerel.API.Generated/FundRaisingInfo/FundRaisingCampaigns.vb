' Defines a typed collection of fundraising campaign business objects mapped to the FND_CAMPAIGN
' table, built on BusinessObjectCollection. InitializeClass records the list and item types, and
' InitializeSchema falls back on the recorded list type for the schema name before describing
' every mapped column with its key position, limits and code lookups, then registering the schema.
' Callers load rows through Fill, either the base overload or the three-key overload that rewrites
' the shared Filter first, and read them through the Item indexer or through Find and FindAll,
' which search the collection returned by Expand. Add, Remove and the Expand overloads forward to
' the base class and cast results back to the campaign types.
Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace FundRaisingInfo
    ''' <summary>
    ''' Serializable lets the runtime serialize instances and pairs with the SerializationInfo
    ''' constructor below; Bindable and ListBindable mark the class for designer and list data
    ''' binding.
    ''' </summary>
    <Serializable(), Description("FundRaisingCampaigns"), Bindable(True), ListBindable(True)> _
    Public Class FundRaisingCampaigns
        Inherits BusinessObjectCollection

#Region "Generated Code"
        ''' <summary>
        ''' One logger shared by every instance; the instance members log on entry, most of them
        ''' with BusinessContext attached, while InitializeClass and InitializeSchema log without
        ''' it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#Region " Constructors "
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Forwards the user, organization and organization unit identifiers to the base
        ''' constructor without checking them here.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor required by the Serializable pattern; it hands the stored
        ''' state to the base class unchanged, so any state this class added would have to be
        ''' restored here as well.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region " InitializeClass "

        ''' <summary>
        ''' Records the namespace, list type and item type that the rest of the class relies on;
        ''' InitializeSchema reads _List when no full name is passed, so this must run before the
        ''' schema is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' The default name is applied only when Name is empty, so a name already set on the
            ' object, for example by a caller before initialization, is kept.
            If Name.Length = 0 Then
                Name = "FundRaisingCampaigns"
            End If
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.FundRaisingInfo
            ' _List and _Item hold the declared types; the matching _ListType and _ItemType are
            ' resolved through [Global].App.GetAPITypeForInterface, so the runtime types may
            ' differ from the declared ones.
            _List = GetType(Milerel.API.Generated.FundRaisingInfo.FundRaisingCampaigns)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(FundRaisingCampaign)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region " Item "

        ''' <summary>
        ''' Typed default indexer that hides the base Item; an index outside the list returns
        ''' Nothing instead of throwing, so callers must check the result before use.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As Milerel.API.Generated.FundRaisingInfo.FundRaisingCampaign
            Get
                ' Both bounds are checked: with Count = 3, indexes 0, 1 and 2 return items, while
                ' -1 and 3 fall through to Nothing.
                If nIndex >= 0 And nIndex < (Me.Count) Then
                    Return (CType(MyBase.Item(nIndex), Milerel.API.Generated.FundRaisingInfo.FundRaisingCampaign))
                Else
                    Return Nothing
                End If
            End Get
        End Property

#End Region

#Region " Find "

        ''' <summary>
        ''' Searches for the first item that matches specific conditions.
        ''' </summary>
        ''' <returns>
        ''' Returns the first item that contains the conditions that are defined by the predicate.
        ''' </returns>
        ''' <param name="Match">The System.Predicate`1 delegate that defines the conditions of the element to search for.</param>
        Public Function Find(ByVal Match As System.Predicate(Of Milerel.API.Generated.FundRaisingInfo.FundRaisingCampaign)) As Milerel.API.Generated.FundRaisingInfo.FundRaisingCampaign
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingCampaign))")
            ' The null check runs before Expand, so a missing predicate fails with
            ' ArgumentNullException without expanding the collection.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over the collection Expand returns rather than over this instance
            ' directly, so its result depends on what Expand loads.
            Dim group = Expand()
            ' Each element is cast to FundRaisingCampaign, so an element of another type raises
            ' InvalidCastException; the query is lazy and stops at the first match, returning
            ' Nothing when no element matches.
            Return group.Select(Of Milerel.API.Generated.FundRaisingInfo.FundRaisingCampaign)(Function(obj) CType(obj, Milerel.API.Generated.FundRaisingInfo.FundRaisingCampaign)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Same search as Find, but every element is tested and all matches are returned in a new
        ''' List that is empty, not Nothing, when none match.
        ''' </summary>
        Public Function FindAll(ByVal Match As System.Predicate(Of Milerel.API.Generated.FundRaisingInfo.FundRaisingCampaign)) As List(Of Milerel.API.Generated.FundRaisingInfo.FundRaisingCampaign)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingCampaign))")
            ' Throws before Expand runs, matching Find, so a null predicate never triggers
            ' expansion.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim group = Expand()
            ' ToList evaluates the whole sequence at once, so the predicate is called once per
            ' element and the returned list does not track later changes to the collection.
            Return group.Select(Of Milerel.API.Generated.FundRaisingInfo.FundRaisingCampaign)(Function(obj) CType(obj, Milerel.API.Generated.FundRaisingInfo.FundRaisingCampaign)).Where(Function(obj) Match(obj)).ToList()
        End Function

#End Region

#Region " Expand "

        ''' <summary>
        ''' Shadows the base Expand to return the typed collection; the cast raises
        ''' InvalidCastException if the base ever returns a collection of another type.
        ''' </summary>
        Public Shadows Function Expand() As FundRaisingCampaigns
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), FundRaisingCampaigns)
        End Function

        ''' <summary>
        ''' Passes the filter to the base Expand unchanged and casts the result back to
        ''' FundRaisingCampaigns.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As FundRaisingCampaigns
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), FundRaisingCampaigns)
        End Function

        ''' <summary>
        ''' The append flag is passed straight through; what appending means is decided by the base
        ''' Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As FundRaisingCampaigns
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), FundRaisingCampaigns)
        End Function

#End Region

#Region " Fill "

        ''' <summary>
        ''' Loads campaigns by their full three-part key, the same three properties that
        ''' InitializeSchema gives key positions 1, 2 and 3.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal Campaign As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal Campaign As String)")
            ' Reset clears criteria left on the shared Filter by earlier calls, so the three
            ' values below are not combined with older ones.
            Filter.Reset()
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("Campaign", Campaign)
            ' The parameterless base Fill reads the Filter prepared above, so the order reset,
            ' add, fill must be kept.
            Fill()
        End Sub

#End Region

#Region " Add "

        ''' <summary>
        ''' Returns the index of the added item, computed after the base add has run.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As FundRaisingInfo.FundRaisingCampaign) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingCampaign)")
            ' The cast to BusinessObject makes overload resolution pick the base
            ' Add(BusinessObject) instead of this typed overload, which would otherwise call
            ' itself.
            Me.Add(CType(Item, BusinessObject))
            ' Count - 1 is the index of the last element: adding to a list of 3 gives Count = 4
            ' and returns 3, which is the new item's index when the base add appends at the end.
            Return (Count - 1)
        End Function

        ''' <summary>
        ''' Lets the base class create and add a new item, then casts it to FundRaisingCampaign so
        ''' callers get the typed object.
        ''' </summary>
        Public Overridable Overloads Function Add() As Milerel.API.Generated.FundRaisingInfo.FundRaisingCampaign
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), Milerel.API.Generated.FundRaisingInfo.FundRaisingCampaign)
        End Function

#End Region

#Region " Remove "

        ''' <summary>
        ''' Shadows the base Remove so callers pass a typed campaign; the item is handed to the base
        ''' unchanged.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As FundRaisingInfo.FundRaisingCampaign)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingCampaign)")
            MyBase.Remove(Item)
        End Sub

#End Region

#Region " InitializeSchema "

        ''' <summary>
        ''' Builds one Schema describing each mapped column of FND_CAMPAIGN: property name, column,
        ''' CLR type, caption, required and read-only rules, length and value limits, defaults and
        ''' code lookups; the optional arguments override only the schema name and item caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim MySchema As Schema = New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                MySchema.Name = strFullName
            Else
                ' This reads _List, which InitializeClass sets. InitializeClass must therefore
                ' have run before the schema is built without a name, or _List is Nothing here.
                ' The default name is
                ' "Milerel.API.Generated.FundRaisingInfo.FundRaisingCampaigns".
                MySchema.Name = _List.FullName
            End If

            ' An empty or Nothing caption falls back to the fixed singular caption shown for one
            ' item.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                MySchema.ItemCaption = strItemCaption
            Else
                MySchema.ItemCaption = "Fundraising Campaign"
            End If

            ' Every property below maps to a column of this one table, and DatabaseObjectType
            ' marks it as a table rather than another database object.
            MySchema.TableName = "FND_CAMPAIGN"

            MySchema.UsePrimarySearchGroup = True


            MySchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


            ' Unlike DateRestrictedFlag further down, this flag sets no DefaultValue, so a new
            ' item's initial value comes from the property info type, not from this schema.
            Dim ActiveFlagPO As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
            With ActiveFlagPO
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            MySchema.Add(ActiveFlagPO)

            ' AddedBy and ChangedBy share the USER_ID type reference and the 20-character limit,
            ' but only AddedBy is marked required.
            Dim AddedByPO As StringValuePropertyInfo = New StringValuePropertyInfo()
            With AddedByPO
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            MySchema.Add(AddedByPO)

            Dim AddedOnPO As DateValuePropertyInfo = New DateValuePropertyInfo()
            With AddedOnPO
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            MySchema.Add(AddedOnPO)

            ' BeginDate is the only date here with a default value.
            Dim BeginDatePO As DateValuePropertyInfo = New DateValuePropertyInfo()
            With BeginDatePO
                .Name = "BeginDate"
                .ColumnName = "BEGIN_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Date.Today is evaluated once, when this schema is built, so every item created
                ' from the schema gets that day as its default, even if the process keeps running
                ' past midnight.
                .DefaultValue = Date.Today
            End With
            MySchema.Add(BeginDatePO)

            ' Campaign is the third part of the key and, like OrganizationId and
            ' OrganizationUnitId, is read-only on update, so a saved campaign's key cannot be
            ' changed through this object.
            Dim CampaignPO As StringValuePropertyInfo = New StringValuePropertyInfo()
            With CampaignPO
                .Name = "Campaign"
                .ColumnName = "CAMPAIGN"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Campaign"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CAMPAIGN_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 24
                ' The expression accepts 1 to 24 word characters, matching MaxLength: "SPRING_2"
                ' passes, while "SPRING-2", a value with a space, or an empty value fails.
                .ValidationExpression = "^([\w]{1,24})$"
            End With
            MySchema.Add(CampaignPO)

            Dim ChangedByPO As StringValuePropertyInfo = New StringValuePropertyInfo()
            With ChangedByPO
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            MySchema.Add(ChangedByPO)

            Dim ChangedOnPO As DateValuePropertyInfo = New DateValuePropertyInfo()
            With ChangedOnPO
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            MySchema.Add(ChangedOnPO)

            ' ConcurrencyId has no default and is not required here; its limits run from 0 to
            ' 999999999999, the largest 12-digit number.
            Dim ConcurrencyIdPO As LongValuePropertyInfo = New LongValuePropertyInfo()
            With ConcurrencyIdPO
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            MySchema.Add(ConcurrencyIdPO)

            Dim DateRestrictedFlagPO As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
            With DateRestrictedFlagPO
                .Name = "DateRestrictedFlag"
                .ColumnName = "DATE_RESTRICTED_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Restricted"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            MySchema.Add(DateRestrictedFlagPO)

            ' Both standard letter id properties use the CODE_CODE type reference but, unlike the
            ' Code properties at the end, carry no lookup parameters.
            Dim DefaultHardCreditAckStandardLetterIdPO As StringValuePropertyInfo = New StringValuePropertyInfo()
            With DefaultHardCreditAckStandardLetterIdPO
                .Name = "DefaultHardCreditAckStandardLetterId"
                .ColumnName = "DEFAULT_HARD_CREDIT_ACK_STANDARD_LETTER_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Default Hard Credit Standard Letter"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            MySchema.Add(DefaultHardCreditAckStandardLetterIdPO)

            Dim DefaultSoftCreditAckStandardLetterIdPO As StringValuePropertyInfo = New StringValuePropertyInfo()
            With DefaultSoftCreditAckStandardLetterIdPO
                .Name = "DefaultSoftCreditAckStandardLetterId"
                .ColumnName = "DEFAULT_SOFT_CREDIT_ACK_STANDARD_LETTER_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Default Soft Credit Standard Letter"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            MySchema.Add(DefaultSoftCreditAckStandardLetterIdPO)

            Dim DescriptionPO As StringValuePropertyInfo = New StringValuePropertyInfo()
            With DescriptionPO
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 50
            End With
            MySchema.Add(DescriptionPO)

            Dim EndDatePO As DateValuePropertyInfo = New DateValuePropertyInfo()
            With EndDatePO
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            MySchema.Add(EndDatePO)

            ' GoalAmount is required and defaults to 0, so a new campaign starts at the lower
            ' bound of its range.
            Dim GoalAmountPO As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
            With GoalAmountPO
                .Name = "GoalAmount"
                .ColumnName = "GOAL_AMOUNT"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Goal Amount"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0D
                ' The upper limit allows 13 integer digits and 2 decimals, so 9999999999999.99
                ' passes and 10000000000000 exceeds MaxValue.
                .MaxValue = 9999999999999.99D
            End With
            MySchema.Add(GoalAmountPO)

            ' The description accepts anything from empty up to 255 characters, the same limit as
            ' other LONG_DESCRIPTION values.
            Dim InTributeToDescriptionPO As StringValuePropertyInfo = New StringValuePropertyInfo()
            With InTributeToDescriptionPO
                .Name = "InTributeToDescription"
                .ColumnName = "IN_TRIBUTE_TO_DESCR"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "In Tribute To Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
            End With
            MySchema.Add(InTributeToDescriptionPO)

            ' The master customer property is a string whose length limit is read at schema build
            ' time instead of being fixed.
            Dim InTributeToMasterCustomerPO As StringValuePropertyInfo = New StringValuePropertyInfo()
            With InTributeToMasterCustomerPO
                .Name = "InTributeToMasterCustomer"
                .ColumnName = "IN_TRIBUTE_TO_MAST_CUST"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "In Tribute To"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' CInt converts the cached CUS/CUSTOMER_ID_LENGTH parameter value, so a stored
                ' value of "10" gives MaxLength 10, while a value that cannot convert raises an
                ' exception and stops the schema from being built.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            MySchema.Add(InTributeToMasterCustomerPO)

            ' The sub-customer number is required with a default of 0, so a new item already
            ' passes the required check; values run from 0 to 999.
            Dim InTributeToSubCustomerPO As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With InTributeToSubCustomerPO
                .Name = "InTributeToSubCustomer"
                .ColumnName = "IN_TRIBUTE_TO_SUB_CUST"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "In Tribute To"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                ' The range here starts at 0, as it does for
                ' TributePrimaryContactSubCustomer.
                .MinValue = 0
                .MaxValue = 999
            End With
            MySchema.Add(InTributeToSubCustomerPO)

            ' OrganizationId is key position 1; together with OrganizationUnitId at 2 and Campaign
            ' at 3 it forms the composite key used by the three-argument Fill.
            Dim OrganizationIdPO As StringValuePropertyInfo = New StringValuePropertyInfo()
            With OrganizationIdPO
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With
            MySchema.Add(OrganizationIdPO)

            ' Same 8-character ORG type reference as OrganizationId, but it holds the second key
            ' part.
            Dim OrganizationUnitIdPO As StringValuePropertyInfo = New StringValuePropertyInfo()
            With OrganizationUnitIdPO
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With
            MySchema.Add(OrganizationUnitIdPO)

            ' ParentCampaign shares Campaign's CAMPAIGN_CODE type reference and 24-character limit
            ' but has no validation expression, is not required and is not part of the key.
            Dim ParentCampaignPO As StringValuePropertyInfo = New StringValuePropertyInfo()
            With ParentCampaignPO
                .Name = "ParentCampaign"
                .ColumnName = "PARENT_CAMPAIGN"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Parent Campaign"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CAMPAIGN_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 24
            End With
            MySchema.Add(ParentCampaignPO)

            ' Only an upper bound of 999999999999 is set for this address id; unlike ConcurrencyId
            ' no MinValue is given.
            Dim TributePrimaryContactAddressIdPO As LongValuePropertyInfo = New LongValuePropertyInfo()
            With TributePrimaryContactAddressIdPO
                .Name = "TributePrimaryContactAddressId"
                .ColumnName = "TRIBUTE_PRIMARY_CONT_ADDRESS_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Tribute Primary Contact Address Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxValue = 999999999999
            End With
            MySchema.Add(TributePrimaryContactAddressIdPO)

            Dim TributePrimaryContactMasterCustomerPO As StringValuePropertyInfo = New StringValuePropertyInfo()
            With TributePrimaryContactMasterCustomerPO
                .Name = "TributePrimaryContactMasterCustomer"
                .ColumnName = "TRIBUTE_PRIMARY_CONT_MAST_CUST"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Tribute Primary Contact"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Reads the same cached customer id length parameter as InTributeToMasterCustomer,
                ' so both master customer properties always share one limit.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            MySchema.Add(TributePrimaryContactMasterCustomerPO)

            ' Mirrors InTributeToSubCustomer: required, default 0, range 0 to 999.
            Dim TributePrimaryContactSubCustomerPO As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With TributePrimaryContactSubCustomerPO
                .Name = "TributePrimaryContactSubCustomer"
                .ColumnName = "TRIBUTE_PRIMARY_CONT_SUB_CUST"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Tribute Primary Contact"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999
            End With
            MySchema.Add(TributePrimaryContactSubCustomerPO)

            ' Code properties use the generic AppCodeLookup; the two parameters select which code
            ' table it reads, here subsystem FND and type CAMPAIGN_CLASS.
            Dim CampaignClassCodePO As CodePropertyInfo = New CodePropertyInfo()
            With CampaignClassCodePO
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "CampaignClassCode"
                .ColumnName = "CAMPAIGN_CLASS_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Campaign Class"
                .IsValueType = True
                .IsRequired = True
                ' Only CampaignClassCode and RecognitionStructure are marked as available for
                ' advanced search.
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The third argument is False for these literal subsystem and type values, in
                ' contrast with the True used by RecognitionStructure's parameters.
                .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New CodeParameter("Type", "CAMPAIGN_CLASS", False))
            End With
            MySchema.Add(CampaignClassCodePO)

            Dim DefaultAckLetterSignorCodePO As CodePropertyInfo = New CodePropertyInfo()
            With DefaultAckLetterSignorCodePO
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "DefaultAckLetterSignorCode"
                .ColumnName = "DEFAULT_ACK_LETTER_SIGNOR_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Default Signor"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New CodeParameter("Type", "ACK_LETTER_SIGNOR", False))
            End With
            MySchema.Add(DefaultAckLetterSignorCodePO)

            Dim DefaultSalutationCodePO As CodePropertyInfo = New CodePropertyInfo()
            With DefaultSalutationCodePO
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "DefaultSalutationCode"
                .ColumnName = "DEFAULT_SALUTATION_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Default Salutation"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The salutation and address type codes come from the CUS subsystem, while the
                ' other code properties here use FND.
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "CUS_SALUTATION", False))
            End With
            MySchema.Add(DefaultSalutationCodePO)

            ' RecognitionStructure is the only property using a named Lookup rather than the
            ' generic code lookup.
            Dim RecognitionStructurePO As CodePropertyInfo = New CodePropertyInfo()
            With RecognitionStructurePO
                .LookupType = LookupEnums.LookupConfigType.Lookup
                .LookupName = "FundRecognitionStructureLookup"
                .Name = "RecognitionStructure"
                .ColumnName = "RECOGNITION_STRUCTURE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Recognition Structure"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' These parameter values are the names of this object's own OrganizationId and
                ' OrganizationUnitId properties and are flagged True, unlike the literal values
                ' passed to the code lookups.
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            MySchema.Add(RecognitionStructurePO)

            Dim TributePrimaryContactAddressTypeCodePO As CodePropertyInfo = New CodePropertyInfo()
            With TributePrimaryContactAddressTypeCodePO
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "TributePrimaryContactAddressTypeCode"
                .ColumnName = "TRIBUTE_PRIMARY_CONT_ADDRESS_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Tribute Primary Contact Address Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "ADDRESS_TYPE", False))
            End With
            MySchema.Add(TributePrimaryContactAddressTypeCodePO)

            Dim TributeTypeCodePO As CodePropertyInfo = New CodePropertyInfo()
            With TributeTypeCodePO
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "TributeTypeCode"
                .ColumnName = "TRIBUTE_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Tribute Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New CodeParameter("Type", "TRIBUTE_TYPE", False))
            End With
            MySchema.Add(TributeTypeCodePO)

            ' The schema is registered only after every property has been added, so nothing sees a
            ' partly built schema through Schemas.
            Schemas.Add(MySchema)
            _logger.Debug("Exiting InitializeSchema")

        End Sub

#End Region

#Region " Property Descriptors "
        ''' <summary>
        ''' Gets the collection of property descriptors for this business object
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Shared, so it works without an instance; it resolves the runtime type registered for
            ' the item interface, not the collection type.
            Dim myType As Type = [Global].App.GetAPITypeForInterface(GetType(FundRaisingCampaign))
            ' FlattenHierarchy includes public static methods inherited from base classes, so a
            ' PropertyDescriptors declared on a base of the item type is found too.
            Dim propInfo = myType.GetMethod("PropertyDescriptors", BindingFlags.FlattenHierarchy Or BindingFlags.[Static] Or BindingFlags.Public)
            If propInfo IsNot Nothing Then
                ' Invoke with Nothing as target and arguments calls the static, parameterless
                ' method and casts what it returns to PropertyDescriptorCollection.
                Return CType(propInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
            ' When the item type offers no such method, the standard TypeDescriptor properties of
            ' the resolved type are returned instead.
            Return TypeDescriptor.GetProperties(myType)
        End Function
#End Region


#End Region


    End Class 'FundRaisingCampaigns
End Namespace 'Milerel.API.Generated.FundRaisingInfo
