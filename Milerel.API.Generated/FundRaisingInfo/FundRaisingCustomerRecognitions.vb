' Provides a strongly typed collection of fund-raising customer recognition business objects on
' top of BusinessObjectCollection. InitializeClass records the list and item types and resolves
' their concrete API types through App.GetAPITypeForInterface. InitializeSchema describes how each
' item property maps to a column of FND_CUSTOMER_RECOGNITION, with its type, caption, required
' flag, length or range, and code lookups. Find and FindAll call Expand first so the predicate
' sees a filled collection. Fill(Long) narrows the shared Filter to one recognition ID before the
' base Fill runs. The other shadowed members mostly cast between BusinessObject and the typed item
' or list.
Option Strict On
Imports System
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace FundRaisingInfo
	''' <summary>
	''' Serializable goes with the SerializationInfo constructor below, and the Bindable and
	''' ListBindable attributes expose the collection and its items to data binding.
	''' </summary>
	<Serializable> _
	<Description("FundRaisingCustomerRecognitions")> _
	<Bindable(True)> <ListBindable(True)>  _
	Public Class FundRaisingCustomerRecognitions
		Inherits BusinessObjectCollection
				''' <summary>
				''' One shared logger serves every instance. Each public member writes a debug
				''' entry, passing the BusinessContext where one is available.
				''' </summary>
				Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		
		''' <summary>
		''' Leaves all setup to the base constructor.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub
		
		''' <summary>
		''' Passes the user, organization and organization unit straight to the base collection.
		''' </summary>
		Public Sub New(  UserId As String, OrgId As String, OrgUnitId as String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Creates the collection as a named child of a parent business object. The base class
		''' handles the parent link.
		''' </summary>
		Public Sub New( Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Lets the base class rebuild the collection from serialized data. The Serializable
		''' attribute on the class relies on this constructor.
		''' </summary>
		Public Sub New( info As SerializationInfo,  context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Fills in the type information the base collection works with. A name that is already set
		''' is kept, and the class name is used only when Name is empty.
		''' </summary>
		Protected Overrides Sub InitializeClass()
		  _logger.Debug("Entering InitializeClass()")
		  
			If Me.Name.Length = 0 Then
				Me.Name = "FundRaisingCustomerRecognitions"
			End If
			Me.MilerelNamespace = NamespaceEnum.FundRaisingInfo
			' InitializeSchema uses _List.FullName as the default schema name, so _List must be
			' set before the schema is built.
			_List = GetType(FundRaisingCustomerRecognitions)
			' The concrete list and item types come from App's mapping, not from these declared
			' types, so the runtime types may differ from the names written here.
			_ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(FundRaisingCustomerRecognition)
			_ItemType = App.GetAPITypeForInterface(_Item)
			
		  _logger.Debug("Exiting InitializeClass()")
		End Sub

	    
		''' <summary>
		''' Returns Nothing instead of throwing when the index is out of range. With Count = 3, an
		''' index of 0 to 2 returns an item, while 3 or -1 returns Nothing. The bounds test
		''' evaluates both sides because it uses And, which is harmless here.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingInfo.FundRaisingCustomerRecognition
			Get
				If (nIndex >= 0 And nIndex < Me.Count) Then
					Return DirectCast(MyBase.Item(nIndex), FundRaisingInfo.FundRaisingCustomerRecognition)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Throws ArgumentNullException when no predicate is given. Otherwise it expands the
		''' collection, casts each element to the typed item, and returns the first one the
		''' predicate accepts, or Nothing when none matches.
		''' </summary>
		Public Shadows Function Find(ByVal Match as Predicate(Of FundRaisingInfo.FundRaisingCustomerRecognition)) As FundRaisingInfo.FundRaisingCustomerRecognition
		  _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingCustomerRecognition))")
		  IF match Is Nothing THEN
			Throw New ArgumentNullException("Match")
		  End IF
		  Dim obj_coll As FundRaisingCustomerRecognitions = Expand() 'we want to make sure that collection is filled before run the query
		  return obj_coll.Select(Function(obj) DirectCast(obj, FundRaisingCustomerRecognition)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Works like Find but collects every match into a new List. The result is empty when
		''' nothing matches. Adding to or removing from that list does not change this collection.
		''' </summary>
		Public Shadows Function FindAll(ByVal Match as Predicate(Of FundRaisingInfo.FundRaisingCustomerRecognition)) As List(Of FundRaisingInfo.FundRaisingCustomerRecognition)
		  _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingCustomerRecognition))")
		  IF match Is Nothing THEN
			Throw New ArgumentNullException("Match")
		  End IF
		  Dim obj_coll As FundRaisingCustomerRecognitions = Expand() 'we want to make sure that collection is filled before run the query
		  return obj_coll.Select(Function(obj) DirectCast(obj, FundRaisingCustomerRecognition)).Where(Function(obj) Match(obj)).ToList()
		End Function
		'DA-- Hide Expand only to show expand that returns strongly-typed collection
	  	Public Shadows Function Expand() As FundRaisingCustomerRecognitions
		  ' Hides the base Expand so callers get the typed collection. DirectCast throws
		  ' InvalidCastException if the base returns an object of another type.
		  _logger.Debug(Me.BusinessContext, "Executing Expand()")

			Return DirectCast( MyBase.Expand(), FundRaisingCustomerRecognitions )
		End Function

		''' <summary>
		''' Passes the new filter to the base Expand and casts the result back to this collection
		''' type.
		''' </summary>
		Public Shadows Function Expand(newFilter As Filter) As FundRaisingCustomerRecognitions
		  _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

			Return DirectCast( MyBase.Expand(newFilter), FundRaisingCustomerRecognitions )
		End Function

		''' <summary>
		''' The append flag goes to the base unchanged, and the base alone decides how it combines
		''' the results.
		''' </summary>
		Public Shadows Function Expand(newFilter As Filter, append As Boolean) As FundRaisingCustomerRecognitions
		  _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			Return DirectCast( MyBase.Expand(newFilter, append), FundRaisingCustomerRecognitions )
		End Function
		
		''' <summary>
		''' Loads the records for one recognition ID. The filter is reset first, so criteria left
		''' from earlier calls are not combined with this one. The ID is sent as text, so 42 becomes
		''' "42" and is matched against the CustomerRecognitionId property defined in the schema.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal CustomerRecognitionId As Long)
		  _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerRecognitionId As Long)")

			Filter.Reset()
			Filter.Add("CustomerRecognitionId", CStr(CustomerRecognitionId))
			Fill()
		End Sub
		
	    
		''' <summary>
		''' Returns Count - 1 after the add. For an empty collection that is 0, which is the new
		''' item's position when the base appends at the end.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As FundRaisingInfo.FundRaisingCustomerRecognition) As Integer
      		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingCustomerRecognition)")

			MyBase.Add(CType(Item, BusinessObject))
			Return MyBase.Count - 1
		End Function

		''' <summary>
		''' The base creates and adds the new item. It is then cast to the typed item so callers can
		''' set its properties directly.
		''' </summary>
		Public Overridable Shadows Function Add() As FundRaisingInfo.FundRaisingCustomerRecognition
   		_logger.Debug(Me.BusinessContext, "Executing Add()")

			Return DirectCast( MyBase.Add(), FundRaisingInfo.FundRaisingCustomerRecognition )
		End Function

		

		''' <summary>
		''' Upcasts to BusinessObject and lets the base remove the item.
		''' </summary>
		Public Overridable Shadows Sub Remove(ByVal Item As FundRaisingInfo.FundRaisingCustomerRecognition)
		  _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingCustomerRecognition)")

			MyBase.Remove(CType(Item, BusinessObject))
		End Sub

		
		''' <summary>
		''' Builds a single schema describing the item's properties and registers it in Schemas. An
		''' empty or missing name falls back to _List.FullName, and an empty caption falls back to a
		''' fixed label.
		''' </summary>
		Protected Overrides Sub InitializeSchema( Optional strFullName As String = "",  Optional strItemCaption As String = "")
      		_logger.Debug("Entering InitializeSchema")

		 Dim objSchema As schema = New schema()
		 If String.IsNullOrEmpty(strFullName) Then
			 objSchema.Name = _List.FullName
		 Else
			 objSchema.Name = strFullName
		 End If
		 If String.IsNullOrEmpty(strItemCaption) Then
			 objSchema.ItemCaption = "Fundraising Customer Recognition"
		 Else
			 objSchema.ItemCaption = strItemCaption
		 End If
		 ' Binds the schema to a database table, and sets primary search groups on.
		 objSchema.TableName = "FND_CUSTOMER_RECOGNITION"
		 objSchema.UsePrimarySearchGroup = true
		 objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
			'create property 
		  Dim objAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo
			' Each property info follows the same pattern: Name is the item property, ColumnName
			' the table column, Type the CLR type, and Caption the display label. TypeRef names a
			' type reference that is passed through unchanged.
			objAddedBy.Name = "AddedBy"
			objAddedBy.ColumnName = "ADDOPER"
			objAddedBy.Type = GetType(String)
			objAddedBy.PropertyType = PropertyTypeEnum.Value
			objAddedBy.Caption = "Added by"
			objAddedBy.IsValueType = True
			
			' IsRequired is set only on some properties, and the rest keep the property info's
			' default.
			objAddedBy.IsRequired = True
			objAddedBy.IsNumberGeneratedUpfront = false
			
			objAddedBy.Unicode = false
			objAddedBy.TypeRef = "USER_ID"
			objAddedBy.AccessModifier = AccessModifiers.Public
			
			'type facets
			'DA-- if value is unlimited or not assigned then MaxLength = -1
		      objAddedBy.MaxLength = 20
				
			objSchema.Add(objAddedBy)
		  ' Unlike AddedBy, AddedOn is not marked required and sets no length or range.
		  Dim objAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo
			objAddedOn.Name = "AddedOn"
			objAddedOn.ColumnName = "ADDDATE"
			objAddedOn.Type = GetType(Date)
			objAddedOn.PropertyType = PropertyTypeEnum.Value
			objAddedOn.Caption = "Added on"
			objAddedOn.IsValueType = True
			
			
			objAddedOn.IsNumberGeneratedUpfront = false
			
			objAddedOn.Unicode = false
			objAddedOn.TypeRef = "datetime"
			objAddedOn.AccessModifier = AccessModifiers.Public
			
			
			objSchema.Add(objAddedOn)
		  Dim objAwardDate As DateValuePropertyInfo = New DateValuePropertyInfo
			objAwardDate.Name = "AwardDate"
			objAwardDate.ColumnName = "AWARD_DATE"
			objAwardDate.Type = GetType(Date)
			objAwardDate.PropertyType = PropertyTypeEnum.Value
			objAwardDate.Caption = "Award Date"
			objAwardDate.IsValueType = True
			
			' AwardDate is required, but ChangedOn and AddedOn are not.
			objAwardDate.IsRequired = True
			objAwardDate.IsNumberGeneratedUpfront = false
			
			objAwardDate.Unicode = false
			objAwardDate.TypeRef = "datetime"
			objAwardDate.AccessModifier = AccessModifiers.Public
			
			
			objSchema.Add(objAwardDate)
		  Dim objCampaign As StringValuePropertyInfo = New StringValuePropertyInfo
			objCampaign.Name = "Campaign"
			objCampaign.ColumnName = "CAMPAIGN"
			objCampaign.Type = GetType(String)
			objCampaign.PropertyType = PropertyTypeEnum.Value
			objCampaign.Caption = "Campaign"
			objCampaign.IsValueType = True
			
			
			objCampaign.IsNumberGeneratedUpfront = false
			
			objCampaign.Unicode = false
			objCampaign.TypeRef = "CAMPAIGN_CODE"
			objCampaign.AccessModifier = AccessModifiers.Public
			
			'type facets
			'DA-- if value is unlimited or not assigned then MaxLength = -1
		      objCampaign.MaxLength = 24
				
			objSchema.Add(objCampaign)
		  ' ChangedBy mirrors AddedBy in type, TypeRef and length, but it is not marked required.
		  Dim objChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo
			objChangedBy.Name = "ChangedBy"
			objChangedBy.ColumnName = "MODOPER"
			objChangedBy.Type = GetType(String)
			objChangedBy.PropertyType = PropertyTypeEnum.Value
			objChangedBy.Caption = "Modified by"
			objChangedBy.IsValueType = True
			
			
			objChangedBy.IsNumberGeneratedUpfront = false
			
			objChangedBy.Unicode = false
			objChangedBy.TypeRef = "USER_ID"
			objChangedBy.AccessModifier = AccessModifiers.Public
			
			'type facets
			'DA-- if value is unlimited or not assigned then MaxLength = -1
		      objChangedBy.MaxLength = 20
				
			objSchema.Add(objChangedBy)
		  Dim objChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo
			objChangedOn.Name = "ChangedOn"
			objChangedOn.ColumnName = "MODDATE"
			objChangedOn.Type = GetType(Date)
			objChangedOn.PropertyType = PropertyTypeEnum.Value
			objChangedOn.Caption = "Modified on"
			objChangedOn.IsValueType = True
			
			
			objChangedOn.IsNumberGeneratedUpfront = false
			
			objChangedOn.Unicode = false
			objChangedOn.TypeRef = "datetime"
			objChangedOn.AccessModifier = AccessModifiers.Public
			
			
			objSchema.Add(objChangedOn)
		  ' ConcurrencyId is a Long with a declared range from 0 to 999999999999. It has no key
		  ' position and is not required.
		  Dim objConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo
			objConcurrencyId.Name = "ConcurrencyId"
			objConcurrencyId.ColumnName = "CONCURRENCY_ID"
			objConcurrencyId.Type = GetType(Long)
			objConcurrencyId.PropertyType = PropertyTypeEnum.Value
			objConcurrencyId.Caption = "Concurrency ID"
			objConcurrencyId.IsValueType = True
			
			
			objConcurrencyId.IsNumberGeneratedUpfront = false
			
			objConcurrencyId.Unicode = false
			objConcurrencyId.TypeRef = "CONCURRENCY_ID"
			objConcurrencyId.AccessModifier = AccessModifiers.Public
			
			'type facets
			
			'range
		      objConcurrencyId.MinValue = 00
		      objConcurrencyId.MaxValue = 999999999999
				
				
			objSchema.Add(objConcurrencyId)
		  Dim objCustomerRecognitionId As LongValuePropertyInfo = New LongValuePropertyInfo
			objCustomerRecognitionId.Name = "CustomerRecognitionId"
			objCustomerRecognitionId.ColumnName = "CUSTOMER_RECOGNITION_ID"
			objCustomerRecognitionId.Type = GetType(Long)
			objCustomerRecognitionId.PropertyType = PropertyTypeEnum.Value
			objCustomerRecognitionId.Caption = "Recognition ID"
			objCustomerRecognitionId.IsValueType = True
			
			objCustomerRecognitionId.IsRequired = True
			' KeyPosition 1 makes CustomerRecognitionId the first key column. It is the only
			' property here with a key position.
			objCustomerRecognitionId.KeyPosition = 1
			objCustomerRecognitionId.IsNumberGeneratedUpfront = false
			
			objCustomerRecognitionId.Unicode = false
			objCustomerRecognitionId.TypeRef = "NUMERIC_ID"
			objCustomerRecognitionId.AccessModifier = AccessModifiers.Public
			
			'type facets
			
			'range
		      objCustomerRecognitionId.MinValue = 00
		      objCustomerRecognitionId.MaxValue = 999999999999
				
				
			objSchema.Add(objCustomerRecognitionId)
		  Dim objDonationAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
			objDonationAmount.Name = "DonationAmount"
			objDonationAmount.ColumnName = "DONATION_AMOUNT"
			objDonationAmount.Type = GetType(Decimal)
			objDonationAmount.PropertyType = PropertyTypeEnum.Value
			objDonationAmount.Caption = "Donation Amount"
			objDonationAmount.IsValueType = True
			
			
			objDonationAmount.IsNumberGeneratedUpfront = false
			
			objDonationAmount.Unicode = false
			objDonationAmount.TypeRef = "AMOUNT"
			objDonationAmount.AccessModifier = AccessModifiers.Public
			
			'type facets
			'DA-- MinValueExclusive
		      objDonationAmount.MinValue = -9999999999999.99D
			'DA-- MaxValueExclusive
			  objDonationAmount.MaxValue = 9999999999999.99D
				
			objSchema.Add(objDonationAmount)
		  Dim objFund As StringValuePropertyInfo = New StringValuePropertyInfo
			objFund.Name = "Fund"
			objFund.ColumnName = "FUND"
			objFund.Type = GetType(String)
			objFund.PropertyType = PropertyTypeEnum.Value
			objFund.Caption = "Fund"
			objFund.IsValueType = True
			
			
			objFund.IsNumberGeneratedUpfront = false
			
			objFund.Unicode = false
			objFund.TypeRef = "FUND_CODE"
			objFund.AccessModifier = AccessModifiers.Public
			
			'type facets
			'DA-- if value is unlimited or not assigned then MaxLength = -1
		      objFund.MaxLength = 24
				
			objSchema.Add(objFund)
		  Dim objMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo
			objMasterCustomerId.Name = "MasterCustomerId"
			objMasterCustomerId.ColumnName = "MASTER_CUSTOMER_ID"
			objMasterCustomerId.Type = GetType(String)
			objMasterCustomerId.PropertyType = PropertyTypeEnum.Value
			objMasterCustomerId.Caption = "Bill-To ID"
			objMasterCustomerId.IsValueType = True
			
			objMasterCustomerId.IsRequired = True
			objMasterCustomerId.IsNumberGeneratedUpfront = false
			
			objMasterCustomerId.Unicode = false
			objMasterCustomerId.TypeRef = "CUSTOMER_ID"
			objMasterCustomerId.AccessModifier = AccessModifiers.Public
			
			'type facets
			'DA-- if value is unlimited or not assigned then MaxLength = -1
		        objMasterCustomerId.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(new BusinessContext(), "CUS","CUSTOMER_ID_LENGTH" ).  ParameterValue)
				
			objSchema.Add(objMasterCustomerId)
		  Dim objOrganizationId As StringValuePropertyInfo = New StringValuePropertyInfo
			objOrganizationId.Name = "OrganizationId"
			objOrganizationId.ColumnName = "ORG_ID"
			objOrganizationId.Type = GetType(String)
			objOrganizationId.PropertyType = PropertyTypeEnum.Value
			objOrganizationId.Caption = "Organization"
			objOrganizationId.IsValueType = True
			
			objOrganizationId.IsRequired = True
			objOrganizationId.IsNumberGeneratedUpfront = false
			
			objOrganizationId.Unicode = false
			objOrganizationId.TypeRef = "ORG"
			objOrganizationId.AccessModifier = AccessModifiers.Public
			
			'type facets
			'DA-- if value is unlimited or not assigned then MaxLength = -1
		      objOrganizationId.MaxLength = 8
				
			objSchema.Add(objOrganizationId)
		  Dim objOrganizationUnitId As StringValuePropertyInfo = New StringValuePropertyInfo
			objOrganizationUnitId.Name = "OrganizationUnitId"
			objOrganizationUnitId.ColumnName = "ORG_UNIT_ID"
			objOrganizationUnitId.Type = GetType(String)
			objOrganizationUnitId.PropertyType = PropertyTypeEnum.Value
			objOrganizationUnitId.Caption = "Org Unit"
			objOrganizationUnitId.IsValueType = True
			
			objOrganizationUnitId.IsRequired = True
			objOrganizationUnitId.IsNumberGeneratedUpfront = false
			
			objOrganizationUnitId.Unicode = false
			objOrganizationUnitId.TypeRef = "ORG"
			objOrganizationUnitId.AccessModifier = AccessModifiers.Public
			
			'type facets
			'DA-- if value is unlimited or not assigned then MaxLength = -1
		      objOrganizationUnitId.MaxLength = 8
				
			objSchema.Add(objOrganizationUnitId)
		  Dim objSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
			objSubCustomerId.Name = "SubCustomerId"
			objSubCustomerId.ColumnName = "SUB_CUSTOMER_ID"
			objSubCustomerId.Type = GetType(Integer)
			objSubCustomerId.PropertyType = PropertyTypeEnum.Value
			objSubCustomerId.Caption = "Sub ID"
			objSubCustomerId.IsValueType = True
			
			objSubCustomerId.IsRequired = True
			objSubCustomerId.IsNumberGeneratedUpfront = false
			
			objSubCustomerId.Unicode = false
			objSubCustomerId.TypeRef = "SUB_SEQUENCE"
			objSubCustomerId.AccessModifier = AccessModifiers.Public
			
			'type facets
			
			'range
		      objSubCustomerId.MinValue = 00
		      ' SubCustomerId is an Integer limited to the range 0 to 999.
		      objSubCustomerId.MaxValue = 999
				
				
			objSchema.Add(objSubCustomerId)
		  Dim objCustomerTypeCode As CodePropertyInfo = New CodePropertyInfo
			' A code property takes its valid values from a named lookup. This one uses the
			' regular lookup configuration, while the two code properties below use custom
			' lookups.
			objCustomerTypeCode.LookupType = LookupEnums.LookupConfigType.Regular
			objCustomerTypeCode.LookupName = "AppCodeLookup"
			objCustomerTypeCode.Name = "CustomerTypeCode"
			objCustomerTypeCode.ColumnName = "CUSTOMER_TYPE_CODE"
			objCustomerTypeCode.Type = GetType(String)
			objCustomerTypeCode.PropertyType = PropertyTypeEnum.Code
			objCustomerTypeCode.Caption = "Customer Type"
			objCustomerTypeCode.IsValueType = True
			
			objCustomerTypeCode.IsRequired = True
			objCustomerTypeCode.IsAvailableforAdvancedSearch = True
			
			objCustomerTypeCode.Unicode = false
			objCustomerTypeCode.TypeRef = "CODE_CODE"
			objCustomerTypeCode.AccessModifier = AccessModifiers.Public
			
			' Both parameters here have literal values, and their third argument is false.
			objCustomerTypeCode.Parameters.Add(New CodeParameter("Subsystem", "FND", false))
					objCustomerTypeCode.Parameters.Add(New CodeParameter("Type", "CUSTOMER_TYPE", false))
				objSchema.Add(objCustomerTypeCode)
			Dim objRecognitionLevelCode As CodePropertyInfo = New CodePropertyInfo
			objRecognitionLevelCode.LookupType = LookupEnums.LookupConfigType.Custom
			objRecognitionLevelCode.LookupName = "FundRecognitionLevelLookup"
			objRecognitionLevelCode.Name = "RecognitionLevelCode"
			objRecognitionLevelCode.ColumnName = "RECOGNITION_LEVEL_CODE"
			objRecognitionLevelCode.Type = GetType(String)
			objRecognitionLevelCode.PropertyType = PropertyTypeEnum.Code
			objRecognitionLevelCode.Caption = "Recognition Level"
			objRecognitionLevelCode.IsValueType = True
			
			objRecognitionLevelCode.IsRequired = True
			objRecognitionLevelCode.IsAvailableforAdvancedSearch = True
			
			objRecognitionLevelCode.Unicode = false
			objRecognitionLevelCode.TypeRef = "CODE_CODE"
			objRecognitionLevelCode.AccessModifier = AccessModifiers.Public
			
			' Each parameter here pairs a column name with the name of another property in this
			' schema, and the third argument is true. That makes the level lookup depend on the
			' customer type, organization, organization unit and recognition structure values.
			objRecognitionLevelCode.Parameters.Add(New CodeParameter("CUSTOMER_TYPE_CODE", "CustomerTypeCode", true))
					objRecognitionLevelCode.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", true))
					objRecognitionLevelCode.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", true))
					objRecognitionLevelCode.Parameters.Add(New CodeParameter("RECOGNITION_STRUCTURE", "RecognitionStructure", true))
				objSchema.Add(objRecognitionLevelCode)
			' RecognitionStructure depends only on the organization and organization unit. Unlike
			' the other two code properties, it is not marked as available for advanced search.
			Dim objRecognitionStructure As CodePropertyInfo = New CodePropertyInfo
			objRecognitionStructure.LookupType = LookupEnums.LookupConfigType.Custom
			objRecognitionStructure.LookupName = "FundRecognitionStructureLookup"
			objRecognitionStructure.Name = "RecognitionStructure"
			objRecognitionStructure.ColumnName = "RECOGNITION_STRUCTURE"
			objRecognitionStructure.Type = GetType(String)
			objRecognitionStructure.PropertyType = PropertyTypeEnum.Code
			objRecognitionStructure.Caption = "Recognition Structure"
			objRecognitionStructure.IsValueType = True
			
			objRecognitionStructure.IsRequired = True
			
			
			objRecognitionStructure.Unicode = false
			objRecognitionStructure.TypeRef = "CODE_CODE"
			objRecognitionStructure.AccessModifier = AccessModifiers.Public
			
			objRecognitionStructure.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", true))
					objRecognitionStructure.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", true))
				objSchema.Add(objRecognitionStructure)
			  ' The schema is registered only after every property has been added, so the
			  ' registered schema is already complete.
			  Me.Schemas.Add(objSchema)
      			_logger.Debug("Exiting InitializeSchema")
		End Sub
	    
		''' <summary>
		''' Shared, so no instance is needed. It resolves the concrete item type and looks for a
		''' public static PropertyDescriptors method, including inherited ones through
		''' FlattenHierarchy. If the type has none, it falls back to the standard TypeDescriptor
		''' properties of that type. Otherwise it calls the method with no instance and no
		''' arguments.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim t As Type = App.GetAPITypeForInterface(GetType(FundRaisingCustomerRecognition))
			Dim method As MethodInfo = t.GetMethod("PropertyDescriptors", BindingFlags.[Static] Or BindingFlags.[Public] Or BindingFlags.FlattenHierarchy)
			If method Is Nothing Then
				' use default descriptors, 
				Return TypeDescriptor.GetProperties(t)
			Else
				return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function
	    
	End Class
End Namespace
