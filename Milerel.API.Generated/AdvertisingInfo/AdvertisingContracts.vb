' Provides a typed collection of advertising contract business objects over the ADV_CONTRACT
' table, built on the generic business-object collection base. InitializeClass records the
' collection and item types and resolves the concrete types mapped to them. InitializeSchema reads
' that state and builds one Schema: each property's column, type, range, length, default and code
' lookup, plus links to customer, media, order and sales-rep collections. The typed public members
' log the call, pass it to the base collection and cast the untyped results. Find and FindAll call
' Expand first and then filter in memory, and Fill(ContractId) reuses the shared Filter.
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.API.Generated.AdvertisingInfo
Imports TIMSS.Enumerations
Namespace AdvertisingInfo
''' <summary>
''' Serializable works with the SerializationInfo constructor below, so runtime serialization can
''' rebuild instances. Bindable and ListBindable mark the type for component-model data binding, and
''' Description gives the text the component model reports for it.
''' </summary>
<Global.System.Serializable(), _
Global.System.ComponentModel.Description("AdvertisingContracts"), _
Global.System.ComponentModel.Bindable(True), _
Global.System.ComponentModel.ListBindable(True)> _
    Public Class AdvertisingContracts
        Inherits Milerel.API.Core.BusinessObjectCollection

#Region "Declarations & Constructors"
        ''' <summary>
        ''' One logger is shared by every instance of the class. The debug messages below mark entry
        ''' to each operation and, where passed, carry BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Each constructor only passes its arguments to the matching base constructor. The
        ''' type-specific setup is in the InitializeClass and InitializeSchema overrides.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes user, organization and organization unit identifiers to the base collection
        ''' unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Passes a name and a parent business object to the base constructor unchanged.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor used by the runtime with the Serializable attribute. It
        ''' restores state only through the base constructor, so a field declared in this class is
        ''' not restored here.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region


#Region "Initialize Class and Schema"
        ''' <summary>
        ''' Sets the collection's identity: a default name, the namespace enum, and the declared and
        ''' concrete types for the list and its items. InitializeSchema reads _List when no full
        ''' name is passed, so it depends on this method having run first.
        ''' </summary>
        Protected Overrides Sub InitializeClass()

            _logger.Debug("Entering InitializeClass()")

            ' A non-empty name that is already set is kept. Only a zero-length name falls back to
            ' the class name.
            If Me.Name.Length = 0 Then
                Me.Name = "AdvertisingContracts"
            End If

            Me.MilerelNamespace = NamespaceEnum.AdvertisingInfo
            ' _List and _Item record the declared collection and item types. _ListType and
            ' _ItemType receive whatever type [Global].App.GetAPITypeForInterface maps each one
            ' to, and that type can differ from the declared one.
            Me._List = GetType(AdvertisingContracts)
            Me._ListType = [Global].App.GetAPITypeForInterface(_List)
            Me._Item = GetType(AdvertisingContract)
            Me._ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")

        End Sub

#End Region

#Region "Cleanup"
#End Region


#Region "Indexer"
        ''' <summary>
        ''' Provides an easy way to treat a collection of business objects like an array without needing to do a lot of cumbersome casting
        ''' </summary>
        ''' <param name="nIndex"></param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisingContract
            Get
                ' An index out of range returns Nothing instead of throwing. With Count = 3,
                ' indices 0 to 2 return items, while -1 or 3 return Nothing. Shadows hides the
                ' base indexer only for callers holding this type; code holding the base type
                ' still gets the untyped base Item.
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    ' CType raises InvalidCastException if the stored object is not an
                    ' AdvertisingContract.
                    Return CType(MyBase.Item(nIndex), AdvertisingContract)
                End If
                Return Nothing
            End Get
        End Property
#End Region


#Region " FindAll Method "

        ''' <summary>
        ''' Searches the list of business objects from the first item to the last one, and returns the first one that matches the conditions defined by the specified predicate. 
        ''' </summary>
        ''' <param name="Match"></param>
        ''' <returns>The first item that matches the conditions defined by the specified predicate, if found; otherwise, the default value for type T.</returns>
        ''' <remarks></remarks>
        Public Function Find(ByVal Match As Predicate(Of AdvertisingContract)) As AdvertisingContract

            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingContract))")

            ' The null check runs before Expand is called, so a missing predicate fails at once
            ' with the parameter name.
            If Match Is Nothing Then Throw New ArgumentNullException(NameOf(Match))

            ' The search runs over the collection that Expand returns, not over Me directly. The
            ' predicate is then applied in memory, in enumeration order.
            Dim objCol As AdvertisingContracts = Expand()
            ' Each element is cast to AdvertisingContract before the predicate sees it. Where is
            ' lazy, so FirstOrDefault stops testing at the first match. It gives Nothing when
            ' nothing matches or the collection is empty.
            Return objCol.Select(Of AdvertisingContract)(Function(obj As BusinessObject) CType(obj, AdvertisingContract)).Where(Function(obj As AdvertisingContract) Match(obj)).FirstOrDefault

        End Function


        ''' <summary>
        ''' Retrieves all the items from the collection that match the conditions defined by the specified predicate. 
        ''' </summary>
        ''' <param name="Match"></param>
        ''' <returns>A List containing all items that match the conditions defined by the specified predicate, if found; otherwise, An empty List.</returns>
        ''' <remarks></remarks>
        Public Function FindAll(ByVal Match As Predicate(Of AdvertisingContract)) As System.Collections.Generic.List(Of AdvertisingContract)

            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingContract))")

            ' The predicate is checked here before Expand, the same way as in Find.
            If Match Is Nothing Then Throw New ArgumentNullException(NameOf(Match))

            ' Like Find, this works on the expanded collection, so the result reflects the
            ' selection criteria already applied to the filter.
            Dim objCol As AdvertisingContracts = Expand()
            ' ToList evaluates every element and puts the matches in a new List. The list's
            ' membership does not follow later changes to the collection, but its items are the
            ' same objects. With no matches the result is an empty list, never Nothing.
            Return objCol.Select(Of AdvertisingContract)(Function(obj As BusinessObject) CType(obj, AdvertisingContract)).Where(Function(obj As AdvertisingContract) Match(obj)).ToList

        End Function

#End Region


#Region "Expand Method"
        ''' <summary>
        ''' Fills the collection object automatically with items matching the previously applied selection criteria
        ''' </summary>
        ''' <remarks></remarks>
        Public Overloads Function Expand() As AdvertisingContracts
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' DirectCast needs the base to return an AdvertisingContracts instance. A non-Nothing
            ' result of any other type raises InvalidCastException instead of yielding Nothing.
            Return DirectCast(MyBase.Expand(), AdvertisingContracts)
        End Function

        ''' <summary>
        ''' Fills the collection object automatically with items matching the previously applied selection criteria
        ''' </summary>
        ''' <param name="newFilter">A filter to apply</param>
        ''' <remarks>The new filter will replace the current filter.</remarks>
        Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As AdvertisingContracts
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Passes the replacement filter to the base Expand and applies the same typed cast as
            ' the parameterless overload.
            Return DirectCast(MyBase.Expand(newFilter), AdvertisingContracts)
        End Function

        ''' <summary>
        ''' Fills the collection object automatically with items matching the previously applied selection criteria
        ''' </summary>
        ''' <param name="newFilter">A filter to apply</param>
        ''' <param name="append">A Boolean value that indicates whether the filter should replace the current filter (False) or be appended to it (True)</param>
        ''' <remarks>The append parameter indicates whether filters will be appended to the existing filter (True) or the filter will replace the existing filter (False)</remarks>
        Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As AdvertisingContracts
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag goes to the base unchanged, so the choice between combining and
            ' replacing filters is made entirely there.
            Return DirectCast(MyBase.Expand(newFilter, append), AdvertisingContracts)
        End Function

#End Region

#Region "Fill Method"
        ''' <summary>
        ''' Loads contracts by a single ContractId. The shared Filter is reset, given one ContractId
        ''' condition, and then the parameterless Fill runs with it. The method is Overridable, so a
        ''' subclass can change how one contract is loaded.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal ContractId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ContractId As Long)")
            ' Reset is called before the condition is added, so the ContractId condition goes onto
            ' a freshly reset filter rather than being combined with criteria left by earlier
            ' calls.
            Filter.Reset()
            ' The key is passed as text. For example, CStr applied to the Long 1234 gives "1234",
            ' with no separators or padding.
            Filter.Add("ContractId", CStr(ContractId))
            ' Me.Fill() with no arguments binds to the parameterless overload, not back to this
            ' one, so the call does not recurse.
            Me.Fill()
        End Sub

#End Region

#Region "Add Method"
        ''' <summary>
        ''' Adds an item to the collection
        ''' </summary>
        ''' <param name="Item">The item to add to the collection</param>
        ''' <returns>The indexed location of the added item</returns>
        ''' <remarks>This method adds an existing item to the collection.  To add a new item to the collection, call the parameterless <see cref="Add"></see> method</remarks>
        Public Overridable Overloads Function Add(ByVal Item As AdvertisingContract) As Integer

            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingContract)")

            ' Adding the item, and deciding whether it is saved now or later, is left to the base
            ' collection. This overload only adds typing and a log entry.
            MyBase.Add(Item)
            ' The index is taken as Count - 1 after the base Add, which is the item's position if
            ' the base appends exactly one entry at the end. For example, two items before the
            ' call give Count 3 and a return value of 2.
            Return Me.Count - 1

        End Function

        ''' <summary>
        ''' Adds a new item to the collection
        ''' </summary>
        ''' <returns>A reference to the added item</returns>
        ''' <remarks>This function adds a new item to the list.  Whether the item is persisted to the database immediately 
        ''' or queued for committal later depends on whether the collection itself is attached to a parent object, and whether 
        ''' that parent object is attached to a live data source</remarks>
        Public Overridable Overloads Function Add() As AdvertisingContract

            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates the new item, and DirectCast turns it into the typed contract. It
            ' throws if the base returns an object of another type.
            Return DirectCast(MyBase.Add(), AdvertisingContract)

        End Function

#End Region

#Region "Remove Method"
        ''' <summary>
        ''' Removes an item from the collection
        ''' </summary>
        ''' <param name="Item">The item to be removed from the collection</param>
        ''' <remarks>If the collection is attached to a parent object and that parent object is attached to a live data source, the item will be deleted 
        ''' from the database immediately.  Otherwise, the item will be added to the collection's deletion queue and removed from the database later when the
        ''' collection's Save() method is called.</remarks>
        Public Overridable Overloads Sub Remove(ByVal Item As AdvertisingContract)

            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingContract)")
            ' Removal, and any queued deletion, are handled entirely by the base collection. This
            ' overload only adds typing and a log entry.
            MyBase.Remove(Item)

        End Sub

#End Region
#Region " InitializeSchema Method "
        ''' <summary>
        ''' Loads the default schema from the database.  This method should only be called for advanced development purposes, for example if you need 
        ''' to repopulate your Schema folder.  In general, you will not have a reason to call this method. 
        ''' </summary>
        ''' <remarks>Do not modify the contents of this function.  If you do, you will lose your changes when you rebuild the data access layer.</remarks>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

            ' Builds one Schema describing ADV_CONTRACT and registers it only at the very end. If
            ' any step throws, such as an unreadable customer-id length, Me.Schemas is left
            ' unchanged.
            _logger.Debug("Entering InitializeSchema")

            Dim objSchema As New Milerel.API.Core.Schema()

            ' String.IsNullOrEmpty treats Nothing and "" the same way. Leaving out the optional
            ' argument or passing an empty string both fall back to the collection type's full
            ' name, which needs _List from InitializeClass.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = Me._List.FullName
            End If

            ' The caption uses the same fallback: any empty argument yields "Advertising
            ' Contract".
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Advertising Contract"
            End If

            ' The table name and the Table object type tie this schema to one base table, and
            ' UsePrimarySearchGroup is switched on for it.
            objSchema.TableName = "ADV_CONTRACT"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' ContractId is the only property here with a KeyPosition and the only one marked
			' IsAutoNumbered. Its range is 0 to 999999999999999999, the largest 18-digit value,
			' which still fits in a Long.
			Dim objContractId As New Milerel.API.Core.LongValuePropertyInfo()
			With objContractId
			    .Name = "ContractId"
			    .ColumnName = "CONTRACT_ID"
			    .Type = GetType(Long)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Contract Id"
			    .IsAutoNumbered = True
			    .IsValueType = True
			    .KeyPosition = 1
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999999999 
		    End With
			objSchema.Add(objContractId)

			' The organization and organization unit ids share the ORG type reference and the same
			' rules: at most 8 characters, set to upper case.
			Dim objOrganizationId As New Milerel.API.Core.StringValuePropertyInfo()
			With objOrganizationId
			    .Name = "OrganizationId"
			    .ColumnName = "ORG_ID"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Organization Id"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8 
				.Capitalization = CapitalizationRuleEnum.UpperCase
		    End With
			objSchema.Add(objOrganizationId)

			Dim objOrganizationUnitId As New Milerel.API.Core.StringValuePropertyInfo()
			With objOrganizationUnitId
			    .Name = "OrganizationUnitId"
			    .ColumnName = "ORG_UNIT_ID"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Organization Unit Id"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8 
				.Capitalization = CapitalizationRuleEnum.UpperCase
		    End With
			objSchema.Add(objOrganizationUnitId)

			' PONumber allows up to 8000 characters of non-Unicode text. Like every string value
			' property in this schema, it is set to upper-case capitalization.
			Dim objPONumber As New Milerel.API.Core.StringValuePropertyInfo()
			With objPONumber
			    .Name = "PONumber"
			    .ColumnName = "PO_NUMBER"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "PO Number"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000 
				.Capitalization = CapitalizationRuleEnum.UpperCase
		    End With
			objSchema.Add(objPONumber)

			' The advertiser, bill and agency master customer ids have identical definitions apart
			' from name, column and caption.
			Dim objAdvertiserMasterCustomerId As New Milerel.API.Core.StringValuePropertyInfo()
			With objAdvertiserMasterCustomerId
			    .Name = "AdvertiserMasterCustomerId"
			    .ColumnName = "ADVERTISER_MAST_CUST_ID"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Advertiser Master Customer Id"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' The maximum length is read from the cached application parameter CUS /
				' CUSTOMER_ID_LENGTH each time the schema is built, using a new BusinessContext.
				' CInt throws if the stored value is not numeric text, and that stops the whole
				' method. The bill and agency master ids repeat this lookup, so all three take
				' their limit from the same parameter.
				.MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue) 
				.Capitalization = CapitalizationRuleEnum.UpperCase
		    End With
			objSchema.Add(objAdvertiserMasterCustomerId)

			' Sub customer ids are Integers from 0 to 999. Each one pairs with a master id in the
			' customer relationships at the end of this method. This one defaults to 0.
			Dim objAdvertiserSubCustomerId As New Milerel.API.Core.IntegerValuePropertyInfo()
			With objAdvertiserSubCustomerId
			    .Name = "AdvertiserSubCustomerId"
			    .ColumnName = "ADVERTISER_SUB_CUST_ID"
			    .Type = GetType(Integer)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Advertiser Sub Customer Id"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0  
				.MaxValue = 999 
		    End With
			objSchema.Add(objAdvertiserSubCustomerId)

			' The bill master customer id is built the same way as the advertiser master id,
			' including the configured maximum length.
			Dim objBillMasterCustomerId As New Milerel.API.Core.StringValuePropertyInfo()
			With objBillMasterCustomerId
			    .Name = "BillMasterCustomerId"
			    .ColumnName = "BILL_MAST_CUST_ID"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Bill Master Customer Id"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue) 
				.Capitalization = CapitalizationRuleEnum.UpperCase
		    End With
			objSchema.Add(objBillMasterCustomerId)

			' The bill sub customer id uses the same 0 to 999 range and 0 default as the
			' advertiser sub id.
			Dim objBillSubCustomerId As New Milerel.API.Core.IntegerValuePropertyInfo()
			With objBillSubCustomerId
			    .Name = "BillSubCustomerId"
			    .ColumnName = "BILL_SUB_CUST_ID"
			    .Type = GetType(Integer)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Bill Sub Customer Id"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0  
				.MaxValue = 999 
		    End With
			objSchema.Add(objBillSubCustomerId)

			' The agency master customer id takes its length limit from the same cached parameter
			' as the other master ids.
			Dim objAgencyMasterCustomerId As New Milerel.API.Core.StringValuePropertyInfo()
			With objAgencyMasterCustomerId
			    .Name = "AgencyMasterCustomerId"
			    .ColumnName = "AGENCY_MAST_CUST_ID"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Agency Master Customer Id"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue) 
				.Capitalization = CapitalizationRuleEnum.UpperCase
		    End With
			objSchema.Add(objAgencyMasterCustomerId)

			' The agency sub customer id has the same 0 to 999 range as the other sub ids. Unlike
			' the advertiser and bill ones, it sets no DefaultValue.
			Dim objAgencySubCustomerId As New Milerel.API.Core.IntegerValuePropertyInfo()
			With objAgencySubCustomerId
			    .Name = "AgencySubCustomerId"
			    .ColumnName = "AGENCY_SUB_CUST_ID"
			    .Type = GetType(Integer)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Agency Sub Customer Id"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0  
				.MaxValue = 999 
		    End With
			objSchema.Add(objAgencySubCustomerId)

			' This is one of only two required properties in this schema; the other is
			' ExpirationDate. Its 0 to 100 range differs from the commission override further
			' down, which uses the same PERCENTAGE_MEDIUM type reference but allows -999.999 to
			' 999.999.
			Dim objOverrideAgencyDiscountPercent As New Milerel.API.Core.DecimalValuePropertyInfo()
			With objOverrideAgencyDiscountPercent
			    .Name = "OverrideAgencyDiscountPercent"
			    .ColumnName = "OVERRIDE_AGENCY_DISCOUNT_PCT"
			    .Type = GetType(Decimal)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Override Agency Discount Percent"
			    .IsValueType = True
				.IsRequired = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "PERCENTAGE_MEDIUM"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0.0
				.MinValue = 0  
				.MaxValue = 100 
		    End With
			objSchema.Add(objOverrideAgencyDiscountPercent)

			' EffectiveDate has no default and is optional, while ExpirationDate below is
			' required. Nothing in this schema ties the two dates together.
			Dim objEffectiveDate As New Milerel.API.Core.DateValuePropertyInfo()
			With objEffectiveDate
			    .Name = "EffectiveDate"
			    .ColumnName = "EFFECTIVE_DATE"
			    .Type = GetType(Date)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Effective Date"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
		    End With
			objSchema.Add(objEffectiveDate)

			Dim objExpirationDate As New Milerel.API.Core.DateValuePropertyInfo()
			With objExpirationDate
			    .Name = "ExpirationDate"
			    .ColumnName = "EXPIRATION_DATE"
			    .Type = GetType(Date)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Expiration Date"
			    .IsValueType = True
				.IsRequired = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
		    End With
			objSchema.Add(objExpirationDate)

			' ContractStatusDate defaults to the server date, in the same way as AddedOn.
			Dim objContractStatusDate As New Milerel.API.Core.DateValuePropertyInfo()
			With objContractStatusDate
			    .Name = "ContractStatusDate"
			    .ColumnName = "CONTRACT_STATUS_DATE"
			    .Type = GetType(Date)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Contract Status Date"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
				' ServerDateTime.Date drops the time of day. The value is read once, when this
				' method runs, so the default is the date on which the schema was built.
				.DefaultValue = [Global].App.ServerDateTime.Date
		    End With
			objSchema.Add(objContractStatusDate)

			' RateStructure uses the CODE_CODE type reference but is a plain string value, not a
			' CodePropertyInfo, so no code lookup is attached. It is limited to 24 upper-case
			' characters.
			Dim objRateStructure As New Milerel.API.Core.StringValuePropertyInfo()
			With objRateStructure
			    .Name = "RateStructure"
			    .ColumnName = "RATE_STRUCTURE"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Rate Structure"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24 
				.Capitalization = CapitalizationRuleEnum.UpperCase
		    End With
			objSchema.Add(objRateStructure)

			' Every Decimal quantity with the numeric type reference takes the range plus or minus
			' 999999999999999999 (18 nines); the D suffix makes these Decimal literals.
			' FrequencyCommitment is the only one of them given a default, which is 0.
			Dim objFrequencyCommitment As New Milerel.API.Core.DecimalValuePropertyInfo()
			With objFrequencyCommitment
			    .Name = "FrequencyCommitment"
			    .ColumnName = "FREQUENCY_COMMITMENT"
			    .Type = GetType(Decimal)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Frequency Commitment"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -999999999999999999D
				.MaxValue = 999999999999999999D
		    End With
			objSchema.Add(objFrequencyCommitment)

			' The advertiser and agency tear sheet quantities are stored in separate columns, with
			' identical numeric definitions and no default.
			Dim objTearSheetAdvertiserQuantity As New Milerel.API.Core.DecimalValuePropertyInfo()
			With objTearSheetAdvertiserQuantity
			    .Name = "TearSheetAdvertiserQuantity"
			    .ColumnName = "TEAR_SHEET_ADVERTISER_QTY"
			    .Type = GetType(Decimal)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Tear Sheet Advertiser Quantity"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -999999999999999999D
				.MaxValue = 999999999999999999D
		    End With
			objSchema.Add(objTearSheetAdvertiserQuantity)

			Dim objTearSheetAgencyQuantity As New Milerel.API.Core.DecimalValuePropertyInfo()
			With objTearSheetAgencyQuantity
			    .Name = "TearSheetAgencyQuantity"
			    .ColumnName = "TEAR_SHEET_AGENCY_QTY"
			    .Type = GetType(Decimal)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Tear Sheet Agency Quantity"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -999999999999999999D
				.MaxValue = 999999999999999999D
		    End With
			objSchema.Add(objTearSheetAgencyQuantity)

			' AddedBy and ChangedBy hold user ids of up to 20 upper-case characters under the
			' USER_ID type reference.
			Dim objAddedBy As New Milerel.API.Core.StringValuePropertyInfo()
			With objAddedBy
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
			objSchema.Add(objAddedBy)

			' AddedOn defaults to the server date taken when the schema is built. ChangedOn below
			' has no default.
			Dim objAddedOn As New Milerel.API.Core.DateValuePropertyInfo()
			With objAddedOn
			    .Name = "AddedOn"
			    .ColumnName = "ADDDATE"
			    .Type = GetType(Date)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Added On"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = [Global].App.ServerDateTime.Date
		    End With
			objSchema.Add(objAddedOn)

			Dim objChangedBy As New Milerel.API.Core.StringValuePropertyInfo()
			With objChangedBy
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
			objSchema.Add(objChangedBy)

			Dim objChangedOn As New Milerel.API.Core.DateValuePropertyInfo()
			With objChangedOn
			    .Name = "ChangedOn"
			    .ColumnName = "MODDATE"
			    .Type = GetType(Date)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Changed On"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
		    End With
			objSchema.Add(objChangedOn)

			' ConcurrencyId ranges from 0 to 999999999999 (12 digits) and starts at 0. This schema
			' declares it as an ordinary Long value property, with no flag that sets it apart.
			Dim objConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo()
			With objConcurrencyId
			    .Name = "ConcurrencyId"
			    .ColumnName = "CONCURRENCY_ID"
			    .Type = GetType(Long)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Concurrency Id"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0  
				.MaxValue = 999999999999
		    End With
			objSchema.Add(objConcurrencyId)

			' ActualFrequency and EarnedPages follow the same numeric Decimal pattern, with no
			' default.
			Dim objActualFrequency As New Milerel.API.Core.DecimalValuePropertyInfo()
			With objActualFrequency
			    .Name = "ActualFrequency"
			    .ColumnName = "ACTUAL_FREQUENCY"
			    .Type = GetType(Decimal)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Actual Frequency"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -999999999999999999D
				.MaxValue = 999999999999999999D
		    End With
			objSchema.Add(objActualFrequency)

			Dim objEarnedPages As New Milerel.API.Core.DecimalValuePropertyInfo()
			With objEarnedPages
			    .Name = "EarnedPages"
			    .ColumnName = "EARNED_PAGES"
			    .Type = GetType(Decimal)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Earned Pages"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -999999999999999999D
				.MaxValue = 999999999999999999D
		    End With
			objSchema.Add(objEarnedPages)

			' Comments allows up to 2000 non-Unicode characters under the COMMENTS_LONG type
			' reference, with upper-case capitalization like the other string values.
			Dim objComments As New Milerel.API.Core.StringValuePropertyInfo()
			With objComments
			    .Name = "Comments"
			    .ColumnName = "COMMENTS"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Comments"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 2000 
				.Capitalization = CapitalizationRuleEnum.UpperCase
		    End With
			objSchema.Add(objComments)

			' AdvertiserCommitmentQuantity is a Long limited to 0 to 9999999999 (10 digits), with
			' default 0. The frequency and tear sheet quantities above are Decimals instead.
			Dim objAdvertiserCommitmentQuantity As New Milerel.API.Core.LongValuePropertyInfo()
			With objAdvertiserCommitmentQuantity
			    .Name = "AdvertiserCommitmentQuantity"
			    .ColumnName = "ADVERTISER_COMMITMENT_QTY"
			    .Type = GetType(Long)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Advertiser Commitment Quantity"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "QUANTITY"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0  
				.MaxValue = 9999999999
		    End With
			objSchema.Add(objAdvertiserCommitmentQuantity)

			' Boolean flags use the YES_NO type reference. This one defaults to True, while the
			' grouped-contract flag below defaults to False.
			Dim objGiveAgencyDiscountFlag As New Milerel.API.Core.BooleanValuePropertyInfo()
			With objGiveAgencyDiscountFlag
			    .Name = "GiveAgencyDiscountFlag"
			    .ColumnName = "GIVE_AGENCY_DISCOUNT_FLAG"
			    .Type = GetType(Boolean)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Give Agency Discount Flag"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = true
		    End With
			objSchema.Add(objGiveAgencyDiscountFlag)

			' The bill address id uses the same NUMERIC_ID type and 18-digit range as ContractId,
			' but it is neither a key nor auto-numbered. Its address type is the separate code
			' property ContractBillAddressTypeCode.
			Dim objContractBillAddressId As New Milerel.API.Core.LongValuePropertyInfo()
			With objContractBillAddressId
			    .Name = "ContractBillAddressId"
			    .ColumnName = "CONTRACT_BILL_ADDRESS_ID"
			    .Type = GetType(Long)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Contract Bill Address Id"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0  
				.MaxValue = 999999999999999999 
		    End With
			objSchema.Add(objContractBillAddressId)

			' Unlike the discount override, this percentage is not required and may be negative.
			' The D suffix keeps the three fractional digits exact as Decimal.
			Dim objOverrideAgencyCommissionPercent As New Milerel.API.Core.DecimalValuePropertyInfo()
			With objOverrideAgencyCommissionPercent
			    .Name = "OverrideAgencyCommissionPercent"
			    .ColumnName = "OVERRIDE_AGENCY_COMMISSION_PCT"
			    .Type = GetType(Decimal)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Override Agency Commission Percent"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "PERCENTAGE_MEDIUM"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -999.999D  
				.MaxValue = 999.999D 
		    End With
			objSchema.Add(objOverrideAgencyCommissionPercent)

			' The linked-from and linked-to contract ids are plain Long values with the same range
			' as ContractId. No relationship is defined for them in this schema, so they stay bare
			' numbers here.
			Dim objLinkedFromContractId As New Milerel.API.Core.LongValuePropertyInfo()
			With objLinkedFromContractId
			    .Name = "LinkedFromContractId"
			    .ColumnName = "LINKED_FROM_CONTRACT_ID"
			    .Type = GetType(Long)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Linked From Contract Id"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0  
				.MaxValue = 999999999999999999 
		    End With
			objSchema.Add(objLinkedFromContractId)

			Dim objLinkedToContractId As New Milerel.API.Core.LongValuePropertyInfo()
			With objLinkedToContractId
			    .Name = "LinkedToContractId"
			    .ColumnName = "LINKED_TO_CONTRACT_ID"
			    .Type = GetType(Long)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Linked To Contract Id"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0  
				.MaxValue = 999999999999999999 
		    End With
			objSchema.Add(objLinkedToContractId)

			' Marks whether this contract is the primary one among grouped contracts. It defaults
			' to False, unlike GiveAgencyDiscountFlag.
			Dim objPrimaryContractForGroupedContractsFlag As New Milerel.API.Core.BooleanValuePropertyInfo()
			With objPrimaryContractForGroupedContractsFlag
			    .Name = "PrimaryContractForGroupedContractsFlag"
			    .ColumnName = "PRIMARY_CONTRACT_FOR_GROUPED_CONTRACTS_FLAG"
			    .Type = GetType(Boolean)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Primary Contract For Grouped Contracts Flag"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = false
		    End With
			objSchema.Add(objPrimaryContractForGroupedContractsFlag)

			' This grouped-contract frequency total follows the same numeric Decimal pattern as
			' ActualFrequency, with no default.
			Dim objActualTotalGroupedContractsFrequency As New Milerel.API.Core.DecimalValuePropertyInfo()
			With objActualTotalGroupedContractsFrequency
			    .Name = "ActualTotalGroupedContractsFrequency"
			    .ColumnName = "ACTUAL_TOTAL_GROUPED_CONTRACTS_FREQUENCY"
			    .Type = GetType(Decimal)
			    .PropertyType = PropertyTypeEnum.Value
			    .Caption = "Actual Total Grouped Contracts Frequency"
			    .IsValueType = True
			    .IsNumberGeneratedUpfront = False
			    .Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -999999999999999999D
				.MaxValue = 999999999999999999D
		    End With
			objSchema.Add(objActualTotalGroupedContractsFrequency)

			' Code properties differ from value properties: they use PropertyType Code plus an
			' AppCodeLookup whose parameters select the code list, here Subsystem ADV and Type
			' CONTRACT_CLASS. The third CodeParameter argument is False on every parameter in this
			' schema.
			Dim objContractClassCode As New Milerel.API.Core.CodePropertyInfo()
			With objContractClassCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
			    .Name = "ContractClassCode"
			    .ColumnName = "CONTRACT_CLASS_CODE"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Code
			    .Caption = "Contract Class Code"
			    .IsValueType = True
			    .Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ADV", False))
					.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CONTRACT_CLASS", False))
		    End With
			objSchema.Add(objContractClassCode)

			' The contract status code uses the ADV subsystem and the CONTRACT_STATUS type.
			Dim objContractStatusCode As New Milerel.API.Core.CodePropertyInfo()
			With objContractStatusCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
			    .Name = "ContractStatusCode"
			    .ColumnName = "CONTRACT_STATUS_CODE"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Code
			    .Caption = "Contract Status Code"
			    .IsValueType = True
			    .Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ADV", False))
					.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CONTRACT_STATUS", False))
		    End With
			objSchema.Add(objContractStatusCode)

			' RateCode and WebRateCode use the same ADV / RATE parameters, so both draw from one
			' code list.
			Dim objRateCode As New Milerel.API.Core.CodePropertyInfo()
			With objRateCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
			    .Name = "RateCode"
			    .ColumnName = "RATE_CODE"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Code
			    .Caption = "Rate Code"
			    .IsValueType = True
			    .Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ADV", False))
					.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "RATE", False))
		    End With
			objSchema.Add(objRateCode)

			' FrequencyRuleCode passes only a Type parameter, with no Subsystem.
			' FrequencyStatusCode and ContractBillAddressTypeCode do the same.
			Dim objFrequencyRuleCode As New Milerel.API.Core.CodePropertyInfo()
			With objFrequencyRuleCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
			    .Name = "FrequencyRuleCode"
			    .ColumnName = "FREQUENCY_RULE_CODE"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Code
			    .Caption = "Frequency Rule Code"
			    .IsValueType = True
			    .Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "FREQUENCY_RULE", False))
		    End With
			objSchema.Add(objFrequencyRuleCode)

			' RateCardYearCode is the only code property with the varchar type reference; every
			' other code property uses CODE_CODE.
			Dim objRateCardYearCode As New Milerel.API.Core.CodePropertyInfo()
			With objRateCardYearCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
			    .Name = "RateCardYearCode"
			    .ColumnName = "RATE_CARD_YEAR_CODE"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Code
			    .Caption = "Rate Card Year Code"
			    .IsValueType = True
			    .Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ADV", False))
					.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "RATE_CARD_YEAR", False))
		    End With
			objSchema.Add(objRateCardYearCode)

			Dim objWebRateCode As New Milerel.API.Core.CodePropertyInfo()
			With objWebRateCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
			    .Name = "WebRateCode"
			    .ColumnName = "WEB_RATE_CODE"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Code
			    .Caption = "Web Rate Code"
			    .IsValueType = True
			    .Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ADV", False))
					.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "RATE", False))
		    End With
			objSchema.Add(objWebRateCode)

			Dim objFrequencyStatusCode As New Milerel.API.Core.CodePropertyInfo()
			With objFrequencyStatusCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
			    .Name = "FrequencyStatusCode"
			    .ColumnName = "FREQUENCY_STATUS_CODE"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Code
			    .Caption = "Frequency Status Code"
			    .IsValueType = True
			    .Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "FREQUENCY_STATUS", False))
		    End With
			objSchema.Add(objFrequencyStatusCode)

			' The status reason code draws from the ADV CONTRACT_STATUS_REASON list, separate from
			' the status code itself.
			Dim objContractStatusReasonCode As New Milerel.API.Core.CodePropertyInfo()
			With objContractStatusReasonCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
			    .Name = "ContractStatusReasonCode"
			    .ColumnName = "CONTRACT_STATUS_REASON_CODE"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Code
			    .Caption = "Contract Status Reason Code"
			    .IsValueType = True
			    .Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ADV", False))
					.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CONTRACT_STATUS_REASON", False))
		    End With
			objSchema.Add(objContractStatusReasonCode)

			Dim objContractBillAddressTypeCode As New Milerel.API.Core.CodePropertyInfo()
			With objContractBillAddressTypeCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
			    .Name = "ContractBillAddressTypeCode"
			    .ColumnName = "CONTRACT_BILL_ADDRESS_TYPE_CODE"
			    .Type = GetType(String)
			    .PropertyType = PropertyTypeEnum.Code
			    .Caption = "Contract Bill Address Type Code"
			    .IsValueType = True
			    .Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "ADDRESS_TYPE", False))
		    End With
			objSchema.Add(objContractBillAddressTypeCode)

			' Three list properties point to the customer collection. Each is linked through a
			' master/sub id pair, and MinOccurs 0 with MaxOccurs 1 allows at most one customer per
			' link. Their Prerequisite type sets them apart from the Cascading child lists further
			' down.
			Dim objAdvertiserCustomerInfo As New Milerel.API.Core.ListPropertyInfo()
			With objAdvertiserCustomerInfo
			    .Name = "AdvertiserCustomerInfo"
			    .Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
			    .PropertyType = PropertyTypeEnum.List
			    .Caption = "Advertiser Customer Info"
			    .IsValueType = False
			    .AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
			
				' Each RelationshipPair names this schema's property first and the customer's
				' property second. Both the master and the sub id are paired, with True and Copy
				' propagation on each.
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("AdvertiserMasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("AdvertiserSubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
		    End With
			objSchema.Add(objAdvertiserCustomerInfo)

			Dim objAgencyCustomerInfo As New Milerel.API.Core.ListPropertyInfo()
			With objAgencyCustomerInfo
			    .Name = "AgencyCustomerInfo"
			    .Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
			    .PropertyType = PropertyTypeEnum.List
			    .Caption = "Agency Customer Info"
			    .IsValueType = False
			    .AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
			
				' The agency link pairs the agency master and sub ids with the customer's
				' MasterCustomerId and SubCustomerId.
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("AgencyMasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("AgencySubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
		    End With
			objSchema.Add(objAgencyCustomerInfo)

			Dim objBillToCustomerInfo As New Milerel.API.Core.ListPropertyInfo()
			With objBillToCustomerInfo
			    .Name = "BillToCustomerInfo"
			    .Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
			    .PropertyType = PropertyTypeEnum.List
			    .Caption = "Bill-To CustomerInfo"
			    .IsValueType = False
			    .AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
			
				' The bill-to link pairs the bill master and sub ids in the same way.
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("BillMasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("BillSubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
		    End With
			objSchema.Add(objBillToCustomerInfo)

			' MediaList and SalesReps are keyed by ContractId on both sides and marked Cascading,
			' with MinOccurs and MaxOccurs both 0. Their Type is the collection class itself,
			' whereas the customer links use the single Customer item type.
			Dim objMediaList As New Milerel.API.Core.ListPropertyInfo()
			With objMediaList
			    .Name = "MediaList"
			    .Type = GetType(Milerel.API.Generated.AdvertisingInfo.AdvertisingContractMediaList)
			    .PropertyType = PropertyTypeEnum.List
			    .Caption = "Media List"
			    .IsValueType = False
			    .AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.AdvertisingInfo.AdvertisingContractMediaList)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = RelationshipTypeEnum.Cascading
			
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("ContractId", "ContractId", True, ValuePropogationFlags.Copy))
		    End With
			objSchema.Add(objMediaList)

			' OrderMasters pairs ContractId with the order's AdvertisingContractId rather than a
			' ContractId property. It is marked Prerequisite, not Cascading, even though its
			' occurrence settings match MediaList.
			Dim objOrderMasters As New Milerel.API.Core.ListPropertyInfo()
			With objOrderMasters
			    .Name = "OrderMasters"
			    .Type = GetType(Milerel.API.Generated.OrderInfo.OrderMasters)
			    .PropertyType = PropertyTypeEnum.List
			    .Caption = "Order Masters"
			    .IsValueType = False
			    .AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.OrderInfo.OrderMasters)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
			
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("ContractId", "AdvertisingContractId", True, ValuePropogationFlags.Copy))
		    End With
			objSchema.Add(objOrderMasters)

			Dim objSalesReps As New Milerel.API.Core.ListPropertyInfo()
			With objSalesReps
			    .Name = "SalesReps"
			    .Type = GetType(Milerel.API.Generated.AdvertisingInfo.AdvertisingContractSalesReps)
			    .PropertyType = PropertyTypeEnum.List
			    .Caption = "Advertising Contract Sales Reps"
			    .IsValueType = False
			    .AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.AdvertisingInfo.AdvertisingContractSalesReps)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = RelationshipTypeEnum.Cascading
			
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("ContractId", "ContractId", True, ValuePropogationFlags.Copy))
		    End With
			objSchema.Add(objSalesReps)
			' Registering the schema is the last step. None of the property objects above are
			' reachable from the collection until this Add runs.
			Me.Schemas.Add(objSchema)

        	_logger.Debug("Exiting InitializeSchema")

        End Sub

#End Region

#Region " PropertyDescriptors "
        ''' <summary>
        ''' Returns a collection of PropertyDescriptor objects describing this business object
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>Developers should not modify this method.</remarks>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Resolves the concrete type mapped to AdvertisingContract, then looks for a public
            ' static PropertyDescriptors method on it. FlattenHierarchy lets that search also find
            ' one declared on a base class.
            Dim objType As System.Type = [Global].App.GetAPITypeForInterface(GetType(AdvertisingContract))
            Dim objMethod As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
            ' If no such method exists, the component model's reflection-based property list for
            ' the concrete type is returned instead.
            If objMethod Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
            Else
                ' Invoke(Nothing, Nothing) calls the static method with no target and no
                ' arguments. CType fails if the method returns anything other than a
                ' PropertyDescriptorCollection. A lookup by name alone throws
                ' AmbiguousMatchException if more than one matching public static overload exists.
                Return CType(objMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region

	End Class
End Namespace
