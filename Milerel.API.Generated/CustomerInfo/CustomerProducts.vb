' Defines the typed collection of CustomerProduct business objects stored in the CUS_PRODUCT
' table. InitializeClass records the collection and item types and resolves each to the API type
' that App.GetAPITypeForInterface returns. InitializeSchema builds a Schema that maps every
' property to its column, key position, range, length and code lookup, then registers it. Find and
' FindAll search the collection that Expand returns rather than this instance directly. Fill(id)
' resets the shared Filter before loading by primary key, and the Add, Remove and Expand overloads
' wrap the base members and cast their results to the typed forms.
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.Collections.Generic
Imports System.Linq

Namespace CustomerInfo
	''' <summary>
	''' CustomerProducts collection
	''' </summary>
	<Serializable(), System.ComponentModel.Description("CustomerProducts"), System.ComponentModel.Bindable(true), System.ComponentModel.ListBindable(true)>
    Public Class CustomerProducts
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by all instances of the class; every member below uses it only for
		''' Debug tracing on entry and exit.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "Public Sub New's"
		''' <summary>
		''' Passes no arguments on, so Visual Basic implicitly calls the base class's parameterless
		''' constructor.
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization-unit identifiers unchanged to the base
		''' collection.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Used when the collection belongs to a parent business object; the given Name is kept
		''' because InitializeClass replaces only an empty name.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor that the Serializable attribute pattern needs; the base
		''' class restores the state from info.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub


#End Region 'Constructor Region

#Region "Initialization"

		''' <summary>
		''' Sets the basic info for this class.
		''' </summary>
        Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			' The default name is applied only when Name is empty, so a name supplied by a
			' constructor survives.
			If Name.Length = 0 Then Name = "CustomerProducts"
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo

			' InitializeSchema falls back to _List.FullName for the schema name, so _List must be
			' set before the schema is built.
			_List = GetType(CustomerProducts)
			' _ListType holds whatever concrete type App maps the collection type to, which may
			' differ from _List itself.
			_ListType = App.GetAPITypeForInterface(_List)

			' The item type is recorded the same way, and the base class can use _ItemType when it
			' creates new members.
			_Item = GetType(Milerel.API.Generated.CustomerInfo.CustomerProduct)
			_ItemType = App.GetAPITypeForInterface(_Item)

			_logger.Debug("Exiting InitializeClass()")
		End Sub
#End Region

#Region "Properties"

		Default Public ReadOnly Property Item(ByVal nIndex As Integer) As CustomerProduct
			Get
				' Out-of-range indexes return Nothing instead of throwing; with Count = 3, index 3
				' or -1 yields Nothing. And evaluates both comparisons, unlike AndAlso.
				If nIndex >= 0 And nIndex < Me.Count Then
					' The base indexer returns a general object, which is cast to CustomerProduct
					' here.
					Return CType(MyBase.Item(nIndex), CustomerProduct)
				Else
					Return Nothing
				End If
			End Get
		End Property

#End Region

#Region "Public Methods"

		''' <summary>
		''' Find the first CustomerProduct object that the code makes a match against.
		''' Returns nothing if no match is found.
		''' </summary>
		''' <param name="Match">Predicate(Of CustomerProduct) -- defines the comparison code to find a match</param>
		''' <returns>First match for the code or nothing if no match found</returns>
		''' <remarks>
		''' <![CDATA[
		'''  This code finds the first CustomerProduct object whose Name property contains the word "ByTheWay".
		'''  Dim item as CustomerProduct = CustomerProducts.Find(Function(p as CustomerProduct) p.Name.IndexOf("ByTheWay") >= 0 )
		''' ]]>
		''' </remarks>
		Public Overloads Function Find(ByVal Match As Predicate(Of CustomerProduct)) As CustomerProduct
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerProduct))")
			' The predicate is checked before Expand is called, so a missing predicate fails at
			' once without loading anything.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The search runs over the collection returned by Expand, not over the items already
            ' held by this instance.
            Dim tc As CustomerProducts = Me.Expand
            ' Each element is cast with DirectCast, so an element that is not a CustomerProduct
            ' throws InvalidCastException. Because LINQ evaluates lazily, FirstOrDefault stops at
            ' the first match and returns Nothing when no element matches.
            Return tc.Select(Function(obj As BusinessObject) DirectCast(obj, CustomerProduct)).Where(Function(obj As CustomerProduct) Match.Invoke(obj)).FirstOrDefault
		End Function

		''' <summary>
		''' Find ALL CustomerProduct objects that the code makes a match against.
		''' Returns an empty list if no match is found.
		''' </summary>
		''' <param name="Match">Predicate(Of CustomerProduct) -- defines the comparison code to find matches</param>
		''' <returns>List of CustomerProduct objects that match</returns>
		''' <remarks>
		''' <![CDATA[
		'''  This code finds ALL CustomerProduct objects whose Name property contains the word "ByTheWay".
		'''  Dim coll as List(Of CustomerProduct) = CustomerProducts.FindAll(Function(p as CustomerProduct) p.Name.IndexOf("ByTheWay") >= 0 )
		''' ]]>
		''' </remarks>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerProduct)) As System.Collections.Generic.List(Of CustomerProduct)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerProduct))")
			' Same guard as Find: a Nothing predicate throws before any expansion.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim tc As CustomerProducts = Me.Expand
            ' ToList forces the whole expanded set to be tested and returns an empty list, never
            ' Nothing, when no element matches.
            Return tc.Select(Function(obj As BusinessObject) DirectCast(obj, CustomerProduct)).Where(Function(obj As CustomerProduct) Match.Invoke(obj)).ToList()
		End Function

		''' <summary>
		''' Overloaded method returns a Collection from an Expand
		''' </summary>
		''' <returns>Collection</returns>
		Public Overloads Function Expand() As CustomerProducts
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			' DirectCast requires the base Expand to return a CustomerProducts instance; any other
			' collection type throws InvalidCastException.
			Return DirectCast(MyBase.Expand, CustomerProducts)
		End Function

		''' <summary>
		''' Overloaded method returns a Collection from an Expand using a supplied filter
		''' </summary>
		''' <param name="newFilter">Filter object for expanding</param>
		''' <returns>Collection</returns>
		Public Overloads Function Expand(ByVal newFilter As Filter) As CustomerProducts
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			' Expands with the supplied filter, and the same cast rule applies to the result.
			Return DirectCast(MyBase.Expand(newFilter), CustomerProducts)
		End Function

		''' <summary>
		''' This overloaded method expands and appends the newFilter to add to the existing collection 
		''' or replace the existing collection with the records returned by the newFilter
		''' </summary>
		''' <param name="newFilter">Filter object for expanding</param>
		''' <param name="append">Boolean to specify adding to the existing collection or replacing it</param>
		''' <returns>Collection</returns>
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerProducts
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' append is passed straight to the base: True adds the filtered records to the
            ' existing collection and False replaces it.
            Return DirectCast(MyBase.Expand(newFilter, append), CustomerProducts)
		End Function

		''' <summary>
		''' Fills the collection with the CustomerProduct record(s) matching the supplied primary key value.
		''' </summary>
		''' <param name="CustomerProductId">CustomerProductId property of type System.Int64</param>
		Public Overridable Overloads Sub Fill(CustomerProductId As Long)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerProductId As Long)")
			' Clearing the filter first keeps earlier criteria from staying alongside the key, so
			' only the CustomerProductId condition applies.
			Filter.Reset()
			' Filter values are strings, so the key is converted with CStr; for example, 42
			' becomes "42".
			Filter.Add("CustomerProductId", CStr(CustomerProductId))
			' The parameterless base Fill loads records using the Filter just prepared.
			Me.Fill()
		End Sub


		''' <summary>
		''' Adds the specified Item to the Collection
		''' </summary>
		''' <param name="Item">Item to Add</param>
		''' <returns>Index of newly added item</returns>
		Public Overridable Overloads Function Add(ByVal Item As CustomerProduct) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerProduct)")
			' The base Add performs the insertion; this overload only adds the typed signature and
			' the index result.
			MyBase.Add(Item)
			' The index is computed after adding: with 2 items beforehand, Count becomes 3 and 2
			' is returned.
			Return Me.Count - 1
		End Function

		''' <summary>
		''' Creates a new CustomerProduct and adds it to the collection
		''' </summary>
		Public Overridable Overloads Function Add() As CustomerProduct
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			' The base creates the new item and adds it; the result is cast to CustomerProduct.
			Return DirectCast(MyBase.Add(), CustomerProduct)
		End Function

		''' <summary>
		''' Removes the specified item from the collection
		''' </summary>
		''' <param name="Item">Item to remove</param>
		Public Overridable Overloads Sub Remove(ByVal Item As CustomerProduct)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerProduct)")
			' Removal is delegated to the base with no extra checks.
			MyBase.Remove(Item)
		End Sub

        '''<Summary>
        '''Creates the schema for this Object.  Values/Properties/Lookups
        '''</Summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            'Need to always override for collections or List interfaces.  You don't want to change any information in the Item Class
            _logger.Debug("Entering InitializeSchema")
            ' A new Schema is built on every call and added to Schemas once the method finishes.
            Dim s As Schema = New Schema()
            ' An explicit full name wins; otherwise the collection type's full name from
            ' InitializeClass is used.
            If Not String.IsNullOrEmpty(strFullName) Then
                s.Name = strFullName
            Else
                s.Name = _List.FullName
            End If

            ' An explicit caption wins; otherwise the fixed "Customer Product" caption is used.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                s.ItemCaption = strItemCaption
            Else
                s.ItemCaption = "Customer Product"
            End If

            ' All column names below refer to this table.
            s.TableName = "CUS_PRODUCT"

            s.UsePrimarySearchGroup = True
            s.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' The primary key is key position 1. It is auto-numbered, not generated up front, and
            ' limited to 0 through 999,999,999,999.
            Dim productIdInfo As New LongValuePropertyInfo
            With productIdInfo
                .Name = "CustomerProductId"
                .ColumnName = "CUS_PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            s.Add(productIdInfo)


            ' The customer ID is required, and its length limit comes from configuration rather
            ' than a constant.
            Dim masterCustomerIdInfo As New StringValuePropertyInfo
            With masterCustomerIdInfo
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Exhibitor ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' MaxLength is read from the cached CUS / CUSTOMER_ID_LENGTH parameter using a
                ' fresh BusinessContext. A value of "8" gives a limit of 8, and CInt throws if the
                ' value is not numeric.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            s.Add(masterCustomerIdInfo)

            ' The sub-customer ID is required and limited to 0 through 999.
            Dim subCustomerIdInfo As New IntegerValuePropertyInfo
            With subCustomerIdInfo
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            s.Add(subCustomerIdInfo)

            ' The brand name is required and holds at most 200 characters.
            Dim brandNameInfo As New StringValuePropertyInfo
            With brandNameInfo
                .Name = "ProductBrandName"
                .ColumnName = "PRODUCT_BRAND_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Brand Name"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 200
            End With
            s.Add(brandNameInfo)

            ' The directory description sets no IsRequired and allows up to 2000 characters.
            Dim directoryDescriptionInfo As New StringValuePropertyInfo
            With directoryDescriptionInfo
                .Name = "DirectoryDescription"
                .ColumnName = "DIRECTORY_DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Directory Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 2000
            End With
            s.Add(directoryDescriptionInfo)

            ' The shows flag has no DefaultValue, unlike the advertising flag below, which
            ' defaults to True.
            Dim defaultToShowsInfo As New BooleanValuePropertyInfo
            With defaultToShowsInfo
                .Name = "DefaultToShowsFlag"
                .ColumnName = "DEFAULT_TO_SHOWS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Default to Shows"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            s.Add(defaultToShowsInfo)

            ' Audit columns start here. AddedBy, mapped to ADDOPER, is required and limited to 20
            ' characters.
            Dim addedByInfo As New StringValuePropertyInfo
            With addedByInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            s.Add(addedByInfo)

            ' The add date sets no IsRequired.
            Dim addedOnInfo As New DateValuePropertyInfo
            With addedOnInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            s.Add(addedOnInfo)

            ' ChangedBy has the same 20-character limit as AddedBy but is not required.
            Dim changedByInfo As New StringValuePropertyInfo
            With changedByInfo
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            s.Add(changedByInfo)

            ' The modification date mirrors AddedOn with no required flag.
            Dim changedOnInfo As New DateValuePropertyInfo
            With changedOnInfo
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            s.Add(changedOnInfo)

            ' The concurrency value uses the same 0 through 999,999,999,999 range as the primary
            ' key and is not required.
            Dim concurrencyIdInfo As New LongValuePropertyInfo
            With concurrencyIdInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            s.Add(concurrencyIdInfo)

            ' DefaultValue is True, so the advertising flag starts set unless it is assigned
            ' otherwise.
            Dim defaultToAdvInfo As New BooleanValuePropertyInfo
            With defaultToAdvInfo
                .Name = "DefaultToAdvFlag"
                .ColumnName = "DEFAULT_TO_ADV_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Default To Advertising"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = True
            End With
            s.Add(defaultToAdvInfo)

            ' The category code is required and resolved through the application code lookup,
            ' filtered by the literal parameters Subsystem "CUS" and Type "PRODUCT_CATEGORY".
            Dim categoryCodeInfo As New CodePropertyInfo
            With categoryCodeInfo
                .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"

                .Name = "ProductCategoryCode"
                .ColumnName = "PRODUCT_CATEGORY_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Product Category"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "PRODUCT_CATEGORY", False))
            End With
            s.Add(categoryCodeInfo)

            ' The sub-category uses a separate sub-code lookup and, unlike the category, is not
            ' required.
            Dim categorySubCodeInfo As New CodePropertyInfo
            With categorySubCodeInfo
                .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppSubcodeLookup"

                .Name = "ProductCategorySubCode"
                .ColumnName = "PRODUCT_CATEGORY_SUBCODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Sub-Category"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' This parameter's value names the ProductCategoryCode property and its third
                ' argument is True, unlike the literal False parameters, which ties the sub-code
                ' lookup to the category set above.
                .Parameters.Add(New CodeParameter("Code", "ProductCategoryCode", True))
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "PRODUCT_CATEGORY", False))
            End With
            s.Add(categorySubCodeInfo)

            ' The schema takes effect only once it is added here; returning early would leave the
            ' collection without its column mappings.
            Me.Schemas.Add(s)

            _logger.Debug("Exiting InitializeSchema")
        End Sub


#End Region

#Region "PropertyDescriptors"

		''' <summary>
		''' Shared, so callers can get the item's property descriptors without creating a
		''' collection.
		''' </summary>
		Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			'Returns PropertyDescriptors extended from the Item
			Dim ItemType As Type = App.GetAPITypeForInterface(GetType(CustomerProduct))
			' The search covers public static methods, including inherited ones through
			' FlattenHierarchy, on the resolved item type rather than on the collection.
			Dim mi As System.Reflection.MethodInfo = ItemType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
			' If the item type defines no PropertyDescriptors method, the standard TypeDescriptor
			' properties of that type are returned.
			If mi Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(ItemType)
			Else
				' The method is static, so it is invoked with no target and no arguments, and its
				' result must be a PropertyDescriptorCollection or the cast throws.
				Return DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function

#End Region

	End Class

End Namespace
