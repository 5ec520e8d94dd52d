' Holds a typed collection of CustomerEftInfo items on top of BusinessObjectCollection, and
' describes how those items map to the CUS_EFT_INFO table. InitializeClass records the declared
' list and item types and resolves the concrete types the application maps them to.
' InitializeSchema builds one Schema that gives each property its column, its range or length
' limits, its defaults and read-only rules, its code lookups and a prerequisite link to Customers.
' Find and FindAll call Expand first and then filter with a caller's predicate. The Expand, Add
' and Remove wrappers pass calls to the base and cast results back to the typed classes.
Imports Milerel.API.Core
Imports Milerel.API.Generated.CustomerInfo
Imports Milerel.API.Generated.GlobalDataCacheInfo
Imports System.Runtime.Serialization
Imports Milerel.Common.Core
Imports TIMSS.Enumerations

Namespace CustomerInfo

	''' <summary>
	''' Bindable and ListBindable expose the collection to component data binding, and Serializable
	''' pairs with the serialization constructor further down.
	''' </summary>
	<Serializable(), _
	System.ComponentModel.Description("CustomerEftInfoList"), _
	System.ComponentModel.Bindable(True), _
	System.ComponentModel.ListBindable(True)> _
	Public Class CustomerEftInfoList
		Inherits BusinessObjectCollection

		''' <summary>
		''' One shared logger serves every instance. Nearly every member writes a Debug entry on
		''' entry, and the instance members include BusinessContext in it.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit identifiers straight to the base and
		''' adds no logic of its own.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Gives the collection a name and a parent object. InitializeClass keeps a name that is
		''' already non-empty instead of overwriting it.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' This is the signature .NET runtime serialization calls for ISerializable types. All data
		''' is handed unchanged to the base constructor.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			' A non-empty Name is kept, and only an empty one gets the class name as a default.
			If Name.Length = 0 Then
				Name = "CustomerEftInfoList"
			End If

			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
			' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
			' concrete types [Global].App maps them to. InitializeSchema falls back to
			' _List.FullName, so it depends on _List being set here.
			_List = GetType(CustomerEftInfoList)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(CustomerEftInfo)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)

			_logger.Debug("Exiting InitializeClass()")
		End Sub

		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerInfo.CustomerEftInfo
			Get
				' An out-of-range index returns Nothing instead of throwing. For example, with
				' Count = 3 both index 3 and index -1 give Nothing. Callers must therefore check
				' for Nothing rather than catch an exception.
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), CustomerEftInfo)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Returns the first item matching the criteria defined by the Match argument
		''' </summary>
		Public Overloads Function Find(ByVal Match As Predicate(Of CustomerEftInfo)) As CustomerEftInfo
			' The item returned is the first match in list order. It is Nothing when the
			' collection is empty or nothing matches.
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerEftInfo))")

			'CHECKS
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			'this expands the cache if necessary
			Dim nList As CustomerInfo.CustomerEftInfoList = Expand()

			' DirectCast requires every element to be a CustomerEftInfo, and any other element
			' type throws InvalidCastException.
			Return CType(nList, IEnumerable(Of BusinessObject)) _
					.Select(Function(obj As BusinessObject) DirectCast(obj, CustomerEftInfo)) _
					.Where(Function(obj As CustomerEftInfo) Match(obj)) _
					.FirstOrDefault()

		End Function

		''' <summary>
		''' Returns a list of items matching the criteria defined by the Match argument
		''' </summary>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerEftInfo)) As System.Collections.Generic.List(Of CustomerEftInfo)
			' Uses the same expand-then-filter steps as Find but collects every match. ToList
			' builds a new List, which is empty when nothing matches. Adding to or removing from
			' that list does not change this collection.
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerEftInfo))")

			'CHECKS
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			'this expands the cache if necessary
			Dim nList As CustomerInfo.CustomerEftInfoList = Expand()

			Return CType(nList, IEnumerable(Of BusinessObject)) _
					.Select(Function(obj As BusinessObject) DirectCast(obj, CustomerEftInfo)) _
					.Where(Function(obj As CustomerEftInfo) Match(obj)) _
					.ToList()

		End Function

		''' <summary>
		''' Shadows hides the base Expand so callers get the typed list back. The CType throws if
		''' the base returns some other collection type.
		''' </summary>
		Public Shadows Function Expand() As CustomerInfo.CustomerEftInfoList
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand, CustomerEftInfoList)
		End Function

		Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerInfo.CustomerEftInfoList
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			' The filter is handed to the base unchanged, and the result is cast back to this
			' typed collection.
			Return CType(MyBase.Expand(newFilter), CustomerEftInfoList)
		End Function

		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerInfo.CustomerEftInfoList
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' The append flag is passed to the base as given.
			Return CType(MyBase.Expand(newFilter, append), CustomerEftInfoList)
		End Function

		Public Overloads Overridable Sub Fill(ByVal CustomerEftInfoId As Long)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerEftInfoId As Long)")
			' Reset clears any earlier criteria so they cannot narrow the lookup. The key is added
			' as text, so 42 becomes "42". The parameterless Fill then loads using this Filter.
			Filter.Reset()
			Filter.Add("CustomerEftInfoId", CStr(CustomerEftInfoId))

			Me.Fill()
		End Sub

		Public Overloads Overridable Function Add(ByVal Item As CustomerInfo.CustomerEftInfo) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerEftInfo)")
			MyBase.Add(Item)
            ' The result is Count - 1 after the base add, which is the new item's index when the
            ' base appends at the end. For example, a list of 2 items becomes 3 and returns 2.
            Return Me.Count - 1
		End Function

		Public Overloads Overridable Function Add() As CustomerInfo.CustomerEftInfo
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			' The base creates and adds the new item, and the result is cast to the typed item.
			Return CType(MyBase.Add(), CustomerEftInfo)
		End Function

		Public Overloads Overridable Sub Remove(ByVal Item As CustomerInfo.CustomerEftInfo)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerEftInfo)")
			' Passes the item to the base Remove without checking whether it belongs to this
			' collection.
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Both optional arguments override defaults. A null or empty value falls back to
		''' _List.FullName for the name and to a fixed caption for the item caption.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")

			Dim oSch As New Schema
			If Not String.IsNullOrEmpty(strFullName) Then
				oSch.Name = strFullName
			Else
				oSch.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				oSch.ItemCaption = strItemCaption
			Else
				oSch.ItemCaption = "Customer Eft Info"
			End If
			' Every column mapping below refers to this table, and the schema opts into the
			' primary search group.
			oSch.TableName = "CUS_EFT_INFO"
			oSch.UsePrimarySearchGroup = True
			oSch.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

			' This is the single-part key (KeyPosition 1). It is auto-numbered, and its value is
			' allowed to range from 0 to 999999999999, which is twelve digits.
			Dim oProperty As New Milerel.API.Core.LongValuePropertyInfo
			With oProperty
				.Name = "CustomerEftInfoId"
				.ColumnName = "CUS_EFT_INFO_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Customer Eft Info Id"
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
			
			.MinValue = 0
				.MaxValue = 999999999999
			End With
			oSch.Add(oProperty)

			Dim oProperty2 As New Milerel.API.Core.StringValuePropertyInfo
			With oProperty2
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Master Customer Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
			
					.MinLength = 0
					' The maximum length comes from a cached application parameter each time the
					' schema is built. CInt throws if that parameter value is not numeric.
					.MaxLength = CInt(CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			oSch.Add(oProperty2)

			Dim oProperty3 As New Milerel.API.Core.IntegerValuePropertyInfo
			With oProperty3
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub Customer Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
			
				.MinValue = 0
				' The SubCustomerId value must stay between 0 and 999.
				.MaxValue = 999
			End With
			oSch.Add(oProperty3)

			Dim oProperty4 As New Milerel.API.Core.StringValuePropertyInfo
			With oProperty4
				.Name = "AccountDescription"
				.ColumnName = "ACCOUNT_DESCR"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Account Description"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = AccessModifiers.Public
			
			.MinLength = 0
			.MaxLength = 50
			End With
			oSch.Add(oProperty4)

			Dim oProperty5 As New Milerel.API.Core.StringValuePropertyInfo
			With oProperty5
				.Name = "RoutingNumber"
				.ColumnName = "ROUTING_NUMBER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Routing Number"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
			
			' MinLength and MaxLength are both 9, so a routing number must be exactly nine
			' characters.
			.MinLength = 9
			.MaxLength = 9
			End With
			oSch.Add(oProperty5)

			Dim oProperty6 As New Milerel.API.Core.StringValuePropertyInfo
			With oProperty6
				.Name = "BankName"
				.ColumnName = "BANK_NAME"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Bank Name"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
			
			.MinLength = 0
			.MaxLength = 23
			End With
			oSch.Add(oProperty6)

			Dim oProperty7 As New Milerel.API.Core.StringValuePropertyInfo
			With oProperty7
				.Name = "BankAccountNumber"
				.ColumnName = "BANK_ACCOUNT_NUMBER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Bank Account Number"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
			
			.MinLength = 0
			.MaxLength = 30
			End With
			oSch.Add(oProperty7)

			Dim oProperty8 As New Milerel.API.Core.DateValuePropertyInfo
			With oProperty8
				.Name = "BeginDate"
				.ColumnName = "BEGIN_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Begin Date"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			
			' The default is the server date with its time part removed, unlike AddedOn, which
			' keeps the time. The value is fixed at the moment the schema is built.
			.DefaultValue = [Global].App.ServerDateTime.Date
			End With
			oSch.Add(oProperty8)

			Dim oProperty9 As New Milerel.API.Core.DateValuePropertyInfo
			With oProperty9
				.Name = "EndDate"
				.ColumnName = "END_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "End Date"
				' No IsRequired is set here, so EndDate is the optional date among the begin and
				' end pair.
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			oSch.Add(oProperty9)

			Dim oProperty10 As New Milerel.API.Core.DateValuePropertyInfo
			With oProperty10
				.Name = "PrenoteDate"
				.ColumnName = "PRENOTE_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Prenote Date"
				.IsValueType = True
				' PrenoteDate is read-only on both insert and update, so it cannot be written
				' through this collection.
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			oSch.Add(oProperty10)

			Dim oProperty11 As New Milerel.API.Core.StringValuePropertyInfo
			With oProperty11
				.Name = "ActiveFlag"
				.ColumnName = "ACTIVE_FLAG"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Active"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
			
			.MinLength = 0
			' ActiveFlag holds a single character of type YES_NO.
			.MaxLength = 1
			End With
			oSch.Add(oProperty11)

			Dim oProperty12 As New Milerel.API.Core.DateValuePropertyInfo
			With oProperty12
				.Name = "BankAccountStatusDate"
				.ColumnName = "BANK_ACCOUNT_STATUS_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Bank Account Status Date"
				.IsValueType = True
				.IsRequired = True
				' BankAccountStatusDate is required yet read-only on insert and update, so callers
				' cannot supply it through this collection.
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			
			End With
			oSch.Add(oProperty12)

			Dim oProperty13 As New Milerel.API.Core.StringValuePropertyInfo
			With oProperty13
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
				.AccessModifier = AccessModifiers.Public
			
			.MinLength = 0
			.MaxLength = 20
			End With
			oSch.Add(oProperty13)

			Dim oProperty14 As New Milerel.API.Core.DateValuePropertyInfo
			With oProperty14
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
				.AccessModifier = AccessModifiers.Public
			
			' Unlike BeginDate, this default keeps the full server date and time, captured when
			' the schema is built.
			.DefaultValue = [Global].App.ServerDateTime
			End With
			oSch.Add(oProperty14)

			Dim oProperty15 As New Milerel.API.Core.StringValuePropertyInfo
			With oProperty15
				' ChangedBy and ChangedOn are not required, while AddedBy and AddedOn are.
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
			
			.MinLength = 0
			.MaxLength = 20
			End With
			oSch.Add(oProperty15)

			Dim oProperty16 As New Milerel.API.Core.DateValuePropertyInfo
			With oProperty16
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			
			End With
			oSch.Add(oProperty16)

			Dim oProperty17 As New Milerel.API.Core.StringValuePropertyInfo
			With oProperty17
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
			
				' ConcurrencyId is text with a default of "0" and a limit of 9 characters.
				.DefaultValue = "0"
				.MinLength = 0
				.MaxLength = 9
			End With
			oSch.Add(oProperty17)

			Dim oProperty18 As New Milerel.API.Core.CodePropertyInfo
			With oProperty18
				' Every code property resolves its values through AppCodeLookup with a Subsystem
				' and Type parameter pair. Account types use subsystem ORD, whereas the two status
				' codes below use EFT.
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Custom
				.LookupName = "AppCodeLookup"
				.Name = "AccountTypeCode"
				.ColumnName = "ACCOUNT_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Account Type"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
			
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ORD", False))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "ACCOUNT_TYPE", False))
			End With
			oSch.Add(oProperty18)

			Dim oProperty19 As New Milerel.API.Core.CodePropertyInfo
			With oProperty19
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Custom
				.LookupName = "AppCodeLookup"
				.Name = "PrenoteStatusCode"
				.ColumnName = "PRENOTE_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Prenote Status"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
			
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "EFT", False))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PRENOTE_STATUS", False))
			End With
			oSch.Add(oProperty19)

			Dim oProperty20 As New Milerel.API.Core.CodePropertyInfo
			With oProperty20
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Custom
				.LookupName = "AppCodeLookup"
				.Name = "BankAccountStatusCode"
				.ColumnName = "BANK_ACCOUNT_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Bank Account Status"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
			
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "EFT", False))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "BANK_ACCOUNT_STATUS", False))
			End With
			oSch.Add(oProperty20)

			Dim oProperty21 As New Milerel.API.Core.StringValuePropertyInfo
			With oProperty21
				' BankAccountNumberEncrypted has no ColumnName, unlike every other value property
				' here. Its caption also repeats the one used for BankAccountNumber.
				.Name = "BankAccountNumberEncrypted"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Bank Account Number"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			oSch.Add(oProperty21)

			Dim oProperty22 As New Milerel.API.Core.ListPropertyInfo
			With oProperty22
				.Name = "CustomerInfo"
				.Type = GetType(Customer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "CustomerInfo"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
			
				' This links to at most one Customer, and zero links are allowed. The relationship
				' is a prerequisite, matched on SubCustomerId and MasterCustomerId with Copy
				' propagation flags.
				.Relationship.TargetCollectionInterface = GetType(Customers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
			oSch.Add(oProperty22)

			' The finished schema is registered only after all properties have been added.
			Schemas.Add(oSch)

			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Resolves the concrete item type and looks for a public static PropertyDescriptors
		''' method, including inherited ones. If none exists, it falls back to
		''' TypeDescriptor.GetProperties on that type. Looking the method up by name alone throws
		''' AmbiguousMatchException when several such overloads exist.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim oType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerEftInfo))
			Dim oMember As Reflection.MethodInfo
			oMember = oType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
			If oMember Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(oType)
			Else
				' The method is invoked with no instance and no arguments, so it must be
				' parameterless and return a PropertyDescriptorCollection.
				Return CType(oMember.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
	End Class
End Namespace
