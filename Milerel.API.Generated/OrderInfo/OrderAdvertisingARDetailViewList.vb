' Provides a typed collection of order advertising AR detail view rows, built on
' BusinessObjectCollection and ready for component-model data binding, along with the description
' of how those rows map to the ORDER_ADV_FAR_DETAIL_VW view. InitializeClass records the declared
' list and item types and the types App.GetAPITypeForInterface returns for them. InitializeSchema
' reads the list type's full name as its default schema name, so the class setup has to have run
' before the schema is built. Fill narrows the shared Filter to one order number and line number,
' then loads through the base Fill. Find, FindAll and the Expand overloads all go through the base
' Expand and cast its results to this list's types, while Add, Remove and the indexer wrap the
' base members with typed signatures.
#Region "Using directives"
Imports System
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports System.Collections.Generic
Imports System.Runtime.Serialization
#End Region

Namespace OrderInfo
''' <summary>
''' Serializable and the serialization constructor let instances go through .NET serialization;
''' Bindable and ListBindable mark the list for component-model data binding.
''' </summary>
<Serializable(),System.ComponentModel.Description("OrderAdvertisingARDetailViewList"),System.ComponentModel.Bindable(true),System.ComponentModel.ListBindable(true)> Public Class OrderAdvertisingARDetailViewList
	Inherits BusinessObjectCollection
	
	''' <summary>
	''' One logger is shared by every instance of the class; each member below logs its entry or
	''' execution through it at Debug level.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	
	''' <summary>
	''' Parameterless constructor; all setup is left to the base constructor.
	''' </summary>
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	''' <summary>
	''' Forwards the user, organization and organization unit identifiers unchanged to the base
	''' constructor; this class adds no state of its own.
	''' </summary>
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub
	
	''' <summary>
	''' Creates the list under ParentObject with the given Name; because InitializeClass only fills
	''' Name when it is empty, a name already set is not overwritten by the default.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub
	
	''' <summary>
	''' Deserialization constructor for the ISerializable pattern; all restoring is done by the
	''' base.
	''' </summary>
	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		MyBase.New(info, context)
	End Sub

	
	
	''' <summary>
	''' Type-level setup: _List and _Item keep the declared types, while _ListType and _ItemType
	''' keep whatever App.GetAPITypeForInterface returns for them, which may be a different concrete
	''' type; InitializeSchema later relies on _List being set here.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' The default name is used only when Name is empty, so a list created with the name
		' "Details" keeps "Details".
		If Me.Name.Length = 0 Then Me.Name = "OrderAdvertisingARDetailViewList"
		Me.MilerelNamespace = NamespaceEnum.OrderInfo
		_List = GetType(OrderAdvertisingARDetailViewList)
		_ListType = App.GetAPITypeForInterface(_List)
		_Item = GetType(OrderAdvertisingARDetailView)
		_ItemType = App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub
	
    ''' <summary>
    ''' Typed indexer that returns Nothing instead of throwing for an index out of range: with Count
    ''' = 3, indexes 0 to 2 return rows while -1 and 3 both return Nothing, so callers must check
    ''' the result.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderAdvertisingARDetailView
        Get
            ' And evaluates both comparisons every time; both are plain reads, so this has no side
            ' effect.
            If nIndex >= 0 And nIndex < Me.Count Then
                ' CType throws InvalidCastException if the base holds an element that is not an
                ' OrderAdvertisingARDetailView.
                Return CType(MyBase.Item(nIndex), OrderAdvertisingARDetailView)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the first element of the expanded list for which Match returns True, or Nothing when
    ''' nothing matches or the list is empty.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of OrderAdvertisingARDetailView)) As OrderAdvertisingARDetailView
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderAdvertisingARDetailView))")


        ' The null check runs before Expand, so a missing predicate fails at once with
        ' ArgumentNullException and no expansion is started.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' Where and FirstOrDefault are lazy, so Match stops being called at the first hit: for
        ' elements A, B, C where B matches, C is never tested.
        Return _
            Expand() _
            .Select(Function(obj) CType(obj, OrderAdvertisingARDetailView)) _
            .Where(Function(obj) Match(obj)) _
            .FirstOrDefault()

    End Function

    ''' <summary>
    ''' Same search as Find, but every match is gathered into a new List in the expanded list's
    ''' order; when nothing matches the result is an empty list, not Nothing.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of OrderAdvertisingARDetailView)) As  _
        List(Of OrderAdvertisingARDetailView)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderAdvertisingARDetailView))")


        ' As in Find, the argument is checked before any expansion happens.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' ToList forces the predicate to run once on every element of the expanded list.
        Return _
            Expand() _
            .Select(Function(obj) CType(obj, OrderAdvertisingARDetailView)) _
            .Where(Function(obj) Match(obj)) _
            .ToList()

    End Function

    ''' <summary>
    ''' These overloads shadow the base Expand only so they can return this list type; each casts
    ''' the base result with CType, which throws InvalidCastException if the base returns a
    ''' different collection type.
    ''' </summary>
    Public Shadows Function Expand() As OrderAdvertisingARDetailViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(), OrderAdvertisingARDetailViewList)
    End Function

    ''' <summary>
    ''' newFilter goes to the base Expand as given; it is not checked here.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As OrderAdvertisingARDetailViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), OrderAdvertisingARDetailViewList)
    End Function

    ''' <summary>
    ''' append is forwarded unchanged; what it does is decided entirely by the base.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderAdvertisingARDetailViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), OrderAdvertisingARDetailViewList)
    End Function

    ''' <summary>
    ''' Loads the rows of one order line. The shared Filter is reset first so that criteria left
    ''' from an earlier Fill or Expand do not combine with the new ones, and calling this again
    ''' replaces the criteria rather than adding to them; the two keys are the schema's KeyPosition
    ''' 1 and 2 properties.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrderNumber As System.String, ByVal OrderLineNumber As System.Decimal)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal)")
        Filter.Reset()
        Filter.Add("OrderNumber", OrderNumber)
        ' CStr turns the decimal line number into text, so 3D becomes "3", and 1.5D becomes "1.5"
        ' under a culture that uses a period as its decimal separator.
        Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
        ' The parameterless Fill then loads with the filter that was just built.
        Fill()

    End Sub

    ''' <summary>
    ''' Typed add that returns an index. The argument is cast to BusinessObject so overload
    ''' resolution picks the base Add(BusinessObject); without the cast the call would resolve back
    ''' to this more specific overload and recurse without end.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As OrderAdvertisingARDetailView) As _
        integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderAdvertisingARDetailView)")
        Me.Add(CType(Item, BusinessObject))
        ' Returns Count - 1 after the add: a list with 2 rows returns 2 once the third is added,
        ' which is the last index.
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' The base creates and adds a new element, which is then cast to the typed row; the cast
    ''' throws InvalidCastException if the base builds some other type.
    ''' </summary>
    Public Overridable Overloads Function Add() As OrderAdvertisingARDetailView
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        Return CType(MyBase.Add(), OrderAdvertisingARDetailView)
    End Function

    ''' <summary>
    ''' Cast to BusinessObject for the same reason as in Add: it sends the call to the base Remove
    ''' instead of back into this overload.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As OrderAdvertisingARDetailView)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderAdvertisingARDetailView)")
        MyBase.Remove(CType(Item, BusinessObject))
    End Sub

	''' <summary>
	''' Builds the one schema for this list and registers it with the base. A caller's name and
	''' caption are used when they are not empty; otherwise the schema takes _List.FullName and a
	''' fixed caption, so _List must already have been set by InitializeClass.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
        Dim objSchema As Schema = New Schema
		' IsNullOrEmpty treats Nothing and "" the same way, so passing either one falls back to
		' the default.
		If Not String.IsNullOrEmpty(strFullName) Then
			objSchema.Name = strFullName
		Else
		objSchema.Name = _List.FullName
		End If
		If Not String.IsNullOrEmpty(strItemCaption) Then
			objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Order Advertising AR Detail View" 
		End If
		' The rows come from a view rather than a table, as DatabaseObjectType states two lines
		' below.
		objSchema.TableName = "ORDER_ADV_FAR_DETAIL_VW"
		objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View

		
		' Each block below builds one property descriptor, where Name is the row property,
		' ColumnName the view column, Type the .NET type and TypeRef a type label such as datetime
		' or PRICE; the blocks are added in alphabetical order of Name.
		Dim objDateValuePropInfo_AdDate As DateValuePropertyInfo = New DateValuePropertyInfo		
		With objDateValuePropInfo_AdDate
			.Name = "AdDate"
			.ColumnName = "AD_DATE"
			.Type = GetType(DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Ad Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			' Every property in this schema sets Unicode and IsNumberGeneratedUpfront to False and
			' AccessModifier to Public; date properties such as this one set no range and no
			' default.
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public

           End With
		objSchema.PropertyInfoList.Add(objDateValuePropInfo_AdDate)
        
		
		Dim objStringValuePropInfo_AdvertisingAgencyMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo		
		With objStringValuePropInfo_AdvertisingAgencyMasterCustomerId
			.Name = "AdvertisingAgencyMasterCustomerId"
			.ColumnName = "ADV_AGENCY_MAST_CUST_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Advertising Agency Master Customer Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = AccessModifiers.Public

        .MinLength = 0
        ' The maximum length is not fixed but comes from the application parameter
        ' CUSTOMER_ID_LENGTH under CUS, fetched through GetCachedData with a new BusinessContext
        ' each time this method runs; CInt throws if that value is not numeric, which stops schema
        ' setup.
        .MaxLength = CInt(Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
		End With
		objSchema.PropertyInfoList.Add(objStringValuePropInfo_AdvertisingAgencyMasterCustomerId)
        
		
		Dim objIntegerValuePropInfo_AdvertisingAgencySubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo		
		With objIntegerValuePropInfo_AdvertisingAgencySubCustomerId
			.Name = "AdvertisingAgencySubCustomerId"
			.ColumnName = "ADV_AGENCY_SUB_CUST_ID"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Advertising Agency Sub Customer Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Public

        ' Sub customer ids are limited to three digits of either sign, -999 to 999.
        .MinValue = -999
        .MaxValue = 999
		End With
		objSchema.PropertyInfoList.Add(objIntegerValuePropInfo_AdvertisingAgencySubCustomerId)
        
		
		Dim objLongValuePropInfo_AdvertisingContractId As LongValuePropertyInfo = New LongValuePropertyInfo		
		With objLongValuePropInfo_AdvertisingContractId
			.Name = "AdvertisingContractId"
			.ColumnName = "ADV_CONTRACT_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Advertising Contract Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = AccessModifiers.Public

        ' The twelve-digit bound of 999999999999 fits in a Long but not in an Integer, which is
        ' why this property uses LongValuePropertyInfo.
        .MinValue = -999999999999L
        .MaxValue = 999999999999L
		End With
		objSchema.PropertyInfoList.Add(objLongValuePropInfo_AdvertisingContractId)
        
		
		Dim objDecimalValuePropInfo_AgencyUnitDiscount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo		
		With objDecimalValuePropInfo_AgencyUnitDiscount
			.Name = "AgencyUnitDiscount"
			.ColumnName = "AGENCY_UNIT_DISCOUNT"
			.Type = GetType(Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Agency Unit Discount"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "PRICE"
			.AccessModifier = AccessModifiers.Public

        ' PRICE-typed amounts allow ten integer digits and two decimals, ±9999999999.99, and
        ' default to 0; BaseAdjustment, BaseUnitDiscount and BaseUnitPrice use the same settings.
        .DefaultValue = 0
        .MinValue = -9999999999.99D
        .MaxValue = 9999999999.99D
		End With
		objSchema.PropertyInfoList.Add(objDecimalValuePropInfo_AgencyUnitDiscount)
        
		
		Dim objDecimalValuePropInfo_BaseAdjustment As DecimalValuePropertyInfo = New DecimalValuePropertyInfo		
		With objDecimalValuePropInfo_BaseAdjustment
			.Name = "BaseAdjustment"
			.ColumnName = "BASE_ADJUSTMENT"
			.Type = GetType(Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Base Adjustment"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "PRICE"
			.AccessModifier = AccessModifiers.Public

        .DefaultValue = 0
        .MinValue = -9999999999.99D
        .MaxValue = 9999999999.99D
		End With
		objSchema.PropertyInfoList.Add(objDecimalValuePropInfo_BaseAdjustment)
        
		
		Dim objDecimalValuePropInfo_BaseCouponAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo		
		With objDecimalValuePropInfo_BaseCouponAmount
			.Name = "BaseCouponAmount"
			.ColumnName = "BASE_COUPON_AMOUNT"
			.Type = GetType(Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Base Coupon Amount"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "AMOUNT"
			.AccessModifier = AccessModifiers.Public

        ' AMOUNT-typed values allow thirteen integer digits, ±9999999999999.99; unlike the PRICE
        ' properties, BaseCouponAmount sets no DefaultValue.
        .MinValue = -9999999999999.99D
        .MaxValue = 9999999999999.99D
		End With
		objSchema.PropertyInfoList.Add(objDecimalValuePropInfo_BaseCouponAmount)
        
		
		' BasePaidAmount has the same range as the AMOUNT properties, but its TypeRef is "numeric"
		' and it has no default.
		Dim objDecimalValuePropInfo_BasePaidAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo		
		With objDecimalValuePropInfo_BasePaidAmount
			.Name = "BasePaidAmount"
			.ColumnName = "BASE_PAID_AMOUNT"
			.Type = GetType(Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Base Paid Amount"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "numeric"
			.AccessModifier = AccessModifiers.Public

        .MinValue = -9999999999999.99D
        .MaxValue = 9999999999999.99D
		End With
		objSchema.PropertyInfoList.Add(objDecimalValuePropInfo_BasePaidAmount)
        
		
		Dim objDecimalValuePropInfo_BaseTotalAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo		
		With objDecimalValuePropInfo_BaseTotalAmount
			.Name = "BaseTotalAmount"
			.ColumnName = "BASE_TOTAL_AMOUNT"
			.Type = GetType(Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Base Total Amount"
			.IsValueType = True
			' BaseTotalAmount is required and defaults to 0; BaseUnitPrice below is the other
			' required amount.
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "AMOUNT"
			.AccessModifier = AccessModifiers.Public

        .DefaultValue = 0
        .MinValue = -9999999999999.99D
        .MaxValue = 9999999999999.99D
		End With
		objSchema.PropertyInfoList.Add(objDecimalValuePropInfo_BaseTotalAmount)
        
		
		Dim objDecimalValuePropInfo_BaseUnitDiscount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo		
		With objDecimalValuePropInfo_BaseUnitDiscount
			.Name = "BaseUnitDiscount"
			.ColumnName = "BASE_UNIT_DISCOUNT"
			.Type = GetType(Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Base Unit Discount"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "PRICE"
			.AccessModifier = AccessModifiers.Public

        .DefaultValue = 0
        .MinValue = -9999999999.99D
        .MaxValue = 9999999999.99D
		End With
		objSchema.PropertyInfoList.Add(objDecimalValuePropInfo_BaseUnitDiscount)
        
		
		Dim objDecimalValuePropInfo_BaseUnitPrice As DecimalValuePropertyInfo = New DecimalValuePropertyInfo		
		With objDecimalValuePropInfo_BaseUnitPrice
			.Name = "BaseUnitPrice"
			.ColumnName = "BASE_UNIT_PRICE"
			.Type = GetType(Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Base Unit Price"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "PRICE"
			.AccessModifier = AccessModifiers.Public

        .DefaultValue = 0
        .MinValue = -9999999999.99D
        .MaxValue = 9999999999.99D
		End With
		objSchema.PropertyInfoList.Add(objDecimalValuePropInfo_BaseUnitPrice)
        
		
		Dim objDateValuePropInfo_CycleBeginDate As DateValuePropertyInfo = New DateValuePropertyInfo		
		With objDateValuePropInfo_CycleBeginDate
			.Name = "CycleBeginDate"
			.ColumnName = "CYCLE_BEGIN_DATE"
			.Type = GetType(DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Cycle Begin Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public

           End With
		objSchema.PropertyInfoList.Add(objDateValuePropInfo_CycleBeginDate)
        
		
		Dim objDateValuePropInfo_CycleEndDate As DateValuePropertyInfo = New DateValuePropertyInfo		
		With objDateValuePropInfo_CycleEndDate
			.Name = "CycleEndDate"
			.ColumnName = "CYCLE_END_DATE"
			.Type = GetType(DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Cycle End Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public

           End With
		objSchema.PropertyInfoList.Add(objDateValuePropInfo_CycleEndDate)
        
		
		' Description is required and holds at most 500 characters.
		Dim objStringValuePropInfo_Description As StringValuePropertyInfo = New StringValuePropertyInfo		
		With objStringValuePropInfo_Description
			.Name = "Description"
			.ColumnName = "DESCRIPTION"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Description"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
			.AccessModifier = AccessModifiers.Public

        .MinLength = 0
        .MaxLength = 500
		End With
		objSchema.PropertyInfoList.Add(objStringValuePropInfo_Description)
        
		
		Dim objDateValuePropInfo_DueDate As DateValuePropertyInfo = New DateValuePropertyInfo		
		With objDateValuePropInfo_DueDate
			.Name = "DueDate"
			.ColumnName = "DUE_DATE"
			.Type = GetType(DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Due Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public

           End With
		objSchema.PropertyInfoList.Add(objDateValuePropInfo_DueDate)
        
		
		Dim objStringValuePropInfo_FulfillStatusCode As StringValuePropertyInfo = New StringValuePropertyInfo		
		With objStringValuePropInfo_FulfillStatusCode
			.Name = "FulfillStatusCode"
			.ColumnName = "FULFILL_STATUS_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Fulfill Status Code"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			' Status codes have the TypeRef CODE_CODE and a limit of 24 characters; LineStatusCode
			' below is required in the same way.
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public

        .MinLength = 0
        .MaxLength = 24
		End With
		objSchema.PropertyInfoList.Add(objStringValuePropInfo_FulfillStatusCode)
        
		
		Dim objDateValuePropInfo_InvoiceDate As DateValuePropertyInfo = New DateValuePropertyInfo		
		With objDateValuePropInfo_InvoiceDate
			.Name = "InvoiceDate"
			.ColumnName = "INVOICE_DATE"
			.Type = GetType(DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Invoice Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public

           End With
		objSchema.PropertyInfoList.Add(objDateValuePropInfo_InvoiceDate)
        
		
		' Although named like an amount, InvoicedBaseBalance is declared as a String of up to 8000
		' characters, so consumers receive text and must parse it before doing arithmetic;
		' TaxShipCancelFee and UninvoicedBaseBalance are declared the same way.
		Dim objStringValuePropInfo_InvoicedBaseBalance As StringValuePropertyInfo = New StringValuePropertyInfo		
		With objStringValuePropInfo_InvoicedBaseBalance
			.Name = "InvoicedBaseBalance"
			.ColumnName = "INVOICED_BASE_BALANCE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Invoiced Base Balance"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = AccessModifiers.Public

        .MinLength = 0
        .MaxLength = 8000
		End With
		objSchema.PropertyInfoList.Add(objStringValuePropInfo_InvoicedBaseBalance)
        
		
		Dim objStringValuePropInfo_InvoiceNumber As StringValuePropertyInfo = New StringValuePropertyInfo		
		With objStringValuePropInfo_InvoiceNumber
			.Name = "InvoiceNumber"
			.ColumnName = "INVOICE_NO"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Invoice Number"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "INVOICE_NO"
			.AccessModifier = AccessModifiers.Public

        .MinLength = 0
        ' Invoice numbers hold at most 10 characters, the same limit as OrderNumber.
        .MaxLength = 10
		End With
		objSchema.PropertyInfoList.Add(objStringValuePropInfo_InvoiceNumber)
        
		
		Dim objDateValuePropInfo_IssueDate As DateValuePropertyInfo = New DateValuePropertyInfo		
		With objDateValuePropInfo_IssueDate
			.Name = "IssueDate"
			.ColumnName = "ISSUE_DATE"
			.Type = GetType(DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Issue Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public

           End With
		objSchema.PropertyInfoList.Add(objDateValuePropInfo_IssueDate)
        
		
		Dim objStringValuePropInfo_IssueDescription As StringValuePropertyInfo = New StringValuePropertyInfo		
		With objStringValuePropInfo_IssueDescription
			.Name = "IssueDescription"
			.ColumnName = "ISSUE_DESCR"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Issue Description"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "MEDIUM_DESCRIPTION"
			.AccessModifier = AccessModifiers.Public

        .MinLength = 0
        ' IssueDescription is optional and limited to 50 characters.
        .MaxLength = 50
		End With
		objSchema.PropertyInfoList.Add(objStringValuePropInfo_IssueDescription)
        
		
		Dim objStringValuePropInfo_LineStatusCode As StringValuePropertyInfo = New StringValuePropertyInfo		
		With objStringValuePropInfo_LineStatusCode
			.Name = "LineStatusCode"
			.ColumnName = "LINE_STATUS_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Line Status Code"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public

        .MinLength = 0
        .MaxLength = 24
		End With
		objSchema.PropertyInfoList.Add(objStringValuePropInfo_LineStatusCode)
        
		
		Dim objBooleanValuePropInfo_MasterProductFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo		
		With objBooleanValuePropInfo_MasterProductFlag
			.Name = "MasterProductFlag"
			.ColumnName = "MASTER_PRODUCT_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Master Product Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			' Exposed as Boolean although its TypeRef is YES_NO; it is optional and has no
			' default.
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public

        End With
		objSchema.PropertyInfoList.Add(objBooleanValuePropInfo_MasterProductFlag)
        
		
		Dim objDecimalValuePropInfo_OrderLineNumber As DecimalValuePropertyInfo = New DecimalValuePropertyInfo		
		With objDecimalValuePropInfo_OrderLineNumber
			.Name = "OrderLineNumber"
			.ColumnName = "ORDER_LINE_NO"
			.Type = GetType(Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Line Number"
			.IsValueType = True
			.IsRequired = True
			' Key position 2: together with OrderNumber at position 1 it forms the two-part key
			' that Fill filters on, and it is a Decimal limited to ±999.
			.KeyPosition = 2
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "numeric"
			.AccessModifier = AccessModifiers.Public

        .MinValue = -999D
        .MaxValue = 999D
		End With
		objSchema.PropertyInfoList.Add(objDecimalValuePropInfo_OrderLineNumber)
        
		
		Dim objStringValuePropInfo_OrderNumber As StringValuePropertyInfo = New StringValuePropertyInfo		
		With objStringValuePropInfo_OrderNumber
			.Name = "OrderNumber"
			.ColumnName = "ORDER_NO"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Number"
			.IsValueType = True
			.IsRequired = True
			' Key position 1 of the two-part key; required, with at most 10 characters.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORDER_NO"
			.AccessModifier = AccessModifiers.Public

        .MinLength = 0
        .MaxLength = 10
		End With
		objSchema.PropertyInfoList.Add(objStringValuePropInfo_OrderNumber)
        
		
		Dim objLongValuePropInfo_OrderQuantity As LongValuePropertyInfo = New LongValuePropertyInfo		
		With objLongValuePropInfo_OrderQuantity
			.Name = "OrderQuantity"
			.ColumnName = "ORDER_QTY"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Quantity"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "QUANTITY"
			.AccessModifier = AccessModifiers.Public

        .DefaultValue = 0
        .MinValue = -9999999999L
        ' Quantities allow ten digits, ±9999999999, which is beyond the Integer range, and default
        ' to 0.
        .MaxValue = 9999999999L
		End With
		objSchema.PropertyInfoList.Add(objLongValuePropInfo_OrderQuantity)
        
		
		Dim objStringValuePropInfo_OrganizationId As StringValuePropertyInfo = New StringValuePropertyInfo		
		With objStringValuePropInfo_OrganizationId
			.Name = "OrganizationId"
			.ColumnName = "ORG_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization Id"
			.IsValueType = True
			' Organization and organization unit ids are both required, use the TypeRef ORG and
			' hold at most 8 characters.
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Public

        .MinLength = 0
        .MaxLength = 8
		End With
		objSchema.PropertyInfoList.Add(objStringValuePropInfo_OrganizationId)
        
		
		Dim objStringValuePropInfo_OrganizationUnitId As StringValuePropertyInfo = New StringValuePropertyInfo		
		With objStringValuePropInfo_OrganizationUnitId
			.Name = "OrganizationUnitId"
			.ColumnName = "ORG_UNIT_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization Unit Id"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Public

        .MinLength = 0
        .MaxLength = 8
		End With
		objSchema.PropertyInfoList.Add(objStringValuePropInfo_OrganizationUnitId)
        
		
		Dim objStringValuePropInfo_ParentProduct As StringValuePropertyInfo = New StringValuePropertyInfo		
		With objStringValuePropInfo_ParentProduct
			.Name = "ParentProduct"
			.ColumnName = "PARENT_PRODUCT"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Parent Product"
			.IsValueType = True
			' ParentProduct and ProductCode share the TypeRef PRODUCT_CODE, and both are required
			' with a 24-character limit.
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "PRODUCT_CODE"
			.AccessModifier = AccessModifiers.Public

        .MinLength = 0
        .MaxLength = 24
		End With
		objSchema.PropertyInfoList.Add(objStringValuePropInfo_ParentProduct)
        
		
		Dim objDecimalValuePropInfo_PayPriority As DecimalValuePropertyInfo = New DecimalValuePropertyInfo		
		With objDecimalValuePropInfo_PayPriority
			.Name = "PayPriority"
			.ColumnName = "PAY_PRIORITY"
			.Type = GetType(Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Pay Priority"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "numeric"
			.AccessModifier = AccessModifiers.Public

        ' PayPriority is a required Decimal limited to ±999999 with no default.
        .MinValue = -999999D
        .MaxValue = 999999D
		End With
		objSchema.PropertyInfoList.Add(objDecimalValuePropInfo_PayPriority)
        
		
		Dim objStringValuePropInfo_ProductCode As StringValuePropertyInfo = New StringValuePropertyInfo		
		With objStringValuePropInfo_ProductCode
			.Name = "ProductCode"
			.ColumnName = "PRODUCT_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Product Code"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "PRODUCT_CODE"
			.AccessModifier = AccessModifiers.Public

        .MinLength = 0
        .MaxLength = 24
		End With
		objSchema.PropertyInfoList.Add(objStringValuePropInfo_ProductCode)
        
		
		Dim objLongValuePropInfo_ProductId As LongValuePropertyInfo = New LongValuePropertyInfo		
		With objLongValuePropInfo_ProductId
			.Name = "ProductId"
			.ColumnName = "PRODUCT_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Product Id"
			.IsValueType = True
			' ProductId is required and uses the same twelve-digit NUMERIC_ID range as
			' AdvertisingContractId.
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = AccessModifiers.Public

        .MinValue = -999999999999L
        .MaxValue = 999999999999L
		End With
		objSchema.PropertyInfoList.Add(objLongValuePropInfo_ProductId)
        
		
		Dim objStringValuePropInfo_TaxShipCancelFee As StringValuePropertyInfo = New StringValuePropertyInfo		
		With objStringValuePropInfo_TaxShipCancelFee
			.Name = "TaxShipCancelFee"
			.ColumnName = "TAX_SHIP_CANCEL_FEE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Tax Ship Cancel Fee"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = AccessModifiers.Public

        .MinLength = 0
        .MaxLength = 8000
		End With
		objSchema.PropertyInfoList.Add(objStringValuePropInfo_TaxShipCancelFee)
        
		
		Dim objStringValuePropInfo_UninvoicedBaseBalance As StringValuePropertyInfo = New StringValuePropertyInfo		
		With objStringValuePropInfo_UninvoicedBaseBalance
			.Name = "UninvoicedBaseBalance"
			.ColumnName = "UNINVOICED_BASE_BALANCE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Uninvoiced Base Balance"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = AccessModifiers.Public

        .MinLength = 0
        .MaxLength = 8000
		End With
		objSchema.PropertyInfoList.Add(objStringValuePropInfo_UninvoicedBaseBalance)
        
		' The schema is added only after every property is in place, so the base receives the
		' complete descriptor list.
		MyBase.Schemas.Add(objSchema)
		_logger.Debug("Exiting InitializeSchema")
	End Sub

    ''' <summary>
    ''' Returns the property descriptors for the row type. It first resolves the concrete row type,
    ''' then prefers that type's own public static PropertyDescriptors method; FlattenHierarchy lets
    ''' an inherited static method count as well.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim objType As Type = App.GetAPITypeForInterface(GetType(OrderAdvertisingARDetailView))
        Dim objMethod As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", _
                                                                          Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
        If objMethod Is Nothing Then
            ' When no such method exists, this falls back to the standard component-model
            ' descriptors for the type.
            Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
        Else
            ' The method is invoked with Nothing as the target and no arguments because it is
            ' expected to be static and parameterless; if a method of that name takes parameters,
            ' Invoke throws TargetParameterCountException.
            Return CType(objMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

End Class
End Namespace
