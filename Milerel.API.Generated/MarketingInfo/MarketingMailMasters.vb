' Defines a typed collection of MarketingMailMaster items on top of the base business-object
' collection. It adds typed indexing, searching, adding and removing, and a fill by a three-part
' key. InitializeClass ties the collection to its list and item types and resolves both to
' concrete types through App. InitializeSchema then builds one schema that maps each property to a
' table column with its type, caption, bounds, capitalization and default, and registers it in
' Schemas. Fill(OrganizationId, OrganizationUnitId, KeyCode) resets Filter, adds one entry per key
' property and runs the base Fill; Find and FindAll search the collection returned by Expand.
' PropertyDescriptors asks the resolved item type for its descriptors, and most methods write a
' debug line through the shared class logger.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace MarketingInfo

  ''' <summary>
  ''' Serializable lets the whole collection pass through runtime serialization, which pairs with
  ''' the SerializationInfo constructor below. Bindable and ListBindable mark the collection as
  ''' available to data binding, and Description supplies the text that component designers show for
  ''' it.
  ''' </summary>
  <Serializable()> _
  <Description("MarketingMailMasters")> _
  <Bindable(True)> _
  <ListBindable(True)> _
  Public Class MarketingMailMasters
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' Shared, so a single logger serves every instance of the collection. The overloads that take
    ''' BusinessContext pass it along with the message, while InitializeClass and InitializeSchema
    ''' log the message alone.
    ''' </summary>
    Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    #Region "Constructors"

    ''' <summary>
    ''' Each constructor only forwards its arguments to the matching base constructor. The
    ''' type-specific set-up lives in the InitializeClass and InitializeSchema overrides, not here.
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' The user, organization and organization-unit identifiers go straight to the base; nothing in
    ''' this class reads them directly.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
      MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Builds the collection under a named parent business object. If an empty Name arrives here,
    ''' InitializeClass replaces it with the class name when it runs.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
      MyBase.New(Name, ParentObject)
    End Sub

    ' Serialization Constructor 
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      ' Deserialization entry point: the runtime calls this with the stored data, which is handed
      ' unchanged to the base constructor.
      MyBase.New(info, context)
    End Sub

    #End Region

    #Region "Overrides"

    ''' <summary>
    ''' Ties the collection to its types. _List and _Item hold the declared collection and item
    ''' types, and _ListType and _ItemType hold whatever App.GetAPITypeForInterface returns for each
    ''' of them.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")

      ' A name already supplied, for example through the Name/ParentObject constructor, is kept;
      ' the class name is used only when Name is empty.
      If (Me.Name.Length = 0) Then
        Me.Name = "MarketingMailMasters"
      End If
      Me.MilerelNamespace = NamespaceEnum.MarketingInfo
      ' _List must be set before _ListType because the resolver call takes _List as its argument,
      ' and _Item comes before _ItemType for the same reason. InitializeSchema later falls back to
      ' _List.FullName, so this method has to have run before a schema is built without a name.
      _List = GetType(MarketingMailMasters)
      _ListType = App.GetAPITypeForInterface(_List)
      _Item = GetType(MarketingMailMaster)
      _ItemType = App.GetAPITypeForInterface(_Item)

      _logger.Debug("Exiting InitializeClass()")
    End Sub

	#End Region

    #Region "Collection Specific"

    ''' <summary>
    ''' Typed indexer. An index outside 0 to Count - 1 returns Nothing instead of throwing, so with
    ''' three items both nIndex 3 and nIndex -1 yield Nothing, and callers must test the result. For
    ''' an index in range, the base item is cast with DirectCast, which throws InvalidCastException
    ''' if the stored object is not a MarketingMailMaster.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As MarketingMailMaster
      Get
        If nIndex >= 0 And  nIndex < Count Then
          Return DirectCast(MyBase.Item(nIndex), MarketingMailMaster)
        Else
          Return Nothing
        End If
      End Get
    End Property

    ''' <summary>
    ''' Returns the first item, in collection order, for which Match returns True, or Nothing when
    ''' no item matches. A null predicate throws ArgumentNullException before Expand is ever called.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of MarketingMailMaster)) As MarketingMailMaster
      _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of MarketingMailMaster))")
      
      If Match Is Nothing Then
        Throw New ArgumentNullException("Match")
      End If
      ' The search runs over the collection that Expand returns, not over the items already held
      ' in this instance, so what gets searched depends on what the base Expand produces.
      Dim CurrentCollection As MarketingMailMasters = Expand()
      ' Each BusinessObject is cast to MarketingMailMaster before Match sees it. FirstOrDefault
      ' stops at the first hit, so items after the first match are never passed to Match.
      Return CurrentCollection.Select(Of MarketingMailMaster)(Function(obj As BusinessObject) DirectCast(obj, MarketingMailMaster)).Where(Function(obj As MarketingMailMaster) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Works like Find but collects every match into a new List. When nothing matches, the result
    ''' is an empty list rather than Nothing.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of MarketingMailMaster)) As List(Of MarketingMailMaster)
      _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MarketingMailMaster))")

      If Match Is Nothing Then
        Throw New ArgumentNullException("Match")
      End If
      Dim CurrentCollection As MarketingMailMasters = Expand()
      ' ToList forces the whole sequence, so Match is called once for each item of the expanded
      ' collection, and the resulting list keeps the collection's order.
      Return CurrentCollection.Select(Of MarketingMailMaster)(Function(obj As BusinessObject) DirectCast(obj, MarketingMailMaster)).Where(Function(obj As MarketingMailMaster) Match(obj)).ToList()
    End Function

    ' Expand all instances of MarketingMailMasters
    Overloads Function Expand() As MarketingMailMasters
      ' Each Expand overload only logs and delegates to the matching base Expand. The declared
      ' return type lets Find, FindAll and callers use the result as this collection without a
      ' cast of their own.
      _logger.Debug(Me.BusinessContext, "Executing Expand()")
      Return MyBase.Expand()
    End Function

    Overloads Function Expand(ByVal newFilter As Filter) As MarketingMailMasters
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
      ' newFilter goes to the base unchanged. Unlike Fill, this overload neither resets nor adds
      ' entries to Me.Filter.
      Return MyBase.Expand(newFilter)
    End Function

    Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MarketingMailMasters
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      ' Same as the single-filter overload, with the append flag handed to the base as given.
      Return MyBase.Expand(newFilter, append)
    End Function

    ''' <summary>
    ''' Loads the collection by its full key. The three filter entries match the schema properties
    ''' with KeyPosition 1, 2 and 3, and the parameterless Fill then runs with that filter. The
    ''' method is Overridable, so a derived collection can change how the key is applied.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal KeyCode As String)
      _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal KeyCode As String)")
      ' Reset comes first so that criteria left on Filter by an earlier Fill or by a caller do not
      ' also narrow this query.
      Me.Filter.Reset()

      ' The filter keys use the schema property names, not the column names ORG_ID, ORG_UNIT_ID
      ' and KEY_CODE, so they must stay in step with the Name values set in InitializeSchema.
      Me.Filter.Add("OrganizationId", OrganizationId)
      Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
      Me.Filter.Add("KeyCode", KeyCode)
      ' All three values are added as given, including empty strings; no argument is checked
      ' before the base Fill runs.
      Me.Fill()
    End Sub

    ' Add an existing instance of the specified Item to the end of the List
    Public Overridable Overloads Function Add(ByVal Item As MarketingMailMaster) As Integer
      ' The returned index is Count - 1 read after the base Add, which is the new item's position
      ' when the base appends at the end, as the comment above states. With four items before the
      ' call, the item lands at index 4 and 4 is returned.
      _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As MarketingInfo.MarketingMailMaster)")
      MyBase.Add(Item)
      Return MyBase.Count - 1
    End Function

    ' Add a new instance of the specified Item to the end of the List
    Public Overridable Overloads Function Add() As MarketingMailMaster
      _logger.Debug(Me.BusinessContext, "Executing Add()")
      ' The base creates and appends a fresh item, and DirectCast then types it. The cast throws
      ' InvalidCastException if the base hands back any other type.
      Return DirectCast(MyBase.Add(), MarketingMailMaster)
    End Function

    Public Overridable Overloads Sub Remove(ByVal Item As MarketingMailMaster)
      _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As MarketingInfo.MarketingMailMaster)")
      ' Removal is delegated entirely to the base, so how an item that is not in the collection is
      ' handled is decided there.
      MyBase.Remove(Item)
    End Sub

		#End Region

		#Region "Overrides"

    ' Initialize Schema Information
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
      ' Builds the one schema for this collection. The optional arguments override its name and
      ' caption, each property info is then configured and added in turn, and the finished schema
      ' is registered in Schemas at the end.
      _logger.Debug("Entering InitializeSchema")
      
      Dim Schema As New Schema

      ' A null or empty strFullName, including the default "", falls back to the full name of
      ' _List, which InitializeClass sets.
      If CBool(Not String.IsNullOrEmpty(strFullName)) Then
        Schema.Name = strFullName
      Else
        Schema.Name = _List.FullName
      End If

      ' Same fallback for the caption: with no argument, or an empty one, the fixed item caption
      ' is used.
      If CBool(Not String.IsNullOrEmpty(strItemCaption)) Then
        Schema.ItemCaption = strItemCaption
      Else
        Schema.ItemCaption = "Marketing Mail Master"
      End If

      ' Every ColumnName below refers to this table, and DatabaseObjectType marks it as a table.
      Schema.TableName = "MKT_MAIL_MASTER"
      Schema.UsePrimarySearchGroup = True

      Schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

      Dim strOrganizationId As New StringValuePropertyInfo

      ' KeyPosition 1, 2 and 3 on OrganizationId, OrganizationUnitId and KeyCode form the
      ' three-part key that Fill filters on; no other property in this schema sets KeyPosition.
      ' This value is limited to 0 through 8 characters and carries the UpperCase rule.
      With strOrganizationId
        .Name = "OrganizationId"
        .ColumnName = "ORG_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Organization Id"
        .IsValueType = True
        .KeyPosition = 1
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strOrganizationId)

      Dim strOrganizationUnitId As New StringValuePropertyInfo

      ' Second key part, with the same ORG TypeRef and 8-character limit as OrganizationId.
      With strOrganizationUnitId
        .Name = "OrganizationUnitId"
        .ColumnName = "ORG_UNIT_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Organization Unit Id"
        .IsValueType = True
        .KeyPosition = 2
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strOrganizationUnitId)

      Dim strKeyCode As New StringValuePropertyInfo

      ' Third key part. KeyCode allows up to 8000 characters, while both organization key parts
      ' stop at 8.
      With strKeyCode
        .Name = "KeyCode"
        .ColumnName = "KEY_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Key Code"
        .IsValueType = True
        .KeyPosition = 3
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strKeyCode)

      Dim strEmailMessageCode As New StringValuePropertyInfo

      ' EmailMessageCode, MarketCode, ListCode and StandardLetterId share TypeRef CODE_CODE and a
      ' 24-character limit. They are plain value properties with no lookup, unlike the
      ' CodePropertyInfo entries at the end of the schema.
      With strEmailMessageCode
        .Name = "EmailMessageCode"
        .ColumnName = "EMAIL_MESSAGE_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Email Message Code"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 24
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strEmailMessageCode)

      Dim strDescription As New StringValuePropertyInfo

      ' Capped at 255 characters. Like every StringValuePropertyInfo in this schema, it carries
      ' the UpperCase capitalization rule, so free text gets the same rule as codes.
      With strDescription
        .Name = "Description"
        .ColumnName = "DESCRIPTION"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Description"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "LONG_DESCRIPTION"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 255
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strDescription)

      Dim strMarketCode As New StringValuePropertyInfo

      With strMarketCode
        .Name = "MarketCode"
        .ColumnName = "MARKET_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Market Code"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 24
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strMarketCode)

      Dim strListCode As New StringValuePropertyInfo

      With strListCode
        .Name = "ListCode"
        .ColumnName = "LIST_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "List Code"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 24
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strListCode)

      Dim dtProcessDate As New DateValuePropertyInfo

      ' The date properties set no range here, and of the four only AddedOn receives a
      ' DefaultValue.
      With dtProcessDate
        .Name = "ProcessDate"
        .ColumnName = "PROCESS_DATE"
        .Type = GetType(Date)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Process Date"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = AccessModifiers.Public
      End With
      Schema.Add(dtProcessDate)

      Dim dtMailDate As New DateValuePropertyInfo

      With dtMailDate
        .Name = "MailDate"
        .ColumnName = "MAIL_DATE"
        .Type = GetType(Date)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Mail Date"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = AccessModifiers.Public
      End With
      Schema.Add(dtMailDate)

      Dim intEmailControlOrder As New IntegerValuePropertyInfo

      ' The control-order integers for Email, Fax, Merge, Label and Phone all share TypeRef
      ' SORT_ORDER, a default of 0 and the range 0 through 999, so a value of 1000 is above
      ' MaxValue.
      With intEmailControlOrder
        .Name = "EmailControlOrder"
        .ColumnName = "EMAIL_CONTROL_ORDER"
        .Type = GetType(Integer)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Email Control Order"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SORT_ORDER"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 999
      End With
      Schema.Add(intEmailControlOrder)

      Dim intFaxControlOrder As New IntegerValuePropertyInfo

      With intFaxControlOrder
        .Name = "FaxControlOrder"
        .ColumnName = "FAX_CONTROL_ORDER"
        .Type = GetType(Integer)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Fax Control Order"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SORT_ORDER"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 999
      End With
      Schema.Add(intFaxControlOrder)

      Dim intMergeControlOrder As New IntegerValuePropertyInfo

      With intMergeControlOrder
        .Name = "MergeControlOrder"
        .ColumnName = "MERGE_CONTROL_ORDER"
        .Type = GetType(Integer)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Merge Control Order"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SORT_ORDER"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 999
      End With
      Schema.Add(intMergeControlOrder)

      Dim intLabelControlOrder As New IntegerValuePropertyInfo

      With intLabelControlOrder
        .Name = "LabelControlOrder"
        .ColumnName = "LABEL_CONTROL_ORDER"
        .Type = GetType(Integer)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Label Control Order"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SORT_ORDER"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 999
      End With
      Schema.Add(intLabelControlOrder)

      Dim blTelemarketFlag As New BooleanValuePropertyInfo

      ' Boolean flags use TypeRef YES_NO. This one defaults to False, as do
      ' ExcludeDuplicateMarketFlag, CreateActivityFlag and ExcludeDoNotCallFlag;
      ' FollowListRulesFlag is the only flag that defaults to True.
      With blTelemarketFlag
        .Name = "TelemarketFlag"
        .ColumnName = "TELEMARKET_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Telemarket Flag"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = False
      End With
      Schema.Add(blTelemarketFlag)

      Dim strAssignedTo As New StringValuePropertyInfo

      ' AssignedTo, AddedBy and ChangedBy share TypeRef USER_ID and a 20-character limit.
      With strAssignedTo
        .Name = "AssignedTo"
        .ColumnName = "ASSIGNED_TO"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Assigned To"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "USER_ID"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 20
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strAssignedTo)

      Dim lRecordsProcessed As New LongValuePropertyInfo

      ' The processed counters are Long because their MaxValue of 9999999999 is above the Integer
      ' limit of 2147483647. Each starts at 0 and has a MinValue of 0.
      With lRecordsProcessed
        .Name = "RecordsProcessed"
        .ColumnName = "RECORDS_PROCESSED"
        .Type = GetType(Long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Records Processed"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COUNT_LARGE"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 9999999999
      End With
      Schema.Add(lRecordsProcessed)

      Dim lEmailProcessed As New LongValuePropertyInfo

      With lEmailProcessed
        .Name = "EmailProcessed"
        .ColumnName = "EMAIL_PROCESSED"
        .Type = GetType(Long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Email Processed"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COUNT_LARGE"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 9999999999
      End With
      Schema.Add(lEmailProcessed)

      Dim lFaxProcessed As New LongValuePropertyInfo

      With lFaxProcessed
        .Name = "FaxProcessed"
        .ColumnName = "FAX_PROCESSED"
        .Type = GetType(Long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Fax Processed"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COUNT_LARGE"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 9999999999
      End With
      Schema.Add(lFaxProcessed)

      Dim lPhoneProcessed As New LongValuePropertyInfo

      With lPhoneProcessed
        .Name = "PhoneProcessed"
        .ColumnName = "PHONE_PROCESSED"
        .Type = GetType(Long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Phone Processed"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COUNT_LARGE"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 9999999999
      End With
      Schema.Add(lPhoneProcessed)

      Dim lMergeProcessed As New LongValuePropertyInfo

      With lMergeProcessed
        .Name = "MergeProcessed"
        .ColumnName = "MERGE_PROCESSED"
        .Type = GetType(Long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Merge Processed"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COUNT_LARGE"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 9999999999
      End With
      Schema.Add(lMergeProcessed)

      Dim lLabelProcessed As New LongValuePropertyInfo

      With lLabelProcessed
        .Name = "LabelProcessed"
        .ColumnName = "LABEL_PROCESSED"
        .Type = GetType(Long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Label Processed"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COUNT_LARGE"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 9999999999
      End With
      Schema.Add(lLabelProcessed)

      Dim blExcludeDuplicateMarketFlag As New BooleanValuePropertyInfo

      With blExcludeDuplicateMarketFlag
        .Name = "ExcludeDuplicateMarketFlag"
        .ColumnName = "EXCLUDE_DUP_MARKET_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Exclude Duplicate Market Flag"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = False
      End With
      Schema.Add(blExcludeDuplicateMarketFlag)

      Dim blFollowListRulesFlag As New BooleanValuePropertyInfo

      With blFollowListRulesFlag
        .Name = "FollowListRulesFlag"
        .ColumnName = "FOLLOW_LIST_RULES_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Follow List Rules Flag"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = True
      End With
      Schema.Add(blFollowListRulesFlag)

      Dim strMergeFilePath As New StringValuePropertyInfo

      ' The merge and attachment paths are limited to 200 characters and, like the other strings,
      ' carry the UpperCase rule.
      With strMergeFilePath
        .Name = "MergeFilePath"
        .ColumnName = "MERGE_FILE_PATH"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Merge File Path"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "FILE_PATH"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 200
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strMergeFilePath)

      Dim strAttachmentFilePath As New StringValuePropertyInfo

      With strAttachmentFilePath
        .Name = "AttachmentFilePath"
        .ColumnName = "ATTACHMENT_FILE_PATH"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Attachment File Path"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "FILE_PATH"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 200
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strAttachmentFilePath)

      Dim strSendersEmailAddress As New StringValuePropertyInfo

      ' Up to 100 characters, again under the UpperCase rule.
      With strSendersEmailAddress
        .Name = "SendersEmailAddress"
        .ColumnName = "SENDERS_EMAIL_ADDRESS"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Senders Email Address"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "EMAIL_ADDRESS"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 100
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strSendersEmailAddress)

      Dim strCampaign As New StringValuePropertyInfo

      ' Campaign, Appeal and Fund each have their own TypeRef but share the 24-character limit of
      ' the other code strings.
      With strCampaign
        .Name = "Campaign"
        .ColumnName = "CAMPAIGN"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Campaign"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CAMPAIGN_CODE"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 24
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strCampaign)

      Dim strAppeal As New StringValuePropertyInfo

      With strAppeal
        .Name = "Appeal"
        .ColumnName = "APPEAL"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Appeal"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "APPEAL_CODE"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 24
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strAppeal)

      Dim strFund As New StringValuePropertyInfo

      With strFund
        .Name = "Fund"
        .ColumnName = "FUND"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Fund"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "FUND_CODE"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 24
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strFund)

      Dim strAddedBy As New StringValuePropertyInfo

      ' AddedBy/AddedOn and ChangedBy/ChangedOn map to the ADDOPER, ADDDATE, MODOPER and MODDATE
      ' columns, whose names differ from the property names.
      With strAddedBy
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
        .MinLength = 0
        .MaxLength = 20
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strAddedBy)

      Dim dtAddedOn As New DateValuePropertyInfo

      With dtAddedOn
        .Name = "AddedOn"
        .ColumnName = "ADDDATE"
        .Type = GetType(Date)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Added On"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = AccessModifiers.Public
        ' The default is computed once, when InitializeSchema runs, and .Date drops the time of
        ' day. A server time of 14:30 therefore gives midnight of that same day as the default.
        .DefaultValue = App.ServerDateTime.Date
      End With
      Schema.Add(dtAddedOn)

      Dim strChangedBy As New StringValuePropertyInfo

      With strChangedBy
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
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strChangedBy)

      Dim dtChangedOn As New DateValuePropertyInfo

      With dtChangedOn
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
      Schema.Add(dtChangedOn)

      Dim lConcurrencyId As New LongValuePropertyInfo

      ' Allows values up to 999999999999, a wider range than the processed counters, with a
      ' default of 0.
      With lConcurrencyId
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
        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 999999999999
      End With
      Schema.Add(lConcurrencyId)

      Dim strSubsystem As New StringValuePropertyInfo

      ' Limited to 4 characters, the shortest string limit in the schema.
      With strSubsystem
        .Name = "Subsystem"
        .ColumnName = "SUBSYSTEM"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Subsystem"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUBSYSTEM_CODE"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 4
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strSubsystem)

      Dim intPhoneControlOrder As New IntegerValuePropertyInfo

      With intPhoneControlOrder
        .Name = "PhoneControlOrder"
        .ColumnName = "PHONE_CONTROL_ORDER"
        .Type = GetType(Integer)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Phone Control Order"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SORT_ORDER"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 999
      End With
      Schema.Add(intPhoneControlOrder)

      Dim strListDestination As New StringValuePropertyInfo

      ' Declared with TypeRef char but given a MaxLength of 8000. Its default "T" is a single
      ' character, and the segment flag further down does the same with a default of "N".
      With strListDestination
        .Name = "ListDestination"
        .ColumnName = "LIST_DESTINATION"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "List Destination"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "char"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = "T"
        .MinLength = 0
        .MaxLength = 8000
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strListDestination)

      Dim strLyrisTemplate As New StringValuePropertyInfo

      With strLyrisTemplate
        .Name = "LyrisTemplate"
        .ColumnName = "LYRIS_TEMPLATE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Lyris Template"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strLyrisTemplate)

      Dim blCreateActivityFlag As New BooleanValuePropertyInfo

      With blCreateActivityFlag
        .Name = "CreateActivityFlag"
        .ColumnName = "CREATE_ACTIVITY_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Create Activity Flag"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = False
      End With
      Schema.Add(blCreateActivityFlag)

      Dim strDisplayName As New StringValuePropertyInfo

      With strDisplayName
        .Name = "DisplayName"
        .ColumnName = "DISPLAY_NAME"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Display Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strDisplayName)

      Dim strLyrisSegmentFlag As New StringValuePropertyInfo

      With strLyrisSegmentFlag
        .Name = "LyrisSegmentFlag"
        .ColumnName = "LYRIS_SEGMENT_FLAG"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Lyris Segment Flag"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "char"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = "N"
        .MinLength = 0
        .MaxLength = 8000
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strLyrisSegmentFlag)

      Dim strLyrisSegmentName As New StringValuePropertyInfo

      With strLyrisSegmentName
        .Name = "LyrisSegmentName"
        .ColumnName = "LYRIS_SEGMENT_NAME"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Lyris Segment Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strLyrisSegmentName)

      Dim blExcludeDoNotCallFlag As New BooleanValuePropertyInfo

      With blExcludeDoNotCallFlag
        .Name = "ExcludeDoNotCallFlag"
        .ColumnName = "EXCLUDE_DO_NOT_CALL_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Exclude Do Not Call Flag"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = False
      End With
      Schema.Add(blExcludeDoNotCallFlag)

      Dim strStandardLetterId As New StringValuePropertyInfo

      With strStandardLetterId
        .Name = "StandardLetterId"
        .ColumnName = "STANDARD_LETTER_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Standard Letter Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 24
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strStandardLetterId)

      Dim strEmailMessageTemplate As New StringValuePropertyInfo

      ' Unlike the other strings, no MinLength or MaxLength is set here, so no length bounds come
      ' from this schema.
      With strEmailMessageTemplate
        .Name = "EmailMessageTemplate"
        .ColumnName = "EMAIL_MESSAGE_TEMPLATE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Email Message Template"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "EMAIL_BODY"
        .AccessModifier = AccessModifiers.Public
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      Schema.Add(strEmailMessageTemplate)

      Dim ciAppealActivityCode As New CodePropertyInfo

      ' Code properties take their values through a named lookup, here AppCodeLookup with
      ' LookupType OneWay, narrowed by the Subsystem and Type parameters. Each literal parameter
      ' is passed with False as its third argument.
      With ciAppealActivityCode
        .LookupType = LookupConfigType.OneWay
        .LookupName = "AppCodeLookup"
        .Name = "AppealActivityCode"
        .ColumnName = "APPEAL_ACTIVITY_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Code
        .Caption = "Appeal Activity Code"
        .IsValueType = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
        .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
        .Parameters.Add(New CodeParameter("Type", "APPEAL_ACTIVITY", False))

      End With
      Schema.Add(ciAppealActivityCode)

      Dim ciLabelFormatCode As New CodePropertyInfo

      With ciLabelFormatCode
        .LookupType = LookupConfigType.OneWay
        .LookupName = "AppCodeLookup"
        .Name = "LabelFormatCode"
        .ColumnName = "LABEL_FORMAT_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Code
        .Caption = "Label Format Code"
        .IsValueType = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
        .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
        .Parameters.Add(New CodeParameter("Type", "LABEL_FORMAT", False))

      End With
      Schema.Add(ciLabelFormatCode)

      Dim ciDepartment As New CodePropertyInfo

      With ciDepartment
        .LookupType = LookupConfigType.OneWay
        .LookupName = "AppCodeLookup"
        .Name = "Department"
        .ColumnName = "DEPARTMENT"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Code
        .Caption = "Department"
        .IsValueType = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
        .Parameters.Add(New CodeParameter("Subsystem", "MKT", False))
        .Parameters.Add(New CodeParameter("Type", "Department", False))

      End With
      Schema.Add(ciDepartment)

      Dim ciCallTopicCode As New CodePropertyInfo

      With ciCallTopicCode
        .LookupType = LookupConfigType.OneWay
        .LookupName = "AppCodeLookup"
        .Name = "CallTopicCode"
        .ColumnName = "CALL_TOPIC_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Code
        .Caption = "Call Topic Code"
        .IsValueType = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
        .Parameters.Add(New CodeParameter("Subsystem", "MRM", False))
        .Parameters.Add(New CodeParameter("Type", "CALL_TOPIC", False))

      End With
      Schema.Add(ciCallTopicCode)

      Dim cisCallTopicSubcode As New CodePropertyInfo

      ' Uses AppSubcodeLookup. Ahead of the same Subsystem and Type as CallTopicCode, it adds a
      ' Code parameter that names the CallTopicCode property, with True as its third argument;
      ' this is the only True parameter in the schema, and CallTopicCode is added before this
      ' property.
      With cisCallTopicSubcode
        .LookupType = LookupConfigType.OneWay
        .LookupName = "AppSubcodeLookup"
        .Name = "CallTopicSubcode"
        .ColumnName = "CALL_TOPIC_SUBCODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Code
        .Caption = "Call Topic Subcode"
        .IsValueType = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
        .Parameters.Add(New CodeParameter("Code", "CallTopicCode", True))
        .Parameters.Add(New CodeParameter("Subsystem", "MRM", False))
        .Parameters.Add(New CodeParameter("Type", "CALL_TOPIC", False))

      End With
      Schema.Add(cisCallTopicSubcode)

      ' The schema is registered only after all its property infos have been added.
      Me.Schemas.Add(Schema)
      
      _logger.Debug("Exiting InitializeSchema")
    End Sub

    #End Region

    ''' <summary>
    ''' Shared, so it works without an instance. It returns the property descriptors of the concrete
    ''' item type that App resolves for MarketingMailMaster.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
      Dim bot As Type = App.GetAPITypeForInterface(GetType(MarketingMailMaster))
      ' Looks for a public Shared method named PropertyDescriptors on that type, including one
      ' inherited from a base class through FlattenHierarchy. If more than one public static
      ' overload has that name, GetMethod throws AmbiguousMatchException.
      Dim mi As System.Reflection.MethodInfo = bot.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
      If mi Is Nothing Then
        ' When no such method exists, falls back to the standard component-model descriptors for
        ' the type's properties.
        Return TypeDescriptor.GetProperties(bot)
      End If
      ' Invoking with Nothing as both target and arguments calls the static method with no
      ' parameters. Its result must be a PropertyDescriptorCollection, or DirectCast throws.
      Return DirectCast(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
    End Function

  End Class

End Namespace
