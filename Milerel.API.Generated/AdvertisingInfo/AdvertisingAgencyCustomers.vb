' Holds a typed list of advertising agency customer records mapped to the ADV_AGENCY_CUSTOMER
' table, built on BusinessObjectCollection. InitializeClass stores the list and item interface
' types and resolves the concrete API types behind them through [Global].App. InitializeSchema
' describes every column, key, code lookup and child list so the base class knows how rows map to
' items. The wrappers (Item, Find, FindAll, Expand, Add, Remove) pass calls to the base and cast
' the results to AdvertisingAgencyCustomer or to this collection. Fill by customer key resets the
' shared Filter, adds the two key values and then runs the parameterless base Fill.
Imports System.Collections.Generic
Imports System.Linq
Imports Milerel.Logging

Imports Milerel.API.Core
Imports TIMSS.Enumerations
Namespace AdvertisingInfo
	<Serializable(), System.ComponentModel.Description("AdvertisingAgencyCustomers"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> _
	Public Class AdvertisingAgencyCustomers
		Inherits BusinessObjectCollection
		''' <summary>
		''' One shared logger for all instances; it is used only for Debug tracing of entry into and
		''' exit from the methods below.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Each constructor only forwards its arguments to the matching BusinessObjectCollection
		''' constructor; this class keeps no state of its own beyond the shared logger.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' User, organization and organization-unit identifiers go to the base unchanged.
		''' </summary>
		Public Sub New(ByVal UserId As String, _
				ByVal OrgId As String, _
				ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' A name passed here survives InitializeClass, which replaces Name only when it is empty.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Serialization constructor; it hands SerializationInfo and StreamingContext to the base
		''' so the base restores its own state.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)

		End Sub

		''' <summary>
		''' Sets identity fields the rest of the class relies on: InitializeSchema uses
		''' _List.FullName as its default schema name, and the item type set here is what the typed
		''' casts expect.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			' Name.Length needs Name to be non-null; an empty name falls back to the class name.
			If Name.Length = 0 Then
				Name = "AdvertisingAgencyCustomers"
			End If
			MilerelNamespace = NamespaceEnum.AdvertisingInfo
			_List = GetType(Global.Milerel.API.Generated.AdvertisingInfo.AdvertisingAgencyCustomers)
			' Maps the list interface type to the concrete type [Global].App has registered for
			' it; the item type gets the same mapping below.
			_ListType = [Global].App.GetAPITypeForInterface(_List)

			_Item = GetType(Global.Milerel.API.Generated.AdvertisingInfo.AdvertisingAgencyCustomer)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Typed indexer that returns Nothing for an out-of-range index instead of throwing. With 3
		''' items, indexes 0 to 2 return items, while -1 or 3 return Nothing. The cast to List(Of
		''' BusinessObject) reads the count of the underlying base list.
		''' </summary>
		Public Shadows Default ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisingAgencyCustomer
			Get
				If nIndex >= 0 And nIndex < CType(Me, List(Of BusinessObject)).Count Then
					Return CType(MyBase.Item(nIndex), AdvertisingAgencyCustomer)
				End If
				Return Nothing
			End Get
		End Property

		''' <summary>
		''' Runs the predicate over the collection returned by Expand(), not over this instance
		''' directly, and returns the first match or Nothing when none matches. A null predicate
		''' throws before Expand is called.
		''' </summary>
		Public Shadows Function Find(ByVal Match As Predicate(Of AdvertisingAgencyCustomer)) As AdvertisingAgencyCustomer
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingAgencyCustomer))")

			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			Dim Coll = Expand()
			Return (From obj As AdvertisingAgencyCustomer In Coll
					 Where Match(obj)).FirstOrDefault()

		End Function

		''' <summary>
		''' Same search as Find, but collects every match into a new List in collection order; the
		''' list is empty when nothing matches.
		''' </summary>
		Public Shadows Function FindAll(ByVal Match As Predicate(Of AdvertisingAgencyCustomer)) As List(Of AdvertisingAgencyCustomer)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingAgencyCustomer))")

			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			Dim Coll = Expand()
			Return (From obj As AdvertisingAgencyCustomer In Coll
					 Where Match(obj)).ToList()

		End Function

		''' <summary>
		''' The Expand overloads shadow the base methods so callers get this collection type back.
		''' CType throws InvalidCastException if the base returns an object that is not
		''' AdvertisingAgencyCustomers.
		''' </summary>
		Public Shadows Function Expand() As AdvertisingAgencyCustomers
			_logger.Debug(BusinessContext, "Executing Expand()")

			Return CType(MyBase.Expand(), AdvertisingAgencyCustomers)
		End Function

		''' <summary>
		''' The filter goes to the base unchanged; only the result is cast.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As AdvertisingAgencyCustomers
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

			Return CType(MyBase.Expand(newFilter), AdvertisingAgencyCustomers)
		End Function

		''' <summary>
		''' The append flag goes to the base together with the filter.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As AdvertisingAgencyCustomers
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			Return CType(MyBase.Expand(newFilter, append), AdvertisingAgencyCustomers)
		End Function

        ''' <summary>
        ''' Loads the records for one customer key. The filter names match the two key properties in
        ''' the schema (KeyPosition 1 and 2). SubCustomerId is turned into text with CStr, so 5
        ''' becomes "5". Filter.Reset runs first so these two entries are the only filter terms
        ''' added here.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")

            Filter.Reset()
            Filter.Add("MasterCustomerId", MasterCustomerId)
            Filter.Add("SubCustomerId", CStr(SubCustomerId))
            Fill()
        End Sub

		''' <summary>
		''' Appends straight to the underlying List(Of BusinessObject), bypassing MyBase.Add, and
		''' returns the zero-based index of the new entry. Adding to a collection of 2 returns 2.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As AdvertisingAgencyCustomer) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingAgencyCustomer)")

			CType(Me, List(Of BusinessObject)).Add(Item)
			Return CType(Me, List(Of BusinessObject)).Count - 1
		End Function

		''' <summary>
		''' The base creates the new item; this overload only casts it to AdvertisingAgencyCustomer.
		''' </summary>
		Public Overridable Overloads Function Add() As AdvertisingAgencyCustomer
			_logger.Debug(BusinessContext, "Executing Add()")

			Return CType(MyBase.Add(), AdvertisingAgencyCustomer)
		End Function

		''' <summary>
		''' Removal is left to the base; this overload only narrows the parameter type.
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As AdvertisingAgencyCustomer)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingAgencyCustomer)")

			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Builds one Schema with every property definition and registers it in Schemas. Non-empty
		''' arguments override the schema name and item caption; null or empty arguments fall back
		''' to _List.FullName and "Advertising Agency Customer".
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")

            Dim s As New Schema

            If Not String.IsNullOrEmpty(strFullName) Then s.Name = strFullName Else s.Name = _List.FullName
            If Not String.IsNullOrEmpty(strItemCaption) Then s.ItemCaption = strItemCaption Else s.ItemCaption = "Advertising Agency Customer"
            ' The physical table whose columns the ColumnName values below refer to.
            s.TableName = "ADV_AGENCY_CUSTOMER"

            s.UsePrimarySearchGroup = True

            s.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' These variables are reused, but each is given a new instance before it is
            ' configured, so every property added to the schema is a separate object.
            Dim svpi As StringValuePropertyInfo
            Dim ivpi As IntegerValuePropertyInfo
            Dim lvpi As LongValuePropertyInfo
            Dim dvpi As DateValuePropertyInfo
            Dim decvpi As DecimalValuePropertyInfo
            Dim cpi As CodePropertyInfo
            Dim lpi As ListPropertyInfo

            svpi = New StringValuePropertyInfo
            With svpi
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                ' KeyPosition 1 here and 2 on SubCustomerId form the composite key in that order;
                ' the same pair drives Fill and every relationship below.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' The maximum length is read from the cached application parameter
                ' CUS/CUSTOMER_ID_LENGTH with a new BusinessContext each time the schema is built.
                ' CInt throws if that value is not numeric.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
                .Capitalization = CapitalizationRuleEnum.UpperCase
                
            End With

            s.Add(svpi)
            ivpi = New IntegerValuePropertyInfo
            With ivpi
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                ' The sub-customer number is limited to 0 through 999.
                .MinValue = 0
                .MaxValue = 999
                
            End With

            s.Add(ivpi)
            dvpi = New DateValuePropertyInfo
            With dvpi
                .Name = "AgencyStatusDate"
                .ColumnName = "AGENCY_STATUS_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Agency Status Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                
            End With

            s.Add(dvpi)
            decvpi = New DecimalValuePropertyInfo
            With decvpi
                .Name = "OverrideAgencyDiscountPercent"
                .ColumnName = "OVERRIDE_AGENCY_DISCOUNT_PCT"
                .Type = GetType(decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Override Agency Discount Percent"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE_MEDIUM"
                .AccessModifier = AccessModifiers.Public
                ' Discount starts at 0 and is bounded to ±999.999; the commission percent defined
                ' later has the same bounds but no default.
                .DefaultValue = 0
                .MinValue = -999.999D
                .MaxValue = 999.999D
                
            End With

            s.Add(decvpi)
            svpi = New StringValuePropertyInfo
            With svpi
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.UpperCase
                
            End With

            s.Add(svpi)
            dvpi = New DateValuePropertyInfo
            With dvpi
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
                ' The default is worked out once, when this method runs, as the server's current
                ' date with the time part dropped (midnight).
                .DefaultValue = [Global].App.ServerDateTime.Date
                
            End With

            s.Add(dvpi)
            svpi = New StringValuePropertyInfo
            With svpi
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.UpperCase
                
            End With

            s.Add(svpi)
            dvpi = New DateValuePropertyInfo
            With dvpi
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

            s.Add(dvpi)
            lvpi = New LongValuePropertyInfo
            With lvpi
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                ' New rows start with ConcurrencyId 0, bounded to 0 through 999999999999 (twelve
                ' nines).
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
                
            End With

            s.Add(lvpi)
            lvpi = New LongValuePropertyInfo
            With lvpi
                .Name = "CustomerAddressId"
                .ColumnName = "CUS_ADDRESS_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer Address Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                ' The bounds are eighteen nines either way, well inside the Int64 range.
                .MinValue = -999999999999999999
                .MaxValue = 999999999999999999
                
            End With

            s.Add(lvpi)
            svpi = New StringValuePropertyInfo
            With svpi
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_SHORT"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100
                ' Comments are upper-cased and capped at 100 characters, the same rule as the
                ' user-id fields at 20.
                .Capitalization = CapitalizationRuleEnum.UpperCase
                
            End With

            s.Add(svpi)
            decvpi = New DecimalValuePropertyInfo
            With decvpi
                .Name = "OverrideAgencyCommissionPercent"
                .ColumnName = "OVERRIDE_AGENCY_COMMISSION_PCT"
                .Type = GetType(decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Override Agency Commission Percent"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE_MEDIUM"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999.999D
                .MaxValue = 999.999D
                
            End With

            s.Add(decvpi)
            ' Each code property is checked through AppCodeLookup using its Subsystem and Type
            ' parameters; this one uses ADV / AGENCY_CLASS.
            cpi = New CodePropertyInfo
            With cpi
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "AgencyClassCode"
                .ColumnName = "AGENCY_CLASS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Agency Class Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ADV", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "AGENCY_CLASS", False))
            End With

            s.Add(cpi)
            cpi = New CodePropertyInfo
            With cpi
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "AgencyStatusCode"
                .ColumnName = "AGENCY_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Agency Status Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' Agency status codes use ADV / AGENCY_STATUS.
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ADV", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "AGENCY_STATUS", False))
            End With

            s.Add(cpi)
            cpi = New CodePropertyInfo
            With cpi
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "AddressTypeCode"
                .ColumnName = "ADDRESS_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Address Type Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' Unlike the two agency codes, address types come from the CUS subsystem.
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "ADDRESS_TYPE", False))
            End With

            s.Add(cpi)
            ' Cascading child list of advertisements. Each pair copies a parent key into the child
            ' field, MasterCustomerId to AgencyMasterCustomerId and SubCustomerId to
            ' AgencySubCustomerId.
            lpi = New ListPropertyInfo
            With lpi
                .Name = "Advertisements"
                .Type = GetType(Milerel.API.Generated.AdvertisingInfo.Advertisements)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Advertisements"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.AdvertisingInfo.Advertisements)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("MasterCustomerId", "AgencyMasterCustomerId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("SubCustomerId", "AgencySubCustomerId", True, ValuePropogationFlags.Copy))
            End With

            s.Add(lpi)
            ' Contracts use the same key mapping as Advertisements and are also cascading.
            lpi = New ListPropertyInfo
            With lpi
                .Name = "Contracts"
                .Type = GetType(Milerel.API.Generated.AdvertisingInfo.AdvertisingContracts)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Contracts"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.AdvertisingInfo.AdvertisingContracts)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("MasterCustomerId", "AgencyMasterCustomerId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("SubCustomerId", "AgencySubCustomerId", True, ValuePropogationFlags.Copy))
            End With

            s.Add(lpi)
            ' Unlike the other child lists, Type is the single Customer while the relationship
            ' targets the Customers collection, with MaxOccurs 1; both key fields map to fields of
            ' the same name.
            lpi = New ListPropertyInfo
            With lpi
                .Name = "CustomerInfo"
                .Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Customer Info"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
            End With

            s.Add(lpi)
            ' The schema is registered only after all properties have been added to it.
            Schemas.Add(s)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Returns property descriptors for the concrete item type. A public static
		''' PropertyDescriptors method on that type, inherited ones included through
		''' FlattenHierarchy, takes precedence.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim interfaceType = [Global].App.GetAPITypeForInterface(GetType(AdvertisingAgencyCustomer))
			Dim mi = interfaceType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
			If mi Is Nothing Then
				'Create property descriptors based on attributes
				Return System.ComponentModel.TypeDescriptor.GetProperties(interfaceType)
			Else
				' Invoked with no instance and no arguments, because the method found is static
				' and takes none; the result must be a PropertyDescriptorCollection or DirectCast
				' throws.
				Return DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function

	End Class

End Namespace
