' Defines a typed collection of customer gift-certificate redemption records backed by the table
' USR_Y_CUSTOMER_GIFT_CERT_REDEMPTIONS, built on BusinessObjectCollection. InitializeClass records
' the collection and item types, and InitializeSchema then describes the table's columns,
' four-part key and value limits, falling back to the _List type that InitializeClass sets. Fill
' replaces the shared Filter with one full key and calls the parameterless Fill, while Find and
' FindAll search the result of Expand and cast each entry to the item type. The indexer, Add and
' Remove shadow base members to give item-typed signatures, and PropertyDescriptors lets the
' registered item class supply its own descriptors.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System
Imports System.Collections.Generic

Imports TIMSS.Enumerations

Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace CommunityInfo

''' <summary>
''' These System.ComponentModel attributes mark the class as a bindable list source for designers
''' and data binding.
''' </summary>
<Serializable(), Description("DRATATIXCustomerGiftCertRedemptiones"), Bindable(True), ListBindable(True)>
Public Class DRATATIXCustomerGiftCertRedemptiones
	Inherits BusinessObjectCollection
	
	''' <summary>
	''' One logger is shared by all instances, so every log line from this class goes to the same
	''' named logger.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.[GetCurrentClassLogger]()

	''' <summary>
	''' Each constructor only forwards its arguments to the matching base constructor and adds no
	''' state of its own.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub
	
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub
	
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub
	
	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		MyBase.New(info, context)
	End Sub
	
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
				
		' A name already supplied, for instance through New(Name, ParentObject), is kept; only an
		' empty name gets the class default.
		If (Me.Name.Length = 0) Then Me.Name = "DRATATIXCustomerGiftCertRedemptiones"
		Me.MilerelNamespace = NamespaceEnum.CommunityInfo
				
		_List = GetType(DRATATIXCustomerGiftCertRedemptiones)
		' The collection and item types are each mapped through GetAPITypeForInterface, so
		' _ListType and _ItemType hold whatever concrete types the application registers for them.
		_ListType = [Global].App.GetAPITypeForInterface(_List)
		_Item = GetType(DRATATIXCustomerGiftCertRedemptions)
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)
				
		_logger.Debug("Exiting InitializeClass()")
	End Sub
	
	''' <summary>
	''' Because this is Shadows, a caller holding a BusinessObjectCollection reference reaches the
	''' base indexer instead. An out-of-range index returns Nothing rather than throwing: with Count
	''' 3, indexes -1 and 3 both give Nothing, so callers must check the result.
	''' </summary>
	Public Shadows Default ReadOnly Property Item(ByVal nIndex As integer) As DRATATIXCustomerGiftCertRedemptions
		Get
			If nIndex >= 0 And nIndex < MyBase.Count Then
				Return CType(MyBase.Item(nIndex), DRATATIXCustomerGiftCertRedemptions)
			Else
				Return Nothing
			End If
		End Get
	End Property
	
	''' <summary>
	''' Searches the collection returned by Expand rather than the items directly, returning the
	''' first item the predicate accepts, or Nothing when none match.
	''' </summary>
	Public Shadows Function Find(ByVal Match As Predicate(Of DRATATIXCustomerGiftCertRedemptions)) As DRATATIXCustomerGiftCertRedemptions
		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXCustomerGiftCertRedemptions))")
		If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
		
       	Dim objects = Me.Expand()
		Return objects.Select(Function(obj) CType(obj, DRATATIXCustomerGiftCertRedemptions)).Where(Function(obj) Match(obj)).FirstOrDefault()
	End Function
	
	''' <summary>
	''' Works like Find but collects every match into a new list, which is empty rather than Nothing
	''' when nothing matches.
	''' </summary>
	Public Shadows Function FindAll(ByVal Match As Predicate(Of DRATATIXCustomerGiftCertRedemptions)) As List(Of DRATATIXCustomerGiftCertRedemptions)
		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXCustomerGiftCertRedemptions))")
		If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
		
       	Dim objects =  Me.Expand()
		Return objects.Select(Function(obj) CType(obj, DRATATIXCustomerGiftCertRedemptions)).Where(Function(obj) Match(obj)).ToList()
	End Function
	
	''' <summary>
	''' The base result is cast with CType, so it must actually be this collection type or the cast
	''' throws InvalidCastException.
	''' </summary>
	Public Shadows Function Expand() As DRATATIXCustomerGiftCertRedemptiones
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
		Expand = CType(MyBase.Expand(),DRATATIXCustomerGiftCertRedemptiones)
	End Function
	
	Public Shadows Function Expand(ByVal newFilter As Filter) As DRATATIXCustomerGiftCertRedemptiones
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		Expand = CType(MyBase.Expand(newFilter),DRATATIXCustomerGiftCertRedemptiones)
	End Function
	
	''' <summary>
	''' The append flag is passed to the base unchanged; this overload only adds logging and the
	''' typed result.
	''' </summary>
	Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXCustomerGiftCertRedemptiones
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Expand = CType(MyBase.Expand(newFilter,append),DRATATIXCustomerGiftCertRedemptiones)
    End Function
	
	''' <summary>
	''' Sets the filter to the full four-column key and then calls the parameterless Fill, so at
	''' most the rows matching that exact key are requested.
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal DRATATIXGiftCertId As Long, ByVal DRATATIXMasterCustomerId As String, ByVal DRATATIXSubCustomerId As Integer, ByVal DRATATIXGiftRedemptionId As Integer)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal DRATATIXGiftCertId As Long,ByVal DRATATIXMasterCustomerId As String,ByVal DRATATIXSubCustomerId As Integer,ByVal DRATATIXGiftRedemptionId As Integer)")
		' Resetting first stops criteria from an earlier Fill from combining with the new key.
		Me.Filter.Reset()
		' Numeric keys are added as their string form, for example a gift cert id of 12345 becomes
		' "12345".
		Me.Filter.Add("DRATATIXGiftCertId", CStr(DRATATIXGiftCertId))
		Me.Filter.Add("DRATATIXMasterCustomerId", DRATATIXMasterCustomerId)
		Me.Filter.Add("DRATATIXSubCustomerId", CStr(DRATATIXSubCustomerId))
		Me.Filter.Add("DRATATIXGiftRedemptionId", CStr(DRATATIXGiftRedemptionId))
		Fill()
	End Sub
	
	''' <summary>
	''' The returned index is Count minus one after the add, so with two items already present it
	''' returns 2, matching the item's position when the base appends at the end.
	''' </summary>
	Public Overridable Shadows Function Add(ByVal Item As DRATATIXCustomerGiftCertRedemptions) As Integer
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXCustomerGiftCertRedemptions)")
		MyBase.Add(Item)
		Return MyBase.Count - 1
	End Function
	
	''' <summary>
	''' The base creates the new item, and this overload casts it to the item type for the caller.
	''' </summary>
	Public Overridable Shadows Function Add() As DRATATIXCustomerGiftCertRedemptions
		_logger.Debug(Me.BusinessContext, "Executing Add()")
		Return CType(MyBase.Add(),DRATATIXCustomerGiftCertRedemptions)
	End Function

	Public Overridable Shadows Sub Remove(ByVal Item As DRATATIXCustomerGiftCertRedemptions)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXCustomerGiftCertRedemptions)")
		MyBase.Remove(Item)
	End Sub
	
	''' <summary>
	''' Builds the single schema for this collection. When strFullName is empty it uses
	''' _List.FullName, so InitializeClass must already have run.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
		
		Dim Schema As New Schema()
		If Not String.IsNullOrEmpty(strFullName) Then
			Schema.Name = strFullName
		Else
			Schema.Name = _List.FullName
		End If
		' An explicit caption wins; otherwise the fixed caption below is used.
		If Not String.IsNullOrEmpty(strItemCaption) Then
			Schema.ItemCaption = strItemCaption
		Else
			Schema.ItemCaption = "CMT Y Customer Gift Cert Redemptions"
		End If
		Schema.TableName = "USR_Y_CUSTOMER_GIFT_CERT_REDEMPTIONS"
		Schema.UsePrimarySearchGroup = True
		' Marking the object as a table means the schema maps to stored rows rather than another
		' kind of database object.
		Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

		' KeyPosition 1 through 4 on the first four properties make gift cert id, master customer
		' id, sub customer id and redemption id one composite key. The upper limit 999999999999 is
		' above the Int32 maximum of 2147483647, so the id is held as a Long.
		Dim DRATATIXGiftCertId = New LongValuePropertyInfo() With{.Name = "DRATATIXGiftCertId", .ColumnName _
 = "USR_GIFT_CERT_ID", .Type = GetType(System.Int64), .PropertyType = PropertyTypeEnum.Value, .Caption = "Cmt Gift Cert Id", .IsValueType = true, .KeyPosition = 1, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "NUMERIC_ID", .AccessModifier = AccessModifiers.Public, .MinValue = 0, .MaxValue = 999999999999 }
		Schema.Add(DRATATIXGiftCertId)
		' MaxLength comes from the CUS application parameter CUSTOMER_ID_LENGTH, looked up with a
		' new BusinessContext each time the schema is built, so the allowed length follows
		' configuration instead of a fixed number.
		Dim DRATATIXMasterCustomerId = New StringValuePropertyInfo() With{.Name = "DRATATIXMasterCustomerId", .ColumnName _
 = "USR_MASTER_CUSTOMER_ID", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Cmt Master Customer Id", .IsValueType = true, .KeyPosition = 2, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CUSTOMER_ID", .AccessModifier = AccessModifiers.Public, .MinLength = 0, .MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue,Integer), .Capitalization = CapitalizationRuleEnum.NoChange }
		Schema.Add(DRATATIXMasterCustomerId)
		' Sub customer id is limited to 0 through 999.
		Dim DRATATIXSubCustomerId = New IntegerValuePropertyInfo() With{.Name = "DRATATIXSubCustomerId", .ColumnName _
 = "USR_SUB_CUSTOMER_ID", .Type = GetType(System.Int32), .PropertyType = PropertyTypeEnum.Value, .Caption = "Cmt Sub Customer Id", .IsValueType = true, .KeyPosition = 3, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "SUB_SEQUENCE", .AccessModifier = AccessModifiers.Public, .MinValue = 0, .MaxValue = 999 }
		Schema.Add(DRATATIXSubCustomerId)
		' The redemption id is the only key part flagged as auto-numbered, and its range allows
		' negatives down to -999999999.
		Dim DRATATIXGiftRedemptionId = New IntegerValuePropertyInfo() With{.Name = "DRATATIXGiftRedemptionId", .ColumnName _
 = "USR_GIFT_REDEMPTION_ID", .Type = GetType(System.Int32), .PropertyType = PropertyTypeEnum.Value, .Caption = "Cmt Gift Redemption Id", .IsAutoNumbered = true, .IsValueType = true, .KeyPosition = 4, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "int", .AccessModifier = AccessModifiers.Public, .MinValue = -999999999, .MaxValue = 999999999 }
		Schema.Add(DRATATIXGiftRedemptionId)
		Dim DRATATIXOrderNumber = New StringValuePropertyInfo() With{.Name = "DRATATIXOrderNumber", .ColumnName _
 = "USR_ORDER_NO", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Cmt Order Number", .IsValueType = true, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ORDER_NO", .AccessModifier = AccessModifiers.Public, .MinLength = 0, .MaxLength = 10 }
		Schema.Add(DRATATIXOrderNumber)
		' The order line number is held as a Decimal with a range of plus or minus
		' 999999999999999999.
		Dim DRATATIXOrderLineNumber = New DecimalValuePropertyInfo() With{.Name = "DRATATIXOrderLineNumber", .ColumnName _
 = "USR_ORDER_LINE_NO", .Type = GetType(System.Decimal), .PropertyType = PropertyTypeEnum.Value, .Caption = "Cmt Order Line Number", .IsValueType = true, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "numeric", .AccessModifier = AccessModifiers.Public, .MinValue = -999999999999999999D, .MaxValue = 999999999999999999D }
		Schema.Add(DRATATIXOrderLineNumber)
		Dim DRATATIXBatchNumber = New StringValuePropertyInfo() With{.Name = "DRATATIXBatchNumber", .ColumnName _
 = "USR_BATCH_NO", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Cmt Batch Number", .IsValueType = true, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "BATCH_ID", .AccessModifier = AccessModifiers.Public, .MinLength = 0, .MaxLength = 10, .Capitalization = CapitalizationRuleEnum.NoChange }
		Schema.Add(DRATATIXBatchNumber)
		' The redeem amount is a Decimal with two fractional digits in its bounds, plus or minus
		' 9999999999999.99.
		Dim DRATATIXRedeemAmount = New DecimalValuePropertyInfo() With{.Name = "DRATATIXRedeemAmount", .ColumnName _
 = "USR_REDEEM_AMOUNT", .Type = GetType(System.Decimal), .PropertyType = PropertyTypeEnum.Value, .Caption = "Cmt Redeem Amount", .IsValueType = true, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "AMOUNT", .AccessModifier = AccessModifiers.Public, .MinValue = -9999999999999.99D, .MaxValue = 9999999999999.99D }
		Schema.Add(DRATATIXRedeemAmount)
		' The default is the server date with its time part removed, taken once when the schema is
		' built; a schema built on one day therefore still defaults to that day's midnight after
		' the date changes.
		Dim DRATATIXRedeemDate = New DateValuePropertyInfo() With{.Name = "DRATATIXRedeemDate", .ColumnName _
 = "USR_REDEEM_DATE", .Type = GetType(System.DateTime), .PropertyType = PropertyTypeEnum.Value, .Caption = "Cmt Redeem Date", .IsValueType = true, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public, .DefaultValue = CType([Global].App.ServerDateTime.Date,DateTime) }
		 'has default value
		Schema.Add(DRATATIXRedeemDate)
		Dim DRATATIXReceiptNumber = New LongValuePropertyInfo() With{.Name = "DRATATIXReceiptNumber", .ColumnName _
 = "USR_RECEIPT_NO", .Type = GetType(System.Int64), .PropertyType = PropertyTypeEnum.Value, .Caption = "Cmt Receipt Number", .IsValueType = true, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "NUMERIC_ID", .AccessModifier = AccessModifiers.Public, .MinValue = 0, .MaxValue = 999999999999 }
		Schema.Add(DRATATIXReceiptNumber)
		' AddedBy, AddedOn, ChangedBy and ChangedOn map the ADDOPER, ADDDATE, MODOPER and MODDATE
		' columns. Only AddedOn has a default; ChangedOn has none.
		Dim AddedBy = New StringValuePropertyInfo() With{.Name = "AddedBy", .ColumnName _
 = "ADDOPER", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Added By", .IsValueType = true, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "USER_ID", .AccessModifier = AccessModifiers.Public, .MinLength = 0, .MaxLength = 20, .Capitalization = CapitalizationRuleEnum.NoChange }
		Schema.Add(AddedBy)
		Dim AddedOn = New DateValuePropertyInfo() With{.Name = "AddedOn", .ColumnName _
 = "ADDDATE", .Type = GetType(System.DateTime), .PropertyType = PropertyTypeEnum.Value, .Caption = "Added On", .IsValueType = true, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public, .DefaultValue = CType([Global].App.ServerDateTime.Date,DateTime) }
		 'has default value
		Schema.Add(AddedOn)
		Dim ChangedBy = New StringValuePropertyInfo() With{.Name = "ChangedBy", .ColumnName _
 = "MODOPER", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Changed By", .IsValueType = true, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "USER_ID", .AccessModifier = AccessModifiers.Public, .MinLength = 0, .MaxLength = 20, .Capitalization = CapitalizationRuleEnum.NoChange }
		Schema.Add(ChangedBy)
		Dim ChangedOn = New DateValuePropertyInfo() With{.Name = "ChangedOn", .ColumnName _
 = "MODDATE", .Type = GetType(System.DateTime), .PropertyType = PropertyTypeEnum.Value, .Caption = "Changed On", .IsValueType = true, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public }
		Schema.Add(ChangedOn)
		' The concurrency id defaults to 0 and uses the same 0 to 999999999999 range as the other
		' numeric ids.
		Dim ConcurrencyId = New LongValuePropertyInfo() With{.Name = "ConcurrencyId", .ColumnName _
 = "CONCURRENCY_ID", .Type = GetType(System.Int64), .PropertyType = PropertyTypeEnum.Value, .Caption = "Concurrency Id", .IsValueType = true, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CONCURRENCY_ID", .AccessModifier = AccessModifiers.Public, .DefaultValue = 0, .MinValue = 0, .MaxValue = 999999999999 }
		 'has default value
		Schema.Add(ConcurrencyId)
		' The redeeming customer uses the same configured length rule as the master customer id
		' above.
		Dim DRATATIXRedeemMasterCustomerId = New StringValuePropertyInfo() With{.Name = "DRATATIXRedeemMasterCustomerId", .ColumnName _
 = "USR_REDEEM_MASTER_CUSTOMER_ID", .Type = GetType(System.String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Cmt Redeem Master Customer Id", .IsValueType = true, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CUSTOMER_ID", .AccessModifier = AccessModifiers.Public, .MinLength = 0, .MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue,Integer), .Capitalization = CapitalizationRuleEnum.NoChange }
		Schema.Add(DRATATIXRedeemMasterCustomerId)
		' The redeeming sub customer follows the same 0 to 999 range as the key's sub customer id.
		Dim DRATATIXRedeemSubCustomerId = New IntegerValuePropertyInfo() With{.Name = "DRATATIXRedeemSubCustomerId", .ColumnName _
 = "USR_REDEEM_SUB_CUSTOMER_ID", .Type = GetType(System.Int32), .PropertyType = PropertyTypeEnum.Value, .Caption = "Cmt Redeem Sub Customer Id", .IsValueType = true, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "SUB_SEQUENCE", .AccessModifier = AccessModifiers.Public, .MinValue = 0, .MaxValue = 999 }
		Schema.Add(DRATATIXRedeemSubCustomerId)
		' The schema takes effect only once added to Schemas, after all of its properties are in
		' place.
		Me.Schemas.Add(Schema)
		
		_logger.Debug("Exiting InitializeSchema")
	End Sub
	
	''' <summary>
	''' Shared so descriptors can be obtained without an instance; it works from the concrete item
	''' type registered for the item interface.
	''' </summary>
	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		' Get dynamic property descriptors defined in corresponding non-generated BO class 
		Dim myType As Type = [Global].App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.CommunityInfo.DRATATIXCustomerGiftCertRedemptions))
		' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class of
		' the registered type be found as well.
		Dim mi As Reflection.MethodInfo = myType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
		' With no such method the standard TypeDescriptor properties of the registered type are
		' returned; otherwise the method is invoked with no target and no arguments, and its
		' result is cast to PropertyDescriptorCollection.
		If mi Is Nothing Then
			' No need to call custom PropertyDescriptors function
			Return TypeDescriptor.GetProperties(myType)
		Else
			' Call custom PropertyDescriptors function
			Return CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End If
	End Function

End Class
End Namespace
