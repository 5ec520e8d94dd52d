' Provides a typed collection of order detail commission payment records on top of
' BusinessObjectCollection, exposing base operations with OrderDetailCommissionPayment in place of
' the generic BusinessObject. InitializeClass records the collection and item types and resolves
' their API implementations, and InitializeSchema then builds the column metadata that maps each
' property onto the ORDER_DETAIL_COMMISSION_PAYMENT table. Find and FindAll run over the result of
' Expand() instead of the current contents. Fill(CommissionPaymentId) clears the shared Filter
' before adding its key condition, so earlier filter settings do not carry into that load.
' PropertyDescriptors resolves the item API type at run time and uses its own descriptor method
' when one exists.
Imports System.ComponentModel

Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports TIMSS.Enumerations

Namespace OrderInfo

	<Serializable(), _
	System.ComponentModel.Description("OrderDetailCommissionPayments"), _
	System.ComponentModel.Bindable(True), _
	System.ComponentModel.ListBindable(True)> _
	Public Class OrderDetailCommissionPayments
		Inherits Milerel.API.Core.BusinessObjectCollection

		''' <summary>
		''' One logger is shared by every instance of this collection, since the field is Shared and
		''' ReadOnly.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal UserId As System.String, ByVal OrgId As System.String, ByVal OrgUnitId As System.String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' Falls back to the class name only when Name is empty, so any non-empty name already
			' set is kept.
			If Name.Length = 0 Then Name = "OrderDetailCommissionPayments"
			Me.MilerelNamespace = NamespaceEnum.OrderInfo
			' _List and _Item hold the declared types, and _ListType and _ItemType hold the
			' implementation types that App resolves for them; InitializeSchema later reads
			' _List.FullName.
			Me._List = GetType(Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayments)
			Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
			Me._Item = GetType(Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayment)
			Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Narrows the base indexer to the typed item and returns Nothing instead of failing when
		''' the index is out of range. With Count = 3, indexes 0 to 2 return items, while 3 or -1
		''' return Nothing.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayment
			Get
				If nIndex >= 0 And nIndex < Count Then
					' CType raises InvalidCastException if the stored object is not an
					' OrderDetailCommissionPayment.
					Return CType(MyBase.Item(nIndex), Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayment)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Finds the first match by calling Expand() first, so the predicate runs over the expanded
		''' collection and not only over the items already loaded. It returns Nothing when nothing
		''' matches and throws ArgumentNullException for a null predicate before doing any work.
		''' </summary>
		Public Overloads Function Find(ByVal Match As System.Predicate(Of Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayment)) As Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayment
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailCommissionPayment))")
			If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
			' DirectCast fails on any element that is not the typed item, so the result of
			' Expand() must contain only commission payment objects.
			Return Me.Expand().Select(Of Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayment)(Function(obj) DirectCast(obj, Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayment)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Works like Find but collects every match into a new List, which is empty rather than
		''' Nothing when no item matches.
		''' </summary>
		Public Overloads Function FindAll(ByVal Match As System.Predicate(Of Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayment)) As System.Collections.Generic.List(Of Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayment)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailCommissionPayment))")
			If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
			Return Me.Expand().Select(Of Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayment)(Function(obj) DirectCast(obj, Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayment)).Where(Function(obj) Match(obj)).ToList()
		End Function

		''' <summary>
		''' Expand this collection with default sort, filter and fieldlists
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overloads Function Expand() As Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayments
			_logger.Debug(BusinessContext, "Executing Expand()")
			' The base result is cast back to this collection type, which assumes the base Expand
			' returns an instance of this class.
			Return DirectCast(MyBase.Expand(), Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayments)

		End Function

		''' <summary>
		''' Expand the underlying collection using the specified filter
		''' </summary>
		''' <param name="newFilter"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayments
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			' The filter is passed through unchanged, and the result is narrowed to this
			' collection type in the same way as the parameterless overload.
			Return DirectCast(MyBase.Expand(newFilter), Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayments)

		End Function

		''' <summary>
		''' Expand the underlying collection using the specified filter and append the results to the
		''' existing collection
		''' </summary>
		''' <param name="newFilter"></param>
		''' <param name="append"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As System.Boolean) As Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayments
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' The append flag goes straight to the base method, and this wrapper only narrows the
			' returned type.
			Return DirectCast(MyBase.Expand(newFilter, append), Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayments)

		End Function

		''' <summary>
		''' Loads the records for one commission payment. Filter.Reset() runs first so conditions
		''' left from earlier calls do not narrow the load; for example, Fill(42) leaves only
		''' CommissionPaymentId = "42" as a condition before the base Fill() runs.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal CommissionPaymentId As System.Int64)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal CommissionPaymentId As Long)")
			Me.Filter.Reset()
			' The key is added as its string form under the property name "CommissionPaymentId",
			' which must match the Name given to that property in InitializeSchema.
			Me.Filter.Add("CommissionPaymentId", CStr(CommissionPaymentId))
			Call Me.Fill()
		End Sub
		''' <summary>
		''' Adds through the base BusinessObject overload and reports Count - 1 afterwards; with two
		''' items before the call it returns 2.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayment) As System.Int32
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailCommissionPayment)")
			Me.Add(CType(Item, Milerel.API.Core.BusinessObject))
			Return Me.Count - 1
		End Function

		''' <summary>
		''' Lets the base class create the new item and narrows it to the typed record, so a wrong
		''' item type shows up here as an InvalidCastException.
		''' </summary>
		Public Overridable Overloads Function Add() As Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayment
			_logger.Debug(BusinessContext, "Executing Add()")
			Return DirectCast(MyBase.Add(), Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayment)
		End Function

		''' <summary>
		''' Widens the typed item to BusinessObject so the base Remove overload handles the removal.
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayment)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailCommissionPayment)")
			MyBase.Remove(CType(Item, Milerel.API.Core.BusinessObject))
		End Sub

		''' <summary>
		''' Builds one Schema that describes every persisted column and registers it only at the
		''' end. When strFullName is empty the name falls back to _List.FullName, which depends on
		''' InitializeClass having set _List first.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim newSchema As Milerel.API.Core.Schema = New Milerel.API.Core.Schema
			If Not String.IsNullOrEmpty(strFullName) Then
				newSchema.Name = strFullName
			Else
				newSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				newSchema.ItemCaption = strItemCaption
			Else
				' Used as the display caption for a single record when the caller supplies none.
				newSchema.ItemCaption = "Order Detail Commission Payment"
			End If

			' Binds the schema to a database table, as opposed to another object type, and turns
			' on the primary search group.
			newSchema.TableName = "ORDER_DETAIL_COMMISSION_PAYMENT"
			newSchema.UsePrimarySearchGroup = True
			newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' Audit column for the creating user, which is required and limited to 0 to 20
			' characters by its USER_ID type reference.
			Dim prop_AddedBy As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With prop_AddedBy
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
			newSchema.Add(prop_AddedBy)

			' The add date is required, while the matching change fields below are left optional.
			Dim prop_AddedOn As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo()
			With prop_AddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(prop_AddedOn)

			Dim prop_BaseCommissionPaymentAmount As Milerel.API.Core.DecimalValuePropertyInfo = New Milerel.API.Core.DecimalValuePropertyInfo()
			With prop_BaseCommissionPaymentAmount
				.Name = "BaseCommissionPaymentAmount"
				.ColumnName = "BASE_COMMISSION_PYMT_AMOUNT"
				.Type = GetType(System.Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Base Commission Payment Amount"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = AccessModifiers.Public
				' Allows up to thirteen integer digits and two decimal places in either sign, so
				' values from -9999999999999.99 to 9999999999999.99 pass.
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			newSchema.Add(prop_BaseCommissionPaymentAmount)

			' Unlike AddedBy, this audit column does not set IsRequired.
			Dim prop_ChangedBy As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With prop_ChangedBy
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
			newSchema.Add(prop_ChangedBy)

			Dim prop_ChangedOn As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo()
			With prop_ChangedOn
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
			newSchema.Add(prop_ChangedOn)

			Dim prop_Comments As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With prop_Comments
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Comments"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_MEDIUM"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 255
			End With
			newSchema.Add(prop_Comments)

			Dim prop_CommissionCustomerMasterCustomerId As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With prop_CommissionCustomerMasterCustomerId
				.Name = "CommissionCustomerMasterCustomerId"
				.ColumnName = "COMMISSION_CUSTOMER_MAST_CUST_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Commission Customer Master Customer Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' The maximum length is read at run time from the cached application parameter
				' CUS/CUSTOMER_ID_LENGTH. CInt throws if that parameter value is not numeric, and
				' a fresh BusinessContext is built just for this lookup.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			newSchema.Add(prop_CommissionCustomerMasterCustomerId)

			Dim prop_CommissionCustomerSubCustomerId As Milerel.API.Core.IntegerValuePropertyInfo = New Milerel.API.Core.IntegerValuePropertyInfo()
			With prop_CommissionCustomerSubCustomerId
				.Name = "CommissionCustomerSubCustomerId"
				.ColumnName = "COMMISSION_CUSTOMER_SUB_CUST_ID"
				.Type = GetType(System.Int32)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Commission Customer Sub Customer Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				' Restricts the sub customer number to 0 through 999.
				.MinValue = 000
				.MaxValue = 999
			End With
			newSchema.Add(prop_CommissionCustomerSubCustomerId)

			Dim prop_CommissionPaymentCheckNumber As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With prop_CommissionPaymentCheckNumber
				.Name = "CommissionPaymentCheckNumber"
				.ColumnName = "COMMISSION_PYMT_CHECK_NO"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Commission Payment Check Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
			End With
			newSchema.Add(prop_CommissionPaymentCheckNumber)

			Dim prop_CommissionPaymentDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo()
			With prop_CommissionPaymentDate
				.Name = "CommissionPaymentDate"
				.ColumnName = "COMMISSION_PYMT_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Commission Payment Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(prop_CommissionPaymentDate)

			' CommissionPaymentId is the only property given a KeyPosition, so it is the sole key
			' column here. It is auto-numbered, with IsNumberGeneratedUpfront left False, and
			' allows values up to twelve digits.
			Dim prop_CommissionPaymentId As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo()
			With prop_CommissionPaymentId
				.Name = "CommissionPaymentId"
				.ColumnName = "COMMISSION_PAYMENT_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Commission Payment Id"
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
			newSchema.Add(prop_CommissionPaymentId)

			Dim prop_CommissionPaymentMethodCode As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With prop_CommissionPaymentMethodCode
				.Name = "CommissionPaymentMethodCode"
				.ColumnName = "COMMISSION_PYMT_METHOD_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Commission Payment Method Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			newSchema.Add(prop_CommissionPaymentMethodCode)

			' Status code and status date are both required, while the reason code further down is
			' optional.
			Dim prop_CommissionPaymentStatusCode As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With prop_CommissionPaymentStatusCode
				.Name = "CommissionPaymentStatusCode"
				.ColumnName = "COMMISSION_PYMT_STATUS_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Commission Payment Status Code"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			newSchema.Add(prop_CommissionPaymentStatusCode)

			Dim prop_CommissionPaymentStatusDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo()
			With prop_CommissionPaymentStatusDate
				.Name = "CommissionPaymentStatusDate"
				.ColumnName = "COMMISSION_PYMT_STATUS_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Commission Payment Status Date"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(prop_CommissionPaymentStatusDate)

			' ConcurrencyId is required and accepts the same twelve-digit range in both
			' directions.
			Dim prop_ConcurrencyId As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo()
			With prop_ConcurrencyId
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
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			newSchema.Add(prop_ConcurrencyId)

			Dim prop_ORD640Operator As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With prop_ORD640Operator
				.Name = "ORD640Operator"
				.ColumnName = "ORD640_OPER"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "ORD640 Operator"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
			End With
			newSchema.Add(prop_ORD640Operator)

			Dim prop_PaymentStatusReasonCode As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With prop_PaymentStatusReasonCode
				.Name = "PaymentStatusReasonCode"
				.ColumnName = "PYMT_STATUS_REASON_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Payment Status Reason Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			newSchema.Add(prop_PaymentStatusReasonCode)
			' The schema is registered only after all of its properties have been added, so it is
			' never exposed partly built.
			Me.Schemas().Add(newSchema)

			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Shadows the inherited member and returns the descriptors of the resolved item type, not
		''' of this collection. It looks for a public static PropertyDescriptors method, including
		''' inherited ones, and uses TypeDescriptor.GetProperties when none is found.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim apiType As System.Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.OrderInfo.OrderDetailCommissionPayment))
			' GetMethod throws AmbiguousMatchException if more than one public static method of
			' that name is visible.
			Dim mi As System.Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public)

			If mi Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(apiType)
			Else
				' The method is invoked with no instance and no arguments, so it must be static
				' and take no parameters, and its result must be a PropertyDescriptorCollection
				' for the DirectCast to succeed.
				Return DirectCast(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function
	End Class

End Namespace
