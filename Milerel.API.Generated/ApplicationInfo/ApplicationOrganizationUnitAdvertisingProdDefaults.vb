Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports TIMSS
Imports TIMSS.Enumerations
Imports Milerel.Logging
Imports Milerel.Common.Core


Imports Milerel.API.Generated.ApplicationInfo

Namespace ApplicationInfo
''' <summary>
''' Collection of per-organization-unit advertising product defaults stored in
''' APP_ORG_UNIT_ADV_PROD_DEFAULTS. Each item is one org, unit and product type combination with its
''' default flags.
''' </summary>
<Serializable()> _
<Description("ApplicationOrganizationUnitAdvertisingProdDefaults")> _
<Bindable(True)> _
<ListBindable(True)> _
Public Class ApplicationOrganizationUnitAdvertisingProdDefaults
	Inherits Milerel.API.Core.BusinessObjectCollection

	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	
	Public Sub New ()
		MyBase.New()
	End Sub

    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

	'''<exclude/> 
    Public Sub New (ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A name passed to a constructor is kept. The type name is used only when Name is still
        ' empty.
        If Name.Length = 0 Then
            Name = "ApplicationOrganizationUnitAdvertisingProdDefaults"
        End If
		MilerelNamespace = NamespaceEnum.ApplicationInfo
		
		' InitializeSchema builds the default schema name from _List.FullName, so _List must be
		' set here before the schema is built.
		_List = GetType(ApplicationOrganizationUnitAdvertisingProdDefaults)
		_ListType = [Global].App.GetAPITypeForInterface(_List)
		
		_Item = GetType(ApplicationOrganizationUnitAdvertisingProdDefault)
		' The item and list types are resolved through the App type mapping, so the runtime types
		' may be implementations of these declared types.
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)
		
		_logger.Debug("Exiting InitializeClass()")
    End Sub
	
	
	Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationOrganizationUnitAdvertisingProdDefault
		Get
			' An index outside 0 to Count - 1 yields Nothing instead of an exception, so callers
			' must check the result.
			If nIndex >=0  And nIndex < Count Then 
				Return CType(MyBase.Item(nIndex), ApplicationOrganizationUnitAdvertisingProdDefault)
			End If

			Return Nothing

		End Get
	End Property

	Public Function Find(ByVal Match As System.Predicate(Of ApplicationOrganizationUnitAdvertisingProdDefault) ) As ApplicationOrganizationUnitAdvertisingProdDefault
	    _logger.Debug(BusinessContext,"Executing Find(Match As Predicate(Of ApplicationOrganizationUnitAdvertisingProdDefault))")
	    If Match Is Nothing Then
	        Throw New System.ArgumentNullException("Match")
	    End If
	    
	    ' The search runs over the collection that Expand returns, not over the items held in Me
	    ' as they stand.
	    Dim _objs As ApplicationOrganizationUnitAdvertisingProdDefaults = Me.Expand()
	    ' Returns Nothing when no item matches. A null Match has already been rejected above.
	    Return (From obj as ApplicationOrganizationUnitAdvertisingProdDefault In _objs Where Match(obj)).FirstOrDefault		
	End Function


	Public Function FindAll(ByVal Match As System.Predicate(Of ApplicationOrganizationUnitAdvertisingProdDefault)) As List(Of ApplicationOrganizationUnitAdvertisingProdDefault)

	    _logger.Debug(BusinessContext,"Executing FindAll(Match As Predicate(Of ApplicationOrganizationUnitAdvertisingProdDefault))")
	    If Match Is Nothing Then
	        Throw New System.ArgumentNullException("Match")
	    End If

	    Dim _objs As ApplicationOrganizationUnitAdvertisingProdDefaults = Me.Expand()
	    ' Returns an empty list, never Nothing, when no item matches.
	    Return (From obj as ApplicationOrganizationUnitAdvertisingProdDefault In _objs Where Match(obj)).ToList		
	End Function

	Public Overloads Function Expand() As  ApplicationOrganizationUnitAdvertisingProdDefaults
		_logger.Debug(BusinessContext,"Executing Expand()") 
		' CType throws InvalidCastException if the base Expand returns any other collection type.
		Return CType(MyBase.Expand(), ApplicationOrganizationUnitAdvertisingProdDefaults)

	End Function	

	Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As  ApplicationOrganizationUnitAdvertisingProdDefaults
		_logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter)") 
		Return CType(MyBase.Expand(newFilter), ApplicationOrganizationUnitAdvertisingProdDefaults)

	End Function	

	Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As  ApplicationOrganizationUnitAdvertisingProdDefaults
		_logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)") 
		Return CType(MyBase.Expand(newFilter, append), ApplicationOrganizationUnitAdvertisingProdDefaults)

	End Function	
	
	''' <summary>
	''' Selects a collection of ApplicationOrganizationUnitAdvertisingProdDefault objects into the current collection.
	''' </summary>
	''' <param name="OrganizationId">Uniquely identifies the organization.</param>
	''' <param name="OrganizationUnitId">Uniquely identifies the organization unit.</param>
	''' <param name="ProductTypeCode">Code representing the product type of the default.</param>
	Public Overridable Overloads Sub Fill(ByVal OrganizationId As System.String,ByVal OrganizationUnitId As System.String,ByVal ProductTypeCode As System.String) 
	
		_logger.Debug(BusinessContext,"Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ProductTypeCode As String)")
		' Reset clears any earlier criteria first. Without it, a second Fill would add to the old
		' filter instead of replacing it.
		Filter.Reset
		' The three filter values are the three key columns, so a Fill with all three set selects
		' at most one row for that key.
		Filter.Add("OrganizationId", OrganizationId)
		Filter.Add("OrganizationUnitId", OrganizationUnitId)
		Filter.Add("ProductTypeCode", ProductTypeCode)
		Fill
	End Sub
	
	Public Overridable Overloads Function Add(ByVal Item As ApplicationInfo.ApplicationOrganizationUnitAdvertisingProdDefault) As Integer
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationOrganizationUnitAdvertisingProdDefault)")
		' The cast to BusinessObject routes the call to the base Add overload instead of back into
		' this method.
		Me.Add(CType(Item, Milerel.API.Core.BusinessObject))

		' Returns the index of the last item after the add. For example, a collection holding 3
		' items afterwards returns 2.
		Return Count - 1 
	End Function

	Public Overridable Overloads Function Add() As ApplicationOrganizationUnitAdvertisingProdDefault
		_logger.Debug(BusinessContext,"Executing Add()") 
		' Creates the new item through the base Add and returns it typed as an item of this
		' collection.
		Return CType(MyBase.Add(), ApplicationOrganizationUnitAdvertisingProdDefault)
	End Function

	Public Overridable Sub Remove(ByVal Item As ApplicationInfo.ApplicationOrganizationUnitAdvertisingProdDefault)
		_logger.Debug(BusinessContext,"Executing Remove(ByVal Item As ApplicationInfo.ApplicationOrganizationUnitAdvertisingProdDefault)")
		' The cast to BusinessObject selects the base Remove overload.
		MyBase.Remove(CType(Item, Milerel.API.Core.BusinessObject))
	End Sub

	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
		Dim schApplicationOrganizationUnitAdvertisingProdDefaults As Milerel.API.Core.Schema
		Dim prpAddedBy As StringValuePropertyInfo
		Dim prpAddedOn As DateValuePropertyInfo
		Dim prpChangedBy As StringValuePropertyInfo
		Dim prpChangedOn As DateValuePropertyInfo
		Dim prpConcurrencyId As LongValuePropertyInfo
		Dim prpDefaultEligForCommissionFlag As BooleanValuePropertyInfo
		Dim prpDefaultEligibleForAgencyCommissionFlag As BooleanValuePropertyInfo
		Dim prpDefaultFulfillsFreqFlag As BooleanValuePropertyInfo
		Dim prpDefaultInclInPercentFeeFlag As BooleanValuePropertyInfo
		Dim prpDefaultInclInPgPlanFlag As BooleanValuePropertyInfo
		Dim prpDefaultRenewableFlag As BooleanValuePropertyInfo
		Dim prpDefaultRequiresContractFlag As BooleanValuePropertyInfo
		Dim prpDefaultUseAdvertisingRateCardPricingFlag As BooleanValuePropertyInfo
		Dim prpIncludeInDisplayAdPageCountFlag As BooleanValuePropertyInfo
		Dim prpOrganizationId As StringValuePropertyInfo
		Dim prpOrganizationUnitId As StringValuePropertyInfo
		Dim prpPrintAdFlag As BooleanValuePropertyInfo
		Dim prpWebAdFlag As BooleanValuePropertyInfo
		Dim prpProductTypeCode As CodePropertyInfo

		schApplicationOrganizationUnitAdvertisingProdDefaults = New Milerel.API.Core.Schema
		If Not String.IsNullOrEmpty(strFullName) Then
			schApplicationOrganizationUnitAdvertisingProdDefaults.Name = strFullName
		Else
			' With no strFullName given, the schema is named after this collection type's full
			' name, which InitializeClass sets in _List.
			schApplicationOrganizationUnitAdvertisingProdDefaults.Name = _List.FullName
		End If
		If Not String.IsNullOrEmpty(strItemCaption) Then
			schApplicationOrganizationUnitAdvertisingProdDefaults.ItemCaption = strItemCaption
		Else
			schApplicationOrganizationUnitAdvertisingProdDefaults.ItemCaption = "Application Organization Unit Advertising Prod Default"
		End If
		schApplicationOrganizationUnitAdvertisingProdDefaults.TableName = "APP_ORG_UNIT_ADV_PROD_DEFAULTS"
		' Marks the primary search group for use when searching this table.
		schApplicationOrganizationUnitAdvertisingProdDefaults.UsePrimarySearchGroup = True
		schApplicationOrganizationUnitAdvertisingProdDefaults.DatabaseObjectType = DatabaseObjectTypeEnum.Table

		prpAddedBy = New Milerel.API.Core.StringValuePropertyInfo
		With prpAddedBy
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added by"
			.IsValueType = True
			' AddedBy and AddedOn are required, while ChangedBy and ChangedOn are not, so a row
			' can exist with no modification details.
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' User ids are limited to 20 characters, the same limit used for ChangedBy.
            .MaxLength = 20
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpAddedBy)

		prpAddedOn = New Milerel.API.Core.DateValuePropertyInfo
		With prpAddedOn
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added on"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpAddedOn)

		prpChangedBy = New Milerel.API.Core.StringValuePropertyInfo
		With prpChangedBy
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Modified by"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpChangedBy)

		prpChangedOn = New Milerel.API.Core.DateValuePropertyInfo
		With prpChangedOn
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Modified on"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpChangedOn)

		prpConcurrencyId = New Milerel.API.Core.LongValuePropertyInfo
		With prpConcurrencyId
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency ID"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = AccessModifiers.Public
			' Starts at 0 and is limited to 0 through 999999999999, a twelve-digit ceiling that
			' fits well inside Int64.
			.DefaultValue = 0
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpConcurrencyId)

		prpDefaultEligForCommissionFlag = New Milerel.API.Core.BooleanValuePropertyInfo
		With prpDefaultEligForCommissionFlag
			.Name = "DefaultEligForCommissionFlag"
			.ColumnName = "DEFAULT_ELIG_FOR_COMM_FLAG"
			.Type = GetType(System.Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Eligible for Sales Commission"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = False
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpDefaultEligForCommissionFlag)

		prpDefaultEligibleForAgencyCommissionFlag = New Milerel.API.Core.BooleanValuePropertyInfo
		With prpDefaultEligibleForAgencyCommissionFlag
			.Name = "DefaultEligibleForAgencyCommissionFlag"
			.ColumnName = "DEFAULT_ELIG_FOR_AGY_COMM_FLAG"
			.Type = GetType(System.Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Eligible For Agency Commission"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = False
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpDefaultEligibleForAgencyCommissionFlag)

		prpDefaultFulfillsFreqFlag = New Milerel.API.Core.BooleanValuePropertyInfo
		With prpDefaultFulfillsFreqFlag
			.Name = "DefaultFulfillsFreqFlag"
			.ColumnName = "DEFAULT_FULFILLS_FREQ_FLAG"
			.Type = GetType(System.Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Default Fulfill Frequency"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = False
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpDefaultFulfillsFreqFlag)

		prpDefaultInclInPercentFeeFlag = New Milerel.API.Core.BooleanValuePropertyInfo
		With prpDefaultInclInPercentFeeFlag
			.Name = "DefaultInclInPercentFeeFlag"
			.ColumnName = "DEFAULT_INCL_IN_PCT_FEE_FLAG"
			.Type = GetType(System.Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Include in Percentage Surcharge Fee Calculation"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = False
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpDefaultInclInPercentFeeFlag)

		prpDefaultInclInPgPlanFlag = New Milerel.API.Core.BooleanValuePropertyInfo
		With prpDefaultInclInPgPlanFlag
			.Name = "DefaultInclInPgPlanFlag"
			.ColumnName = "DEFAULT_INCL_IN_PG_PLAN_FLAG"
			.Type = GetType(System.Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Include in Page Plan"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = False
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpDefaultInclInPgPlanFlag)

		prpDefaultRenewableFlag = New Milerel.API.Core.BooleanValuePropertyInfo
		With prpDefaultRenewableFlag
			.Name = "DefaultRenewableFlag"
			.ColumnName = "DEFAULT_RENEWABLE_FLAG"
			.Type = GetType(System.Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Renewable"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			' This is the only flag here that defaults to True. New entries are renewable unless
			' set otherwise.
			.DefaultValue = True
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpDefaultRenewableFlag)

		prpDefaultRequiresContractFlag = New Milerel.API.Core.BooleanValuePropertyInfo
		With prpDefaultRequiresContractFlag
			.Name = "DefaultRequiresContractFlag"
			.ColumnName = "DEFAULT_REQUIRES_CONTRACT_FLAG"
			.Type = GetType(System.Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Default Require Contract"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = False
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpDefaultRequiresContractFlag)

		prpDefaultUseAdvertisingRateCardPricingFlag = New Milerel.API.Core.BooleanValuePropertyInfo
		With prpDefaultUseAdvertisingRateCardPricingFlag
			.Name = "DefaultUseAdvertisingRateCardPricingFlag"
			.ColumnName = "DEFAULT_USE_ADV_RATE_CARD_PRICING_FLAG"
			.Type = GetType(System.Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Use Rate Card Schedule"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = False
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpDefaultUseAdvertisingRateCardPricingFlag)

		prpIncludeInDisplayAdPageCountFlag = New Milerel.API.Core.BooleanValuePropertyInfo
		With prpIncludeInDisplayAdPageCountFlag
			.Name = "IncludeInDisplayAdPageCountFlag"
			.ColumnName = "INCLUDE_IN_DISPLAY_AD_PAGE_COUNT_FLAG"
			.Type = GetType(System.Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Include In Display Ad Page Count"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = False
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpIncludeInDisplayAdPageCountFlag)

		prpOrganizationId = New Milerel.API.Core.StringValuePropertyInfo
		With prpOrganizationId
			.Name = "OrganizationId"
			.ColumnName = "ORG_ID"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			' OrganizationId, OrganizationUnitId and ProductTypeCode form a three-part key in
			' positions 1, 2 and 3. Each is required and read-only on update, so an existing row
			' cannot be moved to another organization, unit or product type.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' Organization and unit ids are limited to 8 characters, and both use the ORG type
			' reference.
			.MaxLength = 8
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpOrganizationId)

		prpOrganizationUnitId = New Milerel.API.Core.StringValuePropertyInfo
		With prpOrganizationUnitId
			.Name = "OrganizationUnitId"
			.ColumnName = "ORG_UNIT_ID"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Org Unit"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 2
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 8
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpOrganizationUnitId)

		prpPrintAdFlag = New Milerel.API.Core.BooleanValuePropertyInfo
		With prpPrintAdFlag
			.Name = "PrintAdFlag"
			.ColumnName = "PRINT_AD_FLAG"
			.Type = GetType(System.Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Print Ad"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = False
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpPrintAdFlag)

		prpWebAdFlag = New Milerel.API.Core.BooleanValuePropertyInfo
		With prpWebAdFlag
			.Name = "WebAdFlag"
			.ColumnName = "WEB_AD_FLAG"
			.Type = GetType(System.Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Web Ad"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = False
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpWebAdFlag)

		prpProductTypeCode = New Milerel.API.Core.CodePropertyInfo
		With prpProductTypeCode
			.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"
			.Name = "ProductTypeCode"
			.ColumnName = "PRODUCT_TYPE_CODE"
			.Type = GetType(System.String)
			' This is a code value rather than a plain column, and it is resolved through the
			' AppCodeLookup lookup.
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Product Type"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 3
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public
			' The Subsystem and Type parameters narrow the code lookup, so only codes of type
			' PRODUCT_TYPE in the ADV subsystem apply to this column.
			.Parameters.Add (New CodeParameter ("Subsystem", "ADV", False))
			.Parameters.Add (New CodeParameter ("Type", "PRODUCT_TYPE", False))
		End With
		schApplicationOrganizationUnitAdvertisingProdDefaults.PropertyInfoList.Add(prpProductTypeCode)

		' The schema is registered only after every property has been added to it.
		Schemas.Add(schApplicationOrganizationUnitAdvertisingProdDefaults)
		_logger.Debug("Exiting InitializeSchema")
	End Sub
	
	''' <summary> 
	''' PropertyDescriptors returns the list of descriptors that are to be used by the Databinding.
	''' </summary>
	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim _typApplicationOrganizationUnitAdvertisingProdDefault As Type
		Dim _typCBOApplicationOrganizationUnitAdvertisingProdDefault As Type
		Dim _mifMethodInfo As System.Reflection.MethodInfo

		' Descriptors come from the implementation type mapped to the item interface, not from the
		' interface, so data binding sees the concrete item's members.
		_typApplicationOrganizationUnitAdvertisingProdDefault = [Global].App.GetAPITypeForInterface(GetType(ApplicationOrganizationUnitAdvertisingProdDefault))
		_typCBOApplicationOrganizationUnitAdvertisingProdDefault = _typApplicationOrganizationUnitAdvertisingProdDefault

		' FlattenHierarchy lets a public static PropertyDescriptors inherited from a base type be
		' found as well as one declared on the item type itself.
		_mifMethodInfo = _typCBOApplicationOrganizationUnitAdvertisingProdDefault.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
		
		' When the item type offers no PropertyDescriptors method, binding falls back to the
		' properties that TypeDescriptor reflects from the type.
		If _mifMethodInfo Is Nothing Then
			PropertyDescriptors= TypeDescriptor.GetProperties(_typCBOApplicationOrganizationUnitAdvertisingProdDefault)
		Else
			PropertyDescriptors =CType( _mifMethodInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End If
	End Function
End Class
End Namespace
