' Provides a typed collection of CustomerActivityProduct items on top of BusinessObjectCollection,
' pairing each interface type with the API type that [Global].App resolves for it. InitializeClass
' records the list and item types, and InitializeSchema maps item properties to columns of
' CUS_ACTIVITY_PRODUCT, with a two-part key of CustomerActivityId and ProductId.
' Fill(CustomerActivityId, ProductId) puts that same key pair into the collection's Filter before
' loading. Find and FindAll apply a predicate to the collection returned by Expand, not to the
' list as it stands.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace CustomerInfo

	<Serializable, Description("CustomerActivityProducts")> _
	<Bindable(True)> _
	<ComponentModel.ListBindable(True)> _
	Public Class CustomerActivityProducts
		Inherits BusinessObjectCollection
		''' <summary>
		''' Shared by every instance of the class, so all instances log through one logger.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()

		End Sub

		Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)

		End Sub

		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)

		End Sub

		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' A name that is already non-empty is kept, and only an empty name gets the default. _List
		''' and _Item hold the interface types, while _ListType and _ItemType hold whatever API
		''' types [Global].App maps them to.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			If Me.Name.Length = 0 Then Me.Name = "CustomerActivityProducts"
			Me.MilerelNamespace = NamespaceEnum.MilerelEnterprise

			Me._List = GetType(CustomerActivityProducts)
			Me._ListType = [Global].App.GetAPITypeForInterface(_List)

			Me._Item = GetType(CustomerActivityProduct)
			Me._ItemType = [Global].App.GetAPITypeForInterface(_Item)

			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' An index outside 0 to Count-1 gives Nothing instead of throwing. With Count = 3, index 3
		''' or index -1 returns Nothing.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerActivityProduct
			Get
				If (nIndex >= 0) And (nIndex < Me.Count) Then
					Return DirectCast(MyBase.Item(nIndex), CustomerActivityProduct)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' A Nothing predicate throws ArgumentNullException. Otherwise this returns the first
		''' expanded item that matches, or Nothing when none does. CType throws if an expanded
		''' element cannot convert to CustomerActivityProduct.
		''' </summary>
		Public Shadows Function Find(Match As Predicate(Of CustomerActivityProduct)) As CustomerActivityProduct
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerActivityProduct))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			Return Me.Expand().Select(Function(obj) CType(obj, CustomerActivityProduct)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Gives a new List that is empty, not Nothing, when no item matches. Adding to or removing
		''' from it does not change this collection.
		''' </summary>
		Public Shadows Function FindAll(Match As Predicate(Of CustomerActivityProduct)) As List(Of CustomerActivityProduct)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerActivityProduct))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			Return Me.Expand().Select(Function(obj) CType(obj, CustomerActivityProduct)).Where(Function(obj) Match(obj)).ToList()
		End Function

		''' <summary>
		''' The three Expand overloads only log and hand off to the base class. They narrow the
		''' declared return type to CustomerActivityProducts so that callers and Find/FindAll get
		''' the typed collection.
		''' </summary>
		Public Shadows Function Expand() As CustomerActivityProducts
			_logger.Debug(Me.BusinessContext, "Executing Expand()")

			Return MyBase.Expand()
		End Function

		Public Shadows Function Expand(newFilter As Filter) As CustomerActivityProducts
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

			Return MyBase.Expand(newFilter)
		End Function

		Public Shadows Function Expand(newFilter As Filter, append As Boolean) As CustomerActivityProducts
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			Return MyBase.Expand(newFilter, append)
		End Function

        ''' <summary>
        ''' Reset runs first so that conditions from earlier calls don't combine with the new ones.
        ''' Fill(5, 12) leaves the filter as CustomerActivityId = 5 and ProductId = 12, and then the
        ''' parameterless Fill loads with it.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CustomerActivityId As Long, ByVal ProductId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerActivityId As Long,ByVal ProductId As Long)")
            Me.Filter.Reset()
            
            Me.Filter.Add("CustomerActivityId", CustomerActivityId)
            
            Me.Filter.Add("ProductId", ProductId)
            
            Me.Fill()
        End Sub

		''' <summary>
		''' The returned index is Count - 1 after the base Add. With 2 items, adding one makes Count
		''' 3 and returns 2, which is correct only if the base Add appends at the end.
		''' </summary>
		Public Overridable Function Add(ByVal Item As CustomerInfo.CustomerActivityProduct) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerActivityProduct)")

			MyBase.Add(Item)

			Return Me.Count - 1
		End Function

		''' <summary>
		''' Hands back the item that the base class creates, typed as CustomerActivityProduct.
		''' </summary>
		Public Overridable Function Add() As CustomerActivityProduct
			_logger.Debug(Me.BusinessContext, "Executing Add()")

			Return MyBase.Add()
		End Function


		Public Overridable Sub Remove(ByVal Item As CustomerInfo.CustomerActivityProduct)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerActivityProduct)")

			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Arguments that are Nothing or empty fall back to defaults: the list type's full name and
		''' the caption "Customer Activity Product".
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")

			Dim schema As API.Core.Schema = New API.Core.Schema()

			If Not String.IsNullOrEmpty(strFullName) Then
				schema.Name = strFullName
			Else
				schema.Name = Me._List.FullName
			End If

			If Not String.IsNullOrEmpty(strItemCaption) Then
				schema.ItemCaption = strItemCaption
			Else
				schema.ItemCaption = "Customer Activity Product"
			End If

			' Every property that has a ColumnName below maps to a column of this table.
			schema.TableName = "CUS_ACTIVITY_PRODUCT"
			schema.UsePrimarySearchGroup = True

			schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' Key part 1 is read-only on update, so the key can't be changed once saved. It
			' accepts 1 through 999999999999.
			Dim _CustomerActivityId As New LongValuePropertyInfo()
			With _CustomerActivityId
				.Name = "CustomerActivityId"
				.ColumnName = "CUS_ACTIVITY_ID"
				.Type = GetType (Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Customer Activity Id"
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = True
				.Unicode = False
   				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 1	
				.MaxValue = 999999999999	
				
			End With
			schema.Add(_CustomerActivityId)

			' Key part 2 has the same range and update rule. Together with CustomerActivityId it
			' forms the key that Fill filters on.
			Dim _ProductId As New LongValuePropertyInfo()
			With _ProductId
				.Name = "ProductId"
				.ColumnName = "PRODUCT_ID"
				.Type = GetType (Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Product Id"
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = True
				.Unicode = False
   				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 1	
				.MaxValue = 999999999999	
				
			End With
			schema.Add(_ProductId)

			' AddedBy is required and may hold up to 20 characters.
			Dim _AddedBy As New StringValuePropertyInfo()
			With _AddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType (String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
   				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0	
				.MaxLength = 20	
				
			End With
			schema.Add(_AddedBy)

			' The default is read from [Global].App.ServerDateTime once, when the schema is built,
			' so every record created from this schema gets that single value.
			Dim _AddedOn As New DateValuePropertyInfo()
			With _AddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType (DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
   				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
   				.DefaultValue = [Global].App.ServerDateTime
				
			End With
			schema.Add(_AddedOn)

			' ChangedBy and ChangedOn are not marked required, unlike the Added pair.
			Dim _ChangedBy As New StringValuePropertyInfo()
			With _ChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType (String)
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
			schema.Add(_ChangedBy)

			Dim _ChangedOn As New DateValuePropertyInfo()
			With _ChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType (DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
   				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
				
			End With
			schema.Add(_ChangedOn)

			' ConcurrencyId starts at 0 and is required, so its minimum is 0 rather than the 1
			' used for the key columns.
			Dim _ConcurrencyId As New LongValuePropertyInfo()
			With _ConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType (Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
   				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
   				.DefaultValue = 0
				.MinValue = 0			
				.MaxValue = 999999999999			
				
			End With
			schema.Add(_ConcurrencyId)

			' ProductName has no ColumnName, so it is the only property here not tied to a column
			' of the table.
			Dim _ProductName As New StringValuePropertyInfo()
			With _ProductName
				.Name = "ProductName"
				.Type = GetType (String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Product"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
				
			End With
			schema.Add(_ProductName)

			' The schema becomes usable only after it is added to Schemas.
			Me.Schemas.Add(schema)

			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Uses a public static PropertyDescriptors method on the resolved item type, inherited
		''' ones included because of FlattenHierarchy. If there is no such method, it falls back to
		''' TypeDescriptor.GetProperties on that type. Invoke passes no target and no arguments, so
		''' this works only for a static method with no parameters.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim attributeType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerActivityProduct))
			Dim mi As Reflection.MethodInfo = attributeType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
			If mi Is Nothing Then
				Return TypeDescriptor.GetProperties(attributeType)
			Else
				Return mi.Invoke(Nothing, Nothing)
			End If
		End Function

	End Class

End Namespace
