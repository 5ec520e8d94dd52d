' Holds a typed list of persona security application permission records stored in table
' PSM_APPLICATION_PERMISSION. InitializeClass records the list and item interfaces and resolves
' their implementation types through App, and InitializeSchema builds the column map that
' registers five key columns, audit columns and a concurrency column. Fill loads records by
' setting the shared Filter to the five key values and then calling the parameterless Fill. Find
' and FindAll run a caller's predicate over the collection returned by Expand(), cast to the item
' type. The indexer, Add and Remove only add typed signatures and debug tracing over the base
' members.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace PersonaSecurityInfo
	''' <summary>
	''' Serializable is paired with the SerializationInfo constructor below, which hands restoration
	''' to the base collection.
	''' </summary>
	<Serializable> _
   <Description("PersonaSecurityApplicationPermissions")> _
	<Bindable(true)> _
   <ComponentModel.ListBindable(true)>
	Public Class PersonaSecurityApplicationPermissions
		Inherits Milerel.API.Core.BusinessObjectCollection 

		''' <summary>
		''' One logger is shared by all instances; every member writes Debug entries to it, most
		''' with the BusinessContext attached.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit straight to the base collection.
		''' </summary>
		Public Sub New(ByVal UserId As String,ByVal OrgId As String,ByVal OrgUnitId As String)
			MyBase.New(UserId,OrgId ,OrgUnitId )
		End Sub 

		''' <summary>
		''' A name given here is kept by InitializeClass, which only fills in a default when Name is
		''' empty.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject  As Milerel.API.Core.BusinessObject)
			MyBase.new(Name, ParentObject )
		End Sub

		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' An empty Name becomes the class name, so both the name-based constructor and the
			' parameterless one end with a non-empty Name.
			If Name.Length = 0 Then
				Name = "PersonaSecurityApplicationPermissions"
			End If
			Me .MilerelNamespace = NamespaceEnum.PersonaSecurityInfo 
			' Set Class information in BusinessObjectList
			_List = GetType(PersonaSecurityApplicationPermissions)
			' _List holds the interface type and _ListType holds the type that App maps it to; the
			' item pair below is set up the same way.
			_ListType = App.GetAPITypeForInterface(_List)
			' and Item information
			_Item = GetType(PersonaSecurityApplicationPermission)
			_ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As PersonaSecurityApplicationPermission
            Get
                ' An out-of-range index yields Nothing rather than an exception, so callers must
                ' check the result. For example, with 3 items both 3 and -1 return Nothing.
                If nIndex >= 0 And nIndex < Me .Count Then
                    Return CType(MyBase.Item(nIndex),PersonaSecurityApplicationPermission)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public Function Find(ByVal Match As Predicate(Of PersonaSecurityApplicationPermission)) As PersonaSecurityApplicationPermission
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityApplicationPermission))")
			' The null check runs before any enumeration starts, so a missing predicate fails at
			' once.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' Each element of Expand() is cast to the item type, and an element of another type
			' would throw InvalidCastException. FirstOrDefault stops at the first match and
			' returns Nothing when none matches.
			Return Global.System.Linq.Enumerable.FirstOrDefault(Global.System.Linq.Enumerable.Where(Global.System.Linq.Enumerable.Select(Expand,Function(obj)  CType(obj, PersonaSecurityApplicationPermission)),Function(obj) Match(obj)))
		End Function

		Public Function FindAll(ByVal Match As Predicate(Of PersonaSecurityApplicationPermission)) As List(Of PersonaSecurityApplicationPermission)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityApplicationPermission))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
		    ' ToList runs the whole sequence and returns a new list holding every match, which is
		    ' empty when none match.
		    Return global.System.Linq.Enumerable.ToList(Global.System.Linq.Enumerable.Where(Global.System.Linq.Enumerable.Select(Expand,Function(obj)  CType(obj, PersonaSecurityApplicationPermission)),Function(obj) Match(obj)))
		End Function 

		Public Overloads Function Expand() As PersonaSecurityApplicationPermissions 
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			' This overload and the two below only log and then return the base result as this
			' collection type.
			Return MyBase.Expand()
		End Function

		Public Overloads Function Expand(ByVal newFilter As Filter) As PersonaSecurityApplicationPermissions
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function 

		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As PersonaSecurityApplicationPermissions
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function

			Public Overridable Overloads sub Fill(ByVal Application As String,ByVal PermissionCode As String,ByVal GroupId As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal Application As String,ByVal PermissionCode As String,ByVal GroupId As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
			' Filter is reset first so that the five Add calls below build the whole criteria for
			' this load.
			Filter.Reset 
			' The filter entries use the same property names and order as KeyPosition 1 to 5 in
			' InitializeSchema.
			Filter.Add("Application",Application )
			Filter.Add("PermissionCode",PermissionCode )
			Filter.Add("GroupId",GroupId )
			Filter.Add("OrganizationId",OrganizationId )
			Filter.Add("OrganizationUnitId",OrganizationUnitId )
			' The parameterless Fill reads the Filter just built.
			Fill()
		End Sub

			Public Overridable Overloads  Function Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityApplicationPermission) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityApplicationPermission)")
			MyBase.Add(Item)
			' The returned index is Count - 1 after the add, which is the new item's position when
			' the base appends. For example, adding to 3 items gives Count 4 and returns 3.
			Return Count - 1
		End Function

			Public Overridable Overloads  Function Add() As PersonaSecurityApplicationPermission
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			' The new item comes from the base Add() and is returned typed.
			Return MyBase.Add()
		End Function

			Public Overridable Overloads  Sub Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityApplicationPermission)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityApplicationPermission)")
			MyBase.Remove (Item)
		End Sub

	

		''' <summary>
		''' Empty or missing arguments fall back to the list type's full name and a fixed caption.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim sch As New Schema
			' Set name and item caption of the collection
			If Not String.IsNullOrEmpty(strFullName) Then sch.Name = strFullName Else sch.Name = _List.FullName
			If Not String.IsNullOrEmpty(strItemCaption) Then sch.ItemCaption = strItemCaption Else sch.ItemCaption = "Persona Security Application Permission"
			' Set object-level attributes
			sch.TableName = "PSM_APPLICATION_PERMISSION"
			sch.UsePrimarySearchGroup = true 
			sch.DatabaseObjectType = DatabaseObjectTypeEnum.Table 
			Dim prop As StringValuePropertyInfo
			prop = New StringValuePropertyInfo
			With prop
				.Name = "Application"
				.ColumnName = "APPLICATION"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value 
				.Caption = "Application"
				.IsValueType = true 
				' Application is the first of five key columns; GroupId at position 3 follows
				' PermissionCode at position 2, and the two organization columns take positions 4
				' and 5.
				.KeyPosition = 1 
				.IsNumberGeneratedUpfront = false 
				.Unicode = false 
				.TypeRef = "APPLICATION_CODE_MEDIUM"  
				.AccessModifier = AccessModifiers.Public  
				.MinLength = 0 
				' String limits run from 0 to MaxLength characters, here 12; the other string
				' columns use 24, 30, 20 and 8.
				.MaxLength = 12 
				.Capitalization = CapitalizationRuleEnum.NoChange
			End With
			sch.Add(prop)
			 prop = New StringValuePropertyInfo
			With prop
				.Name = "PermissionCode"
				.ColumnName = "PERMISSION_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value 
				.Caption = "Permission Code"
				.IsValueType = true 
				.KeyPosition = 2 
				.IsNumberGeneratedUpfront = false 
				.Unicode = false 
				.TypeRef = "CODE_CODE"  
				.AccessModifier = AccessModifiers.Public  
				.MinLength = 0 
				.MaxLength = 24 
				.Capitalization = CapitalizationRuleEnum.NoChange
			End With
			sch.Add(prop)
			 prop = New StringValuePropertyInfo
			With prop
				.Name = "GroupId"
				.ColumnName = "GROUP_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value 
				.Caption = "Group Id"
				.IsValueType = true 
				.KeyPosition = 3 
				.IsNumberGeneratedUpfront = false 
				.Unicode = false 
				.TypeRef = "GROUP_CODE"  
				.AccessModifier = AccessModifiers.Public  
				.MinLength = 0 
				.MaxLength = 30 
				.Capitalization = CapitalizationRuleEnum.NoChange
			End With
			sch.Add(prop)
			 prop = New StringValuePropertyInfo
			With prop
				' AddedBy and the other audit columns carry no KeyPosition, so they are outside
				' the key.
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value 
				.Caption = "Added By"
				.IsValueType = true 
				.IsNumberGeneratedUpfront = false 
				.Unicode = false 
				.TypeRef = "USER_ID"  
				.AccessModifier = AccessModifiers.Public  
				.MinLength = 0 
				.MaxLength = 20 
				.Capitalization = CapitalizationRuleEnum.NoChange
			End With
			sch.Add(prop)
			Dim dtprop As DateValuePropertyInfo
			dtprop = New DateValuePropertyInfo
			With dtprop
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value 
				.Caption = "Added On"
				.IsValueType = true 
				.IsNumberGeneratedUpfront = false 
				.Unicode = false 
				.TypeRef = "datetime"  
				.AccessModifier = AccessModifiers.Public  
				' The default is taken from App once, when the schema is built, and .Date drops
				' the time part. ChangedOn below has no default.
				.DefaultValue = App.ServerDateTime.Date 
			End With
			sch.Add(dtprop)
			 prop = New StringValuePropertyInfo
			With prop
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value 
				.Caption = "Changed By"
				.IsValueType = true 
				.IsNumberGeneratedUpfront = false 
				.Unicode = false 
				.TypeRef = "USER_ID"  
				.AccessModifier = AccessModifiers.Public  
				.MinLength = 0 
				.MaxLength = 20 
				.Capitalization = CapitalizationRuleEnum.NoChange
			End With
			sch.Add(prop)
			dtprop = New DateValuePropertyInfo
			With dtprop
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value 
				.Caption = "Changed On"
				.IsValueType = true 
				.IsNumberGeneratedUpfront = false 
				.Unicode = false 
				.TypeRef = "datetime"  
				.AccessModifier = AccessModifiers.Public  
			End With
			sch.Add(dtprop)
			Dim lprop As LongValuePropertyInfo
			lprop = New LongValuePropertyInfo
			With lprop
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value 
				.Caption = "Concurrency Id"
				.IsValueType = true 
				.IsNumberGeneratedUpfront = false 
				.Unicode = false 
				.TypeRef = "CONCURRENCY_ID"  
				.AccessModifier = AccessModifiers.Public  
				' ConcurrencyId starts at 0 and may range from 0 up to 999999999999, which is
				' twelve nines.
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			sch.Add(lprop)
			 prop = New StringValuePropertyInfo
			With prop
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value 
				.Caption = "Organization Id"
				.IsValueType = true 
				.KeyPosition = 4 
				.IsNumberGeneratedUpfront = false 
				.Unicode = false 
				.TypeRef = "ORG"  
				.AccessModifier = AccessModifiers.Public  
				' Both organization key columns default to "STARTUP" and allow at most 8
				' characters.
				.DefaultValue = "STARTUP"
				.MinLength = 0 
				.MaxLength = 8 
				.Capitalization = CapitalizationRuleEnum.NoChange
			End With
			sch.Add(prop)
			 prop = New StringValuePropertyInfo
			With prop
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value 
				.Caption = "Organization Unit Id"
				.IsValueType = true 
				.KeyPosition = 5 
				.IsNumberGeneratedUpfront = false 
				.Unicode = false 
				.TypeRef = "ORG"  
				.AccessModifier = AccessModifiers.Public  
				.DefaultValue = "STARTUP"
				.MinLength = 0 
				.MaxLength = 8 
				.Capitalization = CapitalizationRuleEnum.NoChange
			End With
			sch.Add(prop)
			' The schema only takes effect once it is added to Schemas, after every property has
			' been added to it.
			Schemas.Add(sch)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

	
        ''' <summary>
        ''' This shared method lets binding code get item properties without an instance.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' The lookup runs on the implementation type that App maps the item interface to, not
            ' on the interface itself.
            Dim itemType As Type = App.GetAPITypeForInterface(GetType(PersonaSecurityApplicationPermission))
            ' The search covers public static methods, inherited ones included through
            ' FlattenHierarchy.
            Dim method As Reflection.MethodInfo = itemType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy + Reflection.BindingFlags.Public + Reflection.BindingFlags.Static)
            If method Is Nothing Then
                ' When the item type has no such method, the standard TypeDescriptor properties of
                ' that type are used.
                Return TypeDescriptor.GetProperties(itemType)
            Else
                ' The method is static and takes no arguments, so both the target and the argument
                ' list are Nothing.
                Return method.Invoke(Nothing, Nothing)
            End If
        End Function

 	End Class
End Namespace
