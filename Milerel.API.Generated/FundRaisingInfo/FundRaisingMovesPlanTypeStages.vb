' Exposes a typed, bindable and serializable collection of FundRaisingMovesPlanTypeStage items on
' top of the core BusinessObjectCollection. InitializeClass records the collection and item
' interfaces and, through [Global].App, the concrete API types that stand behind them.
' InitializeSchema then describes how each item property maps to a column of
' FND_MOVES_PLAN_TYPE_STAGE, with its limits, defaults and lookup rules. The typed members (Item,
' Find, FindAll, Expand, Add, Remove, Fill) forward to the base collection and cast its results
' back to the stage types, so callers never handle untyped objects.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace FundRaisingInfo
    ''' <summary>
    ''' Serializable pairs with the SerializationInfo constructor below, and Bindable with
    ''' ListBindable lets designers and data-binding code treat the collection as a bindable list.
    ''' </summary>
    <Serializable(),
     System.ComponentModel.Description("FundRaisingMovesPlanTypeStages"),
     Bindable(True),
     ListBindable(True)>
    Public Class FundRaisingMovesPlanTypeStages
        Inherits Milerel.API.Core.BusinessObjectCollection
        ''' <summary>
        ''' Shared by every instance of the collection, so trace output from all of them goes to one
        ''' class logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = _
            Logging.LogManager.GetCurrentClassLogger()
    
        ''' <summary>
        ''' Parameterless form, needed for designers and generic creation; all setup is left to the
        ''' base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Passes the user, organization and organization unit through unchanged, which ties the
        ''' collection to that context from the start.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, _
                ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        
        ''' <summary>
        ''' Builds the collection as a named child of a parent business object; the name given here
        ''' is kept by InitializeClass because it is not empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        
        ''' <summary>
        ''' Deserialization constructor required by the Serializable attribute; the base class
        ''' restores its state from info.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
        
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced, so a name set earlier, for example by the
            ' Name/ParentObject constructor, survives.
            If (Me.Name.Length = 0) Then
                Me.Name = "FundRaisingMovesPlanTypeStages"
            End If
            MyBase.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.Milerel
            ' _List must be set here because InitializeSchema falls back to _List.FullName as the
            ' schema name when no full name is passed in.
            Me._List =  GetType(FundRaisingMovesPlanTypeStages)
            ' _List and _Item hold the interface types, while _ListType and _ItemType hold the
            ' concrete types that the global App maps those interfaces to.
            Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
            Me._Item =  GetType(FundRaisingMovesPlanTypeStage)
            Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
        
        ''' <summary>
        ''' Shadows the base indexer with a typed one; an out-of-range index returns Nothing instead
        ''' of throwing, so with Count = 3 both index 3 and index -1 give Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingMovesPlanTypeStage
            Get
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    Return CType(MyBase.Item(nIndex), FundRaisingMovesPlanTypeStage)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        
        ''' <summary>
        ''' Returns the first item of the Expand() result that satisfies Match, or Nothing when none
        ''' does.
        ''' </summary>
        Public Shadows Function Find([Match] As Predicate(Of FundRaisingMovesPlanTypeStage)) As FundRaisingMovesPlanTypeStage
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingMovesPlanTypeStage))")
            ' A null predicate is rejected before any expansion or enumeration takes place.
            If ([Match] Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            Return (From obj As FundRaisingMovesPlanTypeStage In Me.Expand()
                    Where [Match](obj)).FirstOrDefault
        End Function
        
        ''' <summary>
        ''' Unlike Find, the result is a new List that holds every matching item, and it is empty,
        ''' not Nothing, when nothing matches.
        ''' </summary>
        Public Shadows Function FindAll([Match] As Predicate(Of FundRaisingMovesPlanTypeStage)) As List(Of FundRaisingMovesPlanTypeStage)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingMovesPlanTypeStage))")
            If ([Match] Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            Return (From obj As FundRaisingMovesPlanTypeStage In Me.Expand()
                    Where [Match](obj)).ToList
        End Function
        
        ''' <summary>
        ''' Each Expand overload casts the base result back to this collection type; CType raises
        ''' InvalidCastException if the base returns an object of another type.
        ''' </summary>
        Public Shadows Function Expand() As FundRaisingMovesPlanTypeStages
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand,FundRaisingMovesPlanTypeStages)
        End Function
        
        ''' <summary>
        ''' Passes the new filter to the base Expand and returns its result typed as this
        ''' collection.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As FundRaisingMovesPlanTypeStages
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter),FundRaisingMovesPlanTypeStages)
        End Function
        
        ''' <summary>
        ''' The append flag is handed to the base unchanged; its meaning is defined there.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As FundRaisingMovesPlanTypeStages
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append),FundRaisingMovesPlanTypeStages)
        End Function
        
        ''' <summary>
        ''' Loads the collection by primary key alone.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal FundRaisingMovesPlanTypeStageId As Decimal)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal FundRaisingMovesPlanTypeStageId As Decimal)")
            ' Resetting first drops any earlier criteria, so only the key below limits the load.
            MyBase.Filter.Reset
            ' The filter name must match the Name of the key property in InitializeSchema; the
            ' Decimal key becomes text, so 42D is sent as "42".
            MyBase.Filter.Add("FundRaisingMovesPlanTypeStageId", CStr(FundRaisingMovesPlanTypeStageId))
            ' Calls the inherited parameterless Fill with the key filter now in place.
            Me.Fill
        End Sub
        
        ''' <summary>
        ''' Returns Count - 1, the last position, taken as the new item's index; adding to a list of
        ''' four items returns 4.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As FundRaisingMovesPlanTypeStage) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingMovesPlanTypeStage)")
            MyBase.Add(Item)
            Return (MyBase.Count - 1)
        End Function
        
        ''' <summary>
        ''' Asks the base to create and add a new item, then returns it cast to the stage type so
        ''' the caller can set its fields.
        ''' </summary>
        Public Overridable Overloads Function Add() As FundRaisingMovesPlanTypeStage
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add,FundRaisingMovesPlanTypeStage)
        End Function
        
        ''' <summary>
        ''' Typed overload that hands the item to the base Remove.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As FundRaisingMovesPlanTypeStage)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingMovesPlanTypeStage)")
            MyBase.Remove(Item)
        End Sub
        
        ''' <summary>
        ''' Builds one schema for the collection and registers it; a non-empty strFullName or
        ''' strItemCaption overrides the default name and caption, and Nothing or an empty string
        ''' falls back to them.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim cSchema As New Milerel.API.Core.Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                cSchema.Name = strFullName
            Else
                cSchema.Name = Me._List.FullName
            End If
            If (Not (String.IsNullOrEmpty(strItemCaption))) Then
                cSchema.ItemCaption = strItemCaption
            Else
                cSchema.ItemCaption = "Fund Raising Moves Plan Type Stage"
            End If
            ' Items read and write the FND_MOVES_PLAN_TYPE_STAGE table directly, as the object
            ' type below states.
            cSchema.TableName = "FND_MOVES_PLAN_TYPE_STAGE"
            cSchema.UsePrimarySearchGroup = true
            cSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
            ' New items start active; YES_NO is the type reference for the flag's stored values.
            Dim svpiActiveFlag As New Milerel.API.Core.BooleanValuePropertyInfo
            With svpiActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type =  GetType(System.Boolean)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Unicode = false
                .TypeRef = "YES_NO"
                .DefaultValue = true
            End With
            cSchema.Add(svpiActiveFlag)
            ' AddedBy is required and limited to 20 characters, the same limit as ChangedBy, since
            ' both use the USER_ID type reference.
            Dim svpiAddedBy As New Milerel.API.Core.StringValuePropertyInfo
            With svpiAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type =  GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Unicode = false
                .TypeRef = "USER_ID"
                .MinLength = 0
                .MaxLength = 20
            End With
            cSchema.Add(svpiAddedBy)
            Dim svpiAddedOn As New Milerel.API.Core.DateValuePropertyInfo
            With svpiAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type =  GetType(System.DateTime)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Date Added"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Unicode = false
                .TypeRef = "datetime"
                ' Today.Date is taken when the schema is built, not when a record is saved, so a
                ' schema built before midnight keeps the earlier date as its default.
                .DefaultValue = System.DateTime.Today.Date
            End With
            cSchema.Add(svpiAddedOn)
            ' ChangedBy and ChangedOn are not marked required, unlike the Added pair, so new items
            ' may leave them empty.
            Dim svpiChangedBy As New Milerel.API.Core.StringValuePropertyInfo
            With svpiChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type =  GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Unicode = false
                .TypeRef = "USER_ID"
                .MinLength = 0
                .MaxLength = 20
            End With
            cSchema.Add(svpiChangedBy)
            Dim svpiChangedOn As New Milerel.API.Core.DateValuePropertyInfo
            With svpiChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type =  GetType(System.DateTime)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Date Modified"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Unicode = false
                .TypeRef = "datetime"
            End With
            cSchema.Add(svpiChangedOn)
            ' Required row version stored as Int64 and limited to twelve digits either way, from
            ' -999999999999 to 999999999999.
            Dim svpiConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo
            With svpiConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type =  GetType(System.Int64)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Unicode = false
                .TypeRef = "CONCURRENCY_ID"
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            cSchema.Add(svpiConcurrencyId)
            ' Single-part primary key (KeyPosition 1), auto-numbered and generated upfront, and
            ' read-only on update, so an existing row keeps its key.
            Dim svpiFundRaisingMovesPlanTypeStageId As New Milerel.API.Core.DecimalValuePropertyInfo
            With svpiFundRaisingMovesPlanTypeStageId
                .Name = "FundRaisingMovesPlanTypeStageId"
                .ColumnName = "FND_MOVES_PLAN_TYPE_STAGE_ID"
                .Type =  GetType(System.Decimal)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Plan Type Stage Id"
                .IsAutoNumbered = true
                .IsValueType = true
                .IsRequired = true
                .IsReadOnly.OnUpdate = true
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = true
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Unicode = false
                .TypeRef = "numeric"
                .MinValue = -999999999999D
                .MaxValue = 999999999999D
            End With
            cSchema.Add(svpiFundRaisingMovesPlanTypeStageId)
            ' MovesPlanType, the stage code and both organization fields are also read-only on
            ' update, so these values are fixed once the row exists.
            Dim svpiMovesPlanType As New Milerel.API.Core.StringValuePropertyInfo
            With svpiMovesPlanType
                .Name = "MovesPlanType"
                .ColumnName = "MOVES_PLAN_TYPE"
                .Type =  GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Plan Type"
                .IsValueType = true
                .IsRequired = true
                .IsReadOnly.OnUpdate = true
                .IsNumberGeneratedUpfront = false
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Unicode = false
                .TypeRef = "PRODUCT_CODE"
                .MinLength = 0
                .MaxLength = 24
            End With
            cSchema.Add(svpiMovesPlanType)
            ' OrganizationId and OrganizationUnitId are each limited to 8 characters; they are the
            ' column counterparts of the OrgId and OrgUnitId passed to the context constructor.
            Dim svpiOrganizationId As New Milerel.API.Core.StringValuePropertyInfo
            With svpiOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type =  GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = true
                .IsRequired = true
                .IsReadOnly.OnUpdate = true
                .IsNumberGeneratedUpfront = false
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Unicode = false
                .TypeRef = "ORG"
                .MinLength = 0
                .MaxLength = 8
            End With
            cSchema.Add(svpiOrganizationId)
            Dim svpiOrganizationUnitId As New Milerel.API.Core.StringValuePropertyInfo
            With svpiOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type =  GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = true
                .IsRequired = true
                .IsReadOnly.OnUpdate = true
                .IsNumberGeneratedUpfront = false
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Unicode = false
                .TypeRef = "ORG"
                .MinLength = 0
                .MaxLength = 8
            End With
            cSchema.Add(svpiOrganizationUnitId)
            ' PipelinePercent is required and must lie between 0 and 999; the schema does not cap
            ' it at 100.
            Dim svpiPipelinePercent As New Milerel.API.Core.DecimalValuePropertyInfo
            With svpiPipelinePercent
                .Name = "PipelinePercent"
                .ColumnName = "PIPELINE_PCT"
                .Type =  GetType(System.Decimal)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Pipeline"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Unicode = false
                .TypeRef = "numeric"
                .MinValue = 0D
                .MaxValue = 999D
            End With
            cSchema.Add(svpiPipelinePercent)
            ' SortOrder is required and limited to the range -999 to 999.
            Dim svpiSortOrder As New Milerel.API.Core.IntegerValuePropertyInfo
            With svpiSortOrder
                .Name = "SortOrder"
                .ColumnName = "SORT_ORDER"
                .Type =  GetType(System.Int32)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sort Order"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Unicode = false
                .TypeRef = "SORT_ORDER"
                .MinValue = -999
                .MaxValue = 999
            End With
            cSchema.Add(svpiSortOrder)
            ' Unlike the value properties, the stage is a code property whose allowed values come
            ' from the application code lookup.
            Dim cpiMovesStageCode As New Milerel.API.Core.CodePropertyInfo
            With cpiMovesStageCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "MovesStageCode"
                .ColumnName = "MOVES_STAGE_CODE"
                .Type =  GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Stage"
                .IsValueType = true
                .IsRequired = true
                .IsReadOnly.OnUpdate = true
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Unicode = false
                .TypeRef = "CODE_CODE"
                ' The SubSystem and Type parameters narrow the lookup to the MOVES_STAGE codes of
                ' the FND subsystem.
                .Parameters.Add(New Milerel.API.Core.CodeParameter("SubSystem","FND", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type","MOVES_STAGE", False))
            End With
            cSchema.Add(cpiMovesStageCode)
            ' The schema takes effect only once it is added to Schemas; property definitions built
            ' above but never added are ignored.
            Me.Schemas.Add(cSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        
        ''' <summary>
        ''' Resolves the concrete item type first, then prefers a public static PropertyDescriptors
        ''' method on it, including inherited ones through FlattenHierarchy, and otherwise falls
        ''' back to TypeDescriptor reflection over that type.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim entityType As Type = [Global].App.GetAPITypeForInterface( GetType(FundRaisingMovesPlanTypeStage))
            ' GetMethod matches by name only, so more than one public static PropertyDescriptors
            ' overload would raise AmbiguousMatchException.
            Dim propertyDescriptorMethod As System.Reflection.MethodInfo = entityType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If (propertyDescriptorMethod Is Nothing) Then
                Return TypeDescriptor.GetProperties(entityType)
            Else
                ' Invoked with no target and no arguments, so the method found must be static and
                ' take no parameters.
                Return CType(propertyDescriptorMethod.Invoke(Nothing, Nothing),PropertyDescriptorCollection)
            End If
        End Function
    End Class
End Namespace
