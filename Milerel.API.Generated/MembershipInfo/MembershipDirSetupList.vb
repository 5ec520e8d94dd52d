Imports System
Imports System.Data
Imports System.ComponentModel
Imports System.Collections
Imports System.Collections.Generic
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports Milerel.API.Core

Namespace MembershipInfo
    ''' <summary>
    ''' Typed collection of MembershipDirSetup records stored in table MBR_DIR_SETUP. Its members
    ''' use Shadows rather than Overrides, so they apply only when the caller holds a
    ''' MembershipDirSetupList reference. A caller holding a BusinessObjectCollection reference
    ''' reaches the base members instead and gets untyped results.
    ''' </summary>
    <Description("MembershipDirSetupList")> _
    <Serializable()> _
    <Bindable(True)> _
    <ListBindable(True)> _
    Public Class MembershipDirSetupList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One shared logger serves every instance. InitializeClass and InitializeSchema log the
        ''' message alone, while the public members also pass Me.BusinessContext, so their entries
        ''' carry the list's business context.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' An empty Sub New still runs the base class's parameterless constructor, because Visual
        ''' Basic inserts an implicit MyBase.New() call. The base must therefore offer an accessible
        ''' parameterless constructor.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' The user, organization and organization unit ids go to the base constructor unchanged.
        ''' Nothing here checks them for Nothing or empty text.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' The name and parent object go to the base constructor unchanged, with no check on either
        ''' of them here.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This deserialization constructor only forwards to the base.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Deserialization through ISerializable finds a constructor by exactly these two
            ' parameter types, so this signature has to stay as it is.
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' InitializeClass sets the list's name, its MembershipInfo namespace and the four
        ''' inherited type fields _List, _ListType, _Item and _ItemType. It returns nothing, and all
        ''' its results are left in these members for later use, including by InitializeSchema.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name given through a constructor is kept, and the class name is used only when the
            ' name is empty.
            If Me.Name.Length = 0 Then
                ' Name must not be Nothing when the test above runs, because reading Length on
                ' Nothing throws NullReferenceException. Example: with Name equal to "", the test
                ' sees Length 0 and the name becomes MembershipDirSetupList. With "Dirs", it sees
                ' 4 and leaves the name as it is.
                Me.Name = "MembershipDirSetupList"
            End If
            ' The namespace is always set to MembershipInfo, whatever name was chosen above.
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MembershipInfo

            ' _List is this collection's own type. When InitializeSchema falls back to
            ' _List.FullName, the schema name is therefore this class's full type name, namespace
            ' included.
            _List = GetType(MembershipDirSetupList)
            ' The API types are resolved from the interface types through
            ' App.GetAPITypeForInterface and stored next to them.
            _ListType = App.GetAPITypeForInterface(_List)
            ' _Item names the element type. It is the same MembershipDirSetup that Item, Find and
            ' FindAll cast to and that both Add overloads accept or return.
            _Item = GetType(MembershipDirSetup)
            ' _ItemType is looked up from _Item in the same way that _ListType is looked up from
            ' _List.
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ' Intellisense and type safe indexer
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As MembershipDirSetup
            Get
                ' An index outside 0 to Count - 1 returns Nothing instead of throwing. With three
                ' items, indexes -1 and 3 both give Nothing. An element that is not a
                ' MembershipDirSetup makes CType throw InvalidCastException.
                If (nIndex >= 0 And nIndex < DirectCast(Me, List(Of BusinessObject)).Count) Then
                    ' Count is read through the List(Of BusinessObject) view, which is the same
                    ' list that Add(Item) writes into. An index returned by Add(Item) therefore
                    ' reads back here as long as no element before it has been removed.
                    Return CType(MyBase.Item(nIndex), MembershipDirSetup)
                Else
                    ' An empty list takes this branch for every index, including 0.
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Find takes a typed predicate and returns the first matching element, in the order Expand
        ''' returns the elements. FirstOrDefault stops at the first match: if the second of five
        ''' elements matches, the predicate runs only twice.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of MembershipDirSetup)) As MembershipDirSetup
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of MembershipDirSetup))")
            ' A null predicate is rejected before Expand is called.
            If Match Is Nothing Then
                ' The parameter name given to ArgumentNullException is "Match", the same as the
                ' method's own parameter name.
                Throw (New ArgumentNullException("Match"))
            End If

            ' The search runs over the list returned by Expand, not over this list's current items
            ' as such. No match, or an empty list, returns Nothing.
            Dim boList = Expand()
            ' Every element is cast before the predicate sees it. One element of another type
            ' makes the whole search throw InvalidCastException.
            Return CType(boList, IEnumerable(Of BusinessObject)).Select(Function(obj) CType(obj, MembershipDirSetup)). _
                Where(Function(bo) Match(bo)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' FindAll returns a new List(Of MembershipDirSetup) built by ToList. Adding to or removing
        ''' from the result leaves this collection's membership unchanged.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of MembershipDirSetup)) As List(Of MembershipDirSetup)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MembershipDirSetup))")
            If Match Is Nothing Then
                ' Because this throws before Expand runs, a null predicate never triggers an
                ' expansion.
                Throw (New ArgumentNullException("Match"))
            End If

            ' Same source as Find. No match gives an empty list rather than Nothing.
            Dim boList = Expand()
            ' ToList drives the lazy Select and Where through the whole sequence, so the predicate
            ' runs once per element. Five elements give five calls even when the first one
            ' matches, whereas Find would stop after one.
            Return CType(boList, IEnumerable(Of BusinessObject)).Select(Function(obj) CType(obj, MembershipDirSetup)). _
                Where(Function(bo) Match(bo)).ToList()
        End Function


        ''' <summary>
        ''' Find and FindAll both call this parameterless overload, so any change in what the base
        ''' Expand returns changes what they search.
        ''' </summary>
        Public Shadows Function [Expand]() As MembershipDirSetupList
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' Each Expand overload forwards to the base and casts the result back to this list
            ' type. A base result of any other type makes CType throw.
            Return CType(MyBase.Expand(), MembershipDirSetupList)
        End Function

        ''' <summary>
        ''' newFilter goes to the base exactly as given. This overload adds no check of its own.
        ''' </summary>
        Public Shadows Function [Expand](ByVal newFilter As Filter) As MembershipDirSetupList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), MembershipDirSetupList)
        End Function

        ''' <summary>
        ''' This overload differs from the previous one only by the append flag.
        ''' </summary>
        Public Shadows Function [Expand](ByVal newFilter As Filter, ByVal append As Boolean) As MembershipDirSetupList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed to the base unchanged.
            Return CType(MyBase.Expand(newFilter, append), MembershipDirSetupList)
        End Function

        ''' <summary>
        ''' Fill(Long) loads by key. MembershipDirSetupId is the property that InitializeSchema
        ''' marks as the only key (KeyPosition 1), and it maps to column MBR_DIR_SETUP_ID. The
        ''' method is Overloads Overridable, so a subclass may replace it while the parameterless
        ''' Fill stays reachable.
        ''' </summary>
        Public Overloads Overridable Sub Fill(ByVal MembershipDirSetupId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MembershipDirSetupId As Long)")
            ' The reset runs before the id condition is added, and the parameterless Fill runs
            ' only after both.
            Filter.Reset()
            ' The text "MembershipDirSetupId" must match the Name given to the key property in
            ' InitializeSchema. Renaming either one alone breaks this filter.
            Filter.Add("MembershipDirSetupId", MembershipDirSetupId)
            ' Nothing in this method clears the id condition after Fill returns. Filter still
            ' holds that condition for whatever uses Filter next, unless that code resets it.
            Me.Fill()
        End Sub

        ''' <summary>
        ''' Add(Item) accepts Nothing and duplicates, because List(Of T).Add does. The same record
        ''' added twice sits at two indexes, and a Nothing entry reads back as Nothing through Item.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As MembershipDirSetup) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As MembershipInfo.MembershipDirSetup)")
            ' The cast reaches List.Add itself. An unqualified Add(Item) here would resolve to
            ' this very method and recurse without end.
            DirectCast(Me, List(Of BusinessObject)).Add(Item)
            ' List.Add appends at the end, so Count - 1 is the new item's index. Adding to a list
            ' of three items returns 3. This overload writes to the list directly and does not go
            ' through MyBase.Add.
            Return DirectCast(Me, List(Of BusinessObject)).Count - 1
        End Function

        ''' <summary>
        ''' Add() takes no argument. The new element is whatever MyBase.Add() returns, handed back
        ''' typed so that the caller can set its properties directly.
        ''' </summary>
        Public Overridable Shadows Function Add() As MembershipDirSetup
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' Unlike Add(Item), this overload goes through MyBase.Add and casts what it returns. A
            ' result of any other type makes CType throw.
            Return CType(MyBase.Add(), MembershipDirSetup)
        End Function

        ''' <summary>
        ''' Remove accepts only a MembershipDirSetup and hands it to MyBase.Remove, which performs
        ''' the removal. No index or success value comes back to the caller.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As MembershipDirSetup)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As MembershipInfo.MembershipDirSetup)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' InitializeSchema builds one Schema for table MBR_DIR_SETUP and adds one descriptor per
        ''' property, in alphabetical order of Name. Each descriptor pairs a property Name with a
        ''' ColumnName, and the two can differ. Called with no arguments, the schema takes
        ''' _List.FullName as its name and "Membership Dir Setup" as its caption. Called with ("X",
        ''' "Y"), it takes "X" and "Y".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim _schema As New Milerel.API.Core.Schema
            ' String.IsNullOrEmpty treats Nothing and "" alike, so either one falls back to the
            ' default name, and the same holds for the caption below.
            If Not (String.IsNullOrEmpty(strFullName)) Then
                _schema.Name = strFullName
            Else
                ' _List is assigned in InitializeClass. When strFullName is empty, this line
                ' depends on InitializeClass having run first.
                _schema.Name = _List.FullName
            End If
            If Not (String.IsNullOrEmpty(strItemCaption)) Then
                _schema.ItemCaption = strItemCaption
            Else
                _schema.ItemCaption = "Membership Dir Setup"
            End If
            ' Every descriptor added below maps to a column of this one table, and
            ' DatabaseObjectType marks the object as a table.
            _schema.TableName = "MBR_DIR_SETUP"
            _schema.UsePrimarySearchGroup = True
            _schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' String descriptors bound their length with MinLength and MaxLength. Descriptors that
            ' share a TypeRef share a MaxLength: COMMENTS_LONG is 2000 here and for
            ' NoResultsMessageText, LONG_DESCRIPTION is 255, USER_ID is 20, varchar is 120 and ORG
            ' is 8.
            Dim _accessDeniedErrorMessage As New StringValuePropertyInfo()
            With _accessDeniedErrorMessage
                .Name = "AccessDeniedErrorMessage"
                .ColumnName = "ACCESS_DENIED_ERROR_MESSAGE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Access Denied Error Message"
                .IsValueType = True
                ' IsNumberGeneratedUpfront is False for every descriptor except the key
                ' MembershipDirSetupId. Unicode is False for all of them.
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' This descriptor sets no IsRequired. AccessLimitCount below, by contrast, is both
                ' required and given a default.
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000
            End With
            _schema.Add(_accessDeniedErrorMessage)

            Dim _accessLimitCount As New IntegerValuePropertyInfo()
            With _accessLimitCount
                .Name = "AccessLimitCount"
                .ColumnName = "ACCESS_LIMIT_COUNT"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Access Limit Count"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = AccessModifiers.Public
                ' The default of 0 equals MinValue, so a new value starts at the bottom of the
                ' allowed 0 to 999,999,999 range and still lies inside it.
                .DefaultValue = 0
                .MinValue = 0
                ' 999,999,999 fits within Integer's 2,147,483,647.
                .MaxValue = 999999999
            End With
            _schema.Add(_accessLimitCount)

            ' TypeRef alone does not decide the CLR type. This Long uses COUNT_LARGE, and
            ' MaxResultsPerSearch also uses COUNT_LARGE, yet it is an Integer with a MaxValue of
            ' 999,999,999.
            Dim _accessLimitWindow As New LongValuePropertyInfo()
            With _accessLimitWindow
                .Name = "AccessLimitWindow"
                .ColumnName = "ACCESS_LIMIT_WINDOW"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Access Limit Window"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_LARGE"
                .AccessModifier = AccessModifiers.Public
                ' As with AccessLimitCount, the default of 0 sits exactly at MinValue.
                .DefaultValue = 0
                .MinValue = 0
                ' Up to 999,999,999,999 (twelve digits) is beyond Int32's 2,147,483,647, so this
                ' column is held as Long.
                .MaxValue = 999999999999
            End With
            _schema.Add(_accessLimitWindow)

            Dim _addedBy As New StringValuePropertyInfo()
            With _addedBy
                .Name = "AddedBy"
                ' The property name and the column differ here: AddedBy is stored in ADDOPER. Code
                ' that filters by property, as Fill(Long) does, must use AddedBy and not the
                ' column name.
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                ' The default is the literal text user_name, which has nine characters and fits
                ' within MaxLength 20.
                .DefaultValue = "user_name"
                .MinLength = 0
                .MaxLength = 20
            End With
            _schema.Add(_addedBy)

            ' AddedOn is stored in ADDDATE. Like AddedBy, it is required and has a default.
            Dim _addedOn As New DateValuePropertyInfo()
            With _addedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' The default date is computed once, when this schema is built, and not each time
                ' a record is added.
                .DefaultValue = Date.Today.Date
            End With
            _schema.Add(_addedOn)

            ' Six Boolean flags use TypeRef YES_NO: this one, EncryptQueryStringFlag,
            ' IncludeSearchOptionsFlag, LimitAccessFlag, LocationSearchFlag and PublishToWebFlag.
            ' Each defaults to False, and none of them sets IsRequired.
            Dim _autoSearchFlag As New BooleanValuePropertyInfo()
            With _autoSearchFlag
                .Name = "AutoSearchFlag"
                .ColumnName = "AUTO_SEARCH_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                ' Caption is display text and need not match Name; here it reads Automatically
                ' Display Results. Changing a Caption does not affect filters, which go by Name.
                .Caption = "Automatically Display Results"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            _schema.Add(_autoSearchFlag)

            ' ChangedBy and ChangedOn, stored in MODOPER and MODDATE, set neither IsRequired nor
            ' DefaultValue. AddedBy and AddedOn set both.
            Dim _changedBy As New StringValuePropertyInfo()
            With _changedBy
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
                .MinLength = 0
                .MaxLength = 20
            End With
            _schema.Add(_changedBy)

            Dim _changedOn As New DateValuePropertyInfo()
            With _changedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(_changedOn)

            Dim _concurrencyId As New StringValuePropertyInfo()
            With _concurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                ' The default "0" has one character, well inside MaxLength 9.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                ' The concurrency id is held as text with a default of "0" and at most 9
                ' characters.
                .DefaultValue = "0"
                .MinLength = 0
                .MaxLength = 9
            End With
            _schema.Add(_concurrencyId)

            ' DetailSpName and SearchSpName share TypeRef LONG_DESCRIPTION and MaxLength 255, but
            ' only SearchSpName is required.
            Dim _detailSpName As New StringValuePropertyInfo()
            With _detailSpName
                .Name = "DetailSpName"
                .ColumnName = "DETAIL_SP_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Detail Sp Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
            End With
            _schema.Add(_detailSpName)

            Dim _directoryCode As New StringValuePropertyInfo()
            With _directoryCode
                .Name = "DirectoryCode"
                .ColumnName = "DIRECTORY_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Directory Code"
                .IsValueType = True
                .IsRequired = True
                ' The directory code is required on insert and read-only on update.
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' CODE_CODE allows up to 24 characters for the directory code.
                .MaxLength = 24
            End With
            _schema.Add(_directoryCode)

            Dim _directoryDescription As New StringValuePropertyInfo()
            With _directoryDescription
                .Name = "DirectoryDescription"
                .ColumnName = "DIRECTORY_DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Directory Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
            End With
            _schema.Add(_directoryDescription)

            ' DirectoryTitle is required and uses MEDIUM_DESCRIPTION, which is limited to 50
            ' characters, against the 255 allowed for DirectoryDescription.
            Dim _directoryTitle As New StringValuePropertyInfo()
            With _directoryTitle
                .Name = "DirectoryTitle"
                .ColumnName = "DIRECTORY_TITLE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Directory Title"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
            End With
            _schema.Add(_directoryTitle)

            Dim _encryptQueryStringFlag As New BooleanValuePropertyInfo()
            With _encryptQueryStringFlag
                .Name = "EncryptQueryStringFlag"
                .ColumnName = "ENCRYPT_QUERY_STRING_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Encrypt Query String"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            _schema.Add(_encryptQueryStringFlag)

            ' GhostText and GobuttonText both use TypeRef varchar with MaxLength 120, but only
            ' GobuttonText is required and has a default.
            Dim _ghostText As New StringValuePropertyInfo()
            With _ghostText
                .Name = "GhostText"
                .ColumnName = "GHOST_TEXT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Free Text' Ghost Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 120
            End With
            _schema.Add(_ghostText)

            Dim _gobuttonText As New StringValuePropertyInfo()
            With _gobuttonText
                .Name = "GobuttonText"
                .ColumnName = "GOBUTTON_TEXT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Go Button Text"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                ' The default "GO" has two characters, inside the 0 to 120 length range, so the
                ' required property has a value that meets its own limits.
                .DefaultValue = "GO"
                .MinLength = 0
                .MaxLength = 120
            End With
            _schema.Add(_gobuttonText)

            Dim _includeSearchOptionsFlag As New BooleanValuePropertyInfo()
            With _includeSearchOptionsFlag
                .Name = "IncludeSearchOptionsFlag"
                .ColumnName = "INCLUDE_SEARCH_OPTIONS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Include Search Options"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            _schema.Add(_includeSearchOptionsFlag)

            Dim _limitAccessFlag As New BooleanValuePropertyInfo()
            With _limitAccessFlag
                .Name = "LimitAccessFlag"
                .ColumnName = "LIMIT_ACCESS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Limit Access"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            _schema.Add(_limitAccessFlag)

            Dim _locationSearchFlag As New BooleanValuePropertyInfo()
            With _locationSearchFlag
                .Name = "LocationSearchFlag"
                .ColumnName = "LOCATION_SEARCH_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Include Location Search"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            _schema.Add(_locationSearchFlag)

            ' MaxResultsPerSearch is required and, unlike AccessLimitCount, has a nonzero default.
            Dim _maxResultsPerSearch As New IntegerValuePropertyInfo()
            With _maxResultsPerSearch
                .Name = "MaxResultsPerSearch"
                .ColumnName = "MAX_RESULTS_PER_SEARCH"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Max Results per Search"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_LARGE"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 300
                .MinValue = 0
                ' The default of 300 lies inside the 0 to 999,999,999 range, and that upper bound
                ' still fits in Integer.
                .MaxValue = 999999999
            End With
            _schema.Add(_maxResultsPerSearch)

            Dim _membershipDirSetupId As New LongValuePropertyInfo()
            With _membershipDirSetupId
                .Name = "MembershipDirSetupId"
                .ColumnName = "MBR_DIR_SETUP_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Membership Dir Setup Id"
                ' This is the single key column (KeyPosition 1). It is auto-numbered with the
                ' number generated upfront, and it cannot change on update.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' The key's range, 0 to 999,999,999,999, is the same as AccessLimitWindow's and
                ' fits in the Long type set above.
                .MaxValue = 999999999999
            End With
            _schema.Add(_membershipDirSetupId)

            ' NoResultsMessageText shares TypeRef COMMENTS_LONG and the 2000-character limit with
            ' AccessDeniedErrorMessage.
            Dim _noResultsMessageText As New StringValuePropertyInfo()
            With _noResultsMessageText
                .Name = "NoResultsMessageText"
                .ColumnName = "NO_RESULTS_MESSAGE_TEXT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "No 'Free Text' Results Message"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000
            End With
            _schema.Add(_noResultsMessageText)

            ' OrganizationId and OrganizationUnitId are both required, and neither has a
            ' DefaultValue set here.
            Dim _organizationId As New StringValuePropertyInfo()
            With _organizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' Organization and organization unit share TypeRef ORG and the same 8-character
                ' limit.
                .MaxLength = 8
            End With
            _schema.Add(_organizationId)

            Dim _organizationUnitId As New StringValuePropertyInfo()
            With _organizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            _schema.Add(_organizationUnitId)

            Dim _publishToWebFlag As New BooleanValuePropertyInfo()
            With _publishToWebFlag
                .Name = "PublishToWebFlag"
                .ColumnName = "PUBLISH_TO_WEB_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                ' This is the only flag caption that keeps the word Flag; the other five YES_NO
                ' captions drop it.
                .Caption = "Publish To Web Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            _schema.Add(_publishToWebFlag)

            ' SearchSpName is the last descriptor added, which keeps the alphabetical order by
            ' Name that runs through this method.
            Dim _searchSpName As New StringValuePropertyInfo()
            With _searchSpName
                .Name = "SearchSpName"
                .ColumnName = "SEARCH_SP_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Search Sp Name"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
            End With
            _schema.Add(_searchSpName)


            ' The schema is registered only after all its properties have been added.
            Me.Schemas.Add(_schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub


        ''' <summary>
        ''' PropertyDescriptors is Shared, so it needs no list instance, and it looks up the API
        ''' type on every call instead of caching it. It prefers a public static PropertyDescriptors
        ''' declared on that API type and falls back to TypeDescriptor when none exists.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' apiType must not be Nothing here, or the GetMethod call below throws
            ' NullReferenceException.
            Dim apiType As Type = App.GetAPITypeForInterface(GetType(MembershipDirSetup))
            ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base of the
            ' API type be found too. GetMethod throws AmbiguousMatchException if more than one
            ' public static overload with that name exists.
            Dim method As Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            ' GetMethod returns Nothing, rather than throwing, when no public static method of
            ' that name exists.
            If method Is Nothing Then
                ' With no such method, the descriptors come from the API type's own public
                ' properties through TypeDescriptor.
                Return TypeDescriptor.GetProperties(apiType)
            End If
            ' Invoke passes no arguments, so the method found must be parameterless. Its result
            ' must be a PropertyDescriptorCollection, or DirectCast throws.
            Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End Function

    End Class
End Namespace
