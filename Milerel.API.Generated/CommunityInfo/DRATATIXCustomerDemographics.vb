' Describes customer demographic rows as a typed collection. It fixes the collection and item
' types, then builds a schema that maps each property to a column of USR_Y_CUS_DEMOGRAPHIC, with
' length or value limits, defaults and code lookups. It also wraps base collection calls so they
' hand back the typed collection or item. InitializeSchema falls back to _List.FullName for the
' schema name, and _List is set in InitializeClass, so that fallback depends on InitializeClass
' having run first. Fill narrows the shared Filter to one two-part key and loads through the base,
' while Find and FindAll call Expand before testing the predicate. Several code lookups take other
' properties of the same record as parameters, so organization values feed the branch list and
' branch values feed the user lists.
Imports Milerel.API.Core
Imports TIMSS.Enumerations

Imports Milerel.Logging

Namespace CommunityInfo
''' <summary>
''' Typed collection of DRATATIXCustomerDemographic rows stored in table USR_Y_CUS_DEMOGRAPHIC. Each row
''' is keyed by MasterCustomerId plus SubCustomerId.
''' </summary>
<Serializable()>
<System.ComponentModel.Description("DRATATIXCustomerDemographics")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class DRATATIXCustomerDemographics
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger shared by all instances. Find, FindAll, the Expand overloads, Fill, Add and
    ''' Remove each write one Debug line on entry, and the two Initialize methods write on both
    ''' entry and exit. The indexer, the constructors and PropertyDescriptors write nothing, so
    ''' tracing covers only the calls listed.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Creates a collection with no user or organization context. All setup is left to the base
    ''' constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The user, organization and organization unit identifiers go straight to the base. No member
    ''' of this class reads them directly.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Takes a name and a parent business object and forwards both to the base unchanged.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Serialization constructor that goes with the Serializable attribute on the class. This class
    ''' declares no instance fields of its own, since _logger is Shared, so all stored state is read
    ''' back by the base.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Sets the identity the base collection works with: a default name, plus the list and item
    ''' types that the typed members below cast to.
    ''' </summary>
    Protected Overrides Sub InitializeClass()

        _logger.Debug("Entering InitializeClass()")

        ' Only a zero-length Name is replaced, so a name set earlier is kept. For example,
        ' "Demographics" stays as it is, while "" becomes "DRATATIXCustomerDemographics".
        If MyBase.Name.Length = 0 Then
            MyBase.Name = "DRATATIXCustomerDemographics"
        End If

        MyBase.MilerelNamespace = 40

        ' Set types
        _List = GetType(DRATATIXCustomerDemographics)
        ' The indexer, Find, FindAll and Expand cast to DRATATIXCustomerDemographics and
        ' DRATATIXCustomerDemographic, so _List and _Item must stay these two types.
        _ListType = App.GetAPITypeForInterface(_List)
        ' _ItemType is resolved through the same App.GetAPITypeForInterface lookup that
        ' PropertyDescriptors uses. Both therefore work with the same concrete type for
        ' DRATATIXCustomerDemographic.
        _Item = GetType(DRATATIXCustomerDemographic)
        _ItemType = App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")

    End Sub

    ''' <summary>
    ''' Typed indexer that hides the base one. An index outside 0 to Count minus 1 gives Nothing
    ''' instead of an exception. With Count = 3, index 2 returns the third item, while 3 or -1
    ''' returns Nothing, so callers must test the result for Nothing rather than expect a range
    ''' error.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXCustomerDemographic
        Get
            ' And does not short-circuit, so both comparisons are always evaluated. Neither has
            ' side effects, so the result is the same as with AndAlso.
            If nIndex >= 0 And nIndex < Me.Count Then
                ' CType throws InvalidCastException if the base holds an object of another type at
                ' this position.
                Return CType(MyBase.Item(nIndex), DRATATIXCustomerDemographic)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when no item matches. Because this is Shadows, only callers whose reference
    ''' is typed as DRATATIXCustomerDemographics get this expand-first search.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of DRATATIXCustomerDemographic)) As DRATATIXCustomerDemographic

        ' Log and Trace
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXCustomerDemographic))")

        ' The predicate is checked before Expand runs, so a Nothing argument fails without any
        ' expansion. Items are tested in the order Expand yields them, and the first that passes
        ' is returned. With matches at positions 1 and 4, the item at 1 wins. Every item must cast
        ' to DRATATIXCustomerDemographic, or DirectCast throws before the predicate sees it.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        ' Items are expanded before performing an action, so that an item
        ' is found even if it is filtered.
        Return Expand.Select(Of DRATATIXCustomerDemographic)(
      Function(obj) DirectCast(obj, DRATATIXCustomerDemographic)).Where(Function(x) Match(x)).FirstOrDefault

    End Function

    ''' <summary>
    ''' Follows the same expand-then-filter path as Find but collects every match. The result is a
    ''' new List built by ToList, so it is empty rather than Nothing when nothing matches. Adding to
    ''' or removing from that list does not change this collection, though the items in it are the
    ''' same objects Expand yielded.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of DRATATIXCustomerDemographic)) As List(Of DRATATIXCustomerDemographic)

        ' Log and Trace
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXCustomerDemographic))")

        ' Rejects Nothing before any expansion, in the same way as Find.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        ' Items are expanded before performing an action, so that an item
        ' is found even if it is filtered.
        Return Expand.Select(Of DRATATIXCustomerDemographic)(
      Function(obj) DirectCast(obj, DRATATIXCustomerDemographic)).Where(Function(x) Match(x)).ToList

    End Function

    ''' <summary>
    ''' Calls the base Expand and narrows its result to this type; Find and FindAll go through this
    ''' overload. DirectCast throws InvalidCastException if the base returns any other collection
    ''' type.
    ''' </summary>
    Public Shadows Function Expand() As DRATATIXCustomerDemographics

        ' Log and Trace
        _logger.Debug(BusinessContext, "Executing Expand()")

        Return DirectCast(MyBase.Expand(), DRATATIXCustomerDemographics)

    End Function

    ''' <summary>
    ''' Passes the new filter to the base Expand unchanged and narrows the result in the same way as
    ''' the parameterless overload.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As DRATATIXCustomerDemographics

        ' Log and Trace
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

        Return DirectCast(MyBase.Expand(newFilter), DRATATIXCustomerDemographics)

    End Function

    ''' <summary>
    ''' The append flag is passed through untouched. How newFilter combines with the current filter
    ''' is decided by the base Expand, not here.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXCustomerDemographics

        ' Log and Trace
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        Return DirectCast(MyBase.Expand(newFilter, append), DRATATIXCustomerDemographics)

    End Function

    ''' <summary>
    ''' Loads the rows for one customer key, in three steps: clear the filter, add both key parts,
    ''' then call Fill. This order means the load sees exactly these two conditions. For example,
    ''' Fill("000123", 0) searches for MasterCustomerId 000123 with SubCustomerId 0. The two names
    ''' match the schema properties declared at KeyPosition 1 and 2.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer)

        ' Log and Trace
        _logger.Debug(BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")

        ' Filter is shared state of the collection. Without Reset, conditions left by an earlier
        ' Fill or by the caller would stay in it and narrow this load further.
        Filter.Reset()
        Filter.Add("MasterCustomerId", MasterCustomerId)
        Filter.Add("SubCustomerId", SubCustomerId)
        ' Runs the parameterless Fill, which loads with the filter built above. Calling it before
        ' the two Add lines would run without the key conditions.
        Fill()

    End Sub

    ''' <summary>
    ''' Adds an existing item and returns its position. The upcast to BusinessObject selects the
    ''' base Add overload that takes a BusinessObject.
    ''' </summary>
    Public Overridable Function Add(ByVal Item As DRATATIXCustomerDemographic) As Integer

        ' Log and Trace
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXCustomerDemographic)")

        ' Add the item
        MyBase.Add(DirectCast(Item, BusinessObject))

        ' The index is worked out from Count after the add, not taken from a value the base
        ' returns. If the collection held 2 items before, the value returned is 2.
        Return (Me.Count - 1)

    End Function

    ''' <summary>
    ''' Calls the parameterless base Add and returns the item it produces, typed as
    ''' DRATATIXCustomerDemographic.
    ''' </summary>
    Public Overridable Function Add() As DRATATIXCustomerDemographic

        ' Log and Trace
        _logger.Debug(BusinessContext, "Executing Add()")

        ' MyBase.Add written without parentheses calls the parameterless base overload. DirectCast
        ' does not convert, so an item of any other type throws InvalidCastException.
        Return DirectCast(MyBase.Add, DRATATIXCustomerDemographic)

    End Function

    ''' <summary>
    ''' Forwards to the base Remove. This overload only restricts the argument to the typed item.
    ''' </summary>
    Public Overridable Sub Remove(ByVal Item As DRATATIXCustomerDemographic)

        ' Log and Trace
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXCustomerDemographic)")

        MyBase.Remove(Item)

    End Sub

    ''' <summary>
    ''' Builds the column map for this collection in one Schema: name and caption, backing table,
    ''' then one property info per property, registered at the end. The two optional arguments let a
    ''' caller override the schema name and the item caption. Leaving either empty falls back to a
    ''' default.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

        _logger.Debug("Entering InitializeSchema")

        Dim sc As New Schema
        ' IsNullOrEmpty treats Nothing and "" alike, so both give the default name taken from
        ' _List.
        If Not String.IsNullOrEmpty(strFullName) Then
            sc.Name = strFullName
        Else
            ' This fallback relies on InitializeClass having already set _List to
            ' GetType(DRATATIXCustomerDemographics).
            sc.Name = _List.FullName
        End If

        ' Same fallback rule as the name: a caption that is Nothing or empty is replaced by the
        ' default.
        If Not String.IsNullOrEmpty(strItemCaption) Then
            sc.ItemCaption = strItemCaption
        Else
            sc.ItemCaption = "Customer Demographic"
        End If

        ' Each property below that sets a ColumnName maps to a column of this table.
        sc.TableName = "USR_Y_CUS_DEMOGRAPHIC"
        sc.UsePrimarySearchGroup = True
        sc.DatabaseObjectType = DatabaseObjectTypeEnum.Table


        '******** Populate the properties *********
        With sc
            ' MasterCustomerId and SubCustomerId carry KeyPosition 1 and 2 and so form the
            ' two-part key that Fill filters on. No other property in this schema sets a
            ' KeyPosition.
            Dim pi0 As New StringValuePropertyInfo
            With pi0
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                ' First key part. Fill adds its condition before the SubCustomerId condition, in
                ' the same order as the key positions.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)

                ' Populate capitalization rules
                .Capitalization = CapitalizationRuleEnum.UpperCase

            End With
            ' MaxLength was read from the CUS application parameter CUSTOMER_ID_LENGTH while this
            ' schema was being built. CInt must be able to turn ParameterValue into an Integer, or
            ' schema building throws at that line. The value is also forced to upper case, like
            ' the user identifier fields.
            .Add(pi0)

            ' Second key part. MinValue 0 and MaxValue 999 set its range, so negative numbers and
            ' values such as 1000 lie outside it.
            Dim pi1 As New IntegerValuePropertyInfo
            With pi1
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                ' KeyPosition 2 places this after MasterCustomerId in the key.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinValue = 0

                ' Populate range validation
                .MaxValue = 999

                ' Populate capitalization rules
                ' Not supported for numeric properties.
            End With
            .Add(pi1)

            ' None of the date properties sets a range, length or capitalization rule, and only
            ' AddedOn among them sets a default.
            Dim pi2 As New DateValuePropertyInfo
            With pi2
                .Name = "DRATATIXChildPickupCodeLastUpdated"
                .ColumnName = "USR_Y_CHILD_PICKUP_CODE_LAST_UPDATED"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Child Pickup Code Last Updated"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(pi2)

            ' Holds a user identifier with the same settings as AddedBy and ChangedBy: TypeRef
            ' USER_ID, at most 20 characters, and upper case.
            Dim pi3 As New StringValuePropertyInfo
            With pi3
                .Name = "DRATATIXChildPickupCodeLastUpdatedBy"
                .ColumnName = "USR_Y_CHILD_PICKUP_CODE_LAST_UPDATED_BY"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Child Pickup Code Last Updated By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 20

                ' Populate capitalization rules
                .Capitalization = CapitalizationRuleEnum.UpperCase

            End With
            .Add(pi3)

            ' Free text of up to 50 characters. No capitalization rule is set here, unlike the
            ' user identifier fields.
            Dim pi4 As New StringValuePropertyInfo
            With pi4
                .Name = "DRATATIXChildPickupCodeWord"
                .ColumnName = "USR_Y_CHILD_PICKUP_CODE_WORD"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Child Pickup Code Word"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 50
            End With
            .Add(pi4)

            ' A date kept beside DRATATIXDrlicenseNumber and the DRATATIXDrlicenseState lookup.
            ' The three are separate properties, and nothing in this schema ties them together.
            Dim pi5 As New DateValuePropertyInfo
            With pi5
                .Name = "DRATATIXDrlicenseExp"
                .ColumnName = "USR_Y_DRLICENSE_EXP"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Drlicense Exp"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(pi5)

            ' Text of up to 30 characters. Its state is chosen through the DRATATIXDrlicenseState
            ' code lookup declared later in the schema.
            Dim pi6 As New StringValuePropertyInfo
            With pi6
                .Name = "DRATATIXDrlicenseNumber"
                .ColumnName = "USR_Y_DRLICENSE_NUMBER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Drlicense Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 30
            End With
            .Add(pi6)

            ' Kept as a String with up to 50 characters, not as a number, so leading zeros and
            ' letters in the value are preserved.
            Dim pi7 As New StringValuePropertyInfo
            With pi7
                .Name = "DRATATIXEmployeeNumber"
                .ColumnName = "USR_Y_EMPLOYEE_NO"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Employee Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 50
            End With
            .Add(pi7)

            Dim pi8 As New DateValuePropertyInfo
            With pi8
                .Name = "DRATATIXEmployeeTermdate"
                .ColumnName = "USR_Y_EMPLOYEE_TERMDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Employee Termdate"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(pi8)

            ' The person for this interview is held separately in DRATATIXExitInterviewBy, a user
            ' lookup declared later in the schema.
            Dim pi9 As New DateValuePropertyInfo
            With pi9
                .Name = "DRATATIXExitInterviewDate"
                .ColumnName = "USR_Y_EXIT_INTERVIEW_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Exit Interview Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(pi9)

            ' DRATATIXFitnessEval and DRATATIXOverrideAgeingOutFlag start as False. The other Boolean
            ' fields (DRATATIXInterviewGiven, DRATATIXBecauseHelping, DRATATIXBecauseResearch,
            ' DRATATIXBecauseMarketing) set no default.
            Dim pi10 As New BooleanValuePropertyInfo
            With pi10
                .Name = "DRATATIXFitnessEval"
                .ColumnName = "USR_Y_FITNESS_EVAL"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fitness Eval"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public

                .DefaultValue = False

            End With
            .Add(pi10)

            ' Graduation is free text of up to 50 characters, not a date.
            Dim pi11 As New StringValuePropertyInfo
            With pi11
                .Name = "DRATATIXGraduation"
                .ColumnName = "USR_Y_GRADUATION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Graduation"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 50
            End With
            .Add(pi11)

            ' Free text of up to 250 characters, the same cap as DRATATIXMbrCancelComments.
            Dim pi12 As New StringValuePropertyInfo
            With pi12
                .Name = "DRATATIXInterviewComments"
                .ColumnName = "USR_Y_INTERVIEW_COMMENTS"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Interview Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 250
            End With
            .Add(pi12)

            Dim pi13 As New DateValuePropertyInfo
            With pi13
                .Name = "DRATATIXInterviewDate"
                .ColumnName = "USR_Y_INTERVIEW_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Interview Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(pi13)

            Dim pi14 As New BooleanValuePropertyInfo
            With pi14
                .Name = "DRATATIXInterviewGiven"
                .ColumnName = "USR_Y_INTERVIEW_GIVEN"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Interview Given"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(pi14)

            ' Join class month allows up to 15 characters, while DRATATIXJoinMonth allows 10.
            Dim pi15 As New StringValuePropertyInfo
            With pi15
                .Name = "DRATATIXJoinClassMonth"
                .ColumnName = "USR_Y_JOIN_CLASS_MONTH"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Join Class Month"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 15
            End With
            .Add(pi15)

            ' Stored as a Decimal limited to 18 digits on either side of zero (plus or minus
            ' 999,999,999,999,999,999), so any year passes the range check. DRATATIXJoinYear, by
            ' contrast, is text of up to 10 characters.
            Dim pi16 As New DecimalValuePropertyInfo
            With pi16
                .Name = "DRATATIXJoinClassYear"
                .ColumnName = "USR_Y_JOIN_CLASS_YEAR"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Join Class Year"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinValue = -999999999999999999D

                ' Populate range validation
                .MaxValue = 999999999999999999D

                ' Populate capitalization rules
                ' Not supported for numeric properties.
            End With
            .Add(pi16)

            ' A real date. The month and year properties that follow are separate text values, and
            ' nothing in this schema derives them from this date.
            Dim pi17 As New DateValuePropertyInfo
            With pi17
                .Name = "DRATATIXJoinDate"
                .ColumnName = "USR_Y_JOIN_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Join Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(pi17)

            ' Join month and join year are kept as text of up to 10 characters each, apart from
            ' the DRATATIXJoinDate date.
            Dim pi18 As New StringValuePropertyInfo
            With pi18
                .Name = "DRATATIXJoinMonth"
                .ColumnName = "USR_Y_JOIN_MONTH"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Join Month"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 10
            End With
            .Add(pi18)

            Dim pi19 As New StringValuePropertyInfo
            With pi19
                .Name = "DRATATIXJoinYear"
                .ColumnName = "USR_Y_JOIN_YEAR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Join Year"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 10
            End With
            .Add(pi19)

            ' Plain date with no default or range.
            Dim pi20 As New DateValuePropertyInfo
            With pi20
                .Name = "DRATATIXLastDraftDate"
                .ColumnName = "USR_Y_LAST_DRAFT_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Last Draft Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(pi20)

            Dim pi21 As New StringValuePropertyInfo
            With pi21
                .Name = "DRATATIXMbrCancelComments"
                .ColumnName = "USR_Y_MBR_CANCEL_COMMENTS"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Membership Cancel Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 250
            End With
            .Add(pi21)

            ' Pairs with DRATATIXMbrCancelComments and the DRATATIXMbrCancelReason lookup, whose
            ' list comes from subsystem CUS.
            Dim pi22 As New DateValuePropertyInfo
            With pi22
                .Name = "DRATATIXMbrCancelDate"
                .ColumnName = "USR_Y_MBR_CANCEL_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Membership Cancel Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(pi22)

            Dim pi23 As New BooleanValuePropertyInfo
            With pi23
                .Name = "DRATATIXOverrideAgeingOutFlag"
                .ColumnName = "USR_Y_OVERRIDE_AGEING_OUT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Override Ageing Out Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public

                .DefaultValue = False

            End With
            .Add(pi23)

            ' Student Id is held as text of up to 25 characters.
            Dim pi24 As New StringValuePropertyInfo
            With pi24
                .Name = "DRATATIXStudentId"
                .ColumnName = "USR_Y_STUDENT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Student Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 25
            End With
            .Add(pi24)

            ' Who gave the tour is held separately, in DRATATIXTouredBy further down.
            Dim pi25 As New DateValuePropertyInfo
            With pi25
                .Name = "DRATATIXTouredDate"
                .ColumnName = "USR_Y_TOURED_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Toured Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(pi25)

            ' Plain text of up to 100 characters with no lookup attached, unlike the connector and
            ' interviewer fields.
            Dim pi26 As New StringValuePropertyInfo
            With pi26
                .Name = "DRATATIXAssignedTo"
                .ColumnName = "USR_Y_ASSIGNED_TO"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Assigned To"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 100
            End With
            .Add(pi26)

            Dim pi27 As New BooleanValuePropertyInfo
            With pi27
                .Name = "DRATATIXBecauseHelping"
                .ColumnName = "USR_Y_BECAUSE_HELPING"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Because Helping"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(pi27)

            Dim pi28 As New BooleanValuePropertyInfo
            With pi28
                .Name = "DRATATIXBecauseResearch"
                .ColumnName = "USR_Y_BECAUSE_RESEARCH"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Because Research"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(pi28)

            ' A Long bounded by MinValue 0 and MaxValue 999999999999 (twelve nines), the same
            ' bounds as ConcurrencyId, so negative values fall below its range.
            Dim pi29 As New LongValuePropertyInfo
            With pi29
                .Name = "DRATATIXAccountMemProductId"
                .ColumnName = "USR_Y_ACT_MEM_PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Account Mem Product Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinValue = 0

                ' Populate range validation
                .MaxValue = 999999999999

                ' Populate capitalization rules
                ' Not supported for numeric properties.
            End With
            .Add(pi29)

            Dim pi30 As New StringValuePropertyInfo
            With pi30
                .Name = "DRATATIXCollege"
                .ColumnName = "USR_Y_COLLEGE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "College"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 50
            End With
            .Add(pi30)

            Dim pi31 As New StringValuePropertyInfo
            With pi31
                .Name = "DRATATIXAcademicMajor"
                .ColumnName = "USR_Y_ACADEMIC_MAJOR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Academic Major"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 50
            End With
            .Add(pi31)

            ' CmtLastVisit and CmtGivenBy map to USR_ columns without the Y_ segment that the
            ' DRATATIX columns carry. CmtLastVisit is text of up to 50 characters rather than a
            ' date.
            Dim pi32 As New StringValuePropertyInfo
            With pi32
                .Name = "CmtLastVisit"
                .ColumnName = "USR_LAST_VISIT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Last Visit"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 50
            End With
            .Add(pi32)

            Dim pi33 As New StringValuePropertyInfo
            With pi33
                .Name = "CmtGivenBy"
                .ColumnName = "USR_GIVEN_BY"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Given By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 100
            End With
            .Add(pi33)

            Dim pi34 As New BooleanValuePropertyInfo
            With pi34
                .Name = "DRATATIXBecauseMarketing"
                .ColumnName = "USR_Y_BECAUSE_MARKETING"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Because Marketing"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(pi34)

            Dim pi35 As New DateValuePropertyInfo
            With pi35
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public

                ' The default is the value of App.ServerDateTime.Date at the moment this line runs
                ' during schema building, not at the moment a row is added. Date drops the time,
                ' so a server time of 14:35 gives that same day at 00:00.
                .DefaultValue = App.ServerDateTime.Date

            End With
            .Add(pi35)

            Dim pi36 As New StringValuePropertyInfo
            With pi36
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 20

                ' Populate capitalization rules
                .Capitalization = CapitalizationRuleEnum.UpperCase

            End With
            .Add(pi36)

            ' ChangedOn sets no default, unlike AddedOn.
            Dim pi37 As New DateValuePropertyInfo
            With pi37
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(pi37)

            Dim pi38 As New StringValuePropertyInfo
            With pi38
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public

                ' Populate range validation
                .MinLength = 0

                ' Populate range validation
                .MaxLength = 20

                ' Populate capitalization rules
                .Capitalization = CapitalizationRuleEnum.UpperCase

            End With
            .Add(pi38)

            ' Starts at 0, with the same 0 to 999999999999 bounds as DRATATIXAccountMemProductId.
            Dim pi39 As New LongValuePropertyInfo
            With pi39
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public

                ' Set default value
                .DefaultValue = 0

                ' Populate range validation
                .MinValue = 0

                ' Populate range validation
                .MaxValue = 999999999999

                ' Populate capitalization rules
                ' Not supported for numeric properties.
            End With
            .Add(pi39)

            ' The branch list is narrowed by two values read from this same record, DRATATIXOrgId and
            ' DRATATIXOrgUnitId, which are passed with True. The fixed Subsystem USR and Type
            ' USR_BRANCH are passed with False. The properties named by a True parameter are
            ' declared at the end of this schema, so renaming one means changing the string here
            ' too.
            Dim pi40 As New CodePropertyInfo
            ' This is the only property that uses DRATATIXAppCodeLookup; the other code lists use
            ' AppCodeLookup. It is a Code lookup, while the user lists below use the Basic lookup
            ' type.
            With pi40
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "DRATATIXAppCodeLookup"
                .Name = "DRATATIXConnectBranch"
                .ColumnName = "USR_Y_CONNECT_BRANCH"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Connect Branch"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("OrganizationId", "DRATATIXOrgId", True))

                .Parameters.Add(
          New CodeParameter("OrganizationUnitId", "DRATATIXOrgUnitId", True))

                .Parameters.Add(
          New CodeParameter("Subsystem", "USR", False))

                .Parameters.Add(
          New CodeParameter("Type", "USR_BRANCH", False))

            End With
            .Add(pi40)

            ' The user list for DRATATIXConnector is narrowed by this record's DRATATIXConnectBranch, so
            ' the choices change when the branch changes. A connector picked under one branch need
            ' not appear in the list for another. DRATATIXConnector2 and DRATATIXExitInterviewBy follow
            ' the same rule.
            Dim pi41 As New CodePropertyInfo
            With pi41
                .LookupType = LookupEnums.LookupConfigType.Basic
                .LookupName = "SecUserLookupTEMP"
                .Name = "DRATATIXConnector"
                .ColumnName = "USR_Y_CONNECTOR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Connector"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("USR_BRANCH", "DRATATIXConnectBranch", True))

            End With
            .Add(pi41)

            ' Same lookup name, parameter and TypeRef as DRATATIXConnector; only the name, column
            ' and caption differ.
            Dim pi42 As New CodePropertyInfo
            With pi42
                .LookupType = LookupEnums.LookupConfigType.Basic
                .LookupName = "SecUserLookupTEMP"
                .Name = "DRATATIXConnector2"
                .ColumnName = "USR_Y_CONNECTOR2"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "2nd Connector"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("USR_BRANCH", "DRATATIXConnectBranch", True))

            End With
            .Add(pi42)

            ' The only parameter is the constant USA, passed with False, so the state list does
            ' not depend on any property of the record.
            Dim pi43 As New CodePropertyInfo
            With pi43
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppStateLookup"
                .Name = "DRATATIXDrlicenseState"
                .ColumnName = "USR_Y_DRLICENSE_STATE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Drlicense State"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "STATE_CODE"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("CountryCode", "USA", False))

            End With
            .Add(pi43)

            ' TypeRef is USER_ID here and for DRATATIXTouredBy, while the connector and interviewer
            ' fields use varchar, although all of them draw on the same SecUserLookupTEMP list.
            Dim pi44 As New CodePropertyInfo
            With pi44
                .LookupType = LookupEnums.LookupConfigType.Basic
                .LookupName = "SecUserLookupTEMP"
                .Name = "DRATATIXExitInterviewBy"
                .ColumnName = "USR_Y_EXIT_INTERVIEW_BY"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Exit Interview By"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("USR_BRANCH", "DRATATIXConnectBranch", True))

            End With
            .Add(pi44)

            ' Looked up under Type HEAR_BRAVIVIA in subsystem USR.
            Dim pi45 As New CodePropertyInfo
            With pi45
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "DRATATIXHearBravivia"
                .ColumnName = "USR_Y_HEAR_BRAVIVIA"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Hear Bravivia"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("Subsystem", "USR", False))

                .Parameters.Add(
          New CodeParameter("Type", "HEAR_BRAVIVIA", False))

            End With
            .Add(pi45)

            ' Like most code lists here, this one is narrowed only by a constant Subsystem and
            ' Type pair. Its choices therefore do not change with other fields of the record.
            Dim pi46 As New CodePropertyInfo
            With pi46
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "DRATATIXHouseholdIncome"
                .ColumnName = "USR_Y_HOUSEHOLD_INCOME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Household Income"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("Subsystem", "USR", False))

                .Parameters.Add(
          New CodeParameter("Type", "HOUSEHOLD_INCOME", False))

            End With
            .Add(pi46)

            Dim pi47 As New CodePropertyInfo
            With pi47
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "DRATATIXIndividualOrFamily"
                .ColumnName = "USR_Y_INDIVIDUAL_OR_FAMILY"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Individual Or Family"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("Subsystem", "USR", False))

                .Parameters.Add(
          New CodeParameter("Type", "INDIV_OR_FAM", False))

            End With
            .Add(pi47)

            ' Its list comes from Type INTERVIEW_TYPE. The interview date, comments, given flag
            ' and interviewer are separate properties of this same schema.
            Dim pi48 As New CodePropertyInfo
            With pi48
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "DRATATIXInterviewType"
                .ColumnName = "USR_Y_INTERVIEW_TYPE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Interview Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("Subsystem", "USR", False))

                .Parameters.Add(
          New CodeParameter("Type", "INTERVIEW_TYPE", False))

            End With
            .Add(pi48)

            ' Unlike the connector and exit-interview fields, this user list is narrowed by
            ' DRATATIXIssuingBranch, not DRATATIXConnectBranch. DRATATIXTouredBy does the same.
            Dim pi49 As New CodePropertyInfo
            With pi49
                .LookupType = LookupEnums.LookupConfigType.Basic
                .LookupName = "SecUserLookupTEMP"
                .Name = "DRATATIXInterviewedBy"
                .ColumnName = "USR_Y_INTERVIEWED_BY"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Interviewed By"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("USR_BRANCH", "DRATATIXIssuingBranch", True))

            End With
            .Add(pi49)

            Dim pi50 As New CodePropertyInfo
            With pi50
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "DRATATIXJoinReason"
                .ColumnName = "USR_Y_JOIN_REASON"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Join Reason"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("Subsystem", "USR", False))

                .Parameters.Add(
          New CodeParameter("Type", "JOIN_REASON", False))

            End With
            .Add(pi50)

            ' Looked up in subsystem CUS. DRATATIXYearInSchool, DRATATIXPrimaryBusiness and
            ' DRATATIXActivity also use CUS, and the remaining Subsystem lookups here use USR.
            Dim pi51 As New CodePropertyInfo
            With pi51
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "DRATATIXMbrCancelReason"
                .ColumnName = "USR_Y_MBR_CANCEL_REASON"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Membership Cancel Reason"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("Subsystem", "CUS", False))

                .Parameters.Add(
          New CodeParameter("Type", "USR_MBR_CANCEL_REASON", False))

            End With
            .Add(pi51)

            ' Stored as a code string from the YES_NO list in subsystem USR, not as a Boolean like
            ' DRATATIXInterviewGiven, whose TypeRef is YES_NO.
            Dim pi52 As New CodePropertyInfo
            With pi52
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "DRATATIXNewMember"
                .ColumnName = "USR_Y_NEW_MEMBER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "New Member"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("Subsystem", "USR", False))

                .Parameters.Add(
          New CodeParameter("Type", "YES_NO", False))

            End With
            .Add(pi52)

            Dim pi53 As New CodePropertyInfo
            With pi53
                .LookupType = LookupEnums.LookupConfigType.Basic
                .LookupName = "SecUserLookupTEMP"
                .Name = "DRATATIXTouredBy"
                .ColumnName = "USR_Y_TOURED_BY"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Toured By"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("USR_BRANCH", "DRATATIXIssuingBranch", True))

            End With
            .Add(pi53)

            Dim pi54 As New CodePropertyInfo
            With pi54
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "DRATATIXYearInSchool"
                .ColumnName = "USR_Y_YEAR_IN_SCHOOL"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Year In School"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("Subsystem", "CUS", False))

                .Parameters.Add(
          New CodeParameter("Type", "YEARINSCHOOL", False))

            End With
            .Add(pi54)

            Dim pi55 As New CodePropertyInfo
            With pi55
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "DRATATIXPrimaryBusiness"
                .ColumnName = "USR_Y_PRIMARY_BUSINESS"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Primary Business"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("Subsystem", "CUS", False))

                .Parameters.Add(
          New CodeParameter("Type", "PRIMARYBUSINESS", False))

            End With
            .Add(pi55)

            Dim pi56 As New CodePropertyInfo
            With pi56
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "DRATATIXCurrentActivityLevel"
                .ColumnName = "USR_Y_CURRENT_ACTIVITY_LEVEL"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Current Activity Level"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("Subsystem", "USR", False))

                .Parameters.Add(
          New CodeParameter("Type", "CURRENT_ACTIVITY_LEVEL", False))

            End With
            .Add(pi56)

            ' Activity draws on Type JOBACTIVITY in subsystem CUS. DRATATIXCurrentActivityLevel
            ' uses a different list in subsystem USR.
            Dim pi57 As New CodePropertyInfo
            With pi57
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "DRATATIXActivity"
                .ColumnName = "USR_Y_ACTIVITY"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Activity"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                ' Set up parameters
                .Parameters.Add(
          New CodeParameter("Subsystem", "CUS", False))

                .Parameters.Add(
          New CodeParameter("Type", "JOBACTIVITY", False))

            End With
            .Add(pi57)

            ' These four properties have no ColumnName or TypeRef, unlike every property above.
            ' DRATATIXOrgId and DRATATIXOrgUnitId supply the values the branch lookup is narrowed by, and
            ' DRATATIXIssuingBranch supplies the value for the interviewer and tour user lists.
            Dim pi58 As New StringValuePropertyInfo
            ' No lookup in this schema takes DRATATIXDefaultBranch as a parameter, unlike the
            ' three properties that follow it.
            With pi58
                .Name = "DRATATIXDefaultBranch"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public

            End With
            .Add(pi58)

            Dim pi59 As New StringValuePropertyInfo
            With pi59
                .Name = "DRATATIXIssuingBranch"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public

            End With
            .Add(pi59)

            Dim pi60 As New StringValuePropertyInfo
            With pi60
                .Name = "DRATATIXOrgId"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public

            End With
            .Add(pi60)

            Dim pi61 As New StringValuePropertyInfo
            With pi61
                .Name = "DRATATIXOrgUnitId"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public

            End With
            .Add(pi61)


        End With

        ' Everything above only filled the local sc. The schema takes effect for the collection
        ' once it is added to MyBase.Schemas.
        MyBase.Schemas.Add(sc)

        _logger.Debug("Exiting InitializeSchema")

    End Sub
    ''' <summary>
    ''' Looks on the item type that App.GetAPITypeForInterface resolves for DRATATIXCustomerDemographic.
    ''' It searches for a public Shared PropertyDescriptors method, inherited ones included. A
    ''' method found there is invoked with no arguments, so it must take none and must return a
    ''' PropertyDescriptorCollection; otherwise Invoke or the cast throws. If that name is
    ''' overloaded, GetMethod throws an AmbiguousMatchException. classType must not be Nothing, or
    ''' GetMethod throws.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

        ' Try to find a custom implementation to the class.
        Dim classType As Type = [Global].App.GetAPITypeForInterface(GetType(DRATATIXCustomerDemographic))
        ' BindingFlags.Instance is not passed, so an instance method named PropertyDescriptors on
        ' that type is not matched.
        Dim mi As System.Reflection.MethodInfo = classType.GetMethod( _
                                                 "PropertyDescriptors", _
                                                 System.Reflection.BindingFlags.Static Or _
                                                 System.Reflection.BindingFlags.Public Or _
                                                 System.Reflection.BindingFlags.FlattenHierarchy)

        ' If we haven't found one, then return the default
        If mi Is Nothing Then
            ' Falls back to TypeDescriptor.GetProperties on the resolved classType. The
            ' descriptors therefore describe that concrete type rather than the
            ' DRATATIXCustomerDemographic type passed to the lookup.
            Return ComponentModel.TypeDescriptor.GetProperties(classType)
        End If

        ' Invoke the custom method
        Return DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)

    End Function
End Class
End Namespace
