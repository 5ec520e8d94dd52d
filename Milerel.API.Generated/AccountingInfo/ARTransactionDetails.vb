' Holds a typed, bindable collection of AR transaction detail items and declares how their
' properties map onto the FAR_TXN_DETAIL table. InitializeClass records the list and item types
' and the types App.GetAPITypeForInterface returns for them. InitializeSchema builds a single
' Schema of sixteen property definitions and registers it. The four key columns, by KeyPosition,
' line up with the parameter order of the keyed Fill overload, which resets the filter, adds those
' four values and then calls the base Fill. Find and FindAll call Expand first and run the
' predicate over the collection it returns, while Add, Remove and the Expand overloads hand the
' work to the base collection.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.Collections.Generic
Imports TIMSS.Enumerations
Imports Milerel.API.Core.LookupEnums

Namespace AccountingInfo


	''' <summary>
	''' Serializable pairs with the SerializationInfo constructor below, and the Bindable and
	''' ListBindable attributes let data-binding code treat the collection as a list of
	''' ARTransactionDetail items.
	''' </summary>
	<Serializable(),  _
	 Description("ARTransactionDetails"),  _
	 Bindable(True),  _
	 ListBindable(True)>  _
	Public Class ARTransactionDetails
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by every instance of the class and is used only for the entry, exit
		''' and execution debug traces in the methods below.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		#Region "Constructors"

		''' <summary>
		''' Normal 
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Constructor
		''' </summary>
		''' <param name="UserId">User_ID for for audit tracking purpose</param>
		''' <param name="OrgId">Organization_ID
		''' This Class do not support organization lookup through web service/application server
		''' For local database connection use only this user</param>
		''' <param name="OrgUnitId">This Class do not support organization unit lookup through web service/application server
		''' For local database connection use only this user</param>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			' The user, organization and organization unit go straight to the base collection, and
			' nothing else in this class reads them.
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Constrcutor
		''' </summary>
		''' <param name="Name">Name</param>
		''' <param name="ParentObject">Reference to Parent BusinessObject</param>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			' The name is stored by the base class, and InitializeClass replaces it only when it
			' is empty, so a name passed here is kept.
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' For Deserialization
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			' The base class rebuilds the collection's state from the serialized data, and a
			' Serializable type needs this signature to be deserialized.
			MyBase.New(info, context)
		End Sub

		#End Region

		#Region "Intialization"

		''' <summary>
		''' Intialize
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' The default name is applied only when no name has been set, so a name from a
			' constructor takes priority.
			If Me.Name.Length = 0 Then Me.Name = "ARTransactionDetails"
			Me.MilerelNamespace = NamespaceEnum.AccountingInfo
			' _List and _Item hold the declared collection and item types, and _ListType and
			' _ItemType hold whatever App.GetAPITypeForInterface returns for each;
			' PropertyDescriptors uses the same lookup for the item type.
			Me._List = GetType(ARTransactionDetails)
			Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
			Me._Item = GetType(ARTransactionDetail)
			Me._ItemType = App.GetAPITypeForInterface(Me._Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Intialize BusinessObject schema
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim item As Schema = New Schema
			' A non-empty strFullName or strItemCaption overrides the default, and an empty string
			' or Nothing falls back to the list type's full name or to the fixed caption.
			If Not String.IsNullOrEmpty(strFullName) Then
				item.Name = strFullName
			Else
				item.Name = Me._List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				item.ItemCaption = strItemCaption
			Else
				item.ItemCaption = "AR Transaction Detail"
			End If
			' Every ColumnName set below names a column of this table, so renaming a column means
			' changing both the table and the matching ColumnName here.
			item.TableName = "FAR_TXN_DETAIL"
			item.UsePrimarySearchGroup = True
			item.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' Add property definitions to schema
			Dim propertyInfo1 As StringValuePropertyInfo = New StringValuePropertyInfo
			' Account is key column 3 of 4; the key positions are ARTransactionNumber 1,
			' OrganizationId 2, Account 3 and TransactionFunctionCode 4, the same order as the
			' parameters of the keyed Fill overload.
			propertyInfo1.Name = "Account"
			propertyInfo1.ColumnName = "ACCOUNT"
			propertyInfo1.Type = GetType(String)
			propertyInfo1.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			propertyInfo1.Caption = "GL Account"
			propertyInfo1.IsValueType = True
			propertyInfo1.IsRequired = True
			propertyInfo1.KeyPosition = 3
			propertyInfo1.IsNumberGeneratedUpfront = False
			propertyInfo1.Unicode = False
			propertyInfo1.TypeRef = "ACCOUNT_NO"
			propertyInfo1.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			propertyInfo1.MaxLength = 32
			item.Add(propertyInfo1)

			' AddedBy and AddedOn are not marked IsRequired, unlike most columns here, and AddedOn
			' has no length or range because it is a DateTime.
			Dim propertyInfo2 As StringValuePropertyInfo = New StringValuePropertyInfo
			propertyInfo2.Name = "AddedBy"
			propertyInfo2.ColumnName = "ADDOPER"
			propertyInfo2.Type = GetType(String)
			propertyInfo2.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			propertyInfo2.Caption = "Added by"
			propertyInfo2.IsValueType = True
			propertyInfo2.IsNumberGeneratedUpfront = False
			propertyInfo2.Unicode = False
			propertyInfo2.TypeRef = "USER_ID"
			propertyInfo2.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			propertyInfo2.MaxLength = 20
			item.Add(propertyInfo2)

			Dim propertyInfo3 As DateValuePropertyInfo = New DateValuePropertyInfo
			propertyInfo3.Name = "AddedOn"
			propertyInfo3.ColumnName = "ADDDATE"
			propertyInfo3.Type = GetType(DateTime)
			propertyInfo3.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			propertyInfo3.Caption = "Added on"
			propertyInfo3.IsValueType = True
			propertyInfo3.IsNumberGeneratedUpfront = False
			propertyInfo3.Unicode = False
			propertyInfo3.TypeRef = "datetime"
			propertyInfo3.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			item.Add(propertyInfo3)

			' ARTransactionNumber is key column 1, and its range of ±999,999,999,999 allows twelve
			' digits, which fits well inside a Long.
			Dim propertyInfo4 As LongValuePropertyInfo = New LongValuePropertyInfo
			propertyInfo4.Name = "ARTransactionNumber"
			propertyInfo4.ColumnName = "FAR_TXN_NO"
			propertyInfo4.Type = GetType(Long)
			propertyInfo4.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			propertyInfo4.Caption = "Txn Number"
			propertyInfo4.IsValueType = True
			propertyInfo4.IsRequired = True
			propertyInfo4.KeyPosition = 1
			propertyInfo4.IsNumberGeneratedUpfront = False
			propertyInfo4.Unicode = False
			propertyInfo4.TypeRef = "NUMERIC_ID"
			propertyInfo4.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			propertyInfo4.MinValue = -999999999999
			propertyInfo4.MaxValue = 999999999999
			item.Add(propertyInfo4)

			' BaseAmount allows thirteen integer digits and two decimals, from
			' -9,999,999,999,999.99 to 9,999,999,999,999.99, and it is required.
			Dim propertyInfo5 As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
			propertyInfo5.Name = "BaseAmount"
			propertyInfo5.ColumnName = "BASE_AMOUNT"
			propertyInfo5.Type = GetType(Decimal)
			propertyInfo5.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			propertyInfo5.Caption = "Base Amount"
			propertyInfo5.IsValueType = True
			propertyInfo5.IsRequired = True
			propertyInfo5.IsNumberGeneratedUpfront = False
			propertyInfo5.Unicode = False
			propertyInfo5.TypeRef = "AMOUNT"
			propertyInfo5.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			propertyInfo5.MinValue = -9999999999999.99D
			propertyInfo5.MaxValue = 9999999999999.99D
			item.Add(propertyInfo5)

			' CompanyNumber is required but is not part of the key, so two rows with the same key
			' cannot differ only by company.
			Dim propertyInfo6 As StringValuePropertyInfo = New StringValuePropertyInfo
			propertyInfo6.Name = "CompanyNumber"
			propertyInfo6.ColumnName = "COMPANY_NUMBER"
			propertyInfo6.Type = GetType(String)
			propertyInfo6.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			propertyInfo6.Caption = "Company"
			propertyInfo6.IsValueType = True
			propertyInfo6.IsRequired = True
			propertyInfo6.IsNumberGeneratedUpfront = False
			propertyInfo6.Unicode = False
			propertyInfo6.TypeRef = "COMPANY_NUMBER"
			propertyInfo6.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			propertyInfo6.MaxLength = 5
			item.Add(propertyInfo6)

			' The consolidated and intercompany GL transaction numbers use the same NUMERIC_ID
			' type and twelve-digit range as ARTransactionNumber, but they are optional.
			Dim propertyInfo7 As LongValuePropertyInfo = New LongValuePropertyInfo
			propertyInfo7.Name = "ConsolidatedGLTransactionNumber"
			propertyInfo7.ColumnName = "CONSOLIDATED_GL_TXN_NO"
			propertyInfo7.Type = GetType(Long)
			propertyInfo7.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			propertyInfo7.Caption = "Consolidated GL Txn Number"
			propertyInfo7.IsValueType = True
			propertyInfo7.IsNumberGeneratedUpfront = False
			propertyInfo7.Unicode = False
			propertyInfo7.TypeRef = "NUMERIC_ID"
			propertyInfo7.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			propertyInfo7.MinValue = -999999999999
			propertyInfo7.MaxValue = 999999999999
			item.Add(propertyInfo7)

			' Both exchange rates use the narrower PRICE range of ten integer digits and two
			' decimals, for example at most 9,999,999,999.99, which is smaller than the AMOUNT
			' range used by BaseAmount.
			Dim propertyInfo8 As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
			propertyInfo8.Name = "ConsolidatedGLXrate"
			propertyInfo8.ColumnName = "CONSOLIDATED_GL_XRATE"
			propertyInfo8.Type = GetType(Decimal)
			propertyInfo8.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			propertyInfo8.Caption = "Consolidated GL Exchange Rate"
			propertyInfo8.IsValueType = True
			propertyInfo8.IsNumberGeneratedUpfront = False
			propertyInfo8.Unicode = False
			propertyInfo8.TypeRef = "PRICE"
			propertyInfo8.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			propertyInfo8.MinValue = -9999999999.99D
			propertyInfo8.MaxValue = 9999999999.99D
			item.Add(propertyInfo8)

			Dim propertyInfo9 As LongValuePropertyInfo = New LongValuePropertyInfo
			propertyInfo9.Name = "IntercompanyGLTransactionNumber"
			propertyInfo9.ColumnName = "INTERCOMPANY_GL_TXN_NO"
			propertyInfo9.Type = GetType(Long)
			propertyInfo9.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			propertyInfo9.Caption = "Intercompany GL Txn Number"
			propertyInfo9.IsValueType = True
			propertyInfo9.IsNumberGeneratedUpfront = False
			propertyInfo9.Unicode = False
			propertyInfo9.TypeRef = "NUMERIC_ID"
			propertyInfo9.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			propertyInfo9.MinValue = -999999999999
			propertyInfo9.MaxValue = 999999999999
			item.Add(propertyInfo9)

			Dim propertyInfo10 As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
			propertyInfo10.Name = "IntercompanyGLXrate"
			propertyInfo10.ColumnName = "INTERCOMPANY_GL_XRATE"
			propertyInfo10.Type = GetType(Decimal)
			propertyInfo10.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			propertyInfo10.Caption = "Intercompany GL Exchange Rate"
			propertyInfo10.IsValueType = True
			propertyInfo10.IsNumberGeneratedUpfront = False
			propertyInfo10.Unicode = False
			propertyInfo10.TypeRef = "PRICE"
			propertyInfo10.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			propertyInfo10.MinValue = -9999999999.99D
			propertyInfo10.MaxValue = 9999999999.99D
			item.Add(propertyInfo10)

			' OrderLineNumber is the only Integer column and the only one with a DefaultValue; the
			' default of 0 lies inside its -999 to 999 range, so a new row passes the range check
			' before a line number is set.
			Dim propertyInfo11 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
			propertyInfo11.Name = "OrderLineNumber"
			propertyInfo11.ColumnName = "ORDER_LINE_NO"
			propertyInfo11.Type = GetType(Integer)
			propertyInfo11.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			propertyInfo11.Caption = "Line"
			propertyInfo11.IsValueType = True
			propertyInfo11.IsRequired = True
			propertyInfo11.IsNumberGeneratedUpfront = False
			propertyInfo11.Unicode = False
			propertyInfo11.TypeRef = "numeric"
			propertyInfo11.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			propertyInfo11.DefaultValue = 0
			propertyInfo11.MinValue = -999
			propertyInfo11.MaxValue = 999
			item.Add(propertyInfo11)

			' OrderNumber is required but is not a key column, and it holds at most 10 characters.
			Dim propertyInfo12 As StringValuePropertyInfo = New StringValuePropertyInfo
			propertyInfo12.Name = "OrderNumber"
			propertyInfo12.ColumnName = "ORDER_NO"
			propertyInfo12.Type = GetType(String)
			propertyInfo12.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			propertyInfo12.Caption = "Order Number"
			propertyInfo12.IsValueType = True
			propertyInfo12.IsRequired = True
			propertyInfo12.IsNumberGeneratedUpfront = False
			propertyInfo12.Unicode = False
			propertyInfo12.TypeRef = "ORDER_NO"
			propertyInfo12.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			propertyInfo12.MaxLength = 10
			item.Add(propertyInfo12)

			' OrganizationId is key column 2 and holds at most 8 characters.
			Dim propertyInfo13 As StringValuePropertyInfo = New StringValuePropertyInfo
			propertyInfo13.Name = "OrganizationId"
			propertyInfo13.ColumnName = "ORG_ID"
			propertyInfo13.Type = GetType(String)
			propertyInfo13.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			propertyInfo13.Caption = "Organization"
			propertyInfo13.IsValueType = True
			propertyInfo13.IsRequired = True
			propertyInfo13.KeyPosition = 2
			propertyInfo13.IsNumberGeneratedUpfront = False
			propertyInfo13.Unicode = False
			propertyInfo13.TypeRef = "ORG"
			propertyInfo13.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			propertyInfo13.MaxLength = 8
			item.Add(propertyInfo13)

			' TransactionFunctionCode is key column 4 and holds at most 8 characters; its TypeRef
			' is the generic varchar instead of a named type.
			Dim propertyInfo14 As StringValuePropertyInfo = New StringValuePropertyInfo
			propertyInfo14.Name = "TransactionFunctionCode"
			propertyInfo14.ColumnName = "TXN_FUNCTION_CODE"
			propertyInfo14.Type = GetType(String)
			propertyInfo14.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			propertyInfo14.Caption = "Txn Function"
			propertyInfo14.IsValueType = True
			propertyInfo14.IsRequired = True
			propertyInfo14.KeyPosition = 4
			propertyInfo14.IsNumberGeneratedUpfront = False
			propertyInfo14.Unicode = False
			propertyInfo14.TypeRef = "varchar"
			propertyInfo14.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			propertyInfo14.MaxLength = 8
			item.Add(propertyInfo14)

			' The two currency properties are code properties, looked up through AppCodeLookup
			' with a Subsystem parameter of FAR and a Type parameter equal to the column name, so
			' the lookup type changes if the column is renamed.
			Dim propertyInfo15 As CodePropertyInfo = New CodePropertyInfo
			propertyInfo15.LookupType = LookupConfigType.Code
			propertyInfo15.LookupName = "AppCodeLookup"
			propertyInfo15.Name = "ConsolidatedGLCurrency"
			propertyInfo15.ColumnName = "CONSOLIDATED_GL_CURRENCY"
			propertyInfo15.Type = GetType(String)
			propertyInfo15.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			propertyInfo15.Caption = "Consolidated GL Currency"
			propertyInfo15.IsValueType = True
			propertyInfo15.Unicode = False
			propertyInfo15.TypeRef = "CODE_CODE"
			propertyInfo15.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			propertyInfo15.Parameters.Add(New CodeParameter("Subsystem", "FAR", False))
			propertyInfo15.Parameters.Add(New CodeParameter("Type", "CONSOLIDATED_GL_CURRENCY", False))
			item.Add(propertyInfo15)

			Dim propertyInfo16 As CodePropertyInfo = New CodePropertyInfo
			propertyInfo16.LookupType = LookupConfigType.Code
			propertyInfo16.LookupName = "AppCodeLookup"
			propertyInfo16.Name = "IntercompanyGLCurrency"
			propertyInfo16.ColumnName = "INTERCOMPANY_GL_CURRENCY"
			propertyInfo16.Type = GetType(String)
			propertyInfo16.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			propertyInfo16.Caption = "Intercompany GL Currency"
			propertyInfo16.IsValueType = True
			propertyInfo16.Unicode = False
			propertyInfo16.TypeRef = "CODE_CODE"
			propertyInfo16.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			propertyInfo16.Parameters.Add(New CodeParameter("Subsystem", "FAR", False))
			propertyInfo16.Parameters.Add(New CodeParameter("Type", "INTERCOMPANY_GL_CURRENCY", False))
			item.Add(propertyInfo16)

			' The schema is registered only after all sixteen property definitions have been added
			' to it.
			Me.Schemas.Add(item)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		#End Region

		#Region "Public Properties"

		''' <summary>
		''' An out-of-range index returns Nothing instead of throwing; with Count = 3, indexes 0 to
		''' 2 return items, while 3 or -1 return Nothing, so callers must check the result.
		''' </summary>
		Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ARTransactionDetail
			Get
				If (nIndex >= 0) And (nIndex < MyBase.Count) Then
					Return MyBase.Item(nIndex)
				Else
					Return Nothing
				End If
			End Get
		End Property

		#End Region

		#Region "Public Methods"

		''' <summary>
		''' Finds the first element matching Match(element) == true in the collection
		''' </summary>
		''' <param name="Match">Delegate which takes a BusinessObject as a parameter and returns a boolean value true if it matches the</param>
		''' <returns>Returns the first matching element or null if no object matches the Match condition</returns>
		Public Overloads Function Find(ByVal Match As Predicate(Of ARTransactionDetail)) As ARTransactionDetail
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ARTransactionDetail))")
			' A null predicate is rejected before Expand is called, so a bad argument never starts
			' an expansion.
			If (Match Is Nothing) Then Throw New ArgumentNullException("Match")

			' The search runs over the collection that Expand returns, not over Me directly, so
			' each call to Find goes through Expand first.
			Dim expandedList As ARTransactionDetails = Me.Expand()
			' FirstOrDefault evaluates lazily and stops at the first item that matches in
			' enumeration order, and it returns Nothing when no item matches.
			Return (From obj In expandedList Where Match(CType(obj, ARTransactionDetail)) Select CType(obj, ARTransactionDetail)).FirstOrDefault()
		End Function

		''' <summary>
		''' Find all matching elements where Match(element) == true in the collection
		''' </summary>
		''' <param name="Match">Delegate which takes a BusinessObject as a parameter and returns a boolean value true if it matches the object</param>
		''' <returns>Returns a list of matching objects or an empty list if no object matches the Match condition</returns>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of ARTransactionDetail)) As List(Of ARTransactionDetail)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ARTransactionDetail))")
			If (Match Is Nothing) Then Throw New ArgumentNullException("Match")

			' FindAll expands the collection the same way Find does, so both see the same set of
			' items for the same filter.
			Dim expandedList As ARTransactionDetails = Me.Expand()
			' ToList always returns a new list, which is empty when nothing matches; adding to it
			' or removing from it does not change the collection.
			Return (From obj In expandedList Where Match(CType(obj, ARTransactionDetail)) Select CType(obj, ARTransactionDetail)).ToList()
		End Function

		''' <summary>
		''' Expand current collection with the current filter(if it's not a full expansion of collection)
		''' </summary>
		Public Overloads Function Expand() As ARTransactionDetails
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			' Each Expand overload only adds a debug trace and returns the base result as this
			' collection type, so Find and FindAll can iterate it as ARTransactionDetails.
			Return MyBase.Expand()
		End Function

		''' <summary>
		''' Expand current collection with a filter appended to current filter
		''' </summary>
		''' <param name="newFilter">Specifies a new filter to apply.  This filter will be appended to the current filter
		''' </param>
		Public Overloads Function Expand(ByVal newFilter As Filter) As ARTransactionDetails
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			' The new filter is passed to the base class as it is, and its doc comment says it is
			' appended to the current filter.
			Return MyBase.Expand(newFilter)
		End Function

		''' <summary>
		''' Expand current collection with a filter and control if filter should be appended or replace
		''' </summary>
		''' <param name="newFilter">Specifies a new filter to apply.
		''' </param>
		''' <param name="append">Specifies whether the new filter is appended to the current filter</param>
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ARTransactionDetails
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' The append flag is forwarded unchanged to the base class, which decides whether the
			' new filter is appended to the current filter or replaces it.
			Return MyBase.Expand(newFilter, append)
		End Function

		''' <summary>
		''' Fills the collection based on filter criteria 
		''' </summary>
		Overridable Overloads Sub Fill(ByVal ARTransactionNumber As Long, ByVal OrganizationId As String, ByVal Account As String, ByVal TransactionFunctionCode As String)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ARTransactionNumber As Long,ByVal OrganizationId As String,ByVal Account As String,ByVal TransactionFunctionCode As String)")
			' The filter is reset first so criteria from an earlier Fill or filter call do not
			' stay in effect alongside the four key values.
			Me.Filter.Reset()
			' The Long key is added as text, for example 1234 becomes "1234", because every
			' Filter.Add call here passes a string value.
			Me.Filter.Add("ARTransactionNumber", CStr(ARTransactionNumber))
			Me.Filter.Add("OrganizationId", OrganizationId)
			Me.Filter.Add("Account", Account)
			Me.Filter.Add("TransactionFunctionCode", TransactionFunctionCode)
			' The parameterless base Fill runs only after all four key criteria are in place, and
			' it loads the collection using the filter built above.
			Me.Fill()
		End Sub

		''' <summary>
		''' Adds an existing ARTransactionDetail object to the collection
		''' </summary>
		''' <param name="Item">The ARTransactionDetail object to add to the collection</param>
		Overridable Function Add(ByVal Item As AccountingInfo.ARTransactionDetail) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As AccountingInfo.ARTransactionDetail)")
			' The returned index is Count - 1 read after the add, for example 0 when the first
			' item is added to an empty collection.
			MyBase.Add(Item)
			Return MyBase.Count - 1
		End Function

		''' <summary>
		''' Creates a new ARTransactionDetail object and adds it to the collection
		''' </summary>
		Overridable Function Add() As AccountingInfo.ARTransactionDetail
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			' The base Add creates the new item, and the result is returned typed as
			' ARTransactionDetail.
			Return MyBase.Add()
		End Function

		''' <summary>
		''' Removes the specified ARTransactionDetail object from the collection
		''' </summary>
		''' <param name="Item">The ARTransactionDetail to remove from the collection</param>
		Overridable Sub Remove(ByVal Item As AccountingInfo.ARTransactionDetail)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As AccountingInfo.ARTransactionDetail)")
			' Removal is handled by the base collection, and this override only adds a debug
			' trace.
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Gets the property descriptions
		''' </summary>
		Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' The item type is resolved through the same App.GetAPITypeForInterface lookup used in
			' InitializeClass, so the descriptors describe the type returned by that lookup.
			Dim Type As System.Type = App.GetAPITypeForInterface(GetType(ARTransactionDetail))
			' FlattenHierarchy lets the search find a public Shared PropertyDescriptors method
			' that is declared on a base class of the resolved type.
			Dim propInfo As System.Reflection.MethodInfo = Type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.[Public] Or System.Reflection.BindingFlags.FlattenHierarchy)
			' When the resolved type has no such method, the descriptors come from ordinary
			' TypeDescriptor reflection over that type.
			If propInfo Is Nothing Then
				Return TypeDescriptor.GetProperties(Type)
			Else
				' Because the method is Shared, it is invoked with no target and no arguments, and
				' its result is cast to PropertyDescriptorCollection.
				Return CType(propInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function

		#End Region

	End Class

End Namespace
