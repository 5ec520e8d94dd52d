' Provides a strongly typed collection of fundraising fund records on top of the core API's
' business object collection. InitializeClass records the list and item types and the API types
' mapped to them. InitializeSchema reads that stored list type and builds the mapping to the
' FND_FUND table: one property-info object per column, several code lookups, and a child list of
' account defaults linked through the three key fields. Fill loads data by resetting the shared
' Filter, setting those key fields and calling the base Fill. Find, FindAll and the Expand
' overloads cast base results to the fund types, and PropertyDescriptors gives binding code the
' item's descriptors without needing an instance.
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace FundRaisingInfo
''' <summary>
''' The Serializable attribute goes together with the SerializationInfo constructor below. Both are
''' needed for the collection to round-trip through .NET serialization.
''' </summary>
<Serializable(), ComponentModel.Bindable(True), ComponentModel.ListBindable(True), ComponentModel.Description("FundRaisingFunds")> _
Public Class FundRaisingFunds
    Inherits Milerel.API.Core.BusinessObjectCollection

    ''' <summary>
    ''' The logger is shared by all instances. It only writes Debug traces on entry to each member,
    ''' so removing it changes no results.
    ''' </summary>
    Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Each constructor only forwards its arguments to the base constructor of the same shape. Any
    ''' setup beyond that, including when InitializeClass and InitializeSchema run, is left to the
    ''' base class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId,OrgId,OrgUnitId)
    End Sub
    ''' <summary>
    ''' The name passed here can be the one InitializeClass later keeps, because InitializeClass
    ''' assigns its default only when Name is still empty.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub
    ''' <summary>
    ''' This is the deserialization constructor that the runtime calls, through the Serializable
    ''' attribute, when it rebuilds a saved collection. Its signature must stay exactly as it is.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' InitializeClass must have set _List before InitializeSchema runs. When no schema name is
    ''' passed in, InitializeSchema reads _List.FullName, so a missing _List would fail there with a
    ''' null reference.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        ' A name that is already set, for example one given to the (Name, ParentObject)
        ' constructor, is kept. Only an empty name is replaced with the default.
        If Me.Name.Length = 0 Then Me.Name = "FundRaisingFunds"
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.FundRaisingInfo

        ' The interface types go in _List and _Item, and App resolves the concrete API types that
        ' are stored alongside them. Because GetType(FundRaisingFunds) is used rather than
        ' Me.GetType(), a subclass still records this type unless it overrides this method.
        _List = GetType(FundRaisingFunds)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(FundRaisingFund)
        _ItemType = App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' The default indexer shadows the base indexer so callers get a FundRaisingFund without a
    ''' cast. An out-of-range index returns Nothing rather than throwing. For example, with Count =
    ''' 3, index 3 or -1 yields Nothing and index 2 yields the last item.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingFund
        Get
            ' `And` evaluates both comparisons, which is harmless here because neither has side
            ' effects. Both bounds must hold before the base indexer is touched.
            If nIndex >= 0 And nIndex < MyBase.Count Then
                Return CType(MyBase.Item(nIndex), FundRaisingFund)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Find returns the first element, in enumeration order, of the collection that Expand returns,
    ''' or Nothing when no element satisfies Match. It searches that result, not only the items
    ''' already held in this list.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of FundRaisingFund)) As FundRaisingFund
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingFund))")
        ' The null check comes first so that a missing predicate fails with a clear
        ' ArgumentNullException. Without it, the failure would only surface later, inside the LINQ
        ' pipeline.
        If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
        ' Each element is cast with CType, so an element that is not a FundRaisingFund throws
        ' InvalidCastException instead of being skipped. Match.Invoke is wrapped in a Func because
        ' LINQ's Where takes a Func, not a Predicate.
        Return Me.Expand() _
                   .Select(Function(obj) CType(obj, FundRaisingFund)) _
                   .Where(New Func(Of FundRaisingFund, Boolean)(AddressOf Match.Invoke)) _
                   .FirstOrDefault()
    End Function
    
    ''' <summary>
    ''' FindAll returns a new List that holds every match and is empty when nothing matches. ToList
    ''' copies the references into that list, so adding to or removing from the returned list leaves
    ''' this collection's membership unchanged.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of FundRaisingFund)) As List(Of FundRaisingFund)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingFund))")
        If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
        Return Me.Expand() _
                   .Select(Function(obj) CType(obj, FundRaisingFund)) _
                   .Where(New Func(Of FundRaisingFund, Boolean)(AddressOf Match.Invoke)) _
                   .ToList()
    End Function
    
    ''' <summary>
    ''' The three Expand overloads pass their arguments straight to the base Expand and cast the
    ''' result back to FundRaisingFunds. That cast throws if the base returns some other collection
    ''' type.
    ''' </summary>
    Public Overloads Function Expand() As FundRaisingFunds
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(), FundRaisingFunds)
    End Function

    Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As FundRaisingFunds
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), FundRaisingFunds)
    End Function

    ''' <summary>
    ''' The append flag is forwarded unchanged. How appending differs from replacing is decided
    ''' entirely by the base Expand.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As FundRaisingFunds
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), FundRaisingFunds)
    End Function

    ''' <summary>
    ''' Fill loads funds by the full three-part key: OrganizationId, OrganizationUnitId and Fund,
    ''' which are KeyPosition 1, 2 and 3 in the schema. The filter field names must match the
    ''' property Name values defined in InitializeSchema.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As System.String,ByVal OrganizationUnitId As System.String,ByVal Fund As System.String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal Fund As String)")
        ' Filter is state the collection keeps between calls. Resetting it first stops conditions
        ' left over from earlier calls from being combined with these three.
        Filter.Reset()
        Filter.Add("OrganizationId", OrganizationId)
        Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Filter.Add("Fund", Fund)
        ' The parameterless base Fill is called only after all three conditions are in place.
        ' Calling it earlier would load with an incomplete filter.
        Fill()
    End Sub

    ''' <summary>
    ''' Add returns Count - 1 after the base Add. That is the new item's index when the base appends
    ''' at the end. For example, with two items already present, adding one returns 2.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As FundRaisingInfo.FundRaisingFund) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingFund)")
        MyBase.Add(Item)
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' This overload lets the base collection create the new item and then casts it to
    ''' FundRaisingFund. Unlike Add(Item), it returns the item itself, not an index.
    ''' </summary>
    Public Overridable Overloads Function Add() As FundRaisingInfo.FundRaisingFund
        _logger.Debug(BusinessContext, "Executing Add()")
        Return CType (MyBase.Add(), FundRaisingFund)
    End Function

    ''' <summary>
    ''' Remove only delegates to the base Remove. The typed parameter keeps callers from passing
    ''' other business object types.
    ''' </summary>
    Public Overridable Sub Remove(ByVal Item As FundRaisingInfo.FundRaisingFund)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingFund)")
        MyBase.Remove(Item)
    End Sub


    ''' <summary>
    ''' InitializeSchema builds one Schema describing FND_FUND: the table, each column's property
    ''' name, type, caption, limits and lookup, and the child list of account defaults. Nothing
    ''' takes effect until the Schemas.Add call at the end.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim objSchema As Milerel.API.Core.Schema
        objSchema = New Milerel.API.Core.Schema()

        ' The optional arguments let a caller rename the schema or the item caption. Empty strings
        ' and Nothing both fall back to the defaults.
        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            ' This is the line that depends on InitializeClass having set _List earlier.
            objSchema.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Fundraising Fund"
        End If

        ' Each property info below pairs a .NET property Name with its ColumnName in this table.
        ' Renaming a property must keep the column name, and the other way round.
        objSchema.TableName = "FND_FUND"
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

        ' The flag properties use BooleanValuePropertyInfo with the YES_NO type reference. That is
        ' how a Boolean property is tied to this table's flag columns.
        Dim objActiveFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With objActiveFlag
            .Name = "ActiveFlag"
            .ColumnName = "ACTIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Active"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objActiveFlag)

        ' AddedBy and ChangedBy share the USER_ID type reference and the 20-character limit. Of
        ' the two, only AddedBy is marked required.
        Dim objAddedBy As New Milerel.API.Core.StringValuePropertyInfo
        With objAddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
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
        objSchema.Add(objAddedBy)

        Dim objAddedOn As New Milerel.API.Core.DateValuePropertyInfo
        With objAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objAddedOn)

        Dim objBeginDate As New Milerel.API.Core.DateValuePropertyInfo
        With objBeginDate
            .Name = "BeginDate"
            .ColumnName = "BEGIN_DATE"
            .Type = GetType(DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Begin Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Date.Today is evaluated when InitializeSchema runs. The default is therefore the
            ' date on which the schema was built, not necessarily the date a new fund is created.
            .DefaultValue = Date.Today
        End With
        objSchema.Add(objBeginDate)

        Dim objChangedBy As New Milerel.API.Core.StringValuePropertyInfo
        With objChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 20
        End With
        objSchema.Add(objChangedBy)

        Dim objChangedOn As New Milerel.API.Core.DateValuePropertyInfo
        With objChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objChangedOn)

        ' The ConcurrencyId range runs from 0 to 999999999999, twelve digits.
        Dim objConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo
        With objConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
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
        objSchema.Add(objConcurrencyId)

        Dim objDateRestrictedFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With objDateRestrictedFlag
            .Name = "DateRestrictedFlag"
            .ColumnName = "DATE_RESTRICTED_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Restricted Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDateRestrictedFlag)

        ' The hard-credit and soft-credit letter ids are plain strings with the CODE_CODE type
        ' reference. They are value properties, not CodePropertyInfo lookups like the code fields
        ' further down.
        Dim objDefaultHardCreditAckStandardLetterId As New Milerel.API.Core.StringValuePropertyInfo
        With objDefaultHardCreditAckStandardLetterId
            .Name = "DefaultHardCreditAckStandardLetterId"
            .ColumnName = "DEFAULT_HARD_CREDIT_ACK_STANDARD_LETTER_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Default Hard Credit Standard Letter"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDefaultHardCreditAckStandardLetterId)

        Dim objDefaultSoftCreditAckStandardLetterId As New Milerel.API.Core.StringValuePropertyInfo
        With objDefaultSoftCreditAckStandardLetterId
            .Name = "DefaultSoftCreditAckStandardLetterId"
            .ColumnName = "DEFAULT_SOFT_CREDIT_ACK_STANDARD_LETTER_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Default Soft Credit Standard Letter"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDefaultSoftCreditAckStandardLetterId)

        ' Description is required and limited to 50 characters, whereas the LONG_DESCRIPTION
        ' fields allow 255.
        Dim objDescription As New Milerel.API.Core.StringValuePropertyInfo
        With objDescription
            .Name = "Description"
            .ColumnName = "DESCRIPTION"
            .Type = GetType(String)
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
        objSchema.Add(objDescription)

        Dim objEndDate As New Milerel.API.Core.DateValuePropertyInfo
        With objEndDate
            .Name = "EndDate"
            .ColumnName = "END_DATE"
            .Type = GetType(DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "End Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objEndDate)

        ' Fund is the third part of the key. It is required, cannot change on update, and is
        ' limited both by MaxLength and by the regular expression below.
        Dim objFund As New Milerel.API.Core.StringValuePropertyInfo
        With objFund
            .Name = "Fund"
            .ColumnName = "FUND"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Fund"
            .IsValueType = True
            .IsRequired = True
            ' The key fields are locked on update because they identify the row, and the
            ' AccountDefaults relationship copies them into child records.
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "FUND_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 24
            ' The pattern accepts 1 to 24 word characters (letters, digits, underscore), matching
            ' MaxLength 24. For example, "GEN_FUND" passes, while "GEN FUND" fails on the space
            ' and an empty string fails on the lower bound.
            .ValidationExpression = "^([\w]{1,24})$"
        End With
        objSchema.Add(objFund)

        ' With the range 0 to 9999999999999.99, GoalAmount allows up to 13 integer digits and 2
        ' decimal places, and negative goals fall outside it. It is also required.
        Dim objGoalAmount As New Milerel.API.Core.DecimalValuePropertyInfo
        With objGoalAmount
            .Name = "GoalAmount"
            .ColumnName = "GOAL_AMOUNT"
            .Type = GetType(Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Goal Amount"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "AMOUNT"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0D
            .MaxValue = 9999999999999.99D
        End With
        objSchema.Add(objGoalAmount)

        Dim objInTributeToDescription As New Milerel.API.Core.StringValuePropertyInfo
        With objInTributeToDescription
            .Name = "InTributeToDescription"
            .ColumnName = "IN_TRIBUTE_TO_DESCR"
            .Type = GetType(String)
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
        objSchema.Add(objInTributeToDescription)

        Dim objInTributeToMasterCustomer As New Milerel.API.Core.StringValuePropertyInfo
        With objInTributeToMasterCustomer
            .Name = "InTributeToMasterCustomer"
            .ColumnName = "IN_TRIBUTE_TO_MAST_CUST"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "In Tribute To"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' MaxLength is read from a cached application parameter at schema build time, using a
            ' new BusinessContext rather than this collection's. CType turns the value into an
            ' Integer, so a value that cannot convert makes InitializeSchema fail.
            .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
        End With
        objSchema.Add(objInTributeToMasterCustomer)

        ' The sub-customer fields are Integer properties with the SUB_SEQUENCE type reference,
        ' paired with the string master-customer fields that come before them.
        Dim objInTributeToSubCustomer As New Milerel.API.Core.IntegerValuePropertyInfo
        With objInTributeToSubCustomer
            .Name = "InTributeToSubCustomer"
            .ColumnName = "IN_TRIBUTE_TO_SUB_CUST"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "In Tribute To"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            ' This sub-customer field accepts 0 to 999. The primary contact's sub-customer
            ' field below also starts at 0. Both default to 0 and are required.
            .MinValue = 0
            .MaxValue = 999
        End With
        objSchema.Add(objInTributeToSubCustomer)

        ' OrganizationId is key part 1 and OrganizationUnitId is key part 2. Both are 8-character
        ' strings with the ORG type reference, are required, and are read-only on update.
        Dim objOrganizationId As New Milerel.API.Core.StringValuePropertyInfo
        With objOrganizationId
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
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
        objSchema.Add(objOrganizationId)

        Dim objOrganizationUnitId As New Milerel.API.Core.StringValuePropertyInfo
        With objOrganizationUnitId
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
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
        objSchema.Add(objOrganizationUnitId)

        Dim objRestrictedFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With objRestrictedFlag
            .Name = "RestrictedFlag"
            .ColumnName = "RESTRICTED_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Restricted Fund"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objRestrictedFlag)

        Dim objRestriction As New Milerel.API.Core.StringValuePropertyInfo
        With objRestriction
            .Name = "Restriction"
            .ColumnName = "RESTRICTION"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Purpose"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 255
        End With
        objSchema.Add(objRestriction)

        ' The address id is a Long with a twelve-digit MaxValue. No MinValue is set here, unlike
        ' ConcurrencyId.
        Dim objTributePrimaryContactAddressId As New Milerel.API.Core.LongValuePropertyInfo
        With objTributePrimaryContactAddressId
            .Name = "TributePrimaryContactAddressId"
            .ColumnName = "TRIBUTE_PRIMARY_CONT_ADDRESS_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Tribute Primary Contact Address Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxValue = 999999999999
        End With
        objSchema.Add(objTributePrimaryContactAddressId)

        Dim objTributePrimaryContactMasterCustomer As New Milerel.API.Core.StringValuePropertyInfo
        With objTributePrimaryContactMasterCustomer
            .Name = "TributePrimaryContactMasterCustomer"
            .ColumnName = "TRIBUTE_PRIMARY_CONT_MAST_CUST"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Tribute Primary Contact"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' This field takes the same cached CUSTOMER_ID_LENGTH parameter as
            ' InTributeToMasterCustomer, so the two master-customer fields share one length limit.
            .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
        End With
        objSchema.Add(objTributePrimaryContactMasterCustomer)

        Dim objTributePrimaryContactSubCustomer As New Milerel.API.Core.IntegerValuePropertyInfo
        With objTributePrimaryContactSubCustomer
            .Name = "TributePrimaryContactSubCustomer"
            .ColumnName = "TRIBUTE_PRIMARY_CONT_SUB_CUST"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Tribute Primary Contact"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            ' As with InTributeToSubCustomer, negative values are rejected here, so the range is 0
            ' to 999.
            .MinValue = 0
            .MaxValue = 999
        End With
        objSchema.Add(objTributePrimaryContactSubCustomer)

        ' The AppCodeLookup code fields each pass two fixed parameters, Subsystem and Type, with
        ' False as the third argument. Those values choose which code table the lookup uses.
        Dim objDefaultAckLetterSignorCode As New Milerel.API.Core.CodePropertyInfo
        With objDefaultAckLetterSignorCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "DefaultAckLetterSignorCode"
            .ColumnName = "DEFAULT_ACK_LETTER_SIGNOR_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Default Signor"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "FND", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "ACK_LETTER_SIGNOR", False))
        End With
        objSchema.Add(objDefaultAckLetterSignorCode)

        Dim objDefaultSalutationCode As New Milerel.API.Core.CodePropertyInfo
        With objDefaultSalutationCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "DefaultSalutationCode"
            .ColumnName = "DEFAULT_SALUTATION_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Default Salutation"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CUS", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CUS_SALUTATION", False))
        End With
        objSchema.Add(objDefaultSalutationCode)

        ' FundClassCode is the only code field here marked both required and available for
        ' advanced search.
        Dim objFundClassCode As New Milerel.API.Core.CodePropertyInfo
        With objFundClassCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "FundClassCode"
            .ColumnName = "FUND_CLASS_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Classification"
            .IsValueType = True
            .IsRequired = True
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "FND", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "FUND_CLASS", False))
        End With
        objSchema.Add(objFundClassCode)

        ' RecognitionStructure uses a custom lookup, FundRecognitionStructureLookup, instead of
        ' AppCodeLookup.
        Dim objRecognitionStructure As New Milerel.API.Core.CodePropertyInfo
        With objRecognitionStructure
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CustomCodeLookup
            .LookupName = "FundRecognitionStructureLookup"
            .Name = "RecognitionStructure"
            .ColumnName = "RECOGNITION_STRUCTURE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Recognition Structure"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The parameter values here are this object's OrganizationId and OrganizationUnitId
            ' property names, not literal codes, and they pass True where the fixed Subsystem/Type
            ' parameters pass False.
            .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
        End With
        objSchema.Add(objRecognitionStructure)

        Dim objTributePrimaryContactAddressTypeCode As New Milerel.API.Core.CodePropertyInfo
        With objTributePrimaryContactAddressTypeCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "TributePrimaryContactAddressTypeCode"
            .ColumnName = "TRIBUTE_PRIMARY_CONT_ADDRESS_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Tribute Primary Contact Address Type"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CUS", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "ADDRESS_TYPE", False))
        End With
        objSchema.Add(objTributePrimaryContactAddressTypeCode)

        Dim objTributeTypeCode As New Milerel.API.Core.CodePropertyInfo
        With objTributeTypeCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "TributeTypeCode"
            .ColumnName = "TRIBUTE_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Tribute Type"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "FND", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "TRIBUTE_TYPE", False))
        End With
        objSchema.Add(objTributeTypeCode)

        ' AccountDefaults is the one list property in this schema. Its items are
        ' FundRaisingFundProductAccountDefault, and they are held in a
        ' FundRaisingFundProductAccountDefaults collection.
        Dim objAccountDefaults As New Milerel.API.Core.ListPropertyInfo
        With objAccountDefaults
            .Name = "AccountDefaults"
            .Type = GetType(FundRaisingFundProductAccountDefault)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
            .Caption = "AccountDefaults"
            .IsValueType = False
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Relationship.TargetCollectionInterface = GetType(FundRaisingFundProductAccountDefaults)
            ' MinOccurs 0 and MaxOccurs 1 allow a fund no account defaults list or one, and the
            ' relationship is marked as a prerequisite.
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
            ' Each pair links a key field to the child field of the same name and is flagged Copy.
            ' The three names must match the key fields above and the filter names used in Fill.
            .Relationship.Add(New Milerel.API.Core.RelationshipPair("OrganizationId", "OrganizationId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            .Relationship.Add(New Milerel.API.Core.RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            .Relationship.Add(New Milerel.API.Core.RelationshipPair("Fund", "Fund", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
        End With
        objSchema.Add(objAccountDefaults)

        ' The schema is registered only here, after every property has been added. Returning early
        ' would leave the collection with no schema.
        Schemas.Add(objSchema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' PropertyDescriptors is shared, so binding code can get the item's property descriptors
    ''' without an instance.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim apiType As System.Type = App.GetAPITypeForInterface(GetType(FundRaisingFund))
        ' The lookup covers public static methods, including inherited ones through
        ' FlattenHierarchy, on the API type mapped to FundRaisingFund.
        Dim method As System.Reflection.MethodInfo = _
            apiType.GetMethod("PropertyDescriptors", _
                System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        ' When that type has no PropertyDescriptors method, the standard TypeDescriptor properties
        ' of the type are returned instead.
        If method Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(apiType)
        Else
            ' Invoke receives Nothing as the target because the method is static, and it receives
            ' a null argument array, which reflection accepts for a method with no parameters.
            Return CType(method.Invoke(Nothing, CType(Nothing, Object())), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

End Class
End Namespace
