' Describes and serves the collection of product rate code records held in the PRODUCT_RATE_CODE
' table, each keyed by product ID, rate structure and rate code. InitializeClass records the
' collection and item types and resolves the types the global application maps them to.
' InitializeSchema then builds a single Schema of column fields, fields with no column, code
' lookups and three child relationships, and registers it in Schemas. Callers load rows with the
' three-key Fill, which rewrites the shared Filter before calling the base Fill, and search with
' Find and FindAll, which run a predicate over the result of Expand. The shared
' PropertyDescriptors gives binding code the item type's property list.
Imports System
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations


Namespace ProductInfo

	''' <summary>
	''' These attributes mark the collection as serializable and expose it to component-model
	''' tooling as a bindable list, with ProductRateCodes as its description text.
	''' </summary>
	<Serializable()> _
	<System.ComponentModel.Description("ProductRateCodes")> _
	<System.ComponentModel.Bindable(True)> _
	<System.ComponentModel.ListBindable(True)> _
	Public Class ProductRateCodes
		Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' One logger shared by every instance, since the field is Shared; Find, FindAll, Expand,
        ''' Fill, Add and Remove pass BusinessContext with their debug line, while the two
        ''' Initialize overrides log without it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		''' <summary>
		''' Parameterless constructor that passes straight to the base; none of the four
		''' constructors here adds construction logic of its own.
		''' </summary>
		Public Sub New()
			MyBase.New()

		End Sub

		''' <summary>
		''' Builds the collection for a given user, organization and organization unit, handing all
		''' three strings to the base unchanged; nothing here checks them, so empty or Nothing
		''' values reach the base as given.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub


		''' <summary>
		''' Creates the collection as a named member of a parent business object; InitializeClass
		''' keeps any non-empty Name and fills in ProductRateCodes only when Me.Name is empty.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor with the SerializationInfo and StreamingContext signature
		''' that .NET runtime serialization looks for; all state is restored by the base
		''' constructor.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		''' <summary>
		''' Sets the type metadata the base collection works from. _List and _Item must be assigned
		''' before their matching GetAPITypeForInterface calls, because each call takes the field
		''' just set. _List also has to be set before InitializeSchema runs without an explicit full
		''' name, because that path reads _List.FullName for the schema name.
		''' </summary>
		Protected Overrides Sub InitializeClass()    
            _logger.Debug("Entering InitializeClass()")
			' A Name already supplied through a constructor has a non-zero length and is kept;
			' only an empty name is replaced.
			If Me.Name.Length = 0 Then Me.Name = "ProductRateCodes"
			' Tags the collection with the ProductInfo value of the shared namespace enumeration.
			MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
			' _List and _Item hold the declared types, this collection and ProductRateCode, while
			' _ListType and _ItemType hold whatever types the global application returns for them.
			_List = GetType(ProductRateCodes)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(ProductRateCode)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Typed indexer that hides the base Item. An index outside 0 to Count - 1 returns Nothing
		''' rather than throwing: with three items, indexes 0, 1 and 2 return items, while -1 and 3
		''' both return Nothing, so callers must test the result for Nothing before using it.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ProductRateCode
			Get
				If nIndex >= 0 And nIndex < MyBase.Count Then
				    ' The base element is converted to ProductRateCode on return.
				    Return MyBase.Item(nIndex)
				Else
				    Return Nothing
				End If
			End Get
		End Property
	
		''' <summary>
		''' Returns the first element that satisfies Match, or Nothing when no element does or the
		''' searched list is empty. The search runs over the collection that Expand() returns, and
		''' FirstOrDefault stops at the first match, so later elements are never tested once one is
		''' found.
		''' </summary>
		Public Function Find(ByVal Match As Predicate(Of ProductRateCode)) As ProductRateCode
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductRateCode))")
			' A Nothing predicate is rejected before Expand is called, so an invalid call triggers
			' no expansion.
			If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
			Dim list = Me.Expand()
			' Where needs a Func(Of ProductRateCode, Boolean), so the Predicate is adapted through
			' AddressOf Match.Invoke; the Select step converts each element to ProductRateCode
			' before the predicate sees it, and an element that is not a ProductRateCode fails
			' with an invalid cast at that point.
			Return list.Select(Function(obj) CType(obj, ProductRateCode)).Where(New Func(Of ProductRateCode, Boolean)(AddressOf Match.Invoke)).FirstOrDefault()
		End Function

		''' <summary>
		''' Same search as Find, but collects every match into a new List. With no matches the
		''' result is an empty list rather than Nothing, and the list is separate from this
		''' collection, so adding to or removing from it leaves the collection unchanged.
		''' </summary>
		Public Function FindAll(ByVal Match As Predicate(Of ProductRateCode)) As List(Of ProductRateCode)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductRateCode))")
			' As in Find, the Nothing check comes before Expand so an invalid call does no work.
			If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
			Dim list = Me.Expand()
			Return list.Select(Function(obj) CType(obj, ProductRateCode)).Where(New Func(Of ProductRateCode, Boolean)(AddressOf Match.Invoke)).ToList()
		End Function
		
		''' <summary>
		''' Typed wrapper around the base Expand(); the base result is converted to ProductRateCodes
		''' on return, so the base must produce an instance of this collection type. Find and
		''' FindAll search whatever this call returns.
		''' </summary>
		Public Function Expand() As ProductRateCodes
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
		
			Return MyBase.Expand()
		End Function
		
		''' <summary>
		''' Passes the new Filter to the base Expand unchanged; how it relates to the collection's
		''' existing Filter is decided there, not here.
		''' </summary>
		Public Function Expand(ByVal newFilter As Filter) As ProductRateCodes
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function
		
		''' <summary>
		''' Adds the append flag to the filter overload; both values reach the base Expand unchanged
		''' and the result is narrowed to ProductRateCodes like the other overloads.
		''' </summary>
		Public Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductRateCodes
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function
		
		''' <summary>
		''' Loads the rate codes for one product, rate structure and rate code. The three names
		''' added to Filter are the schema properties with key positions 1, 2 and 3, so a call such
		''' as Fill(1001, "STD", "ANNUAL") asks for the rows whose full key matches those values.
		''' Overridable, so a subclass can replace the filter setup.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal ProductId As Long ,ByVal RateStructure As String ,ByVal RateCode As String )
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal RateStructure As String,ByVal RateCode As String)")
			' Reset clears earlier criteria first; without it a product, rate structure or rate
			' code from a previous call could remain in Filter alongside the new ones.
			Me.Filter.Reset()
		
			' The filter names must match the schema property names exactly, ProductId,
			' RateStructure and RateCode, not the column names PRODUCT_ID, RATE_STRUCTURE and
			' RATE_CODE.
			Me.Filter.Add("ProductId", ProductId)
			Me.Filter.Add("RateStructure", RateStructure)
			Me.Filter.Add("RateCode", RateCode)
			' The parameterless base Fill runs only after all three criteria are in place, so it
			' sees the complete filter.
			Me.Fill()
		End Sub
	
		''' <summary>
		''' Adds an existing item and returns Count - 1 read after the base Add; starting from three
		''' items, the base Add brings Count to 4 and the method returns 3, the last index.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As ProductInfo.ProductRateCode) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductRateCode)")
			MyBase.Add(Item)
			Return MyBase.Count - 1
		End Function

		''' <summary>
		''' Asks the base to create and add a new item and returns it typed as ProductRateCode;
		''' unlike the other Add, the caller receives the object rather than an index.
		''' </summary>
		Public Overridable Shadows Function Add() As ProductRateCode
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return MyBase.Add()
		End Function
		
		''' <summary>
		''' Removes the given item through the base Remove; what happens when the item is not in the
		''' collection is left to the base.
		''' </summary>
		Public Overridable Sub Remove(ByVal Item As ProductInfo.ProductRateCode)
			_Logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductRateCode)")
			MyBase.Remove(Item)
		End Sub

        ''' <summary>
        ''' Builds the one Schema for this collection and registers it in Schemas at the end. An
        ''' empty or Nothing strFullName makes the schema name _List.FullName, and an empty or
        ''' Nothing strItemCaption makes the caption Product Rate Code. Properties are added in a
        ''' fixed order that ends with fields that have no column and then the three relationships;
        ''' the schema is registered only after every property has been added.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "",
                                                 Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            ' The local variable shares its name with its type; every later Schema reference in
            ' this method means this instance.
            Dim Schema As New Schema
			
			' String.IsNullOrEmpty treats Nothing and an empty string alike, so either one falls
			' back to the declared collection type's full name.
			If Not String.IsNullOrEmpty(strFullName) Then Schema.Name = strFullName Else  Schema.Name = _List.FullName
            If Not String.IsNullOrEmpty(strItemCaption) Then Schema.ItemCaption = strItemCaption Else Schema.ItemCaption = "Product Rate Code"

            ' Every ColumnName set below names a column of this table; properties that set no
            ' ColumnName carry no column mapping in this schema.
            Schema.TableName = "PRODUCT_RATE_CODE"
            Schema.UsePrimarySearchGroup = True
            Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
			
				                                    
            '-- Initialize Property -> ActiveFlag
            Dim ActiveFlagProperty As New BooleanValuePropertyInfo
            ' The column-backed Boolean flags in this schema share one pattern: YES_NO type
            ' reference, Unicode off and DefaultValue False, with ProrateAmountFlag the one flag
            ' that sets no default.
            With ActiveFlagProperty
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                
                .Type = GetType(Boolean)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Active"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                
                .DefaultValue = False
            End With
            Schema.Add(ActiveFlagProperty)
                        
            '-- Initialize Property -> AddedBy
            Dim AddedByProperty As New StringValuePropertyInfo
            ' Audit column ADDOPER: required and capped at 20 characters under the USER_ID type
            ' reference, whereas its counterpart ChangedBy further down has the same cap but is
            ' not required.
            With AddedByProperty
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                
                .MaxLength = 20
            End With
            Schema.Add(AddedByProperty)
                        
            '-- Initialize Property -> AddedOn
            Dim AddedOnProperty As New DateValuePropertyInfo
            ' The date columns ADDDATE and MODDATE use the datetime type reference and set no
            ' range or default.
            With AddedOnProperty
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                
                .Type = GetType(Date)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Added on"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                
            End With
            Schema.Add(AddedOnProperty)
                        
            '-- Initialize Property -> AdvertisingFulfillsFrequencyFlag
            Dim AdvertisingFulfillsFrequencyFlagProperty As New BooleanValuePropertyInfo
            ' Name, not Caption, is the identifier that Fill's filter entries, the code parameters
            ' and the relationship pairs refer to; a caption such as Credits Frequency Fulfillment
            ' can differ freely from the Name.
            With AdvertisingFulfillsFrequencyFlagProperty
                .Name = "AdvertisingFulfillsFrequencyFlag"
                .ColumnName = "ADV_FULFILLS_FREQUENCY_FLAG"
                
                .Type = GetType(Boolean)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Credits Frequency Fulfillment"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                
                .DefaultValue = False
            End With
            Schema.Add(AdvertisingFulfillsFrequencyFlagProperty)
                        
            '-- Initialize Property -> AgencyCommissionPercent
            Dim AgencyCommissionPercentProperty As New DecimalValuePropertyInfo
            ' Required percentage limited to 0 through 100 and defaulting to 0, so 12.5 is within
            ' range while 150 or -1 fall outside it.
            With AgencyCommissionPercentProperty
                .Name = "AgencyCommissionPercent"
                .ColumnName = "AGENCY_COMMISSION_PCT"
                
                .Type = GetType(Decimal)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Agency Commission"
                .IsValueType = True
                .IsRequired = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "PERCENTAGE"
                .AccessModifier = AccessModifiers.Public
                
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 100
            End With
            Schema.Add(AgencyCommissionPercentProperty)
                        
            '-- Initialize Property -> AgencyDiscountPct
            Dim AgencyDiscountPctProperty As New DecimalValuePropertyInfo
            ' Unlike the two commission percentages this one is optional, has no default and
            ' allows -999.999 to 999.999, so a negative value such as -5 is within range; the D
            ' suffix makes both limits Decimal literals.
            With AgencyDiscountPctProperty
                .Name = "AgencyDiscountPct"
                .ColumnName = "AGENCY_DISCOUNT_PCT"
                
                .Type = GetType(Decimal)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Agency Discount"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "PERCENTAGE"
                .AccessModifier = AccessModifiers.Public
                
                .MinValue = -999.999D
                .MaxValue = 999.999D
            End With
            Schema.Add(AgencyDiscountPctProperty)
                        
            '-- Initialize Property -> BackIssuesFlag
            Dim BackIssuesFlagProperty As New BooleanValuePropertyInfo
            With BackIssuesFlagProperty
                .Name = "BackIssuesFlag"
                .ColumnName = "BACK_ISSUES_FLAG"
                
                .Type = GetType(Boolean)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Back Issues"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                
                .DefaultValue = False
            End With
            Schema.Add(BackIssuesFlagProperty)
                        
            '-- Initialize Property -> ChangedBy
            Dim ChangedByProperty As New StringValuePropertyInfo
            ' Maps to MODOPER; optional and at most 20 characters.
            With ChangedByProperty
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Modified by"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                
                .MaxLength = 20
            End With
            Schema.Add(ChangedByProperty)
                        
            '-- Initialize Property -> ChangedOn
            Dim ChangedOnProperty As New DateValuePropertyInfo
            With ChangedOnProperty
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                
                .Type = GetType(Date)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Modified on"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                
            End With
            Schema.Add(ChangedOnProperty)
                        
            '-- Initialize Property -> DRATATIXFinancialAssistancePercent
            Dim DRATATIXFinancialAssistancePercentProperty As New DecimalValuePropertyInfo
            ' Uses PERCENTAGE_MEDIUM with four decimal places in its bounds, -999.9999 to
            ' 999.9999, one more decimal place than AgencyDiscountPct, and defaults to 0.
            With DRATATIXFinancialAssistancePercentProperty
                .Name = "DRATATIXFinancialAssistancePercent"
                .ColumnName = "USR_Y_FINANCIAL_ASSISTANCE_PERCENT"
                
                .Type = GetType(Decimal)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Financial Assistance Percent"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "PERCENTAGE_MEDIUM"
                .AccessModifier = AccessModifiers.Public
                
                .DefaultValue = 0
                .MinValue = -999.9999D
                .MaxValue = 999.9999D
            End With
            Schema.Add(DRATATIXFinancialAssistancePercentProperty)
                        
            '-- Initialize Property -> DRATATIXGraceLengthCode
            Dim DRATATIXGraceLengthCodeProperty As New StringValuePropertyInfo
            ' Plain string rather than a code lookup: it carries the CODE_CODE type reference but
            ' is a StringValuePropertyInfo, so no lookup parameters are attached; length runs from
            ' 0 to 24 and NoChange leaves capitalization as entered.
            With DRATATIXGraceLengthCodeProperty
                .Name = "DRATATIXGraceLengthCode"
                .ColumnName = "USR_Y_GRACE_LENGTH_CODE"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Grace Length Code"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                
                .MinLength = 0
                .MaxLength = 24
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            Schema.Add(DRATATIXGraceLengthCodeProperty)
                        
            '-- Initialize Property -> DRATATIXLengthCode
            Dim DRATATIXLengthCodeProperty As New StringValuePropertyInfo
            ' Same shape as the grace length field: 0 to 24 characters, NoChange capitalization
            ' and no lookup.
            With DRATATIXLengthCodeProperty
                .Name = "DRATATIXLengthCode"
                .ColumnName = "USR_Y_LENGTH_CODE"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Cmt Y Length Code"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                
                .MinLength = 0
                .MaxLength = 24
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            Schema.Add(DRATATIXLengthCodeProperty)
                        
            '-- Initialize Property -> ComponetPackageId
            Dim ComponetPackageIdProperty As New LongValuePropertyInfo
            ' Long column COMPONENT_PACKAGE_ID under NUMERIC_ID; unlike ProductId it is neither
            ' required nor range-limited.
            With ComponetPackageIdProperty
                .Name = "ComponetPackageId"
                .ColumnName = "COMPONENT_PACKAGE_ID"
                
                .Type = GetType(Long)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Componet Package"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                
            End With
            Schema.Add(ComponetPackageIdProperty)
                        
            '-- Initialize Property -> ConcurrencyId
            Dim ConcurrencyIdProperty As New LongValuePropertyInfo
            ' The bound 999999999999 (twelve nines) fits easily within a Long, whose maximum is
            ' about 9.2 × 10^18; ProductId uses the same 0-based bounds.
            With ConcurrencyIdProperty
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                
                .Type = GetType(Long)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Concurrency ID"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            Schema.Add(ConcurrencyIdProperty)
                        
            '-- Initialize Property -> CreditsAdvertisingEarnedPageFlag
            Dim CreditsAdvertisingEarnedPageFlagProperty As New BooleanValuePropertyInfo
            With CreditsAdvertisingEarnedPageFlagProperty
                .Name = "CreditsAdvertisingEarnedPageFlag"
                .ColumnName = "CREDITS_ADV_EARNED_PAGE_FLAG"
                
                .Type = GetType(Boolean)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Earned Pages"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                
                .DefaultValue = False
            End With
            Schema.Add(CreditsAdvertisingEarnedPageFlagProperty)
                        
            '-- Initialize Property -> DefaultRateFlag
            Dim DefaultRateFlagProperty As New BooleanValuePropertyInfo
            ' DEFAULT_RATE_FLAG and DEFAULT_RATE_WEB_FLAG below are two independent flags, each
            ' defaulting to False; the schema sets no rule tying one to the other.
            With DefaultRateFlagProperty
                .Name = "DefaultRateFlag"
                .ColumnName = "DEFAULT_RATE_FLAG"
                
                .Type = GetType(Boolean)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Default Rate"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                
                .DefaultValue = False
            End With
            Schema.Add(DefaultRateFlagProperty)
                        
            '-- Initialize Property -> DefaultRateWebFlag
            Dim DefaultRateWebFlagProperty As New BooleanValuePropertyInfo
            With DefaultRateWebFlagProperty
                .Name = "DefaultRateWebFlag"
                .ColumnName = "DEFAULT_RATE_WEB_FLAG"
                
                .Type = GetType(Boolean)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Default Web Rate"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                
                .DefaultValue = False
            End With
            Schema.Add(DefaultRateWebFlagProperty)
                        
            '-- Initialize Property -> Description
            Dim DescriptionProperty As New StringValuePropertyInfo
            ' Required, at most 50 characters under MEDIUM_DESCRIPTION; together with AddedBy it
            ' is one of only two required StringValuePropertyInfo entries in this schema.
            With DescriptionProperty
                .Name = "Description"
                .ColumnName = "DESCR"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                
                .MaxLength = 50
            End With
            Schema.Add(DescriptionProperty)
                        
            '-- Initialize Property -> EcommerceFlag
            Dim EcommerceFlagProperty As New BooleanValuePropertyInfo
            With EcommerceFlagProperty
                .Name = "EcommerceFlag"
                .ColumnName = "ECOMMERCE_FLAG"
                
                .Type = GetType(Boolean)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Web Enabled Rate"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                
                .DefaultValue = False
            End With
            Schema.Add(EcommerceFlagProperty)
                        
            '-- Initialize Property -> GraceUnits
            Dim GraceUnitsProperty As New IntegerValuePropertyInfo
            ' Integer that may be negative, -999 through 999, under the generic numeric type
            ' reference and with no default; NumberOfUnits below allows only 0 through 999.
            With GraceUnitsProperty
                .Name = "GraceUnits"
                .ColumnName = "GRACE_UNITS"
                
                .Type = GetType(Integer)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Grace Units"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                
                .MinValue = -999
                .MaxValue = 999
            End With
            Schema.Add(GraceUnitsProperty)
                        
            '-- Initialize Property -> IncludeInAuditFlag
            Dim IncludeInAuditFlagProperty As New BooleanValuePropertyInfo
            With IncludeInAuditFlagProperty
                .Name = "IncludeInAuditFlag"
                .ColumnName = "INCLUDE_IN_AUDIT_FLAG"
                
                .Type = GetType(Boolean)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Include in Audit"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                
                .DefaultValue = False
            End With
            Schema.Add(IncludeInAuditFlagProperty)
                        
            '-- Initialize Property -> MaxBadges
            Dim MaxBadgesProperty As New IntegerValuePropertyInfo
            ' Small count under COUNT_SMALL, 0 through 9999 with default 0, so 10000 is out of
            ' range.
            With MaxBadgesProperty
                .Name = "MaxBadges"
                .ColumnName = "MAX_BADGES"
                
                .Type = GetType(Integer)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Max Free Badges"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = AccessModifiers.Public
                
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999
            End With
            Schema.Add(MaxBadgesProperty)
                        
            '-- Initialize Property -> NumberOfUnits
            Dim NumberOfUnitsProperty As New IntegerValuePropertyInfo
            ' Non-negative, 0 through 999, with no default set.
            With NumberOfUnitsProperty
                .Name = "NumberOfUnits"
                .ColumnName = "NO_OF_UNITS"
                
                .Type = GetType(Integer)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Unit Count"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                
                .MinValue = 0
                .MaxValue = 999
            End With
            Schema.Add(NumberOfUnitsProperty)
                        
            '-- Initialize Property -> PercentFeeFlag
            Dim PercentFeeFlagProperty As New BooleanValuePropertyInfo
            With PercentFeeFlagProperty
                .Name = "PercentFeeFlag"
                .ColumnName = "PCT_FEE_FLAG"
                
                .Type = GetType(Boolean)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Use Pct Fee Calculation"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                
                .DefaultValue = False
            End With
            Schema.Add(PercentFeeFlagProperty)
                        
            '-- Initialize Property -> ProductId
            Dim ProductIdProperty As New LongValuePropertyInfo
            ' First of the three key fields (KeyPosition 1) and required; RateStructure and
            ' RateCode hold positions 2 and 3. It is the only key field that is not marked
            ' read-only on update and the only one that is a plain value rather than a code
            ' lookup.
            With ProductIdProperty
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                
                .Type = GetType(Long)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Product ID"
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
            Schema.Add(ProductIdProperty)
                        
            '-- Initialize Property -> ProrateAmountFlag
            Dim ProrateAmountFlagProperty As New BooleanValuePropertyInfo
            ' The only column-backed Boolean flag here with no DefaultValue, so its starting value
            ' is whatever the property info or base supplies.
            With ProrateAmountFlagProperty
                .Name = "ProrateAmountFlag"
                .ColumnName = "PRORATE_AMOUNT_FLAG"
                
                .Type = GetType(Boolean)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Prorate Amount"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                
            End With
            Schema.Add(ProrateAmountFlagProperty)
                        
            '-- Initialize Property -> RenewAsProductCode
            Dim RenewAsProductCodeProperty As New StringValuePropertyInfo
            ' RenewAsProductCode, RenewAsRateStructure and RenewAsRateCode mirror the three key
            ' fields; only RenewAsRateCode is a code lookup, while the other two are plain strings
            ' capped at 24 characters.
            With RenewAsProductCodeProperty
                .Name = "RenewAsProductCode"
                .ColumnName = "RENEW_AS_PRODUCT_CODE"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Renew as Product"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = AccessModifiers.Public
                
                .MaxLength = 24
            End With
            Schema.Add(RenewAsProductCodeProperty)
                        
            '-- Initialize Property -> RenewAsRateStructure
            Dim RenewAsRateStructureProperty As New StringValuePropertyInfo
            With RenewAsRateStructureProperty
                .Name = "RenewAsRateStructure"
                .ColumnName = "RENEW_AS_RATE_STRUCTURE"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Renew as Rate Structure"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                
                .MaxLength = 24
            End With
            Schema.Add(RenewAsRateStructureProperty)
                        
            '-- Initialize Property -> SalesCommissionPercent
            Dim SalesCommissionPercentProperty As New DecimalValuePropertyInfo
            ' Same rules as AgencyCommissionPercent: required, 0 through 100, default 0.
            With SalesCommissionPercentProperty
                .Name = "SalesCommissionPercent"
                .ColumnName = "SALES_COMMISSION_PCT"
                
                .Type = GetType(Decimal)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Sales Commission"
                .IsValueType = True
                .IsRequired = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "PERCENTAGE"
                .AccessModifier = AccessModifiers.Public
                
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 100
            End With
            Schema.Add(SalesCommissionPercentProperty)
                        
            '-- Initialize Property -> SortOrder
            Dim SortOrderProperty As New IntegerValuePropertyInfo
            ' Required, 0 through 999, default 0, and the only property in this schema flagged as
            ' available for advanced search.
            With SortOrderProperty
                .Name = "SortOrder"
                .ColumnName = "SORT_ORDER"
                
                .Type = GetType(Integer)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Priority"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "SORT_ORDER"
                .AccessModifier = AccessModifiers.Public
                
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999
            End With
            Schema.Add(SortOrderProperty)
                        
            '-- Initialize Property -> UseAdvertisingScheduleFlag
            Dim UseAdvertisingScheduleFlagProperty As New BooleanValuePropertyInfo
            With UseAdvertisingScheduleFlagProperty
                .Name = "UseAdvertisingScheduleFlag"
                .ColumnName = "USE_ADV_SCHEDULE_FLAG"
                
                .Type = GetType(Boolean)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Use Advertising Schedule"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                
                .DefaultValue = False
            End With
            Schema.Add(UseAdvertisingScheduleFlagProperty)
                        
            '-- Initialize Property -> WaiveShippingFlag
            Dim WaiveShippingFlagProperty As New BooleanValuePropertyInfo
            With WaiveShippingFlagProperty
                .Name = "WaiveShippingFlag"
                .ColumnName = "WAIVE_SHIPPING_FLAG"
                
                .Type = GetType(Boolean)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Waive Shipping"
                .IsValueType = True
                
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                
                .DefaultValue = False
            End With
            Schema.Add(WaiveShippingFlagProperty)
                        
            '-- Initialize Property -> AuditTypeCode
            Dim AuditTypeCodeProperty As New CodePropertyInfo
            ' Code properties draw their values from a lookup: the Configured ones use
            ' AppCodeLookup with a Subsystem and a Type parameter, and none of the code properties
            ' sets IsNumberGeneratedUpfront. This one passes the fixed subsystem SUB and type
            ' AUDIT_TYPE.
            With AuditTypeCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Configured
                .LookupName = "AppCodeLookup"
                
                .Name = "AuditTypeCode"
                .ColumnName = "AUDIT_TYPE_CODE"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                
                .Caption = "Audit Type"
                .IsValueType = True
                
                .Unicode = False
                
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                
                ' In each CodeParameter the third argument is False wherever the second is a
                ' literal such as SUB or AUDIT_TYPE, and True wherever the second names another
                ' property of this schema, as with Subsystem, OrganizationId and
                ' OrganizationUnitId further down.
                .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New CodeParameter("Type", "AUDIT_TYPE", False))
                
            End With
            Schema.Add(AuditTypeCodeProperty)
                        
            '-- Initialize Property -> DefaultForeignShipViaCode
            Dim DefaultForeignShipViaCodeProperty As New CodePropertyInfo
            ' The foreign and domestic ship-via codes pass identical lookup parameters, ORD and
            ' SHIP_VIA, so the lookup receives the same arguments for both.
            With DefaultForeignShipViaCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Configured
                .LookupName = "AppCodeLookup"
                
                .Name = "DefaultForeignShipViaCode"
                .ColumnName = "DEFAULT_FOREIGN_SHIP_VIA_CODE"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                
                .Caption = "Foreign Ship-Via"
                .IsValueType = True
                
                .Unicode = False
                
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New CodeParameter("Type", "SHIP_VIA", False))
                
            End With
            Schema.Add(DefaultForeignShipViaCodeProperty)
                        
            '-- Initialize Property -> DefaultShipViaCode
            Dim DefaultShipViaCodeProperty As New CodePropertyInfo
            With DefaultShipViaCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Configured
                .LookupName = "AppCodeLookup"
                
                .Name = "DefaultShipViaCode"
                .ColumnName = "DEFAULT_SHIP_VIA_CODE"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                
                .Caption = "Domestic Ship-Via"
                .IsValueType = True
                
                .Unicode = False
                
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New CodeParameter("Type", "SHIP_VIA", False))
                
            End With
            Schema.Add(DefaultShipViaCodeProperty)
                        
            '-- Initialize Property -> PayFrequencyCode
            Dim PayFrequencyCodeProperty As New CodePropertyInfo
            ' Its subsystem argument comes from the record's Subsystem property instead of a
            ' literal, so the lookup arguments change with that value; Subsystem itself has no
            ' ColumnName.
            With PayFrequencyCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Configured
                .LookupName = "AppCodeLookup"
                
                .Name = "PayFrequencyCode"
                .ColumnName = "PAY_FREQUENCY_CODE"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                
                .Caption = "Pay Frequency"
                .IsValueType = True
                
                .Unicode = False
                
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                
                .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
                .Parameters.Add(New CodeParameter("Type", "PAY_FREQUENCY", False))
                
            End With
            Schema.Add(PayFrequencyCodeProperty)
                        
            '-- Initialize Property -> PremiumTypeCode
            Dim PremiumTypeCodeProperty As New CodePropertyInfo
            ' Fixed lookup arguments ORD and PREMIUM_TYPE, and not required.
            With PremiumTypeCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Configured
                .LookupName = "AppCodeLookup"
                
                .Name = "PremiumTypeCode"
                .ColumnName = "PREMIUM_TYPE_CODE"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                
                .Caption = "Premium Type Code"
                .IsValueType = True
                
                .Unicode = False
                
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New CodeParameter("Type", "PREMIUM_TYPE", False))
                
            End With
            Schema.Add(PremiumTypeCodeProperty)
                        
            '-- Initialize Property -> RateCode
            Dim RateCodeProperty As New CodePropertyInfo
            ' Third key field: required and marked read-only on update, and its values come from
            ' the RATE type under the record's Subsystem property.
            With RateCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Configured
                .LookupName = "AppCodeLookup"
                
                .Name = "RateCode"
                .ColumnName = "RATE_CODE"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                
                .Caption = "Rate Code"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' Key positions run 1 for ProductId, 2 for RateStructure and 3 for RateCode, the
                ' same order in which Fill adds its criteria.
                .KeyPosition = 3
                
                .Unicode = False
                
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                
                .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
                .Parameters.Add(New CodeParameter("Type", "RATE", False))
                
            End With
            Schema.Add(RateCodeProperty)
                        
            '-- Initialize Property -> RateStructure
            Dim RateStructureProperty As New CodePropertyInfo
            ' Second key field, and the only code here that uses a Reference lookup,
            ' RateStructureListLookup; its ORG_ID and ORG_UNIT_ID arguments come from the
            ' OrganizationId and OrganizationUnitId properties, which have no column of their own.
            With RateStructureProperty
                .LookupType = LookupEnums.LookupConfigType.Reference
                .LookupName = "RateStructureListLookup"
                
                .Name = "RateStructure"
                .ColumnName = "RATE_STRUCTURE"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                
                .Caption = "Rate Structure"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                
                .Unicode = False
                
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
                
            End With
            Schema.Add(RateStructureProperty)
                        
            '-- Initialize Property -> RenewAsRateCode
            Dim RenewAsRateCodeProperty As New CodePropertyInfo
            ' Uses exactly the lookup parameters of RateCode, the record's Subsystem and type
            ' RATE, so a renewal rate code is looked up with the same arguments as the key rate
            ' code.
            With RenewAsRateCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Configured
                .LookupName = "AppCodeLookup"
                
                .Name = "RenewAsRateCode"
                .ColumnName = "RENEW_AS_RATE_CODE"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                
                .Caption = "Renew as Rate Code"
                .IsValueType = True
                
                .Unicode = False
                
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                
                .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
                .Parameters.Add(New CodeParameter("Type", "RATE", False))
                
            End With
            Schema.Add(RenewAsRateCodeProperty)
                        
            '-- Initialize Property -> ShortPayProcCode
            Dim ShortPayProcCodeProperty As New CodePropertyInfo
            ' The only required code outside the two key codes; its arguments are the fixed ORD
            ' and SHORT_PAY_PROC.
            With ShortPayProcCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Configured
                .LookupName = "AppCodeLookup"
                
                .Name = "ShortPayProcCode"
                .ColumnName = "SHORT_PAY_PROC_CODE"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                
                .Caption = "Short Pay"
                .IsValueType = True
                .IsRequired = True
                
                .Unicode = False
                
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New CodeParameter("Type", "SHORT_PAY_PROC", False))
                
            End With
            Schema.Add(ShortPayProcCodeProperty)
                        
            '-- Initialize Property -> CurrentPrice
            Dim CurrentPriceProperty As New DecimalValuePropertyInfo
            ' From here the value properties set no ColumnName, TypeRef or Unicode, so they carry
            ' no column mapping in this schema: CurrentPrice, EndDate, OrganizationId,
            ' OrganizationUnitId, RateCodeDescription, Subsystem and ZeroPriceFlag.
            With CurrentPriceProperty
                .Name = "CurrentPrice"
                
                .Type = GetType(Decimal)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Current Price"
                .IsValueType = True
                
                .AccessModifier = AccessModifiers.Public
                
            End With
            Schema.Add(CurrentPriceProperty)
                        
            '-- Initialize Property -> EndDate
            Dim EndDateProperty As New DateValuePropertyInfo
            ' Date value with no range or default.
            With EndDateProperty
                .Name = "EndDate"
                
                .Type = GetType(Date)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "End Date"
                .IsValueType = True
                
                .AccessModifier = AccessModifiers.Public
                
            End With
            Schema.Add(EndDateProperty)
                        
            '-- Initialize Property -> OrganizationId
            Dim OrganizationIdProperty As New StringValuePropertyInfo
            ' Supplies the ORG_ID argument of the RateStructure lookup above, so its Name has to
            ' stay in step with that parameter.
            With OrganizationIdProperty
                .Name = "OrganizationId"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "OrganizationId"
                .IsValueType = True
                
                .AccessModifier = AccessModifiers.Public
                
            End With
            Schema.Add(OrganizationIdProperty)
                        
            '-- Initialize Property -> OrganizationUnitId
            Dim OrganizationUnitIdProperty As New StringValuePropertyInfo
            ' Supplies the ORG_UNIT_ID argument of the RateStructure lookup.
            With OrganizationUnitIdProperty
                .Name = "OrganizationUnitId"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Organization Unit Id"
                .IsValueType = True
                
                .AccessModifier = AccessModifiers.Public
                
            End With
            Schema.Add(OrganizationUnitIdProperty)
                        
            '-- Initialize Property -> RateCodeDescription
            Dim RateCodeDescriptionProperty As New StringValuePropertyInfo
            ' String with no length limit set, unlike Description's 50.
            With RateCodeDescriptionProperty
                .Name = "RateCodeDescription"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "RateCodeDescription"
                .IsValueType = True
                
                .AccessModifier = AccessModifiers.Public
                
            End With
            Schema.Add(RateCodeDescriptionProperty)
                        
            '-- Initialize Property -> Subsystem
            Dim SubsystemProperty As New StringValuePropertyInfo
            ' Read by the PayFrequencyCode, RateCode and RenewAsRateCode lookups as their
            ' Subsystem argument, so renaming it here would leave those three parameter references
            ' pointing at no property.
            With SubsystemProperty
                .Name = "Subsystem"
                
                .Type = GetType(String)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Subsystem"
                .IsValueType = True
                
                .AccessModifier = AccessModifiers.Public
                
            End With
            Schema.Add(SubsystemProperty)
                        
            '-- Initialize Property -> ZeroPriceFlag
            Dim ZeroPriceFlagProperty As New BooleanValuePropertyInfo
            ' Boolean with no TypeRef or DefaultValue, unlike the YES_NO column flags.
            With ZeroPriceFlagProperty
                .Name = "ZeroPriceFlag"
                
                .Type = GetType(Boolean)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                
                .Caption = "Zero Price Flag"
                .IsValueType = True
                
                .AccessModifier = AccessModifiers.Public
                
            End With
            Schema.Add(ZeroPriceFlagProperty)
                        
            '-- Initialize Property -> CancelFees
            Dim CancelFeesProperty As New ListPropertyInfo
            ' One-to-many link to ProductCancelFees joined on all three key fields, RateCode,
            ' ProductId and RateStructure. MinOccurs and MaxOccurs are both 0 here, while the
            ' one-to-one ProductInfo link below uses MaxOccurs 1.
            With CancelFeesProperty
                .Name = "CancelFees"
                
                .Type = GetType(ProductCancelFees)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                
                .Caption = "CancelFees"
                .IsValueType = False
                
                .AccessModifier = AccessModifiers.Public
                
                .Relationship.TargetCollectionInterface = GetType(ProductCancelFees)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
                ' Each pair names the same property on both sides and uses Copy propagation, so
                ' each child row is tied to this record by the full three-part key.
                .Relationship.Add(New RelationshipPair("RateCode", "RateCode", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("RateStructure", "RateStructure", True, ValuePropogationFlags.Copy))
            End With
            Schema.Add(CancelFeesProperty)
                        
            '-- Initialize Property -> PricingList
            Dim PricingListProperty As New ListPropertyInfo
            ' Joined exactly like CancelFees on the three key fields, but this is the only
            ' relationship in the schema with AutoDelete set.
            With PricingListProperty
                .Name = "PricingList"
                
                .Type = GetType(ProductPricingList)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                
                .Caption = "PricingList"
                .IsValueType = False
                
                .AccessModifier = AccessModifiers.Public
                
                .Relationship.TargetCollectionInterface = GetType(ProductPricingList)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
                .Relationship.AutoDelete = True
                .Relationship.Add(New RelationshipPair("RateCode", "RateCode", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("RateStructure", "RateStructure", True, ValuePropogationFlags.Copy))
            End With
            Schema.Add(PricingListProperty)
                        
            '-- Initialize Property -> ProductInfo
            Dim ProductProperty As New ListPropertyInfo
            ' The Name string is ProductInfo, which is what the relationship is known by; the item
            ' Type is Product while TargetCollectionInterface is Products. The link is one-to-one
            ' with at most one match and joins only on ProductId, because that is the one key
            ' field a rate code shares with its product.
            With ProductProperty
                .Name = "ProductInfo"
                
                .Type = GetType(Product)
                    
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                
                .Caption = "Product"
                .IsValueType = False
                
                .AccessModifier = AccessModifiers.Public
                
                .Relationship.TargetCollectionInterface = GetType(Products)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            End With
            Schema.Add(ProductProperty)
                
            ' Registration comes last, once all properties and relationships are in the schema.
            Me.Schemas.Add(Schema)
			
			
			
			_logger.Debug("Exiting InitializeSchema")
		End Sub
	
		''' <summary>
		''' Gives binding code the property list of the item type, not of the collection. It maps
		''' ProductRateCode to its application type, looks there for a public Shared
		''' PropertyDescriptors method (FlattenHierarchy lets an inherited Shared method be found
		''' too) and invokes it with no target and no arguments. When no such method exists,
		''' TypeDescriptor.GetProperties on that type supplies the descriptors instead.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim appType As Type = [Global].App.GetAPITypeForInterface(GetType(ProductRateCode))
			Dim mi As System.Reflection.MethodInfo = appType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
			If mi Is Nothing Then Return System.ComponentModel.TypeDescriptor.GetProperties(appType)
			' Invoke returns Object, which is converted to PropertyDescriptorCollection on return,
			' so the invoked method must return that type.
			Return mi.Invoke(Nothing, Nothing) 
		End Function
	End Class
End Namespace
