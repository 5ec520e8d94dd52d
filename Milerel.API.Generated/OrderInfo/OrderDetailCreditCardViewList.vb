' Represents a bindable, serializable collection of order-detail credit-card rows on top of
' BusinessObjectCollection. InitializeClass records the list and item types and the concrete types
' that [Global].App maps them to. InitializeSchema describes the ORDER_DETAIL_CREDIT_CARD_VW view:
' its columns, the two-part key of order number and line number, and length limits. Fill(order,
' line) replaces the shared Filter with those two key values before loading. Find and FindAll call
' Expand first, so they search the expanded list rather than only the rows already loaded.
' PropertyDescriptors gives data binding the columns of the concrete item type.
Imports System
Imports Milerel.API.Core
Imports System.ComponentModel
Imports Milerel.Logging
Imports TIMSS

Namespace OrderInfo
	''' <summary>
	'''  This is generated entity for the order detail credit card view.
	''' </summary>
	<Serializable(), _
	System.ComponentModel.Description("OrderDetailCreditCardViewList"), _
	  Bindable(True), ListBindable(True)> _
	Public Class OrderDetailCreditCardViewList
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by every instance. Each public member writes a debug entry to it,
		''' several of them with the BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Create a OrderDetailCreditCardViewList object.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub
	
		''' <summary>
		''' Create a OrderDetailCreditCardViewList object.
		''' </summary>
		Public Sub New(ByVal UserId AS String,  ByVal OrgId AS String,  ByVal OrgUnitId AS String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
	
		''' <summary>
		''' Creates a list with a given name under a parent object. InitializeClass only sets a
		''' default name when Name is empty, so a name that is already set is kept.
		''' </summary>
		Public Sub New(ByVal Name AS String, ByVal ParentObject AS BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
	
		''' <summary>
		''' Serialization constructor that passes the stored state to the base class. The
		''' Serializable attribute relies on it to rebuild the list.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' The default name is used only when Name has no characters; a non-empty name is left
			' unchanged.
			If Me.Name.Length = 0 Then Name = "OrderDetailCreditCardViewList"
			MilerelNamespace = Enumerations.NamespaceEnum.OrderInfo
			' _List and _Item are the declared types, and _ListType and _ItemType are the types
			' that [Global].App maps them to. InitializeSchema falls back to _List.FullName for
			' the schema name, so _List must be set before it runs with an empty name.
			_List = GetType(OrderDetailCreditCardViewList)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(OrderDetailCreditCardView)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub
	
		''' <summary>
		''' Typed indexer that returns Nothing instead of throwing for an index outside 0 to
		''' Count-1. For example, with Count = 3, index 3 or -1 returns Nothing.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetailCreditCardView
			Get
				If ((nIndex >= 0) _
							And (nIndex < Me.Count)) Then
	
					Return CType(MyBase.Item(nIndex), OrderDetailCreditCardView)
	
				Else
	
					Return Nothing
	
				End If
			End Get
		End Property
	
		''' <summary>
		''' Returns the first expanded item that the predicate accepts, or Nothing if none matches.
		''' A null predicate throws ArgumentNullException before any expansion takes place.
		''' </summary>
		Public Function Find(ByVal Match As Predicate(Of OrderDetailCreditCardView)) As OrderDetailCreditCardView
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailCreditCardView))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' The search runs over the list that Expand returns, not directly over Me.
			Dim objList As OrderDetailCreditCardViewList = Expand
			' Each element is cast to OrderDetailCreditCardView before the predicate sees it.
			' FirstOrDefault stops at the first match.
			Return (objList.Select(Function(obj) CType(obj, OrderDetailCreditCardView)).Where(Function(obj) Match(obj)).FirstOrDefault())

		End Function
	
		''' <summary>
		''' Like Find, but it collects every match into a new List. The result is empty when nothing
		''' matches, and adding to or removing from it does not change this collection.
		''' </summary>
		Public Function FindAll(ByVal Match As Predicate(Of OrderDetailCreditCardView)) As List(Of OrderDetailCreditCardView)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailCreditCardView))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			Dim objList As OrderDetailCreditCardViewList = Expand
			Return (objList.Select(Function(obj) CType(obj, OrderDetailCreditCardView)).Where(Function(obj) Match(obj)).ToList())

		End Function
	
		''' <summary>
		'''  This function will expand the list if it is not already.
		''' </summary>
		Public Shadows Function Expand() As OrderDetailCreditCardViewList
			_logger.Debug(BusinessContext, "Executing Expand()")
	
			' Hides the base Expand so that callers get the typed list. The CType throws
			' InvalidCastException if the base returns anything other than an
			' OrderDetailCreditCardViewList.
			Return CType(MyBase.Expand, OrderDetailCreditCardViewList)
	
		End Function
	
		Public Shadows Function Expand(ByVal newFilter As Filter) As OrderDetailCreditCardViewList
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
	
			' Typed wrapper around the base Expand that takes a filter. The same cast rule
			' applies.
			Return CType(MyBase.Expand(newFilter), OrderDetailCreditCardViewList)
	
		End Function
	
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderDetailCreditCardViewList
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
	
			' Passes both the filter and the append flag to the base Expand. The result must still
			' be an OrderDetailCreditCardViewList.
			Return CType(MyBase.Expand(newFilter, append), OrderDetailCreditCardViewList)
	
		End Function
	
		Public Overridable Overloads Sub Fill(ByVal OrderNumber AS System.String, ByVal OrderLineNumber AS integer)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Integer)")
			' Reset clears any earlier criteria, so only the two key values below apply to this
			' load.
			Filter.Reset()
			Filter.Add("OrderNumber", OrderNumber)
			' The filter takes strings, so the line number is converted; for example, 3 becomes
			' "3". Both filter names match the schema properties with KeyPosition 1 and 2.
			Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
			' The parameterless Fill then loads rows using the Filter that was just built.
			Fill()
		End Sub
	
		Public Overridable Overloads Function Add(ByVal Item As OrderDetailCreditCardView) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailCreditCardView)")
			MyBase.Add(Item)
			' Returns Count - 1 after adding. For example, adding to an empty list returns 0,
			' which assumes the base appends at the end.
			Return MyBase.Count - 1 
		End Function
	
		Public Overridable Overloads Function Add() As OrderDetailCreditCardView
			_logger.Debug(BusinessContext, "Executing Add()")
			' The base creates and adds a new item, and the cast gives it back as an
			' OrderDetailCreditCardView.
			Return CType(MyBase.Add(), OrderDetailCreditCardView)	
		End Function
	
		Public Overridable Overloads Sub Remove(ByVal Item As OrderDetailCreditCardView)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailCreditCardView)")
			MyBase.Remove(Item)
		End Sub
	
		''' <summary>
		''' Builds a single Schema for the view. Its name and caption come from the arguments when
		''' they are non-empty and from defaults otherwise. Each column is described by a typed
		''' property info that maps a property Name to a ColumnName.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema") 
	
			Dim objSchema As Schema = New Schema()
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Order Detail Credit Card View"
			End If
			objSchema.TableName = "ORDER_DETAIL_CREDIT_CARD_VW"
			objSchema.UsePrimarySearchGroup = True
			' Marks the table as a database view rather than a table.
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View
			Dim ccReferenceInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With ccReferenceInfo
				.Name = "CCReference"
				.ColumnName = "CC_REFERENCE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "CC Reference"
				.IsValueType =  True 
				.IsRequired =  True 
				.IsNumberGeneratedUpfront =  False 
				.Unicode =  False 
				.TypeRef = "CREDIT_CARD_NUMBER"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
			End With
			objSchema.Add(ccReferenceInfo)	
			Dim descriptionInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With descriptionInfo
				.Name = "Description"
				.ColumnName = "DESCRIPTION"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Description"
				.IsValueType =  True 
				.IsRequired =  True 
				.IsNumberGeneratedUpfront =  False 
				.Unicode =  False 
				.TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 500
			End With
			objSchema.Add(descriptionInfo)	
			' LineStatus and LineStatusCode, unlike most string columns here, do not set
			' IsRequired, so they keep whatever default the property info has.
			Dim lineStatusInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With lineStatusInfo
				.Name = "LineStatus"
				.ColumnName = "LINE_STATUS"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Line Status"
				.IsValueType =  True 
				.IsNumberGeneratedUpfront =  False 
				.Unicode =  False 
				.TypeRef = "varchar"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			objSchema.Add(lineStatusInfo)	
			Dim lineStatusCodeInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With lineStatusCodeInfo
				.Name = "LineStatusCode"
				.ColumnName = "LINE_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Line Status Code"
				.IsValueType =  True 
				.IsNumberGeneratedUpfront =  False 
				.Unicode =  False 
				.TypeRef = "varchar"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			objSchema.Add(lineStatusCodeInfo)	
			Dim masterCustomerIdInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With masterCustomerIdInfo
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Master Customer Id"
				.IsValueType =  True 
				.IsRequired =  True 
				.IsNumberGeneratedUpfront =  False 
				.Unicode =  False 
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				' The maximum length is not fixed; it is read when the schema is built from the
				' cached CUS application parameter CUSTOMER_ID_LENGTH, using a new
				' BusinessContext. CInt throws if that value is not numeric; a value of "10", for
				' example, gives 10.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			objSchema.Add(masterCustomerIdInfo)	
			' The date columns set no MinLength or MaxLength, because only the string columns here
			' carry length limits.
			Dim nextPaymentDateInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
			With nextPaymentDateInfo
				.Name = "NextPaymentDate"
				.ColumnName = "NEXT_PAYMENT_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Next Payment Date"
				.IsValueType =  True 
				.IsNumberGeneratedUpfront =  False 
				.Unicode =  False 
				.TypeRef = "datetime"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(nextPaymentDateInfo)	
			Dim orderDateInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
			With orderDateInfo
				.Name = "OrderDate"
				.ColumnName = "ORDER_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Date"
				.IsValueType =  True 
				.IsRequired =  True 
				.IsNumberGeneratedUpfront =  False 
				.Unicode =  False 
				.TypeRef = "datetime"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(orderDateInfo)
			Dim orderLineNumberInfo As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
			With orderLineNumberInfo
				.Name = "OrderLineNumber"
				.ColumnName = "ORDER_LINE_NO"
				.Type = GetType(Integer)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Orde rLine Number"
				.IsValueType =  True 
				' Second part of the key, after OrderNumber. Fill filters on exactly this pair.
				.KeyPosition = 2
				.IsNumberGeneratedUpfront =  False 
				.Unicode =  False 
				.TypeRef = "numeric"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(orderLineNumberInfo)
			Dim orderNumberInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With orderNumberInfo
				.Name = "OrderNumber"
				.ColumnName = "ORDER_NO"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Order And Line Number"
				.IsValueType =  True 
				' First part of the two-part key.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront =  False 
				.Unicode =  False 
				.TypeRef = "varchar"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			objSchema.Add(orderNumberInfo)	
			Dim organizationIdInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With organizationIdInfo
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType =  True 
				.IsRequired =  True 
				.IsNumberGeneratedUpfront =  False 
				.Unicode =  False 
				.TypeRef = "ORG"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8     
			End With
			objSchema.Add(organizationIdInfo)	
			Dim organizationUnitIdInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With organizationUnitIdInfo
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType =  True 
				.IsRequired =  True 
				.IsNumberGeneratedUpfront =  False 
				.Unicode =  False 
				.TypeRef = "ORG"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8     
			End With
			objSchema.Add(organizationUnitIdInfo)	
			' The Boolean flags use the YES_NO type reference.
			Dim paymentScheduledFlagInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With paymentScheduledFlagInfo
				.Name = "PaymentScheduledFlag"
				.ColumnName = "PAYMENT_SCHEDULED_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Payment Scheduled"
				.IsValueType =  True 
				.IsNumberGeneratedUpfront =  False 
				.Unicode =  False 
				.TypeRef = "YES_NO"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(paymentScheduledFlagInfo)
			Dim renewalToCCFlagInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With renewalToCCFlagInfo
				.Name = "RenewalToCCFlag"
				.ColumnName = "RENEW_TO_CC_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Renewal To "
				.IsValueType =  True 
				.IsNumberGeneratedUpfront =  False 
				.Unicode =  False 
				.TypeRef = "YES_NO"
				.AccessModifier = Enumerations.AccessModifiers.Public
				' RenewalToCCFlag is the only column in this schema that sets a DefaultValue.
				.DefaultValue = True
			End With
			objSchema.Add(renewalToCCFlagInfo)
			Dim subCustomerIdInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With subCustomerIdInfo
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub Customer Id"
				.IsValueType =  True 
				.IsRequired =  True 
				.IsNumberGeneratedUpfront =  False 
				.Unicode =  False 
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 5    
			End With
			objSchema.Add(subCustomerIdInfo)	
			Dim subsystemInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With subsystemInfo
				.Name = "Subsystem"
				.ColumnName = "SUBSYSTEM"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Subsystem"
				.IsValueType =  True 
				.IsNumberGeneratedUpfront =  False 
				.Unicode =  False 
				.TypeRef = "SUBSYSTEM_CODE"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(subsystemInfo)	
			' The schema is registered only after all of its properties have been added.
			Me.Schemas.Add(objSchema)   
			_logger.Debug("Exiting InitializeSchema") 
		End Sub
	
		''' <summary>
		''' Returns the bindable properties of the concrete item type. If that type, or a base type
		''' through FlattenHierarchy, has a public static PropertyDescriptors method, its result is
		''' used. Otherwise the method falls back to TypeDescriptor.GetProperties.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim apiDataType As System.Type = [Global].App.GetAPITypeForInterface(GetType(OrderDetailCreditCardView))
			Dim propertiesMethod As System.Reflection.MethodInfo = apiDataType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
			If ((propertiesMethod) Is Nothing) Then
				Return TypeDescriptor.GetProperties(apiDataType)
			Else
				' The method is static and takes no arguments, so it is invoked with Nothing for
				' both the target and the arguments. DirectCast throws if the result is not a
				' PropertyDescriptorCollection.
				Return DirectCast(propertiesMethod.Invoke(Nothing,Nothing), PropertyDescriptorCollection)
			End If 
		End Function
	End Class
End Namespace
