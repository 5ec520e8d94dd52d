' Describes a bindable collection of fund-raising credit records stored in the FND_CREDIT table
' and turns base-class results into FundRaisingCredit and FundRaisingCredits types.
' InitializeClass records the list and item types. InitializeSchema then builds the column map,
' with its limits and code lookups, and falls back to the list type's full name when no schema
' name is given. Find and FindAll both call the parameterless Expand before filtering, so each
' search sees whatever Expand returns at the moment of the call. Fill(Long) narrows the shared
' Filter to a single key and then reloads through the base Fill.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports TIMSS.Enumerations

Namespace FundRaisingInfo
	''' <summary>
	''' Serializable goes with the SerializationInfo constructor below. Bindable and ListBindable
	''' are System.ComponentModel attributes that let designers and data-binding code treat the
	''' class as a bindable list.
	''' </summary>
	<Serializable, Description("FundRaisingCredits"), Bindable(True), ListBindable(True) > _
	Public Class FundRaisingCredits
		Inherits BusinessObjectCollection

		''' <summary>
		''' A single logger is shared by every instance of the class. All of the Debug calls below
		''' write through it, some with the instance's BusinessContext and some without.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		''' <summary>
		''' This constructor runs no code of its own, so the implicit parameterless base constructor
		''' does all of the setup.
		''' </summary>
		Public Sub New()

		End Sub

		''' <summary>
		''' Passes the user, organization and organization-unit identifiers through to the base
		''' collection unchanged. Nothing is checked here.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Builds the collection as a named child of ParentObject by handing both values to the
		''' base constructor.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' This signature is the standard ISerializable deserialization constructor. All restoring
		''' of state is left to the base class.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			' used for deserialization
			MyBase.New(info, context)
		End Sub


		''' <summary>
		''' Sets the identity that the rest of the class relies on. InitializeSchema reads
		''' _List.FullName whenever no schema name is passed to it, so _List must be assigned here
		''' before that fallback is used.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' The default name applies only when Name is empty. A name already supplied, for
			' example through the Name/ParentObject constructor, is kept as it is.
			If Me.Name.Length = 0 Then
				Me.Name = "FundRaisingCredits"
			End If
			Me.MilerelNamespace = NamespaceEnum.FundRaisingInfo

			' _List and _Item hold the declared types. _ListType and _ItemType hold the matching
			' concrete types, resolved through App.GetAPITypeForInterface.
			_List = GetType(FundRaisingCredits)
			_ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(FundRaisingCredit)
			_ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub


		''' <summary>
		''' Shadows hides the base indexer, so the range check applies only when the caller's
		''' reference is of this class's type. An index outside 0 to Count - 1 returns Nothing
		''' instead of throwing. With Count = 3, indexes 0 to 2 return items, while 3 and -1 both
		''' return Nothing.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingCredit
			Get
				' Both comparisons are always evaluated, because And does not short-circuit.
				' Neither comparison has side effects, so the result matches AndAlso.
				If (nIndex >= 0 And nIndex < Me.Count) Then
					Return DirectCast(MyBase.Item(nIndex), FundRaisingCredit)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Returns the first element, in Expand's order, for which Match returns True, or Nothing
		''' when no element matches. A Nothing predicate is rejected before any expansion is done.
		''' </summary>
		Public Function Find(ByVal Match As Predicate(Of FundRaisingCredit)) As FundRaisingCredit
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingCredit))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' Expand here calls the parameterless Shadows Expand in this class. Each element is
			' cast with CType, so an element that is not a FundRaisingCredit raises
			' InvalidCastException before Match is ever applied to it.
			Return Expand.Select(Of FundRaisingCredit)(Function(obj) CType(obj, FundRaisingCredit)).Where(Function(obj) Match(obj)).FirstOrDefault
		End Function

		''' <summary>
		''' Works the same way as Find but collects every matching element into a new List. No match
		''' gives an empty list, not Nothing.
		''' </summary>
		Public Function FindAll(ByVal Match As Predicate(Of FundRaisingCredit)) As List(Of FundRaisingCredit)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingCredit))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' ToList forces the whole expanded sequence to be enumerated, so Match runs once for
			' each element, in Expand's order.
			Return Expand.Select(Of FundRaisingCredit)(Function(obj) CType(obj, FundRaisingCredit)).Where(Function(obj) Match(obj)).ToList()
		End Function

		''' <summary>
		''' The Expand overloads hide the base versions and only narrow the return type. DirectCast
		''' throws InvalidCastException if the base returns a collection that is not a
		''' FundRaisingCredits.
		''' </summary>
		Public Shadows Function Expand() As FundRaisingCredits
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return DirectCast(MyBase.Expand(), FundRaisingCredits)
		End Function

		''' <summary>
		''' Passes the new filter to the base Expand unchanged and narrows the result in the same
		''' way as the parameterless overload.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As FundRaisingCredits
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return DirectCast(MyBase.Expand(newFilter), FundRaisingCredits)
		End Function

		''' <summary>
		''' The append flag is passed straight to the base Expand. Its effect is decided there, not
		''' in this class.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As FundRaisingCredits
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return DirectCast(MyBase.Expand(newFilter, append), FundRaisingCredits)
		End Function

		''' <summary>
		''' Loads records by primary key. The filter is reset first, so conditions left over from
		''' earlier calls are not combined with the key. For example, Fill(42) leaves exactly one
		''' condition, FundRaisingCreditId = "42", and then calls the base Fill.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal FundRaisingCreditId As Long)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal FundRaisingCreditId As Long)")
			Me.Filter.Reset()
			' The key is stored as text, because the filter takes string values. CStr of a Long
			' gives plain digits, such as 1234, with no grouping separators.
			Me.Filter.Add("FundRaisingCreditId", CStr(FundRaisingCreditId))
			Fill()
		End Sub

		''' <summary>
		''' Returns Count - 1 after the base add, which is the position of the last element. After
		''' adding to a collection of 4, the result is 4. That value is the new item's index only
		''' when the base Add appends to the end.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As FundRaisingCredit) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingCredit)")
			MyBase.Add(Item)
			Return Me.Count - 1
		End Function


		''' <summary>
		''' Lets the base collection create and add a new element, then casts it. DirectCast fails
		''' if the base creates an object of any other type.
		''' </summary>
		Public Overridable Overloads Function Add() As FundRaisingCredit
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return DirectCast(MyBase.Add(), FundRaisingCredit)
		End Function


		''' <summary>
		''' A typed overload that passes the item to the base Remove. This method does no checking
		''' of its own.
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As FundRaisingCredit)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingCredit)")
			MyBase.Remove(Item)
		End Sub
		''' <summary>
		''' Builds a single Schema that maps each property name to an FND_CREDIT column, with its
		''' type, caption, type reference and limits, and registers it in Me.Schemas. An empty or
		''' Nothing strFullName falls back to _List.FullName. An empty strItemCaption falls back to
		''' the fixed caption.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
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
				objSchema.ItemCaption = "Fundraising Credit"
			End If
			' Every property below sets Unicode to False. Only seven are marked required: AddedBy,
			' CreditAmount, FundRaisingCreditId, OrganizationId, OrganizationUnitId,
			' ProductTypeCode and TransactionDate.
			objSchema.TableName = "FND_CREDIT"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.None

			'Schema Properties
			Dim AckLetterPrintDate As New DateValuePropertyInfo()
				With AckLetterPrintDate
					.Name = "AckLetterPrintDate"
					.ColumnName = "ACK_LETTER_PRINT_DATE"
					.Type = GetType(System.DateTime)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Print Date"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = AccessModifiers.Public
				End With
				objSchema.Add(AckLetterPrintDate)
    Dim AckStandardLetterId As New StringValuePropertyInfo()
				With AckStandardLetterId
					.Name = "AckStandardLetterId"
					.ColumnName = "ACK_STANDARD_LETTER_ID"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Letter Code"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
				End With
				objSchema.Add(AckStandardLetterId)
    ' AddedBy is required, while its counterpart ChangedBy is not. Both share the USER_ID type
    ' reference and the 20-character limit.
    Dim AddedBy As New StringValuePropertyInfo()
				With AddedBy
					.Name = "AddedBy"
					.ColumnName = "ADDOPER"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Added by"
					.IsValueType = True
					 .IsRequired = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "USER_ID"
					.AccessModifier = AccessModifiers.Public
					.MaxLength = 20
				End With
				objSchema.Add(AddedBy)
    Dim AddedOn As New DateValuePropertyInfo()
				With AddedOn
					.Name = "AddedOn"
					.ColumnName = "ADDDATE"
					.Type = GetType(System.DateTime)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Added on"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = AccessModifiers.Public
				End With
				objSchema.Add(AddedOn)
    Dim Appeal As New StringValuePropertyInfo()
				With Appeal
					.Name = "Appeal"
					.ColumnName = "APPEAL"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Appeal"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "APPEAL_CODE"
					.AccessModifier = AccessModifiers.Public
					.MaxLength = 24
				End With
				objSchema.Add(Appeal)
    Dim Campaign As New StringValuePropertyInfo()
				With Campaign
					.Name = "Campaign"
					.ColumnName = "CAMPAIGN"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Campaign"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CAMPAIGN_CODE"
					.AccessModifier = AccessModifiers.Public
					.MaxLength = 24
				End With
				objSchema.Add(Campaign)
    Dim ChangedBy As New StringValuePropertyInfo()
				With ChangedBy
					.Name = "ChangedBy"
					.ColumnName = "MODOPER"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Modified by"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "USER_ID"
					.AccessModifier = AccessModifiers.Public
					.MaxLength = 20
				End With
				objSchema.Add(ChangedBy)
    Dim ChangedOn As New DateValuePropertyInfo()
				With ChangedOn
					.Name = "ChangedOn"
					.ColumnName = "MODDATE"
					.Type = GetType(System.DateTime)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Modified on"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = AccessModifiers.Public
				End With
				objSchema.Add(ChangedOn)
    Dim Comments As New StringValuePropertyInfo()
				With Comments
					.Name = "Comments"
					.ColumnName = "COMMENTS"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Comments"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "COMMENTS_LONG"
					.AccessModifier = AccessModifiers.Public
					.MaxLength = 2000
				End With
				objSchema.Add(Comments)
    ' The range 0 to 999999999999 allows at most twelve decimal digits. The same range is used
    ' below for FundRaisingCreditId and ProductId.
    Dim ConcurrencyId As New LongValuePropertyInfo()
				With ConcurrencyId
					.Name = "ConcurrencyId"
					.ColumnName = "CONCURRENCY_ID"
					.Type = GetType(System.Int64)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Concurrency ID"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CONCURRENCY_ID"
					.AccessModifier = AccessModifiers.Public
					.MinValue = 0
					.MaxValue = 999999999999
				End With
				objSchema.Add(ConcurrencyId)
    ' CreditAmount is required, defaults to 0 and cannot be negative. Its maximum,
    ' 9999999999999.99, allows thirteen digits before the decimal point and two after it.
    Dim CreditAmount As New DecimalValuePropertyInfo()
				With CreditAmount
					.Name = "CreditAmount"
					.ColumnName = "CREDIT_AMOUNT"
					.Type = GetType(System.Decimal)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Credit Amount"
					.IsValueType = True
					 .IsRequired = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "AMOUNT"
					.AccessModifier = AccessModifiers.Public
					.DefaultValue = 0
					.MinValue = 0
					.MaxValue = 9999999999999.99D
				End With
				objSchema.Add(CreditAmount)
    Dim Description As New StringValuePropertyInfo()
				With Description
					.Name = "Description"
					.ColumnName = "DESCRIPTION"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Description"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
					.AccessModifier = AccessModifiers.Public
					.MaxLength = 500
				End With
				objSchema.Add(Description)
    Dim DonorName As New StringValuePropertyInfo()
				With DonorName
					.Name = "DonorName"
					.ColumnName = "DONOR_NAME"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Donor"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "FULL_NAME"
					.AccessModifier = AccessModifiers.Public
					.MaxLength = 80
				End With
				objSchema.Add(DonorName)
    Dim Fund As New StringValuePropertyInfo()
				With Fund
					.Name = "Fund"
					.ColumnName = "FUND"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Fund"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "FUND_CODE"
					.AccessModifier = AccessModifiers.Public
					.MaxLength = 24
				End With
				objSchema.Add(Fund)
    ' FundRaisingCreditId is the only property in this schema with a KeyPosition, so it forms a
    ' single-column key. It is also required and auto-numbered, with IsNumberGeneratedUpfront set
    ' to False.
    Dim FundRaisingCreditId As New LongValuePropertyInfo()
				With FundRaisingCreditId
					.Name = "FundRaisingCreditId"
					.ColumnName = "FND_CREDIT_ID"
					.Type = GetType(System.Int64)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "FND Credit ID"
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
				objSchema.Add(FundRaisingCreditId)
    Dim MasterCustomerId As New StringValuePropertyInfo()
				With MasterCustomerId
					.Name = "MasterCustomerId"
					.ColumnName = "MASTER_CUSTOMER_ID"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Donor ID"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CUSTOMER_ID"
					.AccessModifier = AccessModifiers.Public
                    ' The length limit is read from the cached CUS / CUSTOMER_ID_LENGTH
                    ' application parameter, using a fresh BusinessContext, each time the schema
                    ' is built. The CInt conversion fails if the stored value is not numeric.
                    .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
				End With
				objSchema.Add(MasterCustomerId)
    ' Line numbers accept -999 to 999, so negative values pass validation. SubCustomerId further
    ' down allows only 0 to 999.
    Dim OrderLineNumber As New IntegerValuePropertyInfo()
				With OrderLineNumber
					.Name = "OrderLineNumber"
					.ColumnName = "ORDER_LINE_NO"
					.Type = GetType(System.Int32)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Line"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "numeric"
					.AccessModifier = AccessModifiers.Public
					.MinValue = -999
					.MaxValue = 999
				End With
				objSchema.Add(OrderLineNumber)
    Dim OrderNumber As New StringValuePropertyInfo()
				With OrderNumber
					.Name = "OrderNumber"
					.ColumnName = "ORDER_NO"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Order Number"
					.IsValueType = True
                    ' OrderNumber is one of exactly three properties flagged for advanced search.
                    ' The other two are SolicitorMasterCustomer and SolicitorSubCustomer.
                    .IsAvailableforAdvancedSearch = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "ORDER_NO"
					.AccessModifier = AccessModifiers.Public
					.MaxLength = 10
				End With
				objSchema.Add(OrderNumber)
    Dim OrganizationId As New StringValuePropertyInfo()
				With OrganizationId
					.Name = "OrganizationId"
					.ColumnName = "ORG_ID"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Organization"
					.IsValueType = True
					 .IsRequired = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "ORG"
					.AccessModifier = AccessModifiers.Public
					.MaxLength = 8
				End With
				objSchema.Add(OrganizationId)
    ' OrganizationUnitId shares the ORG type reference and the 8-character limit with
    ' OrganizationId, and both are required.
    Dim OrganizationUnitId As New StringValuePropertyInfo()
				With OrganizationUnitId
					.Name = "OrganizationUnitId"
					.ColumnName = "ORG_UNIT_ID"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Org Unit"
					.IsValueType = True
					 .IsRequired = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "ORG"
					.AccessModifier = AccessModifiers.Public
					.MaxLength = 8
				End With
				objSchema.Add(OrganizationUnitId)
    ' ParentProduct, ProductCode and SolicitorTeam set no MaxLength, unlike the other CODE_CODE
    ' strings such as ProductTypeCode, which is capped at 24.
    Dim ParentProduct As New StringValuePropertyInfo()
				With ParentProduct
					.Name = "ParentProduct"
					.ColumnName = "PARENT_PRODUCT"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Parent Product"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
				End With
				objSchema.Add(ParentProduct)
    ' Both Boolean flags in this schema use the YES_NO type reference and default to False.
    Dim PaymentBasedFlag As New BooleanValuePropertyInfo()
				With PaymentBasedFlag
					.Name = "PaymentBasedFlag"
					.ColumnName = "PAYMENT_BASED_FLAG"
					.Type = GetType(System.Boolean)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Payment Based"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = AccessModifiers.Public
					.DefaultValue = False
				End With
				objSchema.Add(PaymentBasedFlag)
    Dim ProductCode As New StringValuePropertyInfo()
				With ProductCode
					.Name = "ProductCode"
					.ColumnName = "PRODUCT_CODE"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Product Code"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
				End With
				objSchema.Add(ProductCode)
    Dim ProductId As New LongValuePropertyInfo()
				With ProductId
					.Name = "ProductId"
					.ColumnName = "PRODUCT_ID"
					.Type = GetType(System.Int64)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Product ID"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "NUMERIC_ID"
					.AccessModifier = AccessModifiers.Public
					.MinValue = 0
					.MaxValue = 999999999999
				End With
				objSchema.Add(ProductId)
    Dim ProductTypeCode As New StringValuePropertyInfo()
				With ProductTypeCode
					.Name = "ProductTypeCode"
					.ColumnName = "PRODUCT_TYPE_CODE"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Gift Type"
					.IsValueType = True
					 ' ProductTypeCode is required but also has MinLength 0. The length rule alone
					 ' therefore does not reject an empty string.
					 .IsRequired = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
					.MinLength = 0
					.MaxLength = 24
				End With
				objSchema.Add(ProductTypeCode)
    Dim SoftCreditFlag As New BooleanValuePropertyInfo()
				With SoftCreditFlag
					.Name = "SoftCreditFlag"
					.ColumnName = "SOFT_CREDIT_FLAG"
					.Type = GetType(System.Boolean)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Soft Credit"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = AccessModifiers.Public
					.DefaultValue = False
				End With
				objSchema.Add(SoftCreditFlag)
    Dim SolicitorMasterCustomer As New StringValuePropertyInfo()
				With SolicitorMasterCustomer
					.Name = "SolicitorMasterCustomer"
					.ColumnName = "SOLICITOR_MAST_CUST"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Solicitor ID"
					.IsValueType = True
                    .IsAvailableforAdvancedSearch = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CUSTOMER_ID"
					.AccessModifier = AccessModifiers.Public
                    ' Uses the same cached customer-ID length as MasterCustomerId, so both
                    ' customer-ID columns always share one limit.
                    .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
				End With
				objSchema.Add(SolicitorMasterCustomer)
    ' SolicitorSubCustomer accepts -999 to 999, while SubCustomerId accepts only 0 to 999, even
    ' though both use the SUB_SEQUENCE type reference.
    Dim SolicitorSubCustomer As New IntegerValuePropertyInfo()
				With SolicitorSubCustomer
					.Name = "SolicitorSubCustomer"
					.ColumnName = "SOLICITOR_SUB_CUST"
					.Type = GetType(System.Int32)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Sub ID"
					.IsValueType = True
                    .IsAvailableforAdvancedSearch = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "SUB_SEQUENCE"
					.AccessModifier = AccessModifiers.Public
					.MinValue = -999
					.MaxValue = 999
				End With
				objSchema.Add(SolicitorSubCustomer)
    Dim SolicitorTeam As New StringValuePropertyInfo()
				With SolicitorTeam
					.Name = "SolicitorTeam"
					.ColumnName = "SOLICITOR_TEAM"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Solicitor Team"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
				End With
				objSchema.Add(SolicitorTeam)
    Dim SubCustomerId As New IntegerValuePropertyInfo()
				With SubCustomerId
					.Name = "SubCustomerId"
					.ColumnName = "SUB_CUSTOMER_ID"
					.Type = GetType(System.Int32)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Sub ID"
					.IsValueType = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "SUB_SEQUENCE"
					.AccessModifier = AccessModifiers.Public
					.MinValue = 0
					.MaxValue = 999
				End With
				objSchema.Add(SubCustomerId)
    Dim TransactionDate As New DateValuePropertyInfo()
				With TransactionDate
					.Name = "TransactionDate"
					.ColumnName = "TXN_DATE"
					.Type = GetType(System.DateTime)
					.PropertyType =  PropertyTypeEnum.Value
					.Caption = "Txn Date"
					.IsValueType = True
					 .IsRequired = True
                    .IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = AccessModifiers.Public
					' Date.Now is evaluated while the schema is being built. The default is
					' therefore the time of schema construction, not the time each record is
					' created.
					.DefaultValue = Date.Now
				End With
				objSchema.Add(TransactionDate)
			' The code properties from here on use PropertyType.Code with an AppCodeLookup. Each
			' one is keyed by a Subsystem and Type parameter pair, for example FND / ACK_LETTER.
			' None of them sets IsNumberGeneratedUpfront or MaxLength.
			Dim AckLetterCode As New CodePropertyInfo()
			With AckLetterCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "AckLetterCode"
					.ColumnName = "ACK_LETTER_CODE"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Code
					.Caption = "Ack Letter"
					.IsValueType = True
                    .Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New CodeParameter("Subsystem", "FND", False))
				.Parameters.Add(New CodeParameter("Type", "ACK_LETTER", False))
			End With
			objSchema.Add(AckLetterCode)
			Dim AckLetterSignorCode As New CodePropertyInfo()
			With AckLetterSignorCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "AckLetterSignorCode"
					.ColumnName = "ACK_LETTER_SIGNOR_CODE"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Code
					.Caption = "Signor"
					.IsValueType = True
                    .Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New CodeParameter("Subsystem", "FND", False))
				.Parameters.Add(New CodeParameter("Type", "ACK_LETTER_SIGNOR", False))
			End With
			objSchema.Add(AckLetterSignorCode)
			Dim AppealActivityCode As New CodePropertyInfo()
			With AppealActivityCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "AppealActivityCode"
					.ColumnName = "APPEAL_ACTIVITY_CODE"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Code
					.Caption = "Appeal Activity"
					.IsValueType = True
                    .Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New CodeParameter("Subsystem", "FND", False))
				.Parameters.Add(New CodeParameter("Type", "APPEAL_ACTIVITY", False))
			End With
			objSchema.Add(AppealActivityCode)
			Dim CreditRoleCode As New CodePropertyInfo()
			With CreditRoleCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "CreditRoleCode"
					.ColumnName = "CREDIT_ROLE_CODE"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Code
					.Caption = "Credit Role"
					.IsValueType = True
                    .Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New CodeParameter("Subsystem", "FND", False))
				.Parameters.Add(New CodeParameter("Type", "CREDIT_ROLE", False))
			End With
			objSchema.Add(CreditRoleCode)
			Dim CreditTypeCode As New CodePropertyInfo()
			With CreditTypeCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "CreditTypeCode"
					.ColumnName = "CREDIT_TYPE_CODE"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Code
					.Caption = "Credit Type"
					.IsValueType = True
                    .Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New CodeParameter("Subsystem", "FND", False))
				.Parameters.Add(New CodeParameter("Type", "CREDIT_TYPE", False))
			End With
			objSchema.Add(CreditTypeCode)
			Dim RecordTypeCode As New CodePropertyInfo()
			With RecordTypeCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "RecordTypeCode"
					.ColumnName = "RECORD_TYPE_CODE"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Code
					.Caption = "Record Type"
					.IsValueType = True
                    .Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New CodeParameter("Subsystem", "FND", False))
				.Parameters.Add(New CodeParameter("Type", "RECORD_TYPE", False))
			End With
			objSchema.Add(RecordTypeCode)
			' SalutationTypeCode is the only code lookup here that reads from the CUS subsystem
			' (type CUS_SALUTATION). Every other lookup uses FND.
			Dim SalutationTypeCode As New CodePropertyInfo()
			With SalutationTypeCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "SalutationTypeCode"
					.ColumnName = "SALUTATION_TYPE_CODE"
					.Type = GetType(System.String)
					.PropertyType =  PropertyTypeEnum.Code
					.Caption = "Salutation Type"
					.IsValueType = True
                    .Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
				.Parameters.Add(New CodeParameter("Type", "CUS_SALUTATION", False))
			End With
			objSchema.Add(SalutationTypeCode)

			' The schema takes effect only once it is added to Me.Schemas. Until that point, none
			' of the property definitions above is visible to the collection.
			Me.Schemas.Add(objSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub
		''' <summary>
		''' Returns property descriptors for the concrete item type. If that type exposes a public
		''' static PropertyDescriptors method, including one inherited through FlattenHierarchy, its
		''' result is used. Otherwise TypeDescriptor.GetProperties reflects over the type directly.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim pdc As PropertyDescriptorCollection
			Dim Type As Type = [Global].App.GetAPITypeForInterface(GetType(FundRaisingCredit))
			' GetMethod by name alone throws AmbiguousMatchException if more than one matching
			' method named PropertyDescriptors is found.
			Dim InvokeMethodInfo As System.Reflection.MethodInfo = Type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)

			If (InvokeMethodInfo Is Nothing) Then
				pdc = TypeDescriptor.GetProperties(Type)
			Else
				' Invoking with Nothing as the target and as the arguments requires a static
				' method with no parameters. DirectCast then requires that method to return a
				' PropertyDescriptorCollection.
				pdc = DirectCast(InvokeMethodInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
			Return pdc
		End Function
	End Class
End Namespace
