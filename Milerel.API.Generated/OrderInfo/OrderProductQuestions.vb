' Defines a bindable, serializable collection of order product question records that sits on the
' base business-object collection and adds typed access over it. InitializeClass records the list
' and item types and resolves their concrete API types. InitializeSchema then describes the
' ORD_PRODUCT_QUESTION table column by column, falling back to the list type's full name recorded
' in InitializeClass. Find, FindAll, Expand, Fill, Add and Remove each log a debug line, delegate
' to the base collection and cast its results back to the question types. Find and FindAll search
' the collection returned by Expand rather than only the items already held, and Fill replaces the
' current filter before loading.
Option Strict Off
Option Explicit On

Imports Milerel.API.Core
Imports System
Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports System.Linq
Imports Milerel.Logging

Namespace OrderInfo
    ''' <summary>
    ''' The attributes mark the collection as serializable and as usable as a list for data binding;
    ''' the serialization constructor further down pairs with SerializableAttribute.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.DescriptionAttribute("OrderProductQuestions"),  _
     System.ComponentModel.BindableAttribute(true),  _
     System.ComponentModel.ListBindableAttribute(true)>  _
    Public Class OrderProductQuestions
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by every instance and is resolved once for the type, so the Debug
        ''' calls need no per-instance setup.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        
        '''<exclude/>
        Public Sub New()
            ' Each constructor only forwards its arguments to the matching base constructor;
            ' nothing class-specific happens in them, so class setup belongs in the
            ' InitializeClass and InitializeSchema overrides.
            MyBase.New
        End Sub
        
        '''<exclude/>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' The user, organization and organization-unit identifiers are passed to the base
            ' unchanged.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        
        '''<exclude/>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' A name passed here is kept if it is still non-empty when InitializeClass runs,
            ' because that method only fills in a default for an empty name.
            MyBase.New(Name, ParentObject)
        End Sub
        
        '''<exclude/>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Deserialization constructor matching the Serializable attribute; state is restored
            ' through the base from the serialization info and context.
            MyBase.New(info, context)
        End Sub
        
        '''<exclude/>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced, so a name such as "Questions" stays as it is while
            ' "" becomes "OrderProductQuestions".
            If Me.Name.Length = 0 Then
                Me.Name = "OrderProductQuestions"
            End If
            
            Me.MilerelNamespace = CType(19, TIMSS.Enumerations.NamespaceEnum)
            ' _List and _Item hold the interface-side types, and each is passed to
            ' App.GetAPITypeForInterface to get the concrete type stored beside it; _List must be
            ' set before the next line reads it, and InitializeSchema later falls back to
            ' _List.FullName.
            _List = GetType(OrderInfo.OrderProductQuestions)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderInfo.OrderProductQuestion)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
        
        '''<exclude/>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As Milerel.API.Generated.OrderInfo.OrderProductQuestion
            Get
                ' Out-of-range indexes return Nothing instead of throwing: with three items,
                ' indexes 0 to 2 return items while -1 or 3 return Nothing, so callers must check
                ' for Nothing.
                If ((nIndex >= 0)  _
                            And (nIndex < Me.Count)) Then
                    ' The base item is cast to the typed question; CType raises
                    ' InvalidCastException if the stored element is of another type.
                    Return CType(MyBase.Item(nIndex),OrderProductQuestion)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        
        '''<exclude/>
        Public Overloads Function Find(ByVal Match As System.Predicate(Of Milerel.API.Generated.OrderInfo.OrderProductQuestion)) As Milerel.API.Generated.OrderInfo.OrderProductQuestion
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderProductQuestion))")
            ' The null check runs before Expand is called, so a missing predicate fails at once
            ' with an ArgumentNullException naming Match.
            If (Match Is Nothing) Then
                Throw New System.ArgumentNullException("Match")
            End If
            
            ' The search runs over the collection Expand returns, not over this instance's current
            ' items, so the result depends on what Expand yields.
            Dim expanded As OrderInfo.OrderProductQuestions = Me.Expand
            ' Each element is cast and tested lazily; FirstOrDefault stops at the first match and
            ' yields Nothing when nothing matches or the expanded collection is empty.
            Return expanded.Select(Function(obj) CType(obj,OrderInfo.OrderProductQuestion)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function
        
        '''<exclude/>
        Public Overloads Function FindAll(ByVal Match As System.Predicate(Of Milerel.API.Generated.OrderInfo.OrderProductQuestion)) As System.Collections.Generic.List(Of Milerel.API.Generated.OrderInfo.OrderProductQuestion)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderProductQuestion))")
            ' Same guard as Find: a Nothing predicate throws before Expand runs.
            If (Match Is Nothing) Then
                Throw New System.ArgumentNullException("Match")
            End If
            
            ' FindAll also searches what Expand returns, so for the same expanded contents Find's
            ' result is the first element of FindAll's list.
            Dim expanded As OrderInfo.OrderProductQuestions = Me.Expand
            ' Every element is tested and the matches are copied into a new List in collection
            ' order; no matches gives an empty list, never Nothing.
            Return expanded.Select(Function(obj) CType(obj,OrderInfo.OrderProductQuestion)).Where(Function(obj) Match(obj)).ToList
        End Function
        
        '''<exclude/>
        Public Overloads Function Expand() As OrderInfo.OrderProductQuestions
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' Each Expand overload returns the base result cast to this collection type, so
            ' callers keep the typed Item, Find and Add members; CType throws InvalidCastException
            ' if the base returns another type.
            Return CType(MyBase.Expand,OrderInfo.OrderProductQuestions)
        End Function
        
        '''<exclude/>
        Public Overloads Function Expand(ByVal newFilter As Filter) As OrderInfo.OrderProductQuestions
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The filter is passed through unchanged, and how it combines with the current state
            ' is decided by the base.
            Return CType(MyBase.Expand(newFilter),OrderInfo.OrderProductQuestions)
        End Function
        
        '''<exclude/>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderInfo.OrderProductQuestions
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed through to the base as well, and its effect is decided
            ' there.
            Return CType(MyBase.Expand(newFilter,append),OrderInfo.OrderProductQuestions)
        End Function
        
        '''<exclude/>
        Public Overridable Overloads Sub Fill(ByVal OrderProductQuestionId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderProductQuestionId As Long)")
            ' Reset comes first so that criteria left from an earlier Fill or filter edit are
            ' dropped; without it the new condition would sit alongside the old ones and could
            ' narrow or empty the result.
            Me.Filter.Reset
            ' The condition is on OrderProductQuestionId, the only schema property given a
            ' KeyPosition, so Fill(42) restricts the load to records whose OrderProductQuestionId
            ' is 42.
            Me.Filter.Add("OrderProductQuestionId", OrderProductQuestionId)
            ' The parameterless Fill then runs with this single criterion in the filter.
            Me.Fill
        End Sub
        
        '''<exclude/>
        Public Overridable Overloads Function Add(ByVal Item As OrderInfo.OrderProductQuestion) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderProductQuestion)")
            MyBase.Add(Item)
            ' The value is Count - 1 read after the base Add, which is the last index: if the
            ' collection now holds 5 items it returns 4. It is the new item's index only when the
            ' base appends at the end.
            Return (MyBase.Count - 1)
        End Function
        
        '''<exclude/>
        Public Overridable Overloads Function Add() As OrderInfo.OrderProductQuestion
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base creates the new element, and the cast hands it back as a typed question.
            Return CType(MyBase.Add,OrderInfo.OrderProductQuestion)
        End Function
        
        '''<exclude/>
        Public Overridable Overloads Sub Remove(ByVal Item As OrderInfo.OrderProductQuestion)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderProductQuestion)")
            ' Removal is left entirely to the base; this overload only adds the typed signature
            ' and a debug line.
            MyBase.Remove(Item)
        End Sub
        
        '''<exclude/>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            ' A new Schema is built on each call and is registered through Schemas.Add only after
            ' every property has been added to it.
            Dim schemaInfo As Schema = New Schema
            ' An empty or Nothing strFullName falls back to the list type's full name from _List,
            ' so InitializeClass must already have set _List.
            If ( _
                Not (String.IsNullOrEmpty(strFullName)) ) Then
                schemaInfo.Name = strFullName
            Else
                schemaInfo.Name = _List.FullName
            End If
            
            ' Likewise, an empty or Nothing caption becomes "Order Product Question".
            If ( _
                Not (String.IsNullOrEmpty(strItemCaption)) ) Then
                schemaInfo.ItemCaption = strItemCaption
            Else
                schemaInfo.ItemCaption = "Order Product Question"
            End If
            
            ' The collection maps to the ORD_PRODUCT_QUESTION table; each property below pairs the
            ' Name used in code with a ColumnName in that table, along with its type, caption,
            ' requiredness and limits.
            schemaInfo.TableName = "ORD_PRODUCT_QUESTION"
            schemaInfo.UsePrimarySearchGroup = True
            schemaInfo.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
            ' ActiveFlag is a YES_NO boolean whose default is True.
            Dim _ActiveFlagProperty As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With _ActiveFlagProperty
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                .DefaultValue = True
            End With
            schemaInfo.Add(_ActiveFlagProperty)
            ' The audit columns come in pairs: AddedBy and AddedOn are marked required, while
            ' ChangedBy and ChangedOn have no IsRequired setting; both user columns allow 0 to 20
            ' characters.
            Dim _AddedByProperty As StringValuePropertyInfo = New StringValuePropertyInfo
            With _AddedByProperty
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                .MinLength = 0
                .MaxLength = 20
            End With
            schemaInfo.Add(_AddedByProperty)
            Dim _AddedOnProperty As DateValuePropertyInfo = New DateValuePropertyInfo
            With _AddedOnProperty
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                ' Date.Today.Date is read when this schema is built, so the default is the day
                ' InitializeSchema ran, at midnight, and not the day a record is created; a schema
                ' built before midnight and used afterwards still offers the earlier date.
                .DefaultValue = Date.Today.Date
            End With
            schemaInfo.Add(_AddedOnProperty)
            Dim _ChangedByProperty As StringValuePropertyInfo = New StringValuePropertyInfo
            With _ChangedByProperty
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                .MinLength = 0
                .MaxLength = 20
            End With
            schemaInfo.Add(_ChangedByProperty)
            Dim _ChangedOnProperty As DateValuePropertyInfo = New DateValuePropertyInfo
            With _ChangedOnProperty
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
            End With
            schemaInfo.Add(_ChangedOnProperty)
            ' ConcurrencyId is required, defaults to 0 and is bounded to plus or minus
            ' 999999999999, which is twelve nines each way.
            Dim _ConcurrencyIdProperty As LongValuePropertyInfo = New LongValuePropertyInfo
            With _ConcurrencyIdProperty
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            schemaInfo.Add(_ConcurrencyIdProperty)
            ' EndDate has no IsRequired setting and no default, whereas StartDate further down is
            ' required.
            Dim _EndDateProperty As DateValuePropertyInfo = New DateValuePropertyInfo
            With _EndDateProperty
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
            End With
            schemaInfo.Add(_EndDateProperty)
            ' The three fund raising event ids are optional BIGINT values limited to 0 through
            ' 999999999999, so negative ids fall outside the declared range.
            Dim _FundRaisingEventDetailIdProperty As LongValuePropertyInfo = New LongValuePropertyInfo
            With _FundRaisingEventDetailIdProperty
                .Name = "FundRaisingEventDetailId"
                .ColumnName = "FND_EVENT_DETAIL_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Fund Raising Event Detail Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "BIGINT"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schemaInfo.Add(_FundRaisingEventDetailIdProperty)
            Dim _FundRaisingEventMasterIdProperty As LongValuePropertyInfo = New LongValuePropertyInfo
            With _FundRaisingEventMasterIdProperty
                .Name = "FundRaisingEventMasterId"
                .ColumnName = "FND_EVENT_MASTER_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Fund Raising Event Master Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "BIGINT"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schemaInfo.Add(_FundRaisingEventMasterIdProperty)
            Dim _FundRaisingEventProductIdProperty As LongValuePropertyInfo = New LongValuePropertyInfo
            With _FundRaisingEventProductIdProperty
                .Name = "FundRaisingEventProductId"
                .ColumnName = "FND_EVENT_PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Fund Raising Event Product Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "BIGINT"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schemaInfo.Add(_FundRaisingEventProductIdProperty)
            ' LinkApproach is required but, unlike most of the CODE_CODE strings here, has no
            ' MinLength or MaxLength set.
            Dim _LinkApproachProperty As StringValuePropertyInfo = New StringValuePropertyInfo
            With _LinkApproachProperty
                .Name = "LinkApproach"
                .ColumnName = "LINK_APPROACH_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Link Approach"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
            End With
            schemaInfo.Add(_LinkApproachProperty)
            ' OrderProductQuestionId is the only property with a KeyPosition (1). It is
            ' auto-numbered with IsNumberGeneratedUpfront set to True, read-only on update so an
            ' update cannot change an existing record's key, and limited to 0 through
            ' 999999999999; Fill(Long) filters on it.
            Dim _OrderProductQuestionIdProperty As LongValuePropertyInfo = New LongValuePropertyInfo
            With _OrderProductQuestionIdProperty
                .Name = "OrderProductQuestionId"
                .ColumnName = "ORD_PRODUCT_QUESTION_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Product Question Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "BIGINT"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schemaInfo.Add(_OrderProductQuestionIdProperty)
            ' ProductId uses the NUMERIC_ID type reference instead of BIGINT but has the same 0 to
            ' 999999999999 range, and it is not marked required.
            Dim _ProductIdProperty As LongValuePropertyInfo = New LongValuePropertyInfo
            With _ProductIdProperty
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schemaInfo.Add(_ProductIdProperty)
            ' QuestionCategoryCode and QuestionTypeCode are required and capped at 24 characters,
            ' while QuestionDescription allows up to 250 and QuestionText up to 255, each with
            ' MinLength 0.
            Dim _QuestionCategoryCodeProperty As StringValuePropertyInfo = New StringValuePropertyInfo
            With _QuestionCategoryCodeProperty
                .Name = "QuestionCategoryCode"
                .ColumnName = "QUESTION_CATEGORY_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Question Category"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                .MinLength = 0
                .MaxLength = 24
            End With
            schemaInfo.Add(_QuestionCategoryCodeProperty)
            Dim _QuestionDescriptionProperty As StringValuePropertyInfo = New StringValuePropertyInfo
            With _QuestionDescriptionProperty
                .Name = "QuestionDescription"
                .ColumnName = "QUESTION_DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Question Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                .MinLength = 0
                .MaxLength = 250
            End With
            schemaInfo.Add(_QuestionDescriptionProperty)
            Dim _QuestionTextProperty As StringValuePropertyInfo = New StringValuePropertyInfo
            With _QuestionTextProperty
                .Name = "QuestionText"
                .ColumnName = "QUESTION_TEXT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Question Text"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                .MinLength = 0
                .MaxLength = 255
            End With
            schemaInfo.Add(_QuestionTextProperty)
            Dim _QuestionTypeCodeProperty As StringValuePropertyInfo = New StringValuePropertyInfo
            With _QuestionTypeCodeProperty
                .Name = "QuestionTypeCode"
                .ColumnName = "QUESTION_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Question Type"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                .MinLength = 0
                .MaxLength = 24
            End With
            schemaInfo.Add(_QuestionTypeCodeProperty)
            ' RequiredFlag defaults to False, the opposite of ActiveFlag's True default.
            Dim _RequiredFlagProperty As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With _RequiredFlagProperty
                .Name = "RequiredFlag"
                .ColumnName = "REQUIRED_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Required"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                .DefaultValue = False
            End With
            schemaInfo.Add(_RequiredFlagProperty)
            ' ResponseDataType is neither marked required nor given length bounds.
            Dim _ResponseDataTypeProperty As StringValuePropertyInfo = New StringValuePropertyInfo
            With _ResponseDataTypeProperty
                .Name = "ResponseDataType"
                .ColumnName = "RESPONSE_DATA_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Response Data Type"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
            End With
            schemaInfo.Add(_ResponseDataTypeProperty)
            ' SortOrder is an Integer rather than a Long. It is required, defaults to 0 and is
            ' bounded 0 to 99999, so a value such as 100000 falls outside its range.
            Dim _SortOrderProperty As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
            With _SortOrderProperty
                .Name = "SortOrder"
                .ColumnName = "SORT_ORDER"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sort Order"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SORT_ORDER"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With
            schemaInfo.Add(_SortOrderProperty)
            Dim _StartDateProperty As DateValuePropertyInfo = New DateValuePropertyInfo
            With _StartDateProperty
                .Name = "StartDate"
                .ColumnName = "START_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Start Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
            End With
            schemaInfo.Add(_StartDateProperty)
            ' Subsystem is required and capped at 4 characters, the shortest MaxLength in this
            ' schema.
            Dim _SubsystemProperty As StringValuePropertyInfo = New StringValuePropertyInfo
            With _SubsystemProperty
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Subsystem"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = CType(1, TIMSS.Enumerations.AccessModifiers)
                .MinLength = 0
                .MaxLength = 4
            End With
            schemaInfo.Add(_SubsystemProperty)
            ' The schema joins Schemas only once it is complete, after all of its properties have
            ' been added.
            Me.Schemas.Add(schemaInfo)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        
        '''<exclude/>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' The concrete item type is resolved from the OrderProductQuestion interface in the
            ' same way that InitializeClass resolves _ItemType.
            Dim t As Type = App.GetAPITypeForInterface(GetType(Milerel.API.Generated.OrderInfo.OrderProductQuestion))
            ' Combining FlattenHierarchy with Static and Public lets GetMethod also find a public
            ' static PropertyDescriptors method declared on a base class of t.
            Dim mInfo As Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", (Reflection.BindingFlags.Static _
                            Or (Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)))
            ' When no such method exists, the descriptors come from TypeDescriptor over t.
            ' Otherwise the static method is invoked with no target and no arguments, and its
            ' result is cast, which throws InvalidCastException if it returns another type.
            If (mInfo Is Nothing) Then
                Return TypeDescriptor.GetProperties(t)
            Else
                Return CType(mInfo.Invoke(Nothing, Nothing),System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
    End Class
End Namespace
