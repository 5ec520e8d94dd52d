' Holds a typed collection of OrderSalesTaxMaster items backed by the ORD_SALES_TAX_MASTER table,
' built on BusinessObjectCollection. InitializeClass records the list and item types and resolves
' the concrete types the application maps them to. InitializeSchema then describes each table
' column and relies on _List having been set first. Find and FindAll call Expand before filtering,
' so they search the items the base expansion returns. Fill(id) replaces whatever the shared
' Filter held with a single key condition before filling.
Imports Milerel.Logging
Imports System.ComponentModel
Imports Milerel.API.Core
Imports TIMSS.Enumerations

Namespace OrderInfo
	
	''' <summary>
	''' Serializable and paired with the deserialization constructor below; the binding attributes
	''' let the collection be used as a data-binding list source.
	''' </summary>
	<Serializable>
		<Description("OrderSalesTaxMasters")> _
		<Bindable(True)> _
		<ComponentModel.ListBindable(True)> _
		Public Class OrderSalesTaxMasters
		  Inherits Milerel.API.Core.BusinessObjectCollection
		
		''' <summary>
		''' One shared logger for every instance; the Debug calls mark entry to and exit from each
		''' member.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	  
		'Default Constructor
		Public Sub New()
			MyBase.New()
		End Sub
		
		'Constructor attaching the user and organization of the collection.
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		
		'Constructor attaching the collection to its parent object
		Public Sub New(Name As String, ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		'Deserialization constructor
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		'Initialize the collection name, the namespace and the list and item types.
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' Only an empty name is replaced, so a name supplied through the (Name, ParentObject)
			' constructor is kept.
			If (Name.Length = 0) Then Name = "OrderSalesTaxMasters"
			MilerelNamespace = NamespaceEnum.OrderInfo
			' _List and _Item keep the declared types, while _ListType and _ItemType hold the
			' types that GetAPITypeForInterface maps them to.
			_List = GetType(OrderSalesTaxMasters)
            _ListType = [Global].App.GetAPITypeForInterface(_List)

			_Item = GetType(OrderSalesTaxMaster)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub
		
		'Index of the list of OrderSalesTaxMasters collection
		Default Public Shadows ReadOnly Property Item(nIndex As Integer) As OrderSalesTaxMaster
			Get
				' An out-of-range index returns Nothing instead of throwing: with Count = 3,
				' indexes 0 to 2 return items, while 3 or -1 return Nothing.
				If ((nIndex >= 0) And (nIndex < Count())) Then
					Item = MyBase.Item(nIndex)
				Else
					Item = Nothing
				End If
			End Get
		End Property

		'Lookup a single OrderSalesTaxMaster
		Public Shadows Function Find(Match As Predicate(Of OrderSalesTaxMaster)) As OrderSalesTaxMaster
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderSalesTaxMaster))")
			' A null predicate is rejected before any expansion work is done.
			If (Match Is Nothing) Then Throw new ArgumentNullException("Match")
			' Expands the collection, casts each item with DirectCast (a non-OrderSalesTaxMaster
			' item throws InvalidCastException), and returns the first match, or Nothing if none
			' matches.
			Find = Expand().Select(Function(obj) DirectCast(obj, OrderSalesTaxMaster)).Where(Function(item) Match(item)).FirstOrDefault()
		End Function

		'Lookup list of SaleTaxMasters based on the matching condition
		Public Shadows Function FindAll(Match As Predicate(Of OrderSalesTaxMaster)) As List(Of OrderSalesTaxMaster)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderSalesTaxMaster))")
			If (Match Is Nothing) Then Throw new ArgumentNullException("Match")
			' Same pipeline as Find, but every match is kept in collection order; no matches gives
			' an empty list, not Nothing.
			FindAll = Expand().Select(Function(obj) DirectCast(obj, OrderSalesTaxMaster)).Where(Function(item) Match(item)).ToList()
		End Function

		'Retrieve the list of object according to the business rule process
		Public Shadows Function Expand() As OrderSalesTaxMasters
			_logger.Debug(BusinessContext, "Executing Expand()")
			' Shadows the base Expand only to return the typed collection; the retrieval itself is
			' done by the base class.
			Expand = MyBase.Expand()
		End Function
		
		'retrieve the list of object based on the filter
		Public Shadows Function Expand(newFilter As Filter) As OrderSalesTaxMasters
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Expand = MyBase.Expand(newFilter)
		End Function
		
		'Expand using provided filter. If append is true the filter will be applied to the exisiting items. If append is false, the collection will be cleared when the filtered items are retrieved
		Public Shadows Function Expand(newFilter As Filter, append As Boolean) As OrderSalesTaxMasters
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Expand = MyBase.Expand(newFilter, append)
		End Function
		
		'Expand only the object with matching order sale tax master id
		Public Overridable Overloads Sub Fill(OrderSalesTaxMasterId As Long)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal OrderSalesTaxMasterId As Long)")
			' Reset clears earlier conditions, so the fill is limited to the requested key alone
			' rather than adding to whatever the Filter already held.
			Filter.Reset()
			Filter.Add("OrderSalesTaxMasterId", OrderSalesTaxMasterId)
			' The parameterless base Fill runs with the Filter that was just set up.
			Fill()
		End Sub
		
		'insert the OrderSalesTaxMaster's object into the list
		Public Overridable Shadows Function Add(Item As OrderSalesTaxMaster) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderSalesTaxMaster)")
			MyBase.Add(Item)
			' The returned index is Count - 1 after the base Add, which is the last position:
			' adding to a list that held 4 items returns 4.
			Add = Count() - 1
		End Function
		
		'insert a new OrderSaleTaxMaster into the list
		Public Overridable Shadows Function Add() As OrderSalesTaxMaster
			_logger.Debug(BusinessContext, "Executing Add()")
			' The base class creates the new item, and it is returned as OrderSalesTaxMaster.
			Add = MyBase.Add()
		End Function
		
		'remove the existing object from the list
		Public Overridable Shadows Sub Remove(Item As OrderSalesTaxMaster)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderSalesTaxMaster)")
			MyBase.Remove(Item)
		End Sub
		
		'Initialize the property information into the schema collection, including property/type/caption
		'of each column of the OrderSalesTaxMaster table.
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			' A new Schema is built on every call and is only registered in Schemas at the end,
			' after every column has been added.
			Dim sch As New Milerel.API.Core.Schema

			' Caller-supplied values win; an empty or Nothing name falls back to the full name of
			' _List, which InitializeClass sets.
			If (Not String.IsNullOrEmpty(strFullName)) Then
				sch.Name = strFullName
			Else
				sch.Name = _List.FullName
			End If

			If (Not String.IsNullOrEmpty(strItemCaption)) Then
				sch.ItemCaption = strItemCaption
			Else
				sch.ItemCaption = "Order Sales Tax Master"
			End If

			' Maps the schema to a table rather than another database object type, and turns on
			' the primary search group.
			sch.TableName = "ORD_SALES_TAX_MASTER"
			sch.UsePrimarySearchGroup = True
			sch.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' The four audit columns follow. Of these, only AddedBy is marked required; the two
			' user columns allow 0 to 20 characters.
			Dim piAddedBy As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With piAddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(System.String)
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
			sch.Add(piAddedBy)
				
			Dim piAddedOn As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo()
			With piAddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
			End With
			sch.Add(piAddedOn)
				
			Dim piChangedBy As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With piChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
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
			sch.Add(piChangedBy)
				
			Dim piChangedOn As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo()
			With piChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed On"				
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
			End With
			sch.Add(piChangedOn)
				
			' CompanyNumber, CountryCode and TaxCategoryCode are required and read-only on update,
			' so once a row is inserted they cannot be changed.
			Dim piCompanyNumber As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With piCompanyNumber
				.Name = "CompanyNumber"
				.ColumnName = "COMPANY_NUMBER"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Company"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
			End With
			sch.Add(piCompanyNumber)
				
			' ConcurrencyId is required, and its value is limited to plus or minus 999999999999,
			' that is, twelve digits.
			Dim piConcurrencyId As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo()
			With piConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
				.MinValue = -999999999999L
				.MaxValue = 999999999999L
			End With
			sch.Add(piConcurrencyId)
				
			Dim piCountryCode As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With piCountryCode
				.Name = "CountryCode"
				.ColumnName = "COUNTRY_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Country"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
			End With
			sch.Add(piCountryCode)
				
			' OrderSalesTaxMasterId is the only key column (KeyPosition 1). It is auto-numbered
			' and read-only on update, and it is the column that Fill(OrderSalesTaxMasterId)
			' filters on.
			Dim piOrderSalesTaxMasterId As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo()
			With piOrderSalesTaxMasterId
				.Name = "OrderSalesTaxMasterId"
				.ColumnName = "ORD_SALES_TAX_MASTER_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Order Sales Tax Master Id"
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
				.MinValue = -999999999999L
				.MaxValue = 999999999999L
			End With
			sch.Add(piOrderSalesTaxMasterId)
				
			' The organization and organization unit columns are both required, share the ORG type
			' reference, and allow at most 8 characters each.
			Dim piOrganizationId As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With piOrganizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
			End With
			sch.Add(piOrganizationId)
				
			Dim piOrganizationUnitId As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With piOrganizationUnitId
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(System.String)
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
			sch.Add(piOrganizationUnitId)
				
			' The tax category code allows up to 24 characters, which is more than the other code
			' columns declare.
			Dim piTaxCategoryCode As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With piTaxCategoryCode
				.Name = "TaxCategoryCode"
				.ColumnName = "TAX_CATEGORY_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Tax Category"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			sch.Add(piTaxCategoryCode)
				
			' Registering the schema makes these column definitions available to the collection
			' through Schemas.
			Me.Schemas.Add(sch)
			_logger.Debug("Exiting InitializeSchema")
		End Sub
			
		'retrieve the schema metadata information. Create the property/type/caption information and add it into the PropertyDescriptorCollection
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' Resolves the concrete item type and looks for a public static PropertyDescriptors
			' method on it; FlattenHierarchy also finds one inherited from a base class.
			Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(OrderSalesTaxMaster))
			Dim mi As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
			' When no such method exists, descriptors come from TypeDescriptor reflection over the
			' concrete type; otherwise the static method is invoked with no instance and no
			' arguments.
			If mi Is Nothing Then
				Return TypeDescriptor.GetProperties(t)
			Else
				Return mi.Invoke(Nothing, Nothing)
			End If
			
		End Function
	End Class
	
End Namespace
