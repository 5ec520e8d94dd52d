' Defines a bindable, serializable collection of exhibition booth request business objects and the
' schema that maps their properties to the XBT_BOOTH_REQUEST table. InitializeClass records the
' declared list and item types and resolves the concrete types through [Global].App, and
' InitializeSchema later reads the list type's full name as the default schema name, so that order
' must hold. Find and FindAll expand the collection before applying the predicate, and Fill(id)
' replaces the current filter with a single key condition before loading. The typed Item, Add,
' Remove and Expand members wrap the base collection and cast its results to the booth request
' types.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Linq
Imports System.Runtime.Serialization
Imports Microsoft.VisualBasic
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ExhibitionInfo

	<Serializable()>
	<Description("ExhibitionBoothRequests")>
	<Bindable(True)>
	<ComponentModel.ListBindable(True)>
	Public Class ExhibitionBoothRequests
		Inherits BusinessObjectCollection
		''' <summary>
		''' One shared logger serves every instance; each member writes a Debug entry on entry, and
		''' most of them pass BusinessContext along with it.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		''' <summary>
		''' Creates a new, empty collection of ExhibitionBoothRequest objects.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit identifiers straight to the base
		''' constructor.
		''' </summary>
		Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Passes the name and the parent object straight to the base constructor; the parent is
		''' declared ByRef, as the base signature requires.
		''' </summary>
		Public Sub New(Name As String, ByRef ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
		''' <summary>
		''' Creates a new collection of ExhibitionBoothRequest objects filled with data in a serialized object.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub
		''' <summary>
		''' Initializes the current instance of ExhibitionBoothRequests.
		''' </summary>
		''' <remarks>Use this method to include code that performs initialization tasks.</remarks>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' A name the caller already gave is kept; the type name is the default only when Name
			' is empty.
			If Name.Length = 0 Then
				Name = "ExhibitionBoothRequests"
			End If
			MilerelNamespace = NamespaceEnum.ExhibitionInfo
			' _List and _Item hold the declared types, and _ListType and _ItemType hold whatever
			' types [Global].App returns for them at run time.
			_List = GetType(Generated.ExhibitionInfo.ExhibitionBoothRequests)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(Generated.ExhibitionInfo.ExhibitionBoothRequest)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub
		''' <summary>
		''' Returns a reference to the ExhibitionBoothRequest object stored at a specific position in the collection.
		''' </summary>
		''' <param name="nIndex">The index of the ExhibitionBoothRequest to retrieve.</param>
		''' <value>A ExhibitionBoothRequest object.</value>
		''' <returns>A ExhibitionBoothRequest object.</returns>
		Default Public Overloads ReadOnly Property Item(nIndex As Integer) As ExhibitionBoothRequest
			Get
				' An index outside 0..Count-1 returns Nothing instead of throwing; with three
				' items, indexes 3 and -1 both give Nothing.
				If nIndex >= 0 And nIndex < MyBase.Count Then
					Return CType(MyBase.Item(nIndex), ExhibitionBoothRequest)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		'''   Retrieves the first object that matches specified criteria from the collection.
		''' </summary>
		''' <param name="Match">The condition to search for.</param>
		''' <returns>The ExhibitionBoothRequest object that matches the specified criteria, or a null reference (Nothing in Visual Basic) if no object meets the criteria.</returns>
		Public Function Find(Match As Predicate(Of ExhibitionBoothRequest)) As ExhibitionBoothRequest
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ExhibitionBoothRequest))")
			' A missing predicate is rejected at once rather than failing inside the LINQ query.
			If (Match Is Nothing) Then
				Throw New ArgumentNullException("Match")
			End If
			' The predicate is tested against the expanded collection, not the raw base list, so
			' items that Expand brings in are also searched.
			Dim c As ExhibitionBoothRequests = Me.Expand()
			' FirstOrDefault yields the first match in collection order, or Nothing when no item
			' matches or the collection is empty.
			Return c.Select(Function(obj) CType(obj, ExhibitionBoothRequest)).Where(Function(obj) Match(obj)).FirstOrDefault
		End Function

		''' <summary>
		'''   Retrieve all objects that match specified criteria from the collection.
		''' </summary>
		''' <param name="Match">The condition to search for.</param>
		''' <returns>List of ExhibitionBoothRequest objects that match the specified criteria, or an empty list if not found.</returns>
		Public Function FindAll(Match As Predicate(Of ExhibitionBoothRequest)) As List(Of ExhibitionBoothRequest)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ExhibitionBoothRequest))")
			If (Match Is Nothing) Then
				Throw New ArgumentNullException("Match")
			End If
			' Same expansion as Find, but every match is kept; when nothing matches, ToList
			' returns an empty list, never Nothing.
			Dim c As ExhibitionBoothRequests = Me.Expand()
			Return c.Select(Function(obj) CType(obj, ExhibitionBoothRequest)).Where(Function(obj) Match(obj)).ToList()
		End Function
		''' <summary>
		''' Expands the collection and returns it as a collection of ExhibitionBoothRequest objects.
		''' </summary>
		Public Shadows Function [Expand]() As ExhibitionBoothRequests
			' Shadows hides the base overloads so callers get the typed collection back; the cast
			' assumes the base returns an instance of this type.
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(), ExhibitionBoothRequests)
		End Function

		''' <summary>
		''' Same as Expand(), but it passes a filter to the base expansion.
		''' </summary>
		Public Shadows Function [Expand](newFilter As Filter) As ExhibitionBoothRequests
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), ExhibitionBoothRequests)
		End Function

		''' <summary>
		''' The append flag is passed to the base unchanged, together with the filter.
		''' </summary>
		Public Shadows Function [Expand](newFilter As Filter, ByVal append As Boolean) As ExhibitionBoothRequests
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), ExhibitionBoothRequests)
		End Function
		''' <summary>
		''' Retrieves and fills the collection with data matching given criteria.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal ExhibitionBoothRequestId As Long)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal ExhibitionBoothRequestId As Long)")
			' Reset drops any earlier criteria so that only the key condition applies; without it,
			' the old conditions would still be combined with the new one.
			Filter.Reset()
			' The filter name must match the key property declared in InitializeSchema.
			Filter.Add("ExhibitionBoothRequestId", ExhibitionBoothRequestId)
			' The parameterless base Fill loads rows using the Filter set up just above.
			Fill()
		End Sub
		''' <summary>
		''' Add an item to the collection.
		''' </summary>
		''' <param name="Item">An item to be added to the collection</param>
		''' <returns>A integer</returns>
		Public Overridable Overloads Function [Add](ByVal Item As ExhibitionBoothRequest) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ExhibitionInfo.ExhibitionBoothRequest)")
			MyBase.Add(Item)
			' The returned index is Count-1 after the base Add; with two items, adding a third
			' returns 2, which assumes the base appends at the end.
			Return Count - 1
		End Function

		''' <summary>
		''' Add an item to the collection.
		''' </summary>
		Public Overridable Overloads Function [Add]() As ExhibitionBoothRequest
			_logger.Debug(BusinessContext, "Executing Add()")
			' The base creates and adds the new item, and this overload only casts it to the booth
			' request type.
			Return CType(MyBase.Add(), ExhibitionBoothRequest)
		End Function
		''' <summary>
		''' Removes an item from the collection.
		''' </summary>
		''' <param name="Item">An object to be removed from the collection</param>
		Public Overridable Overloads Sub Remove(ByVal Item As ExhibitionBoothRequest)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ExhibitionInfo.ExhibitionBoothRequest)")
			MyBase.Remove(Item)
		End Sub

		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim schema As New Schema

			' A caller-supplied name wins; otherwise the full name of _List is used, which
			' InitializeClass must already have set.
			If Not String.IsNullOrEmpty(strFullName) Then
				schema.Name = strFullName
			Else
				schema.Name = _List.FullName
			End If
			' Same rule for the item caption: a caller value overrides the default text.
			If Not String.IsNullOrEmpty(strItemCaption) Then
				schema.ItemCaption = strItemCaption
			Else
				schema.ItemCaption = "Exhibition Booth Request"
			End If
			' Every property below names a column of this one table, which the schema marks as a
			' table rather than another database object type.
			schema.TableName = "XBT_BOOTH_REQUEST"
			schema.UsePrimarySearchGroup = True
			schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' Audit columns: who added the row (required, at most 20 characters) and when it was
			' added.
			schema.Add(New StringValuePropertyInfo With {
					.Name = "AddedBy",
					.ColumnName = "ADDOPER",
					.Type = GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Added by",
					.IsValueType = True,
					.IsRequired = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "USER_ID",
					.AccessModifier = AccessModifiers.Public,
					.MaxLength = 20
		})

			schema.Add(New DateValuePropertyInfo With {
					.Name = "AddedOn",
					.ColumnName = "ADDDATE",
					.Type = GetType(DateTime),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Added on",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "datetime",
					.AccessModifier = AccessModifiers.Public
			})

			' Booth number is limited to 6 characters and offered for advanced search, while booth
			' size allows 20.
			schema.Add(New StringValuePropertyInfo With {
					.Name = "BoothNumber",
					.ColumnName = "BOOTH_NO",
					.Type = GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Booth Number",
					.IsValueType = True,
					.IsAvailableforAdvancedSearch = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "BOOTH_NUMBER",
					.AccessModifier = AccessModifiers.Public,
					.MaxLength = 6
			})

			schema.Add(New StringValuePropertyInfo With {
					.Name = "BoothSize",
					.ColumnName = "BOOTH_SIZE",
					.Type = GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Booth Size",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "varchar",
					.AccessModifier = AccessModifiers.Public,
					.MaxLength = 20
		})

			' Audit columns for the last change, the counterpart of AddedBy and AddedOn.
			schema.Add(New StringValuePropertyInfo With {
					.Name = "ChangedBy",
					.ColumnName = "MODOPER",
					.Type = GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Modified by",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "USER_ID",
					.AccessModifier = AccessModifiers.Public,
					.MaxLength = 20
		})

			schema.Add(New DateValuePropertyInfo With {
					.Name = "ChangedOn",
					.ColumnName = "MODDATE",
					.Type = GetType(DateTime),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Modified on",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "datetime",
					.AccessModifier = AccessModifiers.Public
		})

			' Comments may be empty (MinLength 0) and hold up to 255 characters.
			schema.Add(New StringValuePropertyInfo With {
					.Name = "Comments",
					.ColumnName = "COMMENTS",
					.Type = GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Comments",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "COMMENTS_MEDIUM",
					.AccessModifier = AccessModifiers.Public,
					.MinLength = 0,
					.MaxLength = 255
		})

			' The concurrency value is limited to the range 0 to 999999999999.
			schema.Add(New LongValuePropertyInfo With {
					.Name = "ConcurrencyId",
					.ColumnName = "CONCURRENCY_ID",
					.Type = GetType(Long),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Concurrency ID",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "CONCURRENCY_ID",
					.AccessModifier = AccessModifiers.Public,
					.MinValue = 0,
					.MaxValue = 999999999999
		})

			' The only property with KeyPosition set, so it alone forms the key; it is
			' auto-numbered and required, and Fill(id) filters on its name.
			schema.Add(New LongValuePropertyInfo With {
					.Name = "ExhibitionBoothRequestId",
					.ColumnName = "XBT_BOOTH_REQUEST_ID",
					.Type = GetType(Long),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Booth Request Number",
					.IsAutoNumbered = True,
					.IsValueType = True,
					.IsRequired = True,
					.KeyPosition = 1,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "NUMERIC_ID",
					.AccessModifier = AccessModifiers.Public,
					.MinValue = 0,
					.MaxValue = 999999999999
		})

			' Length and Width share the range 0 to 999.99; a value of 1000 falls outside it.
			schema.Add(New DecimalValuePropertyInfo With {
					.Name = "Length",
					.ColumnName = "LENGTH",
					.Type = GetType(Decimal),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Length",
					.IsValueType = True,
					.IsAvailableforAdvancedSearch = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "numeric",
					.AccessModifier = AccessModifiers.Public,
					.MinValue = 0,
					.MaxValue = 999.99D
		})

			' The maximum length of the customer ID is not fixed here: it is read from a cached
			' application parameter each time the schema is built, using a new BusinessContext.
			schema.Add(New StringValuePropertyInfo With {
					.Name = "MasterCustomerId",
					.ColumnName = "MASTER_CUSTOMER_ID",
					.Type = GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Exhibitor ID",
					.IsValueType = True,
					.IsRequired = True,
					.IsAvailableforAdvancedSearch = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "CUSTOMER_ID",
					.AccessModifier = AccessModifiers.Public,
					.MaxLength = CInt(Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
		})

			' Priority allows negative values, from -999 to 999.
			schema.Add(New IntegerValuePropertyInfo With {
					.Name = "Priority",
					.ColumnName = "PRIORITY",
					.Type = GetType(Integer),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Priority",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "SORT_ORDER",
					.AccessModifier = AccessModifiers.Public,
					.MinValue = -999,
					.MaxValue = 999
		})

			' The product reference is required; the dynamic Location lookup below reads its
			' value.
			schema.Add(New LongValuePropertyInfo With {
					.Name = "ProductId",
					.ColumnName = "PRODUCT_ID",
					.Type = GetType(Long),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Product ID",
					.IsValueType = True,
					.IsRequired = True,
					.IsAvailableforAdvancedSearch = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "NUMERIC_ID",
					.AccessModifier = AccessModifiers.Public,
					.MinValue = 0,
					.MaxValue = 999999999999
		})

			' Built in a With block rather than an initializer so that IsReadOnly.OnUpdate can be
			' set; the request date is read-only on update, so the value set on insert is not
			' changed by later updates.
			Dim requestDate As New DateValuePropertyInfo
			With requestDate
				.Name = "RequestDate"
				.ColumnName = "REQUEST_DATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Booth Request Date"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			schema.Add(requestDate)

			' The sub customer ID is required and ranges from 0 to 999, paired with
			' MasterCustomerId.
			schema.Add(New IntegerValuePropertyInfo With {
					.Name = "SubCustomerId",
					.ColumnName = "SUB_CUSTOMER_ID",
					.Type = GetType(Integer),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Sub ID",
					.IsValueType = True,
					.IsRequired = True,
					.IsAvailableforAdvancedSearch = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "SUB_SEQUENCE",
					.AccessModifier = AccessModifiers.Public,
					.MinValue = 0,
					.MaxValue = 999
		})

			schema.Add(New DecimalValuePropertyInfo With {
					.Name = "Width",
					.ColumnName = "WIDTH",
					.Type = GetType(Decimal),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Width",
					.IsValueType = True,
					.IsAvailableforAdvancedSearch = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "numeric",
					.AccessModifier = AccessModifiers.Public,
					.MinValue = 0,
					.MaxValue = 999.99D
		})

			' Booth type takes its values from a static code lookup, with both parameters fixed to
			' literal values.
			Dim boothTypeCode As New CodePropertyInfo
			With boothTypeCode
				.LookupType = LookupEnums.LookupConfigType.[Static]
				.LookupName = "AppCodeLookup"
				.Name = "BoothTypeCode"
				.ColumnName = "BOOTH_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Booth Type"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				' The third argument is False for both literal parameters here.
				.Parameters.Add(New CodeParameter("Subsystem", "XBT", False))
				.Parameters.Add(New CodeParameter("Type", "BOOTH_TYPE", False))
			End With
			schema.Add(boothTypeCode)

			' Location takes its values from a dynamic lookup, and unlike the booth type it is
			' required.
			Dim location As New CodePropertyInfo
			With location
				.LookupType = LookupEnums.LookupConfigType.Dynamic
				.LookupName = "ExhibitionLocationListLookup"
				.Name = "Location"
				.ColumnName = "LOCATION"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Location"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				' Here the value is the name of the ProductId property rather than a literal, and
				' the third argument is True, unlike the static parameters above.
				.Parameters.Add(New CodeParameter("PRODUCT_ID", "ProductId", True))
			End With
			schema.Add(location)
			' The finished schema is registered only after all properties have been added.
			Me.Schemas.Add(schema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub
		''' <summary>
		''' Returns the property descriptors of the resolved item type, which lets binding code
		''' describe items without an instance.
		''' </summary>
		Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
			Dim item As Type = [Global].App.GetAPITypeForInterface(GetType(ExhibitionBoothRequest))
			' FlattenHierarchy lets a public static PropertyDescriptors method declared on a base
			' class of the item type also be found.
			Dim mi As Reflection.MethodInfo = item.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
			If (mi Is Nothing) Then
				' Without such a method, the descriptors come from standard TypeDescriptor
				' reflection over the item type.
				Return TypeDescriptor.GetProperties(item)
			Else
				' The method is static, so it is invoked with no target and no arguments, and its
				' result is cast to a descriptor collection.
				Return CType(mi.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
	End Class
End Namespace
