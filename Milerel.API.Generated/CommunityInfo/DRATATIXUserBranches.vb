' Defines a typed collection of DRATATIXUserBranch items on top of BusinessObjectCollection, read
' from the USR_VW_Y_USER_BRANCH view. InitializeClass records the list and item interface types
' and resolves their concrete types through App. InitializeSchema builds one Schema that maps each
' item property to a view column. The schema's default name reads _List, so InitializeClass must
' run first. Fill(UserId, GroupId) loads rows by the two key columns, while Find, FindAll, Add and
' the Expand overloads wrap base calls and cast results to the typed item or list.
Imports Milerel.API.Core
Imports System.Linq
Imports System.Reflection
Imports System.ComponentModel
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace CommunityInfo
	''' <summary>
	''' Serializable pairs with the (info, context) constructor below, which the runtime's formatter
	''' calls when deserializing. Bindable and ListBindable expose the collection to data-binding
	''' controls.
	''' </summary>
	<Serializable()> _
	<ComponentModel.Description("DRATATIXUserBranches")> _
	<Bindable(True)> _
	<ComponentModel.ListBindable(True)> _
    Public Class DRATATIXUserBranches
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' A single shared logger serves every instance, so log lines from all DRATATIXUserBranches
        ''' collections go to the same class logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the three identifiers to the base constructor unchanged, in the same order they
        ''' arrive.
        ''' </summary>
        Public Sub New(UserId as String,OrgId as String,OrgUnitId as String)
            MyBase.New(UserId,OrgId,OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

        ''' <summary>
        ''' Deserialization entry point. It must keep this exact signature, or a Serializable
        ''' instance cannot be rebuilt from a stream.
        ''' </summary>
        Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Fills the type fields that InitializeSchema and the typed wrappers depend on. _List must
        ''' be set before InitializeSchema uses _List.FullName as the default schema name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			' Only an empty Name is replaced with the class name. A Name that is Nothing would
			' throw on .Length here, not fall back.
			If (Name.Length = 0) Then
				Name = "DRATATIXUserBranches"
			End If

			MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommunityInfo
			_List = GetType(DRATATIXUserBranches)
			' The list and item types are interfaces, so App maps each to the concrete API type
			' used at run time. PropertyDescriptors below does the same mapping.
			_ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(DRATATIXUserBranch)
			_ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

        ''' <summary>
        ''' Out-of-range indexes return Nothing instead of throwing. With Count = 3, index 2 returns
        ''' an item, while 3 and -1 both return Nothing, so callers must check the result.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXUserBranch
            Get
                If (nIndex >= 0 And nIndex < Count) Then
                    Return DirectCast(MyBase.Item(nIndex), DRATATIXUserBranch)
                Else
                    Return Nothing
                End If
            End Get
		End Property

        ''' <summary>
        ''' Searches the result of Expand() rather than the base list directly. It returns the first
        ''' item the predicate accepts, or Nothing when none does.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of DRATATIXUserBranch)) As DRATATIXUserBranch
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXUserBranch))")

            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If

            Dim newList = Expand()
            ' DirectCast throws InvalidCastException if any element is not a DRATATIXUserBranch; it
            ' does not skip it.
            Dim domainList As System.Collections.Generic.IEnumerable(Of DRATATIXUserBranch) = From obj In newList Select DirectCast(obj, DRATATIXUserBranch)
            ' FirstOrDefault stops at the first match, so later matching items are never passed to
            ' Match.
            Return (From obj In domainList Where Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Works like Find but returns every match, in the order Expand() yields them. When nothing
        ''' matches, it returns an empty List rather than Nothing.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of DRATATIXUserBranch)) As List(Of DRATATIXUserBranch)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXUserBranch))")

            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If

            Dim newList = Expand()
            Dim domainList As System.Collections.Generic.IEnumerable(Of DRATATIXUserBranch) = From obj In newList Select DirectCast(obj, DRATATIXUserBranch)
            Return (From obj In domainList Where Match(obj)).ToList()
        End Function

        Public Overloads Function Expand() As DRATATIXUserBranches
            _logger.Debug(BusinessContext, "Executing Expand()")
			' Each Expand overload narrows the base result to this collection type. DirectCast
			' throws InvalidCastException if the base returns any other collection type.
			Return DirectCast(MyBase.Expand(), DRATATIXUserBranches)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter) As DRATATIXUserBranches
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return DirectCast(MyBase.Expand(newFilter), DRATATIXUserBranches)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXUserBranches
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return DirectCast(MyBase.Expand(newFilter, append), DRATATIXUserBranches)
        End Function
''' <summary>
''' Resets the filter before adding criteria, so conditions from an earlier Fill or Expand do not
''' carry over. The filter keys are the property names "UserId" and "GroupId", not the column names.
''' </summary>
Public Overridable Overloads Sub Fill(ByVal UserId As String,ByVal GroupId As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal UserId As String,ByVal GroupId As String)")

            Filter.Reset()
            Filter.Add("UserId", UserId)
            ' UserId and GroupId are the only two schema properties with a KeyPosition (1 and 2),
            ' so this fills by the full key.
            Filter.Add("GroupId", GroupId)
			Fill()
        End Sub

        ''' <summary>
        ''' Returns Count - 1 after the base Add. That value is the new item's index only if the
        ''' base appends at the end. For example, adding to a collection of 4 returns 4.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item as CommunityInfo.DRATATIXUserBranch) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXUserBranch)")

            MyBase.Add(Item)
	        Return MyBase.Count-1
        End Function

		Public Overridable Overloads Function Add() As DRATATIXUserBranch
			_logger.Debug(BusinessContext, "Executing Add()")
			' The parameterless base Add creates the item itself, and this overload casts that
			' item to the typed interface.
			Return DirectCast(MyBase.Add(), DRATATIXUserBranch)
        End Function

		Public Overridable Overloads Sub Remove(ByVal Item as CommunityInfo.DRATATIXUserBranch)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXUserBranch)")
			' The item is cast to BusinessObject so that the base Remove overload is chosen rather
			' than this one.
			MyBase.Remove(DirectCast(Item,BusinessObject))
        End Sub        

        ''' <summary>
        ''' Each call builds a fresh Schema and adds it to Schemas, so calling it twice registers
        ''' two schemas. Empty or omitted arguments fall back to the list type's full name and the
        ''' caption "User Branch".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")

			Dim s As New Schema

            If Not String.IsNullOrEmpty(strFullName) Then
                s.Name = strFullName
            Else
                s.Name = _List.FullName
            End If
			
			If Not String.IsNullOrEmpty(strItemCaption) Then
                s.ItemCaption = strItemCaption
            Else
                s.ItemCaption = "User Branch"
            End If
			
			s.TableName = "USR_VW_Y_USER_BRANCH"
            s.UsePrimarySearchGroup = True
            ' Marks the source as a database view rather than a table, matching the
            ' USR_VW_Y_USER_BRANCH name above.
            s.DatabaseObjectType = DatabaseObjectTypeEnum.View
		
			Dim userId As New StringValuePropertyInfo
			With userId
				.Name = "UserId"
				.ColumnName = "USER_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "User Id"
				.IsValueType = True
				' KeyPosition orders the composite key: UserId is first and GroupId, below, is
				' second. The remaining properties set no KeyPosition.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				' Identifier fields share one pattern: MinLength 0 with an upper-case
				' capitalization rule. The MaxLength follows the TypeRef, so UserId, AddedBy and
				' ChangedBy all use TypeRef USER_ID with MaxLength 20.
				.MaxLength = 20
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			s.Add(userId)

			Dim groupId As New StringValuePropertyInfo
			With groupId
				.Name = "GroupId"
				.ColumnName = "GROUP_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Group Id"
				.IsValueType = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "GROUP_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 30
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			s.Add(groupId)

			Dim groupName As New StringValuePropertyInfo
			With groupName
				.Name = "GroupName"
				.ColumnName = "GROUP_NAME"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Group Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FULL_NAME"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				' GroupName and GroupDescription set no Capitalization, unlike the identifier
				' fields, so their text keeps its case.
				.MaxLength = 80
			End With
			s.Add(groupName)

			Dim groupDescription As New StringValuePropertyInfo
			With groupDescription
				.Name = "GroupDescription"
				.ColumnName = "GROUP_DESCRIPTION"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Group Description"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "LONG_DESCRIPTION"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 255
			End With
			s.Add(groupDescription)

			Dim activeFlag As New BooleanValuePropertyInfo
			With activeFlag
				.Name = "ActiveFlag"
				.ColumnName = "ACTIVE_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Active Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(activeFlag)

			Dim useApplicationDesignerFlag As New BooleanValuePropertyInfo
			With useApplicationDesignerFlag
				.Name = "UseApplicationDesignerFlag"
				.ColumnName = "USE_APP_DESIGNER_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Use Application Designer Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(useApplicationDesignerFlag)

			Dim useDbDesignerFlag As New BooleanValuePropertyInfo
			With useDbDesignerFlag
				.Name = "UseDbDesignerFlag"
				.ColumnName = "USE_DB_DESIGNER_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Use Db Designer Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(useDbDesignerFlag)

			Dim useToolbarDesignerFlag As New BooleanValuePropertyInfo
			With useToolbarDesignerFlag
				.Name = "UseToolbarDesignerFlag"
				.ColumnName = "USE_TOOLBAR_DESIGNER_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Use Toolbar Designer Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(useToolbarDesignerFlag)

			Dim publishScreensFlag As New BooleanValuePropertyInfo
			With publishScreensFlag
				.Name = "PublishScreensFlag"
				.ColumnName = "PUBLISH_SCREENS_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Publish Screens Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(publishScreensFlag)

			Dim addedBy As New StringValuePropertyInfo
			With addedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(System.String)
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
			s.Add(addedBy)

			Dim addedOn As New DateValuePropertyInfo
			With addedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' The audit date fields, AddedOn and ChangedOn, map to ADDDATE and MODDATE as
				' DateTime. Their operators, AddedBy and ChangedBy, map to ADDOPER and MODOPER.
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(addedOn)

			Dim changedBy As New StringValuePropertyInfo
			With changedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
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
			s.Add(changedBy)

			Dim changedOn As New DateValuePropertyInfo
			With changedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(changedOn)

			Dim concurrencyId As New LongValuePropertyInfo
			With concurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(System.Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				' ConcurrencyId is the only Int64 property, and the only one given a
				' MinValue/MaxValue range instead of length limits.
				.MaxValue = 999999999999
			End With
			s.Add(concurrencyId)

			Dim organizationId As New StringValuePropertyInfo
			With organizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				' OrganizationId and OrganizationUnitId share TypeRef ORG and the same 8-character
				' upper-case limit.
				.MaxLength = 8
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			s.Add(organizationId)

			Dim organizationUnitId As New StringValuePropertyInfo
			With organizationUnitId
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			s.Add(organizationUnitId)

			Dim useDebugToolsFlag As New BooleanValuePropertyInfo
			With useDebugToolsFlag
				.Name = "UseDebugToolsFlag"
				.ColumnName = "USE_DEBUG_TOOLS_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Use Debug Tools Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(useDebugToolsFlag)

			Dim useStyleDesignerFlag As New BooleanValuePropertyInfo
			With useStyleDesignerFlag
				.Name = "UseStyleDesignerFlag"
				.ColumnName = "USE_STYLE_DESIGNER_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Use Style Designer Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(useStyleDesignerFlag)

			Dim useWebDesignerFlag As New BooleanValuePropertyInfo
			With useWebDesignerFlag
				.Name = "UseWebDesignerFlag"
				.ColumnName = "USE_WEB_DESIGNER_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Use Web Designer Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(useWebDesignerFlag)

			Dim drataTixBranch As New StringValuePropertyInfo
			With drataTixBranch
				' The property name DRATATIXBranch differs from its column USR_BRANCH. Filters and
				' bindings use the Name, while the mapping to the view uses ColumnName.
				.Name = "DRATATIXBranch"
				.ColumnName = "USR_BRANCH"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Cmt Branch"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			s.Add(drataTixBranch)

			Dim drataTixAutoCreateBatch As New BooleanValuePropertyInfo
			With drataTixAutoCreateBatch
				.Name = "DRATATIXAutoCreateBatch"
				.ColumnName = "USR_AUTO_CREATE_BATCH"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Cmt Auto Create Batch"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(drataTixAutoCreateBatch)

			' The schema is registered only after every property is added, so a failure in any
			' earlier With block leaves Schemas unchanged.
			Schemas.Add(s)

			_logger.Debug("Exiting InitializeSchema")
		End Sub

        ''' <summary>
        ''' Returns the property descriptors for the concrete item type that App maps to
        ''' DRATATIXUserBranch, not for the interface.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim objectType As Type = App.GetAPITypeForInterface(GetType(CommunityInfo.DRATATIXUserBranch))
			' FlattenHierarchy lets a public static PropertyDescriptors defined on a base class of
			' the concrete type be found as well.
			Dim method As System.Reflection.MethodInfo = objectType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
			If (method Is Nothing) Then
				' When the concrete type defines no such method, it falls back to the standard
				' component-model property list for that type.
				Return TypeDescriptor.GetProperties(objectType)
			Else
				' Invoke is called with no target and no arguments, so the method it finds must be
				' static and take no parameters. The result is cast to
				' PropertyDescriptorCollection.
				Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function
	End Class
End Namespace
