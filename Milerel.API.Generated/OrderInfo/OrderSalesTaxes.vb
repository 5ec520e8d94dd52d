' Defines a typed collection of OrderSalesTax business objects built on BusinessObjectCollection,
' together with the schema that maps each item's properties to columns of the ORD_SALES_TAX table.
' InitializeClass records the list and item types, and InitializeSchema reads _List from there to
' name the schema. Find, FindAll and the Expand overloads wrap base calls and return OrderSalesTax
' or OrderSalesTaxes instead of base types. Fill(Long) reuses the shared Filter and then calls the
' base Fill, so the filter state it leaves behind stays on the collection. The shared
' PropertyDescriptors method asks the resolved item type for its binding descriptors and otherwise
' falls back to TypeDescriptor.
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace OrderInfo
<Serializable>
<System.ComponentModel.Description("OrderSalesTaxes")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class OrderSalesTaxes
	Inherits BusinessObjectCollection

	''' <summary>
	''' One logger is shared by every instance, because the field is Shared; its Debug calls only
	''' trace which method ran and do not affect any result.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	''' <summary>
	''' The constructors add no logic of their own; each forwards its arguments unchanged to the
	''' base constructor with the same signature.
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

	''' <summary>
	''' The runtime calls this constructor when it deserializes this Serializable collection, and it
	''' hands the stored state straight to the base constructor of the same shape.
	''' </summary>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,
				ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub

	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' Only an empty name is replaced, so a name the instance already has is kept, and
		' "OrderSalesTaxes" is used as the default.
		If (Name.Length = 0) Then Name = "OrderSalesTaxes"
		MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
		' _List and _Item hold the declared collection and item types, while _ListType and
		' _ItemType hold whatever [Global].App.GetAPITypeForInterface maps them to;
		' InitializeSchema later reads _List.FullName.
		_List = GetType(OrderSalesTaxes)
		_ListType = [Global].App.GetAPITypeForInterface(_List)
		_Item = GetType(OrderSalesTax)
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub

	''' <summary>
	''' The indexer returns Nothing for an out-of-range index instead of throwing. With Count = 3,
	''' indexes 0 to 2 return items, and both 3 and -1 return Nothing. It reads the base items
	''' directly and does not call Expand.
	''' </summary>
	Default Public Overloads ReadOnly Property Item(nIndex As Integer) As OrderSalesTax
		Get
			If (nIndex >= 0 And nIndex < Count) Then
				Item = CType(MyBase.Item(nIndex), OrderSalesTax)
			Else
				Item = Nothing
			End If
		End Get
	End Property

	''' <summary>
	''' Returns the first item the predicate accepts, in collection order, or Nothing when no item
	''' matches. A null predicate throws ArgumentNullException before Expand runs.
	''' </summary>
	Public Function Find(Match As Predicate(Of OrderSalesTax)) As OrderSalesTax
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderSalesTax))")
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If
		' The search runs over the collection that Expand returns, not over a snapshot taken by
		' the caller.
		Dim coll As OrderSalesTaxes = Expand()
		' Cast(Of OrderSalesTax) throws InvalidCastException when it reaches an element of another
		' type. FirstOrDefault stops at the first match, so the predicate is not called on the
		' items after it.
		Return coll.Cast(Of OrderSalesTax)().Where(Function(it As OrderSalesTax) Match(it)).FirstOrDefault()
	End function

	''' <summary>
	''' Same null check and Expand step as Find, but FindAll returns every match in order as a new
	''' List. When nothing matches the list is empty, not Nothing, because ToList always creates a
	''' list.
	''' </summary>
	Public Function FindAll(Match As Predicate(Of OrderSalesTax)) As Global.System.Collections.Generic.List(Of OrderSalesTax)
		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderSalesTax))")
		If Match is Nothing Then
			Throw New ArgumentNullException("Match")
		End If
		Dim coll As OrderSalesTaxes = Expand()
		Return coll.Cast(Of OrderSalesTax)().Where(Function(it As OrderSalesTax) Match(it)).ToList()		
	End Function

	''' <summary>
	''' Shadows hides the base Expand only when the caller holds an OrderSalesTaxes reference. A
	''' call made through a BusinessObjectCollection reference goes straight to the base method and
	''' gets the base return type.
	''' </summary>
	Public Shadows Function Expand() As OrderSalesTaxes
		_logger.Debug(BusinessContext, "Executing Expand()")
		Expand = MyBase.Expand()
	End Function

	''' <summary>
	''' Passes newFilter to the base Expand and returns the result as OrderSalesTaxes.
	''' </summary>
	Public Shadows Function Expand(newFilter As Filter) As OrderSalesTaxes
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
		Expand = MyBase.Expand(newFilter)
	End Function

	''' <summary>
	''' The append flag goes to the base unchanged; what it changes is decided by the base Expand.
	''' </summary>
	Public Shadows Function Expand(newFilter As Filter, byVal append As Boolean) As OrderSalesTaxes
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Expand = MyBase.Expand(newFilter, append)
	End Function


	''' <summary>
	''' The steps must run in this order. Reset clears the conditions left in the shared Filter, Add
	''' sets a single equality on OrderSalesTaxId (key position 1 in the schema), and the
	''' parameterless Fill then uses that filter. Skipping Reset would combine earlier conditions
	''' with this one.
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal OrderSalesTaxId As Long)
		_logger.Debug (BusinessContext, "Executing Fill(ByVal OrderSalesTaxId As Long)")
		Filter.Reset
		Filter.Add("OrderSalesTaxId", OrderSalesTaxId)
		Fill
	End Sub

	''' <summary>
	''' Returns Count - 1 after the base Add, which is the new item's index when the base appends at
	''' the end. With 2 items, the count becomes 3 and the method returns 2.
	''' </summary>
	Public Overridable Overloads Function Add(ByVal Item As OrderSalesTax) As Integer
		_logger.Debug (BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderSalesTax)")
		MyBase.Add(Item)
		Add = Count - 1
	End Function

	''' <summary>
	''' The base creates and adds the new item; this overload only casts it to OrderSalesTax for the
	''' caller.
	''' </summary>
	Public Overridable Overloads Function Add() As OrderSalesTax
		_logger.Debug (BusinessContext, "Executing Add()")
		Add = CType(MyBase.Add(), OrderSalesTax)
	End Function

	''' <summary>
	''' Hands removal to the base, which decides what happens with an item that is not in the
	''' collection.
	''' </summary>
	Public Overridable Overloads Sub Remove(ByVal Item As OrderSalesTax)
		_logger.Debug (BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderSalesTax)")
		MyBase.Remove(Item)
	End Sub

	''' <summary>
	''' Builds one Schema. The optional arguments override the schema name and item caption, and
	''' Nothing or "" for either falls back to _List.FullName and "Order Sales Tax". _List must
	''' therefore already be set by InitializeClass.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
		Dim nsch As New Schema
		If Not String.IsNullOrEmpty(strFullName) Then
			nsch.Name = strFullName
		Else
			nsch.Name = _List.FullName
		End If
		If Not String.IsNullOrEmpty(strItemCaption) Then
			nsch.ItemCaption = strItemCaption
		Else
			nsch.ItemCaption = "Order Sales Tax"
		End If
		' The schema points at a table, not a view, and UsePrimarySearchGroup is switched on.
		nsch.TableName = "ORD_SALES_TAX"
		nsch.UsePrimarySearchGroup = true
		nsch.DatabaseObjectType = DatabaseObjectTypeEnum.Table
		
		' Each block below fills one property descriptor and adds it to the schema. Name is the
		' business property, ColumnName is the database column, and Type is the CLR type.
		' IsRequired marks mandatory values, MaxLength limits string length, and TypeRef names a
		' shared type definition.
		Dim pAddedBy as New StringValuePropertyInfo
		With pAddedBy
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Added by"
			.IsValueType = True 
			.IsRequired = true 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 20
		End With
		nsch.Add(pAddedBy)

		' Date columns such as this one set no length or range; only Type and TypeRef describe
		' them.
		Dim pAddedOn as New DateValuePropertyInfo
		With pAddedOn
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Added on"
			.IsValueType = True 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		nsch.Add(pAddedOn)

		Dim pCalcMethodCode as New StringValuePropertyInfo
		With pCalcMethodCode
			.Name = "CalcMethodCode"
			.ColumnName = "CALC_METHOD_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Calculation Method"
			.IsValueType = True 
			.IsRequired = true 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 24
		End With
		nsch.Add(pCalcMethodCode)

		Dim pChangedBy as New StringValuePropertyInfo
		With pChangedBy
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Modified by"
			.IsValueType = True 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 20
		End With
		nsch.Add(pChangedBy)

		Dim pChangedOn as New DateValuePropertyInfo
		With pChangedOn
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Modified on"
			.IsValueType = True 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		nsch.Add(pChangedOn)

		Dim pCity as New StringValuePropertyInfo
		With pCity
			.Name = "City"
			.ColumnName = "CITY"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "City"
			.IsValueType = True 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "ADDRESS_CITY"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 40
		End With
		nsch.Add(pCity)

		Dim pCompanyNumber as New StringValuePropertyInfo
		With pCompanyNumber
			.Name = "CompanyNumber"
			.ColumnName = "COMPANY_NUMBER"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Company"
			.IsValueType = True 
			.IsRequired = true 
			' CompanyNumber, CountryCode and OrderSalesTaxId are the only properties flagged
			' IsReadOnly.OnUpdate. CompanyNumber and TaxCategoryCode are the only ones offered for
			' advanced search.
			.IsReadOnly.OnUpdate = True
			.IsAvailableforAdvancedSearch = true
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		nsch.Add(pCompanyNumber)

		Dim pConcurrencyId as New LongValuePropertyInfo
		With pConcurrencyId
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Concurrency ID"
			.IsValueType = True 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			' ConcurrencyId is limited to the range 0 to 999999999999, twelve nines.
			' OrderSalesTaxId uses the same bounds.
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		nsch.Add(pConcurrencyId)

		Dim pCountryCode as New StringValuePropertyInfo
		With pCountryCode
			.Name = "CountryCode"
			.ColumnName = "COUNTRY_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Country"
			.IsValueType = True 
			.IsRequired = true 
			.IsReadOnly.OnUpdate = True
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		nsch.Add(pCountryCode)

		Dim pCounty as New StringValuePropertyInfo
		With pCounty
			.Name = "County"
			.ColumnName = "COUNTY"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "County"
			.IsValueType = True 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "ADDRESS_CITY"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 40
		End With
		nsch.Add(pCounty)

		Dim pEffectiveBeginDate as New DateValuePropertyInfo
		With pEffectiveBeginDate
			.Name = "EffectiveBeginDate"
			.ColumnName = "EFFECTIVE_BEGIN_DATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Valid from"
			.IsValueType = True 
			.IsRequired = true 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		nsch.Add(pEffectiveBeginDate)

		Dim pEffectiveEndDate as New DateValuePropertyInfo
		With pEffectiveEndDate
			.Name = "EffectiveEndDate"
			.ColumnName = "EFFECTIVE_END_DATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Valid thru"
			.IsValueType = True 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		nsch.Add(pEffectiveEndDate)

		Dim pLiabilityAccount as New StringValuePropertyInfo
		With pLiabilityAccount
			.Name = "LiabilityAccount"
			.ColumnName = "LIABILITY_ACCOUNT"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Liability Account"
			.IsValueType = True 
			.IsRequired = true 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "ACCOUNT_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 32
		End With
		nsch.Add(pLiabilityAccount)

		' OrderSalesTaxId is the only property with KeyPosition and IsAutoNumbered set.
		' IsNumberGeneratedUpfront is False here, as on every other property, and Fill(Long)
		' filters on this property name.
		Dim pOrderSalesTaxId as New LongValuePropertyInfo
		With pOrderSalesTaxId
			.Name = "OrderSalesTaxId"
			.ColumnName = "ORD_SALES_TAX_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Sales Tax ID"
			.IsAutoNumbered = True
			.IsValueType = True 
			.IsRequired = true 
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 1
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		nsch.Add(pOrderSalesTaxId)

		Dim pOrganizationId as New StringValuePropertyInfo
		With pOrganizationId
			.Name = "OrganizationId"
			.ColumnName = "ORG_ID"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Organization"
			.IsValueType = True 
			.IsRequired = true 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 8
		End With
		nsch.Add(pOrganizationId)

		Dim pOrganizationUnitId as New StringValuePropertyInfo
		With pOrganizationUnitId
			.Name = "OrganizationUnitId"
			.ColumnName = "ORG_UNIT_ID"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Org Unit"
			.IsValueType = True 
			.IsRequired = true 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 8
		End With
		nsch.Add(pOrganizationUnitId)

		' Both Boolean flags, PosFlag and ShippingTaxableFlag, use the YES_NO type reference.
		Dim pPosFlag as New BooleanValuePropertyInfo
		With pPosFlag
			.Name = "PosFlag"
			.ColumnName = "POS_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "POS"
			.IsValueType = True 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		nsch.Add(pPosFlag)

		' PostalHigh and PostalLow share the POSTAL_CODE type reference and the 15-character
		' limit, and both are stored as strings.
		Dim pPostalHigh as New StringValuePropertyInfo
		With pPostalHigh
			.Name = "PostalHigh"
			.ColumnName = "POSTAL_HIGH"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Postal Code High"
			.IsValueType = True 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "POSTAL_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 15
		End With
		nsch.Add(pPostalHigh)

		Dim pPostalLow as New StringValuePropertyInfo
		With pPostalLow
			.Name = "PostalLow"
			.ColumnName = "POSTAL_LOW"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Postal Code Low"
			.IsValueType = True 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "POSTAL_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 15
		End With
		nsch.Add(pPostalLow)

		Dim pShippingTaxableFlag as New BooleanValuePropertyInfo
		With pShippingTaxableFlag
			.Name = "ShippingTaxableFlag"
			.ColumnName = "SHIPPING_TAXABLE_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Tax Shipping"
			.IsValueType = True 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		nsch.Add(pShippingTaxableFlag)

		Dim pStateCode as New StringValuePropertyInfo
		With pStateCode
			.Name = "StateCode"
			.ColumnName = "STATE_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "State"
			.IsValueType = True 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		nsch.Add(pStateCode)

		Dim pTaxCategoryCode as New StringValuePropertyInfo
		With pTaxCategoryCode
			.Name = "TaxCategoryCode"
			.ColumnName = "TAX_CATEGORY_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Tax Category"
			.IsValueType = True 
			.IsRequired = true 
			.IsAvailableforAdvancedSearch = true
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 24
		End With
		nsch.Add(pTaxCategoryCode)

		Dim pTaxLevelCode as New StringValuePropertyInfo
		With pTaxLevelCode
			.Name = "TaxLevelCode"
			.ColumnName = "TAX_LEVEL_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Tax Level"
			.IsValueType = True 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 24
		End With
		nsch.Add(pTaxLevelCode)

		' TaxPct is a Decimal limited to -999.999 through 999.999. For example, 7.25 falls inside
		' that range and 1000 falls outside it.
		Dim pTaxPct as New DecimalValuePropertyInfo
		With pTaxPct
			.Name = "TaxPct"
			.ColumnName = "TAX_PCT"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Tax Percent"
			.IsValueType = True 
			.IsRequired = true 
			.IsNumberGeneratedUpfront=False
			.Unicode = False
			.TypeRef = "PERCENTAGE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue = -999.999D
			.MaxValue = 999.999D
		End With
		nsch.Add(pTaxPct)

		' The schema is registered only after every property has been added to it, so Schemas
		' never holds a partly built entry.
		Schemas.Add(nsch)
		_logger.Debug("Exiting InitializeSchema")
	End Sub

    ''' <summary>
    ''' Resolves the concrete item type through GetAPITypeForInterface, then looks for a public
    ''' static PropertyDescriptors method on it, including ones inherited through FlattenHierarchy.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As  System.ComponentModel.PropertyDescriptorCollection
        Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(OrderInfo.OrderSalesTax))
        Dim method As System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public)
        ' Without such a method, the descriptors come from standard TypeDescriptor reflection over
        ' the resolved type.
        If method Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(type)
        Else
            ' The method is static, so Invoke gets Nothing as the target and Nothing as the
            ' arguments. Its result is cast to PropertyDescriptorCollection.
            Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

End Class
End Namespace
