' Gives typed access to rows of the USR_VW_Y_CAMP_STUDENT database view by wrapping the general
' BusinessObjectCollection and casting what it returns to CmtViewYCampStudents or
' CmtViewYCampStudent. InitializeClass records the declared list and item types and the concrete
' types that [Global].App resolves for them. InitializeSchema later reads the list type to name
' the single schema it builds, one property entry per view column. Fill(ProductId, CmtSeqNumber)
' turns the two key columns into filter conditions and hands off to the base Fill. Find, FindAll
' and the Expand overloads all go through the base Expand and cast its result.
Imports Milerel.API.Core
Namespace CommunityInfo
''' <summary>
''' Serializable allows the collection to go through .NET runtime serialization, which uses the
''' constructor taking SerializationInfo. Bindable and ListBindable mark it as a bindable list for
''' component-model data binding.
''' </summary>
<Serializable()>
<System.ComponentModel.Description("CmtViewYCampStudents")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class CmtViewYCampStudents
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One shared logger for the whole class; every method below writes a Debug trace on entry
    ''' through it, and some also on exit.
    ''' </summary>
    Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Initializes a new instance of CmtViewYCampStudents
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' All three ids go to the base constructor unchanged; this class keeps no state of its own for
    ''' them.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    

    ''' <summary>
    ''' Initializes a new instance of CmtViewYCampStudents
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub
    ''' <summary>
    ''' Initializes a new instance of CmtViewYCampStudents
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Deserialization constructor that the runtime calls for a Serializable type; info and
        ' context are forwarded to the base class untouched.
        MyBase.New(info, context)

    End Sub

    ''' <summary>
    ''' Called from the constructors during instantiation to initialize those
    ''' properties that require an initial value other than a datatype default.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Only an empty Name is replaced, so a name passed to New(Name, ParentObject) survives
        ' initialization.
        If Me.Name.Length = 0 Then Me.Name = "CmtViewYCampStudents"
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommunityInfo

        '   Set the List & Item concrete types
        _List = GetType(CmtViewYCampStudents)
        ' The concrete list and item types come from [Global].App's lookup on the declared types,
        ' so the base class works with whatever that lookup returns. InitializeSchema later reads
        ' _List, so it must be set before the schema is built.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(CmtViewYCampStudent)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Allows strongly typed access to the collection's contents
    ''' </summary>
    Public Shadows Default ReadOnly Property Item(ByVal nIndex As Integer) As CmtViewYCampStudent
        Get
            ' Out-of-range indexes return Nothing instead of throwing: with Count = 3, indexes 0
            ' to 2 return items, while 3 or -1 return Nothing. Because this uses And rather than
            ' AndAlso, both comparisons are always evaluated.
            If (nIndex >= 0) And (nIndex < Me.Count) Then
                Return CType(MyBase.Item(nIndex), CmtViewYCampStudent)
            Else
                ' index out of range: return nothing
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Used by standard .Net code
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of CmtViewYCampStudent)) As CmtViewYCampStudent
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CmtViewYCampStudent))")
        ' A missing predicate is rejected before any expansion runs.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' The search runs over the collection that Expand returns, not over the items already held
        ' here, and Expand runs again on every call.
        Dim objExpandedList As CmtViewYCampStudents = Me.Expand
        ' Each item is cast, tested against Match in order, and the first one that passes is
        ' returned; Nothing is returned when none passes or the expanded list is empty.
        Return objExpandedList.Select(Function(obj) CType(obj, CmtViewYCampStudent)).Where(Function(obj) Match(obj)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Used by standard .Net code
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of CmtViewYCampStudent)) As System.Collections.Generic.List(Of CmtViewYCampStudent)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CmtViewYCampStudent))")
        ' Same null guard as Find, applied before any expansion runs.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        Dim objExpandedList As CmtViewYCampStudents = Me.Expand
        ' ToList builds a new List holding every match in order. It is empty, not Nothing, when
        ' nothing matches, and adding to or removing from it does not change this collection.
        Return objExpandedList.Select(Function(obj) CType(obj, CmtViewYCampStudent)).Where(Function(obj) Match(obj)).ToList
    End Function

    ''' <summary>
    ''' Overloaded; re-queries CmtViewYCampStudent collection with current filter.
    ''' </summary>
    Public Shadows Function Expand() As CmtViewYCampStudents
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        ' Shadows hides the base Expand so callers get the typed collection. The CType depends on
        ' the base returning an instance of this collection type.
        Return CType(MyBase.Expand(), CmtViewYCampStudents)
    End Function

    ''' <summary>
    ''' Overloaded; re-queries CmtViewYCampStudent collection with specified filter.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As CmtViewYCampStudents
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        ' newFilter goes to the base unchanged; only the result is cast.
        Return CType(MyBase.Expand(newFilter), CmtViewYCampStudents)
    End Function

    ''' <summary>
    ''' Overloaded; re-queries CmtViewYCampStudent collection with specified filter.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As CmtViewYCampStudents
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag is passed straight through; its meaning is defined by the base Expand.
        Return CType(MyBase.Expand(newFilter, append), CmtViewYCampStudents)
    End Function

    ''' <summary>
    ''' Queries all method for the CmtViewYCampStudents collection.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal CmtSeqNumber As Long)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal CmtSeqNumber As Long)")
        ' Resetting first limits this Fill's filter to the two key columns instead of adding them
        ' to whatever the filter already held.
        Me.Filter.Reset()
        ' Filter values are passed as strings, so ProductId 1234 becomes "1234". The names used
        ' here are property names, not column names: CmtSeqNumber maps to column USR_SEQ_NO in the
        ' schema.
        Me.Filter.Add("ProductId", CStr(ProductId))
        Me.Filter.Add("CmtSeqNumber", CStr(CmtSeqNumber))
        ' The base parameterless Fill then runs with the filter built just above.
        Me.Fill()
    End Sub

    ''' <summary>
    ''' Adds a Item to the collection.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As CmtViewYCampStudent) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.CmtViewYCampStudent)")
        ' After the base Add, Count - 1 is the new item's index when the base appends at the end.
        ' For example, if Count was 4 before the call, the result is 4.
        MyBase.Add(Item)
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' Adds a <see cref="CmtViewYCampStudent"></see> Item to the collection.
    ''' </summary>
    Public Overridable Overloads Function Add() As CmtViewYCampStudent
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' The parameterless base Add supplies the new item, which is cast to the typed item before
        ' it is returned.
        Return CType(MyBase.Add, CmtViewYCampStudent)
    End Function

    ''' <summary>
    ''' Removes a Item from the collection.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As CmtViewYCampStudent)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.CmtViewYCampStudent)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Builds one schema with an entry for each view column. Each entry gives the property name,
    ''' column name, .NET type, type reference and value bounds. Non-empty strFullName and
    ''' strItemCaption override the default schema name and caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim objSchema1 As New Milerel.API.Core.Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema1.Name = strFullName
        Else
            ' The default schema name is the full name of _List, so InitializeClass must already
            ' have set _List.
            objSchema1.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema1.ItemCaption = strItemCaption
        Else
            objSchema1.ItemCaption = "Cmt View Y Camp Student"
        End If
        ' The schema points at a view, not a table, as the DatabaseObjectType set two lines below
        ' states.
        objSchema1.TableName = "USR_VW_Y_CAMP_STUDENT"
        objSchema1.UsePrimarySearchGroup = True
        objSchema1.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View
        Dim objPropertyInfo2 As New Milerel.API.Core.LongValuePropertyInfo
        With objPropertyInfo2
            .Name = "UniqueId"
            .ColumnName = "UNIQUE_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Unique Id"
            ' UniqueId is the only auto-numbered property and has no KeyPosition. Its lower bound
            ' is one above Long.MinValue, and its upper bound is Long.MaxValue.
            .IsAutoNumbered = True
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "bigint"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -9223372036854775807L
            .MaxValue = 9223372036854775807L
        End With
        objSchema1.Add(objPropertyInfo2)
        Dim objPropertyInfo25 As New Milerel.API.Core.LongValuePropertyInfo
        With objPropertyInfo25
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Id"
            .IsValueType = True
            ' ProductId and CmtSeqNumber carry KeyPosition 1 and 2, making them the ordered key
            ' pair, the same pair that Fill(ProductId, CmtSeqNumber) filters on.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            ' The twelve-digit upper bound is written as a Double literal, and the key columns and
            ' ConcurrencyId all repeat it; the lower bound of 0 excludes negative ids.
            .MaxValue = 999999999999.0#
        End With
        objSchema1.Add(objPropertyInfo25)
        Dim objPropertyInfo26 As New Milerel.API.Core.LongValuePropertyInfo
        With objPropertyInfo26
            .Name = "CmtSeqNumber"
            ' The column name (USR_SEQ_NO) differs from the property name. Code that filters by
            ' property must use CmtSeqNumber.
            .ColumnName = "USR_SEQ_NO"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Cmt Seq Number"
            .IsValueType = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999.0#
        End With
        objSchema1.Add(objPropertyInfo26)
        Dim objPropertyInfo27 As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfo27
            .Name = "CmtGroupcode"
            .ColumnName = "USR_GROUPCODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Cmt Groupcode"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' String properties bound their length between MinLength 0 and a fixed MaxLength; here
            ' a group code may be up to 24 characters.
            .MaxLength = 24
        End With
        objSchema1.Add(objPropertyInfo27)
        Dim objPropertyInfo28 As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfo28
            .Name = "CmtGroupValue"
            .ColumnName = "USR_GROUP_VALUE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Cmt Group Value"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
            ' Code-typed string properties (TypeRef CODE_CODE) also carry an upper-case
            ' capitalization rule; the free-text varchar columns do not.
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        objSchema1.Add(objPropertyInfo28)
        Dim objPropertyInfo29 As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfo29
            .Name = "CmtGroupName"
            .ColumnName = "USR_GROUP_NAME"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Cmt Group Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 100
        End With
        objSchema1.Add(objPropertyInfo29)
        Dim objPropertyInfo30 As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfo30
            .Name = "CmtMasterCustomerId"
            .ColumnName = "USR_MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Cmt Master Customer Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' The only length not fixed in code. It is read from the cached application parameter
            ' CUS / CUSTOMER_ID_LENGTH with a fresh BusinessContext each time the schema is built.
            ' A stored value of "12" gives MaxLength 12, and CInt throws if the value is not
            ' numeric.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        objSchema1.Add(objPropertyInfo30)
        Dim objPropertyInfo31 As New Milerel.API.Core.IntegerValuePropertyInfo
        With objPropertyInfo31
            .Name = "CmtSubCustomerId"
            .ColumnName = "USR_SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Cmt Sub Customer Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            ' The sub-customer id is an Integer limited to 0 through 999.
            .MaxValue = 999
        End With
        objSchema1.Add(objPropertyInfo31)
        Dim objPropertyInfo32 As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfo32
            .Name = "Name"
            .ColumnName = "NAME"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 80
        End With
        objSchema1.Add(objPropertyInfo32)
        Dim objPropertyInfo33 As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfo33
            .Name = "Gender"
            .ColumnName = "GENDER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Gender"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        objSchema1.Add(objPropertyInfo33)
        Dim objPropertyInfo34 As New Milerel.API.Core.IntegerValuePropertyInfo
        With objPropertyInfo34
            .Name = "Age"
            .ColumnName = "AGE"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Age"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "int"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Age is a signed Integer bounded to nine digits either way, so -999999999 and
            ' 999999999 are both accepted.
            .MinValue = -999999999
            .MaxValue = 999999999
        End With
        objSchema1.Add(objPropertyInfo34)
        Dim objPropertyInfo35 As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfo35
            .Name = "OrderNumber"
            .ColumnName = "ORDER_NO"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Number"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORDER_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 10
        End With
        objSchema1.Add(objPropertyInfo35)
        Dim objPropertyInfo36 As New Milerel.API.Core.DecimalValuePropertyInfo
        With objPropertyInfo36
            .Name = "OrderLineNumber"
            .ColumnName = "ORDER_LINE_NO"
            ' OrderLineNumber is a Decimal, not an integer type, with eighteen-digit bounds given
            ' as Decimal literals.
            .Type = GetType(Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Line Number"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999999999999999999D
            .MaxValue = 999999999999999999D
        End With
        objSchema1.Add(objPropertyInfo36)
        Dim objPropertyInfo37 As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfo37
            .Name = "LineStatusCode"
            .ColumnName = "LINE_STATUS_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Line Status Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        objSchema1.Add(objPropertyInfo37)
        Dim objPropertyInfo38 As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfo38
            .Name = "CmtGrade"
            .ColumnName = "USR_GRADE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Cmt Grade"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        objSchema1.Add(objPropertyInfo38)
        Dim objPropertyInfo39 As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfo39
            .Name = "CmtBuddyRequest"
            .ColumnName = "USR_BUDDY_REQUEST"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Cmt Buddy Request"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' Buddy request and coach share a 161-character limit, longer than the 100 allowed for
            ' group name and 80 for Name.
            .MaxLength = 161
        End With
        objSchema1.Add(objPropertyInfo39)
        Dim objPropertyInfo40 As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfo40
            .Name = "CmtCoach"
            .ColumnName = "USR_COACH"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Cmt Coach"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 161
        End With
        objSchema1.Add(objPropertyInfo40)
        Dim objPropertyInfo41 As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfo41
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        objSchema1.Add(objPropertyInfo41)
        Dim objPropertyInfo42 As New Milerel.API.Core.DateValuePropertyInfo
        With objPropertyInfo42
            .Name = "AddedOn"
            ' The two date properties set no MinValue, MaxValue or length bounds.
            .ColumnName = "ADDDATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema1.Add(objPropertyInfo42)
        Dim objPropertyInfo43 As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfo43
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        objSchema1.Add(objPropertyInfo43)
        Dim objPropertyInfo44 As New Milerel.API.Core.DateValuePropertyInfo
        With objPropertyInfo44
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema1.Add(objPropertyInfo44)
        Dim objPropertyInfo45 As New Milerel.API.Core.LongValuePropertyInfo
        With objPropertyInfo45
            ' ConcurrencyId uses the same 0 to twelve-digit range as the key ids.
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999.0#
        End With
        objSchema1.Add(objPropertyInfo45)
        ' The schema is added to the base Schemas only after every property entry is in it.
        MyBase.Schemas.Add(objSchema1)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Returns a redirect into the PropertyDescriptors shared method on the concrete obj.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim objType As Type
        Dim objMethod As System.Reflection.MethodInfo
        ' The item type is resolved through the same [Global].App lookup that InitializeClass uses
        ' for _ItemType, so descriptors come from the concrete item type.
        objType = [Global].App.GetAPITypeForInterface(GetType(CmtViewYCampStudent))
        'Use reflection to call the method
        objMethod = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        ' GetMethod searches public static members, including inherited ones through
        ' FlattenHierarchy, for a method named PropertyDescriptors. If several overloads share
        ' that name it throws AmbiguousMatchException. If none exists, descriptors are built by
        ' TypeDescriptor.GetProperties on the concrete type.
        If objMethod Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
        Else
            ' The method is static, so it is invoked with no target and no arguments, and its
            ' result is cast to a PropertyDescriptorCollection.
            Return CType(objMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
End Class
End Namespace
