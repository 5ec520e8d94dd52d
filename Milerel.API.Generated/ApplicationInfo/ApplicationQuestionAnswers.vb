' Defines a typed, serializable and bindable collection of ApplicationQuestionAnswer items on top
' of BusinessObjectCollection, together with the schema that maps each item property to a column
' of the APP_QUESTION_ANSWER table. InitializeClass stores the declared list and item types and
' resolves their concrete API types through [Global].App.GetAPITypeForInterface. InitializeSchema
' later reads _List, so InitializeClass must run before a schema is built without an explicit
' name. The query members (Expand, Find, FindAll and Fill by id) delegate to the base collection
' and cast its results back to the ApplicationQuestionAnswer types. The shared PropertyDescriptors
' method resolves the item type in the same way and returns that type's property descriptors.
Imports System.Linq
Imports TIMSS

Namespace ApplicationInfo

<System.Serializable()>
<System.ComponentModel.Description("ApplicationQuestionAnswers")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class ApplicationQuestionAnswers
    Inherits Milerel.API.Core.BusinessObjectCollection

#Region "Private Fields"

    ''' <summary>
    ''' One logger is shared by every instance of this collection, because the field is Shared. The
    ''' Debug calls throughout the class only trace entry to and exit from methods and never change
    ''' state.
    ''' </summary>
    Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

#End Region

#Region "Constructors"
    ''' <summary>
    ''' The body is empty, so only the base parameterless constructor runs. Name, namespace and
    ''' types are set later by InitializeClass.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization unit context straight to the base constructor
    ''' and adds nothing of its own.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub


    ''' <summary>
    ''' Builds the collection as a named child of ParentObject. A Name passed here is kept, because
    ''' InitializeClass only fills in a default when Name is empty.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub


    ''' <summary>
    ''' This is the serialization constructor that goes with the Serializable attribute. It hands
    ''' the stored state to the base class, so any fields that need restoring must be handled there.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region

#Region " Initialization "

    ''' <summary>
    ''' Sets the identity this collection reports: a default Name, the ApplicationInfo namespace,
    ''' and the declared and resolved types for the list and its items.
    ''' </summary>
    Protected Overrides Sub InitializeClass()

        _logger.Debug("Entering InitializeClass()")

        ' The default applies only when Name has zero length. A collection created through the
        ' (Name, ParentObject) constructor keeps the name it was given.
        If Me.Name.Length = 0 Then
            Me.Name = "ApplicationQuestionAnswers"
        End If

        Me.MilerelNamespace = Enumerations.NamespaceEnum.ApplicationInfo
        ' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
        ' GetAPITypeForInterface returns for them. InitializeSchema relies on _List when no full
        ' name is passed to it.
        _List = GetType(ApplicationQuestionAnswers)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(ApplicationQuestionAnswer)
        ' The item type is resolved with the same lookup that PropertyDescriptors uses, so both
        ' see the same concrete item type.
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)


        _logger.Debug("Exiting InitializeClass()")

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' This is the default indexer, so coll(i) reads an item. An out-of-range index returns Nothing
    ''' instead of throwing. For example, with Count = 3, an index of 3 or -1 yields Nothing, while
    ''' 0 through 2 return items.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationQuestionAnswer
        Get
            If ((nIndex >= 0) And (nIndex < Me.Count)) Then
                ' DirectCast throws InvalidCastException if the base holds an element that is not
                ' an ApplicationQuestionAnswer.
                Return DirectCast(MyBase.Item(nIndex), ApplicationQuestionAnswer)
            End If
            Return Nothing
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns the first item that satisfies Match, or Nothing if none does. The search runs over
    ''' the collection returned by Expand() rather than over Me directly. A Nothing predicate is
    ''' rejected before any expansion happens.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As System.Predicate(Of ApplicationQuestionAnswer)) As ApplicationQuestionAnswer
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationQuestionAnswer))")
        If Match Is Nothing Then
            Throw New System.ArgumentNullException("Match")
        End If

        Dim expanded As ApplicationQuestionAnswers = Expand()
        ' The query is evaluated lazily, and FirstOrDefault stops at the first item where Match
        ' returns True. Match is therefore not called for the items after that one.
        Return (From item In expanded Select obj = DirectCast(item, ApplicationQuestionAnswer) Where Match(obj)).FirstOrDefault

    End Function

    ''' <summary>
    ''' Works like Find, but collects every matching item into a new List. When nothing matches, the
    ''' result is an empty list, not Nothing.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As System.Predicate(Of ApplicationQuestionAnswer)) As System.Collections.Generic.List(Of ApplicationQuestionAnswer)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationQuestionAnswer))")
        If Match Is Nothing Then
            Throw New System.ArgumentNullException("Match")
        End If

        Dim expanded As ApplicationQuestionAnswers = Expand()
        ' Each item is cast before Match sees it, so the predicate always receives a typed
        ' ApplicationQuestionAnswer. ToList forces the whole query to run at once.
        Return (From item In expanded Select obj = DirectCast(item, ApplicationQuestionAnswer) Where Match(obj)).ToList

    End Function

    ''' <summary>
    ''' Each Expand overload only logs and casts the base result back to ApplicationQuestionAnswers.
    ''' The cast throws InvalidCastException if the base returns a collection of another type.
    ''' </summary>
    Public Shadows Function Expand() As ApplicationQuestionAnswers
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand(), ApplicationQuestionAnswers)
    End Function

    ''' <summary>
    ''' The filter is passed through unchanged. Its effect on which items appear is decided by the
    ''' base Expand.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Core.Filter) As ApplicationQuestionAnswers
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), ApplicationQuestionAnswers)
    End Function

    ''' <summary>
    ''' The append flag is forwarded as is, together with the filter.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Core.Filter, ByVal append As Boolean) As ApplicationQuestionAnswers
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), ApplicationQuestionAnswers)
    End Function

    ''' <summary>
    ''' Loads rows by primary key. Filter.Reset clears any criteria set earlier, and then a single
    ''' ApplicationQuestionAnswerId criterion is added before the parameterless Fill runs. For
    ''' example, Fill(42) leaves exactly one criterion, ApplicationQuestionAnswerId = "42".
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal ApplicationQuestionAnswerId As Long)
        'Not a Default "Fill"
        _logger.Debug(BusinessContext, "Executing Fill(ByVal ApplicationQuestionAnswerId As Long)")
        Filter.Reset()
        ' The id is converted with CStr because Filter.Add takes the value as a string. A Long
        ' produces plain digits, such as "42".
        Filter.Add("ApplicationQuestionAnswerId", CStr(ApplicationQuestionAnswerId))
        Fill()
    End Sub


    ''' <summary>
    ''' The returned index is Count - 1, which is the new item's position when the base Add appends
    ''' at the end. For example, adding to a collection of 2 items returns 2.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As ApplicationInfo.ApplicationQuestionAnswer) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationQuestionAnswer)")
        MyBase.Add(Item)
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' The base creates the new item and adds it. The result is cast to ApplicationQuestionAnswer,
    ''' so callers get a typed object back.
    ''' </summary>
    Public Overridable Shadows Function Add() As ApplicationQuestionAnswer
        _logger.Debug(BusinessContext, "Executing Add()")
        Return DirectCast(MyBase.Add(), ApplicationQuestionAnswer)
    End Function

    ''' <summary>
    ''' Hides the base Remove with a typed signature and forwards the item unchanged.
    ''' </summary>
    Public Overridable Shadows Sub Remove(ByVal Item As ApplicationInfo.ApplicationQuestionAnswer)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationQuestionAnswer)")
        MyBase.Remove(Item)
    End Sub

#End Region

#Region " Schema "

    ''' <summary>
    ''' Builds one Schema that describes every item property and registers it in Schemas. An empty
    ''' or Nothing strFullName falls back to _List.FullName, and an empty or Nothing strItemCaption
    ''' falls back to "Application Question Answer".
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim objSchema As Milerel.API.Core.Schema
        objSchema = New Milerel.API.Core.Schema

        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            ' _List is assigned in InitializeClass, so this fallback only works after
            ' InitializeClass has run.
            objSchema.Name = Me._List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Application Question Answer"
        End If
        ' Every property that has a ColumnName below maps to a column of this table, and the
        ' object is marked as a table.
        objSchema.TableName = "APP_QUESTION_ANSWER"
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Table

        ' AddedBy maps to ADDOPER. It is required and limited to 0 through 20 characters, the same
        ' limits as ChangedBy.
        Dim objAddedByPropInfo As Core.StringValuePropertyInfo
        objAddedByPropInfo = New Core.StringValuePropertyInfo
        With objAddedByPropInfo
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsRequired = True 'In Schema
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        objSchema.Add(objAddedByPropInfo)

        ' AddedOn maps to ADDDATE and is required.
        Dim objAddedOnPropInfo As Core.DateValuePropertyInfo
        objAddedOnPropInfo = New Core.DateValuePropertyInfo
        With objAddedOnPropInfo
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsRequired = True 'In Schema
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Public
            ' Date.Today is read when InitializeSchema runs. The default is therefore the date on
            ' which the schema was built, not the date an item is created.
            .DefaultValue = Date.Today.Date
        End With
        objSchema.Add(objAddedOnPropInfo)

        ' AnswerDate, like AnswerSubcode, sets no IsRequired, so it can be left empty.
        Dim objAnswerDatePropInfo As Core.DateValuePropertyInfo
        objAnswerDatePropInfo = New Core.DateValuePropertyInfo
        With objAnswerDatePropInfo
            .Name = "AnswerDate"
            .ColumnName = "ANSWER_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Answer Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objAnswerDatePropInfo)

        Dim objAnswerSubcodePropInfo As Core.StringValuePropertyInfo
        objAnswerSubcodePropInfo = New Core.StringValuePropertyInfo
        With objAnswerSubcodePropInfo
            .Name = "AnswerSubcode"
            .ColumnName = "ANSWER_SUBCODE"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Answer Subcode"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objAnswerSubcodePropInfo)

        ' AnswerText allows up to 2000 characters, the longest limit in this schema.
        Dim objAnswerTextPropInfo As Core.StringValuePropertyInfo
        objAnswerTextPropInfo = New Core.StringValuePropertyInfo
        With objAnswerTextPropInfo
            .Name = "AnswerText"
            .ColumnName = "ANSWER_TEXT"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Answer Text"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "COMMENTS_LONG"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.Add(objAnswerTextPropInfo)

        ' This is the primary key: KeyPosition 1 and auto-numbered. It is the only property with
        ' IsNumberGeneratedUpfront set to True. It is read-only on update and ranges from 0 to
        ' 999999999999 (twelve nines).
        Dim objApplicationQuestionAnswerIdPropInfo As Core.LongValuePropertyInfo
        objApplicationQuestionAnswerIdPropInfo = New Core.LongValuePropertyInfo
        With objApplicationQuestionAnswerIdPropInfo
            .Name = "ApplicationQuestionAnswerId"
            .ColumnName = "APP_QUESTION_ANSWER_ID"
            .Type = GetType(System.Int64)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Application Question Answer Id"
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True 'In Schema
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = True
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        objSchema.Add(objApplicationQuestionAnswerIdPropInfo)

        ' ApplicationQuestionId is required but has no MinValue or MaxValue, unlike the key and
        ' ProductId, which share its NUMERIC_ID TypeRef.
        Dim objApplicationQuestionIdPropInfo As Core.LongValuePropertyInfo
        objApplicationQuestionIdPropInfo = New Core.LongValuePropertyInfo
        With objApplicationQuestionIdPropInfo
            .Name = "ApplicationQuestionId"
            .ColumnName = "APP_QUESTION_ID"
            .Type = GetType(System.Int64)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Application Question Id"
            .IsValueType = True
            .IsRequired = True 'In Schema
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objApplicationQuestionIdPropInfo)

        ' ChangedBy and ChangedOn set no IsRequired, unlike AddedBy and AddedOn, so they may be
        ' empty.
        Dim objChangedByPropInfo As Core.StringValuePropertyInfo
        objChangedByPropInfo = New Core.StringValuePropertyInfo
        With objChangedByPropInfo
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        objSchema.Add(objChangedByPropInfo)

        Dim objChangedOnPropInfo As Core.DateValuePropertyInfo
        objChangedOnPropInfo = New Core.DateValuePropertyInfo
        With objChangedOnPropInfo
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objChangedOnPropInfo)

        ' The maximum length is not fixed. It is read from the CUS application parameter
        ' CUSTOMER_ID_LENGTH each time the schema is built, using a new BusinessContext. CInt
        ' throws if that parameter value is not numeric. Values are upper-cased.
        Dim objDratatixAnswerMcidPropInfo As Core.StringValuePropertyInfo
        objDratatixAnswerMcidPropInfo = New Core.StringValuePropertyInfo
        With objDratatixAnswerMcidPropInfo
            .Name = "DRATATIXAnswerMcid"
            .ColumnName = "USR_Y_ANS_MCID"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Cmt Y Answer Mcid"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        objSchema.Add(objDratatixAnswerMcidPropInfo)

        ' Allows 0 through 999 and defaults to 0.
        Dim objDratatixAnswerScidPropInfo As Core.IntegerValuePropertyInfo
        objDratatixAnswerScidPropInfo = New Core.IntegerValuePropertyInfo
        With objDratatixAnswerScidPropInfo
            .Name = "DRATATIXAnswerScid"
            .ColumnName = "USR_Y_ANS_SCID"
            .Type = GetType(System.Int32)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Cmt Y Answer Scid"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 999
        End With
        objSchema.Add(objDratatixAnswerScidPropInfo)

        ' ConcurrencyId is required, defaults to the string "0", and is limited to 9 characters.
        Dim objConcurrencyIdPropInfo As Core.StringValuePropertyInfo
        objConcurrencyIdPropInfo = New Core.StringValuePropertyInfo
        With objConcurrencyIdPropInfo
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsRequired = True 'In Schema
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .DefaultValue = "0"
            .MinLength = 0
            .MaxLength = 9
        End With
        objSchema.Add(objConcurrencyIdPropInfo)

        Dim objCustomerResponseDatePropInfo As Core.DateValuePropertyInfo
        objCustomerResponseDatePropInfo = New Core.DateValuePropertyInfo
        With objCustomerResponseDatePropInfo
            .Name = "CustomerResponseDate"
            .ColumnName = "CUSTOMER_RESPONSE_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Customer Response Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objCustomerResponseDatePropInfo)

        ' MasterCustomerId reads the same length limit as DRATATIXAnswerMcid, but it sets no
        ' Capitalization rule, so values are not forced to upper case.
        Dim objMasterCustomerIdPropInfo As Core.StringValuePropertyInfo
        objMasterCustomerIdPropInfo = New Core.StringValuePropertyInfo
        With objMasterCustomerIdPropInfo
            .Name = "MasterCustomerId"
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Master Customer Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' Uses the same parameter lookup as DRATATIXAnswerMcid, so both customer id fields keep
            ' the same maximum length.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        objSchema.Add(objMasterCustomerIdPropInfo)

        ' OrderLineNumber is a Decimal limited to -999 through 999. It is the only property in
        ' this schema whose range allows negative values.
        Dim objOrderLineNumberPropInfo As Core.DecimalValuePropertyInfo
        objOrderLineNumberPropInfo = New Core.DecimalValuePropertyInfo
        With objOrderLineNumberPropInfo
            .Name = "OrderLineNumber"
            .ColumnName = "ORDER_LINE_NO"
            .Type = GetType(System.Decimal)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Line Number"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinValue = CDec(-999)
            .MaxValue = CDec(999)
        End With
        objSchema.Add(objOrderLineNumberPropInfo)

        ' OrderNumber allows up to 10 characters and is optional.
        Dim objOrderNumberPropInfo As Core.StringValuePropertyInfo
        objOrderNumberPropInfo = New Core.StringValuePropertyInfo
        With objOrderNumberPropInfo
            .Name = "OrderNumber"
            .ColumnName = "ORDER_NO"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Number"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "ORDER_NO"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 10
        End With
        objSchema.Add(objOrderNumberPropInfo)

        ' ProductId has the same range as the key, 0 to 999999999999. It is also the source of the
        ' PRODUCT_ID parameter for the RateStructure lookup below.
        Dim objProductIdPropInfo As Core.LongValuePropertyInfo
        objProductIdPropInfo = New Core.LongValuePropertyInfo
        With objProductIdPropInfo
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(System.Int64)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        objSchema.Add(objProductIdPropInfo)

        ' ProductUniqueId maps to the UNIQUE_ID column and has no range limits.
        Dim objProductUniqueIdPropInfo As Core.LongValuePropertyInfo
        objProductUniqueIdPropInfo = New Core.LongValuePropertyInfo
        With objProductUniqueIdPropInfo
            .Name = "ProductUniqueId"
            .ColumnName = "UNIQUE_ID"
            .Type = GetType(System.Int64)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Unique Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objProductUniqueIdPropInfo)

        ' QuestionResponseSeq is required and defaults to 1, so new items start with a sequence of
        ' 1 unless it is set.
        Dim objQuestionResponseSeqPropInfo As Core.LongValuePropertyInfo
        objQuestionResponseSeqPropInfo = New Core.LongValuePropertyInfo
        With objQuestionResponseSeqPropInfo
            .Name = "QuestionResponseSeq"
            .ColumnName = "QUESTION_RESPONSE_SEQ"
            .Type = GetType(System.Int64)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Question Response Seq"
            .IsValueType = True
            .IsRequired = True 'In Schema
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "SORT_ORDER"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .DefaultValue = 1
        End With
        objSchema.Add(objQuestionResponseSeqPropInfo)

        ' QuestionText is required and allows up to 255 characters. Its MinLength is 0.
        Dim objQuestionTextPropInfo As Core.StringValuePropertyInfo
        objQuestionTextPropInfo = New Core.StringValuePropertyInfo
        With objQuestionTextPropInfo
            .Name = "QuestionText"
            .ColumnName = "QUESTION_TEXT"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Question Text"
            .IsValueType = True
            .IsRequired = True 'In Schema
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 255
        End With
        objSchema.Add(objQuestionTextPropInfo)

        ' SubCustomerId shares the SUB_SEQUENCE TypeRef with DRATATIXAnswerScid but sets no
        ' default or range.
        Dim objSubCustomerIdPropInfo As Core.IntegerValuePropertyInfo
        objSubCustomerIdPropInfo = New Core.IntegerValuePropertyInfo
        With objSubCustomerIdPropInfo
            .Name = "SubCustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType(System.Int32)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Sub Customer Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'In Schema
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objSubCustomerIdPropInfo)

        ' WorkflowId is the only property marked Unicode, with an nvarchar TypeRef and a limit of
        ' 50 characters. It sets IsNumberGeneratedUpfront without the "In Schema" note the others
        ' carry.
        Dim objWorkflowIdPropInfo As Core.StringValuePropertyInfo
        objWorkflowIdPropInfo = New Core.StringValuePropertyInfo
        With objWorkflowIdPropInfo
            .Name = "WorkflowId"
            .ColumnName = "WORKFLOW_ID"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Workflow Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = True
            .TypeRef = "nvarchar"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
        End With
        objSchema.Add(objWorkflowIdPropInfo)

        ' RateStructure is a code property whose values come from the CodeEntity lookup named
        ' QuestionnaireRateStructureListLookup. The CodeParameter passes this item's ProductId as
        ' PRODUCT_ID, so the available codes depend on the product.
        Dim objRateStructurePropInfo As Core.CodePropertyInfo
        objRateStructurePropInfo = New Core.CodePropertyInfo
        With objRateStructurePropInfo
            .LookupType = Core.LookupEnums.LookupConfigType.CodeEntity
            .LookupName = "QuestionnaireRateStructureListLookup"
            .Name = "RateStructure"
            .ColumnName = "RATE_STRUCTURE"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Code
            .Caption = "Rate Structure"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Enumerations.AccessModifiers.Public

            .Parameters.Add(New Core.CodeParameter("PRODUCT_ID", "ProductId", True))

        End With
        objSchema.Add(objRateStructurePropInfo)

        ' From here to the end of the schema, no property sets a ColumnName, Caption or TypeRef.
        ' They are described only by name, type and access, unlike the column-mapped properties
        ' above.
        Dim objDratatixAllowMultipleAnswersFlagPropInfo As Core.BooleanValuePropertyInfo
        objDratatixAllowMultipleAnswersFlagPropInfo = New Core.BooleanValuePropertyInfo
        With objDratatixAllowMultipleAnswersFlagPropInfo
            .Name = "DRATATIXAllowMultipleAnswersFlag"
            .Type = GetType(System.Boolean)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDratatixAllowMultipleAnswersFlagPropInfo)

        Dim objDratatixAnswerRequiredFlagPropInfo As Core.BooleanValuePropertyInfo
        objDratatixAnswerRequiredFlagPropInfo = New Core.BooleanValuePropertyInfo
        With objDratatixAnswerRequiredFlagPropInfo
            .Name = "DRATATIXAnswerRequiredFlag"
            .Type = GetType(System.Boolean)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDratatixAnswerRequiredFlagPropInfo)

        Dim objDratatixAnswerRequiredMilerel360FlagPropInfo As Core.BooleanValuePropertyInfo
        objDratatixAnswerRequiredMilerel360FlagPropInfo = New Core.BooleanValuePropertyInfo
        With objDratatixAnswerRequiredMilerel360FlagPropInfo
            .Name = "DRATATIXAnswerRequiredMilerel360Flag"
            .Type = GetType(System.Boolean)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDratatixAnswerRequiredMilerel360FlagPropInfo)

        Dim objDratatixAnswerStringPropInfo As Core.StringValuePropertyInfo
        objDratatixAnswerStringPropInfo = New Core.StringValuePropertyInfo
        With objDratatixAnswerStringPropInfo
            .Name = "DRATATIXAnswerString"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDratatixAnswerStringPropInfo)

        ' DRATATIXAnswerTextNumeric is a Decimal with no range, unlike OrderLineNumber.
        Dim objDratatixAnswerTextNumericPropInfo As Core.DecimalValuePropertyInfo
        objDratatixAnswerTextNumericPropInfo = New Core.DecimalValuePropertyInfo
        With objDratatixAnswerTextNumericPropInfo
            .Name = "DRATATIXAnswerTextNumeric"
            .Type = GetType(System.Decimal)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDratatixAnswerTextNumericPropInfo)

        Dim objDratatixAnswerTypeCodeStringPropInfo As Core.StringValuePropertyInfo
        objDratatixAnswerTypeCodeStringPropInfo = New Core.StringValuePropertyInfo
        With objDratatixAnswerTypeCodeStringPropInfo
            .Name = "DRATATIXAnswerTypeCodeString"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDratatixAnswerTypeCodeStringPropInfo)

        Dim objDratatixAnswerValidationCodePropInfo As Core.StringValuePropertyInfo
        objDratatixAnswerValidationCodePropInfo = New Core.StringValuePropertyInfo
        With objDratatixAnswerValidationCodePropInfo
            .Name = "DRATATIXAnswerValidationCode"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDratatixAnswerValidationCodePropInfo)

        Dim objDratatixDefaultAnswerSubcodePropInfo As Core.StringValuePropertyInfo
        objDratatixDefaultAnswerSubcodePropInfo = New Core.StringValuePropertyInfo
        With objDratatixDefaultAnswerSubcodePropInfo
            .Name = "DRATATIXDefaultAnswerSubcode"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDratatixDefaultAnswerSubcodePropInfo)

        ' DRATATIXMaxTextLength is an Int32 with no default or range set.
        Dim objDratatixMaxTextLengthPropInfo As Core.IntegerValuePropertyInfo
        objDratatixMaxTextLengthPropInfo = New Core.IntegerValuePropertyInfo
        With objDratatixMaxTextLengthPropInfo
            .Name = "DRATATIXMaxTextLength"
            .Type = GetType(System.Int32)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDratatixMaxTextLengthPropInfo)

        Dim objDratatixQuestionCategoryCodePropInfo As Core.StringValuePropertyInfo
        objDratatixQuestionCategoryCodePropInfo = New Core.StringValuePropertyInfo
        With objDratatixQuestionCategoryCodePropInfo
            .Name = "DRATATIXQuestionCategoryCode"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDratatixQuestionCategoryCodePropInfo)

        Dim objDratatixQuestionCategoryDescPropInfo As Core.StringValuePropertyInfo
        objDratatixQuestionCategoryDescPropInfo = New Core.StringValuePropertyInfo
        With objDratatixQuestionCategoryDescPropInfo
            .Name = "DRATATIXQuestionCategoryDesc"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDratatixQuestionCategoryDescPropInfo)

        Dim objDratatixSubsystemPropInfo As Core.StringValuePropertyInfo
        objDratatixSubsystemPropInfo = New Core.StringValuePropertyInfo
        With objDratatixSubsystemPropInfo
            .Name = "DRATATIXSubsystem"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDratatixSubsystemPropInfo)

        ' Only this one schema is added to Schemas.
        Me.Schemas.Add(objSchema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

#End Region
#Region "VB Shared Methods"

    ''' <summary>
    ''' Returns property descriptors for the resolved item type. If that type exposes a public
    ''' static PropertyDescriptors method, including an inherited one (FlattenHierarchy), that
    ''' method's result is used. Otherwise TypeDescriptor.GetProperties supplies the descriptors by
    ''' reflection.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationInfo.ApplicationQuestionAnswer))
        ' GetMethod by name alone throws AmbiguousMatchException if the type has more than one
        ' public static overload named PropertyDescriptors.
        Dim desc As System.Reflection.MethodInfo = (t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy))
        If desc Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(t)
        Else
            ' The method is invoked with no target and no arguments. A found method that takes
            ' parameters causes Invoke to throw, and a result that is not a
            ' PropertyDescriptorCollection makes CType throw.
            Return CType(desc.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

#End Region

End Class

End Namespace
