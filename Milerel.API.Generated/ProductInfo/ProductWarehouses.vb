' Declares a bindable, serializable collection of ProductWarehouse items over the
' PRODUCT_WAREHOUSE table, built on the shared BusinessObjectCollection base. InitializeClass
' records the list and item types, and InitializeSchema describes each column: its property name,
' caption, type, length, default and key position. Typed members (indexer, Find, FindAll, Expand,
' Add, Remove) forward to the base class and return ProductWarehouse or ProductWarehouses instead
' of base types. The Fill overload resets the collection's Filter, sets the three key columns and
' then loads rows. The shared PropertyDescriptors method gives data-binding code the item's
' property descriptors without needing an instance.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ProductInfo

	''' <summary>
	''' Collection of ProductWarehouses
	''' </summary>
	''' <remarks>
	'''   This is an auto-generated class based on the BizObject Repository.
	'''   <para>Do not change the contents of this class, as the class will get overwritten next time class generation is done.</para>
	''' </remarks>
	<Global.System.Serializable(), Global.System.ComponentModel.DescriptionAttribute("ProductWarehouses"), Global.System.ComponentModel.Bindable(True), Global.System.ComponentModel.ListBindable(True)>
	Public Class ProductWarehouses
		Inherits Milerel.API.Core.BusinessObjectCollection

		''' <summary>
		''' One logger is shared by every instance; the messages that take BusinessContext carry
		''' that context along with the text.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Default constructor
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Constructor needed to set the SecurityPrincipal and Security Credentials for this collection
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.new (UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Constructor needed to set the Parent object
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.new (Name, ParentObject)
		End Sub

		''' <summary>
		''' Constructor needed for Deserializing (when the object travels over the wire)
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			' Used when an instance is rebuilt from a serialization stream; the base constructor
			' restores the state from info.
			MyBase.new (info, context)
		End Sub

		''' <summary>
		''' Overriding this since we need to specify the Collection for Sub Objects
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' The default name is applied only when no name was set earlier, for example through
			' the (Name, ParentObject) constructor, so a given name is kept.
			If Name.Length = 0 Then
				Name = "ProductWarehouses"
			End If

			' _List and _Item hold the declared collection and item types; _ListType and _ItemType
			' hold whatever App.GetAPITypeForInterface resolves for them. InitializeSchema uses
			' _List.FullName as its default schema name, so it relies on _List being set here.
			MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
			_List = GetType(Global.Milerel.API.Generated.ProductInfo.ProductWarehouses)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(Global.Milerel.API.Generated.ProductInfo.ProductWarehouse)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Indexer that returns the ProductWarehouse object at the given index
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As Global.Milerel.API.Generated.ProductInfo.ProductWarehouse
			Get
				' Out-of-range indexes return Nothing instead of throwing; with Count = 3, index 3
				' or -1 gives Nothing and index 2 gives the last item. Both comparisons are always
				' evaluated because And does not short-circuit.
				If (nIndex >= 0 And nIndex < Count) Then
					Return DirectCast(MyBase.Item(nIndex), Global.Milerel.API.Generated.ProductInfo.ProductWarehouse)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Find the first ProductWarehouse in the collection that matches the given condition
		''' </summary>
		''' <param name="Match">Condition to be applied</param>
		Public Shadows Function Find(ByVal Match As Predicate(Of Global.Milerel.API.Generated.ProductInfo.ProductWarehouse)) As Global.Milerel.API.Generated.ProductInfo.ProductWarehouse
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductWarehouse))")
			' The null check comes before Expand, so a missing predicate fails at once with the
			' parameter name and no collection is built.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' Each element is cast with DirectCast, so an element that is not a ProductWarehouse
			' raises InvalidCastException. The query is lazy: it stops at the first match and
			' returns Nothing when none match or the collection is empty.
			Dim BizObject As Global.Milerel.API.Generated.ProductInfo.ProductWarehouses = Expand()
			Return BizObject.Select(Function(obj) DirectCast(obj, Global.Milerel.API.Generated.ProductInfo.ProductWarehouse)) _
						.Where(Function(obj) Match(obj)) _
						.FirstOrDefault()
		End Function

		''' <summary>
		''' Find all ProductWarehouses in the collection that match the given condition
		''' </summary>
		''' <param name="Match">Condition to be applied</param>
		Public Shadows Function FindAll(ByVal Match As Predicate(Of Global.Milerel.API.Generated.ProductInfo.ProductWarehouse)) As List(Of Global.Milerel.API.Generated.ProductInfo.ProductWarehouse)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductWarehouse))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' Unlike Find, this walks every element and always returns a new List, which is empty
			' rather than Nothing when nothing matches. Removing items from that list does not
			' change this collection.
			Dim BizObject As Global.Milerel.API.Generated.ProductInfo.ProductWarehouses = Expand()
			Return BizObject.Select(Function(obj) DirectCast(obj, Global.Milerel.API.Generated.ProductInfo.ProductWarehouse)) _
						.Where(Function(obj) Match(obj)) _
						.ToList()
		End Function

		''' <summary>
		''' Returns a BO for the currently contained items. Typically used when you want
		''' the StatusFlag of ALL items to be changed
		''' </summary>
		Public Shadows Function Expand() As Global.Milerel.API.Generated.ProductInfo.ProductWarehouses
			' Shadows hides the base Expand so that callers get the result typed as
			' ProductWarehouses. The base call does the work.
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return MyBase.Expand()
		End Function

		''' <summary>
		''' Same as Expand(), but the base call is given newFilter to apply.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As Global.Milerel.API.Generated.ProductInfo.ProductWarehouses
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function

		''' <summary>
		''' Passes both newFilter and the append flag on to the base Expand unchanged.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As Global.Milerel.API.Generated.ProductInfo.ProductWarehouses
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function

		''' <summary>
		''' ProductWarehouses doesn't have any properties that are available for reverse filtering. Therefore this fill method is available.
		''' </summary>
		Public Overridable Overloads Sub Fill(OrganizationId As String, OrganizationUnitId As String, WarehouseId As String)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal WarehouseId As String)")
			' Reset comes first so that criteria left from an earlier fill do not combine with the
			' new ones. The three names added next are the properties given KeyPosition 1, 2 and 3
			' in InitializeSchema, so the filter covers the whole key.
			Filter.Reset()
			Filter.Add("OrganizationId", OrganizationId)
			Filter.Add("OrganizationUnitId", OrganizationUnitId)
			Filter.Add("WarehouseId", WarehouseId)
			' The parameterless base Fill then loads rows using the filter set up above.
			Fill()
		End Sub

		Public Shadows Overridable Function Add(ByVal Item As Global.Milerel.API.Generated.ProductInfo.ProductWarehouse) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductWarehouse)")
			' The index is reported as Count - 1, the last position after the base Add. If the
			' collection held 2 items before the call, it returns 2.
			MyBase.Add(Item)
			Return Count - 1
		End Function

		''' <summary>
		''' Add a new ProductWarehouse to the collection
		''' </summary>
		Public Shadows Overridable Function Add() As Global.Milerel.API.Generated.ProductInfo.ProductWarehouse
			_logger.Debug(BusinessContext, "Executing Add()")
			' Takes no argument: the base Add supplies the new item, which is returned to the
			' caller as a ProductWarehouse.
			Return MyBase.Add
		End Function

		''' <summary>
		''' Remove the given ProductWarehouse from the collection
		''' </summary>
		Public Shadows Overridable Sub Remove(ByVal Item As Global.Milerel.API.Generated.ProductInfo.ProductWarehouse)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductWarehouse)")
			' Forwards to the base Remove; only the parameter type is narrowed to
			' ProductWarehouse.
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Initialize the various properties of the Schema for ProductWarehouse
		''' </summary>
		''' <remarks>
		'''   This is an auto-generated method based on the Biz Object Repository.
		'''   <para>Do not change the contents of this method, as it will get overwritten next time class generation is done.</para>
		''' </remarks>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			' The schema is filled in completely and registered with MyBase.Schemas only at the
			' end.
			Dim objSchema As New Schema

			' An empty or Nothing strFullName falls back to the collection type's full name, taken
			' from _List.
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If

			' The same fallback for the caption: with no argument the caption is "Product
			' Warehouse".
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Product Warehouse"
			End If

			' UsePrimarySearchGroup is turned on, and the object is marked as a table rather than
			' another kind of database object.
			objSchema.TableName = "PRODUCT_WAREHOUSE"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Table
			' Each PropertyInfo maps a property Name to a ColumnName and sets its caption, type,
			' TypeRef and options. ActiveFlag uses the YES_NO type and defaults to True.
			Dim ActiveFlag As New BooleanValuePropertyInfo() _
				 With {.Name = "ActiveFlag", _
						.ColumnName = "Active_Flag", _
						.Type = GetType(System.Boolean), _
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
						.Caption = "Active", _
						.IsValueType = True, _
						.IsNumberGeneratedUpfront = False, _
						.Unicode = False, _
						.TypeRef = "YES_NO", _
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
						.DefaultValue = True}

			objSchema.Add(ActiveFlag)

			' AddedBy is required and limited to 20 characters, the same limit as ChangedBy. Both
			' use the USER_ID type.
			Dim AddedBy As New StringValuePropertyInfo() _
				 With {.Name = "AddedBy", _
						.ColumnName = "ADDOPER", _
						.Type = GetType(System.String), _
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
						.Caption = "Added by", _
						.IsValueType = True, _
						.IsRequired = True, _
						.IsNumberGeneratedUpfront = False, _
						.Unicode = False, _
						.TypeRef = "USER_ID", _
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
						.MaxLength = 20}

			objSchema.Add(AddedBy)

			' AddedOn and ChangedOn have no IsRequired or DefaultValue, unlike AddedBy.
			Dim AddedOn As New DateValuePropertyInfo() _
				 With {.Name = "AddedOn", _
						.ColumnName = "ADDDATE", _
						.Type = GetType(System.DateTime), _
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
						.Caption = "Added on", _
						.IsValueType = True, _
						.IsNumberGeneratedUpfront = False, _
						.Unicode = False, _
						.TypeRef = "datetime", _
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}

			objSchema.Add(AddedOn)

			Dim ChangedBy As New StringValuePropertyInfo() _
				 With {.Name = "ChangedBy", _
						.ColumnName = "MODOPER", _
						.Type = GetType(System.String), _
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
						.Caption = "Modified by", _
						.IsValueType = True, _
						.IsNumberGeneratedUpfront = False, _
						.Unicode = False, _
						.TypeRef = "USER_ID", _
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
						.MaxLength = 20}

			objSchema.Add(ChangedBy)

			Dim ChangedOn As New DateValuePropertyInfo() _
				 With {.Name = "ChangedOn", _
						.ColumnName = "MODDATE", _
						.Type = GetType(System.DateTime), _
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
						.Caption = "Modified on", _
						.IsValueType = True, _
						.IsNumberGeneratedUpfront = False, _
						.Unicode = False, _
						.TypeRef = "datetime", _
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}

			objSchema.Add(ChangedOn)

			' The allowed range is 0 to 999999999999, a twelve-digit maximum that fits easily in
			' the Int64 type declared here.
			Dim ConcurrencyId As New LongValuePropertyInfo() _
				 With {.Name = "ConcurrencyId", _
						.ColumnName = "CONCURRENCY_ID", _
						.Type = GetType(System.Int64), _
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
						.Caption = "Concurrency ID", _
						.IsValueType = True, _
						.IsNumberGeneratedUpfront = False, _
						.Unicode = False, _
						.TypeRef = "CONCURRENCY_ID", _
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
						.MinValue = 0, _
						.MaxValue = 999999999999}

			objSchema.Add(ConcurrencyId)

			' KeyPosition 1 makes OrganizationId the first part of the composite key;
			' OrganizationUnitId and WarehouseId follow at positions 2 and 3. Both organization
			' parts are required and limited to 8 characters.
			Dim OrganizationId As New StringValuePropertyInfo() _
				 With {.Name = "OrganizationId", _
						.ColumnName = "ORG_ID", _
						.Type = GetType(System.String), _
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
						.Caption = "Organization", _
						.IsValueType = True, _
						.IsRequired = True, _
						.KeyPosition = 1, _
						.IsNumberGeneratedUpfront = False, _
						.Unicode = False, _
						.TypeRef = "ORG", _
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
						.MaxLength = 8}

			objSchema.Add(OrganizationId)

			Dim OrganizationUnitId As New StringValuePropertyInfo() _
				 With {.Name = "OrganizationUnitId", _
						.ColumnName = "ORG_UNIT_ID", _
						.Type = GetType(System.String), _
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
						.Caption = "Org Unit", _
						.IsValueType = True, _
						.IsRequired = True, _
						.KeyPosition = 2, _
						.IsNumberGeneratedUpfront = False, _
						.Unicode = False, _
						.TypeRef = "ORG", _
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
						.MaxLength = 8}

			objSchema.Add(OrganizationUnitId)

			' PosFlag defaults to False, while ActiveFlag and ValidateBinsFlag default to True.
			' Only PosFlag of the three is marked for advanced search.
			Dim PosFlag As New BooleanValuePropertyInfo() _
				 With {.Name = "PosFlag", _
						.ColumnName = "POS_FLAG", _
						.Type = GetType(System.Boolean), _
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
						.Caption = "POS", _
						.IsValueType = True, _
						.IsAvailableforAdvancedSearch = True, _
						.IsNumberGeneratedUpfront = False, _
						.Unicode = False, _
						.TypeRef = "YES_NO", _
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
						.DefaultValue = False}

			objSchema.Add(PosFlag)

			' PostalCode is required, limited to 15 characters and available for advanced search.
			Dim PostalCode As New StringValuePropertyInfo() _
				 With {.Name = "PostalCode", _
						.ColumnName = "POSTAL_CODE", _
						.Type = GetType(System.String), _
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
						.Caption = "Postal Code", _
						.IsValueType = True, _
						.IsRequired = True, _
						.IsAvailableforAdvancedSearch = True, _
						.IsNumberGeneratedUpfront = False, _
						.Unicode = False, _
						.TypeRef = "POSTAL_CODE", _
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
						.MaxLength = 15}

			objSchema.Add(PostalCode)

			Dim ValidateBinsFlag As New BooleanValuePropertyInfo() _
				 With {.Name = "ValidateBinsFlag", _
						.ColumnName = "VALIDATE_BINS_FLAG", _
						.Type = GetType(System.Boolean), _
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
						.Caption = "Validate Bins", _
						.IsValueType = True, _
						.IsNumberGeneratedUpfront = False, _
						.Unicode = False, _
						.TypeRef = "YES_NO", _
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
						.DefaultValue = True}

			objSchema.Add(ValidateBinsFlag)

			' The description allows up to 255 characters and is optional, while WarehouseName
			' below is required and capped at 50.
			Dim WarehouseDescription As New StringValuePropertyInfo() _
				 With {.Name = "WarehouseDescription", _
						.ColumnName = "WAREHOUSE_DESCRIPTION", _
						.Type = GetType(System.String), _
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
						.Caption = "Description", _
						.IsValueType = True, _
						.IsAvailableforAdvancedSearch = True, _
						.IsNumberGeneratedUpfront = False, _
						.Unicode = False, _
						.TypeRef = "LONG_DESCRIPTION", _
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
						.MaxLength = 255}

			objSchema.Add(WarehouseDescription)

			' WarehouseId is the third key part, is required and is searchable. It sets no
			' MaxLength and uses the varchar type.
			Dim WarehouseId As New StringValuePropertyInfo() _
				 With {.Name = "WarehouseId", _
						.ColumnName = "WAREHOUSE_ID", _
						.Type = GetType(System.String), _
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
						.Caption = "Warehouse", _
						.IsValueType = True, _
						.IsRequired = True, _
						.KeyPosition = 3, _
						.IsAvailableforAdvancedSearch = True, _
						.IsNumberGeneratedUpfront = False, _
						.Unicode = False, _
						.TypeRef = "varchar", _
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}

			objSchema.Add(WarehouseId)

			Dim WarehouseName As New StringValuePropertyInfo() _
				 With {.Name = "WarehouseName", _
						.ColumnName = "WAREHOUSE_NAME", _
						.Type = GetType(System.String), _
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
						.Caption = "Warehouse Name", _
						.IsValueType = True, _
						.IsRequired = True, _
						.IsAvailableforAdvancedSearch = True, _
						.IsNumberGeneratedUpfront = False, _
						.Unicode = False, _
						.TypeRef = "MEDIUM_DESCRIPTION", _
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
						.MaxLength = 50}

			objSchema.Add(WarehouseName)

			' CountryCode is the only Code-type property. Its values come from the compiled lookup
			' "AppCountryLookup", and it defaults to "USA".
			Dim CountryCode As New CodePropertyInfo() _
					  With {.LookupType = Core.LookupEnums.LookupConfigType.Compiled, _
				 .LookupName = "AppCountryLookup", _
				 .Name = "CountryCode", _
				 .ColumnName = "COUNTRY_CODE", _
				 .Type = GetType(System.String), _
				 .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code, _
				 .Caption = "Country", _
				 .IsValueType = True, _
				 .IsAvailableforAdvancedSearch = True, _
				 .Unicode = False, _
				 .TypeRef = "CODE_CODE", _
				 .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
				 .DefaultValue = "USA"}

			objSchema.Add(CountryCode)
			' The schema is added to the base class's Schemas only here, after all columns have
			' been added.
			MyBase.Schemas.Add(objSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' We need to define a static method to call the private PropertyAttributes
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim mi As System.Reflection.MethodInfo
			' The item type is resolved through App.GetAPITypeForInterface, the same lookup
			' InitializeClass uses for _ItemType. FlattenHierarchy with Static and Public lets the
			' search also find a public static PropertyDescriptors inherited from a base of that
			' type.
			Dim t As Type = App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.ProductInfo.ProductWarehouse))
			mi = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static)

			' If such a method exists, it is invoked with no instance and no arguments, and its
			' Object result is returned as the collection. Otherwise the descriptors come from
			' TypeDescriptor.GetProperties for the same type.
			If mi IsNot Nothing Then
				Return mi.Invoke(Nothing, Nothing)
			Else
				Return System.ComponentModel.TypeDescriptor.GetProperties(t)
			End If
		End Function
	End Class
End Namespace
