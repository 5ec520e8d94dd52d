' Provides a typed, serializable collection of ApplicationOrganization business objects backed by
' the APP_ORGANIZATION table. InitializeClass records the list and item types. InitializeSchema
' builds the column map that ties each property to its database column, range and code lookup, and
' it reads the _List type that InitializeClass sets. The Find, FindAll and Fill overloads all work
' through the base collection's shared Filter and Expand. Fill(OrganizationId) clears that filter
' before adding its own condition, so earlier criteria are dropped. PropertyDescriptors resolves
' the concrete item type at run time and asks it, through reflection, for its bindable properties.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace ApplicationInfo

	''' <summary>
	''' Serializable pairs with the SerializationInfo constructor below, and the binding attributes
	''' let designers and data-bound controls treat the collection as a bindable list.
	''' </summary>
	<Serializable()> _
	<Description("ApplicationOrganizations")> _
	<Bindable(True)> _
	<ComponentModel.ListBindable(True)> _
	Public Class ApplicationOrganizations
		Inherits BusinessObjectCollection

		''' <summary>
		''' Shared, so every instance of this collection writes through the same logger.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Instantiates a new ApplicationInfo.ApplicationOrganizations object.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Instantiates a new ApplicationInfo.ApplicationOrganizations object.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Instantiates a new ApplicationInfo.ApplicationOrganizations object.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)

			MyBase.New(Name, ParentObject)

		End Sub

		''' <summary>
		''' Instantiates a new ApplicationInfo.ApplicationOrganizations object.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

			' This signature is the one the runtime serializer calls to rebuild the collection
			' from a SerializationInfo, so it must stay even though it only forwards to the base
			' class.
			MyBase.New(info, context)

		End Sub

		''' <summary>
		''' Initializes this object.
		''' </summary>
		Protected Overrides Sub InitializeClass()

			_logger.Debug("Entering InitializeClass()")

			' A name that is already set is kept; only an empty name falls back to the class name.
			If Me.Name.Length = 0 Then Me.Name = "ApplicationOrganizations"
			MilerelNamespace = NamespaceEnum.ApplicationInfo


			' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
			' App.GetAPITypeForInterface returns for them, which may be a different registered
			' concrete type. InitializeSchema later reads _List.FullName, so these must be set
			' first.
			_List = GetType(ApplicationOrganizations)
			_ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(ApplicationOrganization)
			_ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")

		End Sub

		''' <summary>
		''' Gets the current collection item by index.
		''' </summary>
		Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationOrganization
			Get
				' Out-of-range indexes return Nothing rather than throwing; with Count = 3, both
				' index 3 and index -1 give Nothing.
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), ApplicationOrganization)
				End If

				Return Nothing
			End Get
		End Property

		''' <summary>
		''' Searches the expanded collection rather than only the items already loaded. It returns
		''' the first item the predicate accepts, or Nothing when none match.
		''' </summary>
		Public Overloads Function Find(ByVal Match As Predicate(Of ApplicationOrganization)) As ApplicationOrganization
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationOrganization))")
			' Rejected up front so that a missing predicate fails here with a named argument, not
			' later inside the LINQ call.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			Dim expandedList As ApplicationOrganizations = Expand()
			' Each entry is cast to ApplicationOrganization before the predicate sees it, so any
			' entry of another type would raise an InvalidCastException.
			Return expandedList.Select(Function(obj) CType(obj, ApplicationOrganization)).Where(Function(__obj) Match(__obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Works like Find but gathers every match into a new List. When nothing matches, the
		''' result is an empty list, not Nothing.
		''' </summary>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of ApplicationOrganization)) As List(Of ApplicationOrganization)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationOrganization))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			Dim expandedList As ApplicationOrganizations = Expand()
			Return expandedList.Select(Function(obj) CType(obj, ApplicationOrganization)).Where(Function(__obj) Match(__obj)).ToList()
		End Function

		''' <summary>
		''' Sets up the current filter on the collection and returns the expanded collection.
		''' </summary>
		Public Shadows Function Expand() As ApplicationOrganizations
			' Declared Shadows, not Overrides, only to narrow the return type. A call made through
			' a base-class reference runs the base Expand and gets the base type back. The base
			' result is converted to ApplicationOrganizations on return, so it must actually be
			' one.
			_logger.Debug(BusinessContext, "Executing Expand()")

			Return MyBase.Expand()
		End Function

		''' <summary>
		''' Same narrowing wrapper, passing the given filter to the base Expand.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationOrganizations
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

			Return MyBase.Expand(newFilter)
		End Function

		''' <summary>
		''' Passes the append flag to the base Expand unchanged.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationOrganizations
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			Return MyBase.Expand(newFilter, append)
		End Function

		''' <summary>
		''' Executes a local search within the current collection the OrganizationId property
		''' matches the specified value.
		''' </summary>
		''' <param name="OrganizationId">The value to search for.</param>
		Public Overridable Overloads Sub Fill(ByVal OrganizationId As String)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String)")

			' Clearing first means only this condition applies. For example, Fill("A1") leaves the
			' filter with the single condition OrganizationId = "A1", whatever was set before.
			' OrganizationId maps to the ORG_ID key column in the schema below.
			Filter.Reset()
			Filter.Add("OrganizationId", OrganizationId)
			Fill()
		End Sub

		''' <summary>
		''' Adds an existing ApplicationInfo.ApplicationOrganization object to the current collection.
		''' </summary>
		''' <param name="Item">The ApplicationInfo.ApplicationOrganization object to be added.</param>
		Public Overridable Overloads Function Add(ByVal Item As ApplicationOrganization) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationOrganization)")

			' The returned index assumes the base appends at the end. If the collection held 2
			' items before the call, the result is 2.
			MyBase.Add(CType(Item, BusinessObject))
			Return Count - 1
		End Function

		''' <summary>
		''' Adds a new ApplicationInfo.ApplicationOrganization object to the current collection.
		''' </summary>
		Public Overridable Overloads Function Add() As ApplicationOrganization
			_logger.Debug(BusinessContext, "Executing Add()")

			' The base creates the new item; the cast gives callers the typed
			' ApplicationOrganization.
			Add = CType(MyBase.Add(), ApplicationOrganization)
		End Function

		''' <summary>
		''' Removes the specified ApplicationInfo.ApplicationOrganization object from the current collection.
		''' </summary>
		''' <param name="Item">The ApplicationInfo.ApplicationOrganization object to be removed.</param>
		Public Overridable Overloads Sub Remove(ByVal Item As ApplicationOrganization)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationOrganization)")

			' The typed overload only upcasts and forwards, so removal rules are those of the base
			' collection.
			MyBase.Remove(CType(Item, BusinessObject))
		End Sub

		''' <summary>
		''' Defines the schema for ApplicationOrganization objects.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")

			' Builds one Schema that maps each property to its column, type, caption and limits.
			' It has effect only once it is added to Schemas at the end.
			Dim sch As New Schema()

			' An explicit full name wins; otherwise the name comes from _List, which
			' InitializeClass must already have set.
			If Not String.IsNullOrEmpty(strFullName) Then
				sch.Name = strFullName
			Else
				sch.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				sch.ItemCaption = strItemCaption
			Else
				sch.ItemCaption = "Application Organization"
			End If
			' Rows come straight from the APP_ORGANIZATION table, as DatabaseObjectType marks it a
			' table.
			sch.TableName = "APP_ORGANIZATION"
			sch.UsePrimarySearchGroup = True
			sch.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' AddedBy, AddedOn, ChangedBy and ChangedOn map the ADDOPER, ADDDATE, MODOPER and
			' MODDATE columns. Only AddedBy is marked required, and both user columns hold at most
			' 20 characters.
			Dim prpAddedBy As New StringValuePropertyInfo()
			With prpAddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			sch.Add(prpAddedBy)

			Dim prpAddedOn As New DateValuePropertyInfo()
			With prpAddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			sch.Add(prpAddedOn)

			Dim prpChangedBy As New StringValuePropertyInfo()
			With prpChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			sch.Add(prpChangedBy)

			Dim prpChangedOn As New DateValuePropertyInfo()
			With prpChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			sch.Add(prpChangedOn)

			' ConcurrencyId maps CONCURRENCY_ID and accepts whole numbers from 0 up to
			' 999999999999.
			Dim prpConcurrencyId As New LongValuePropertyInfo()
			With prpConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			sch.Add(prpConcurrencyId)

			' FiscalYearEnd is required and accepts only 1 through 12; for example, 0 or 13 falls
			' outside the declared range.
			Dim prpFiscalYearEnd As New IntegerValuePropertyInfo()
			With prpFiscalYearEnd
				.Name = "FiscalYearEnd"
				.ColumnName = "FISCAL_YEAR_END"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Fiscal Year End"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 1
				.MaxValue = 12
			End With
			sch.Add(prpFiscalYearEnd)

			' This flag defaults to True. Its TypeRef is "numeric", while ValidateGLSegmentFlag
			' below uses "YES_NO", so the two flags are typed differently at the column level.
			Dim prpFixedGLAcctLengthFlag As New BooleanValuePropertyInfo()
			With prpFixedGLAcctLengthFlag
				.Name = "FixedGLAcctLengthFlag"
				.ColumnName = "GL_FIXED_ACCOUNT_LENGTH"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Fixed GL Account Length"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = True
			End With
			sch.Add(prpFixedGLAcctLengthFlag)

			' GLAccountLength allows 0 to 32, the same upper limit as the 32-character
			' GLAccountMask.
			Dim prpGLAccountLength As New IntegerValuePropertyInfo()
			With prpGLAccountLength
				.Name = "GLAccountLength"
				.ColumnName = "GL_ACCOUNT_LENGTH"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "GL Account Length"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 32
			End With
			sch.Add(prpGLAccountLength)

			Dim prpGLAccountMask As New StringValuePropertyInfo()
			With prpGLAccountMask
				.Name = "GLAccountMask"
				.ColumnName = "GL_ACCOUNT_MASK"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "GL Account Mask"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ACCOUNT_NO"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 32
			End With
			sch.Add(prpGLAccountMask)

			' The separator holds at most one character and may be empty, as MinLength is 0.
			Dim prpGLAccountSeparator As New StringValuePropertyInfo()
			With prpGLAccountSeparator
				.Name = "GLAccountSeparator"
				.ColumnName = "GL_ACCOUNT_SEPARATOR"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "GL Account Separator"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 1
			End With
			sch.Add(prpGLAccountSeparator)

			Dim prpGLCloseDate As New DateValuePropertyInfo()
			With prpGLCloseDate
				.Name = "GLCloseDate"
				.ColumnName = "GL_CLOSE_DATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "GL Close Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			sch.Add(prpGLCloseDate)

			' OrganizationId is the first key position and is required. IsReadOnly.OnUpdate keeps
			' it from changing once a row exists, so changing an organization's key would need a
			' new row.
			Dim prpOrganizationId As New StringValuePropertyInfo()
			With prpOrganizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 8
			End With
			sch.Add(prpOrganizationId)

			' OrganizationName is required, limited to 50 characters, and offered in advanced
			' search.
			Dim prpOrganizationName As New StringValuePropertyInfo()
			With prpOrganizationName
				.Name = "OrganizationName"
				.ColumnName = "ORG_NAME"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization Name"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG_NAME"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 50
			End With
			sch.Add(prpOrganizationName)

			' ReportBaseUrl is optional and holds at most 150 characters.
			Dim prpReportBaseUrl As New StringValuePropertyInfo()
			With prpReportBaseUrl
				.Name = "ReportBaseUrl"
				.ColumnName = "REPORT_BASE_URL"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Report Base URL"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "URL"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 150
			End With
			sch.Add(prpReportBaseUrl)

			' This flag defaults to False and is also available in advanced search.
			Dim prpValidateGLSegmentFlag As New BooleanValuePropertyInfo()
			With prpValidateGLSegmentFlag
				.Name = "ValidateGLSegmentFlag"
				.ColumnName = "VALIDATE_GL_SEGMENT_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Validate GL Segment"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = False
			End With
			sch.Add(prpValidateGLSegmentFlag)

			' Standard code properties look up values through AppCodeLookup. The Subsystem and
			' Type parameters narrow the allowed codes, here to subsystem APP, type
			' ACCOUNTING_METHOD.
			Dim prpAccountingMethodCode As New CodePropertyInfo()
			With prpAccountingMethodCode
				.LookupType = LookupEnums.LookupConfigType.Standard
				.LookupName = "AppCodeLookup"
				.Name = "AccountingMethodCode"
				.ColumnName = "ACCOUNTING_METHOD_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Accounting Method"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "APP", False))
				.Parameters.Add(New CodeParameter("Type", "ACCOUNTING_METHOD", False))
			End With
			sch.Add(prpAccountingMethodCode)

			' Same lookup pattern, narrowed to subsystem ORD and type ACK_INVOICE_METHOD.
			Dim prpAckInvoiceMethodCode As New CodePropertyInfo()
			With prpAckInvoiceMethodCode
				.LookupType = LookupEnums.LookupConfigType.Standard
				.LookupName = "AppCodeLookup"
				.Name = "AckInvoiceMethodCode"
				.ColumnName = "ACK_INVOICE_METHOD_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Ack Delivery Method"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
				.Parameters.Add(New CodeParameter("Type", "ACK_INVOICE_METHOD", False))
			End With
			sch.Add(prpAckInvoiceMethodCode)

			' Unlike the others, currency uses a custom lookup, CurrencyCodeLookup, and passes no
			' parameters.
			Dim prpCurrencyCode As New CodePropertyInfo()
			With prpCurrencyCode
				.LookupType = LookupEnums.LookupConfigType.Custom
				.LookupName = "CurrencyCodeLookup"
				.Name = "CurrencyCode"
				.ColumnName = "CURRENCY_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Currency"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CURRENCY"
				.AccessModifier = AccessModifiers.Public
			End With
			sch.Add(prpCurrencyCode)

			' The country default uses its own standard lookup, AppCountryLookup, with no
			' parameters.
			Dim prpDefaultCountryCode As New CodePropertyInfo()
			With prpDefaultCountryCode
				.LookupType = LookupEnums.LookupConfigType.Standard
				.LookupName = "AppCountryLookup"
				.Name = "DefaultCountryCode"
				.ColumnName = "DEFAULT_COUNTRY_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Country"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "COUNTRY_CODE"
				.AccessModifier = AccessModifiers.Public
			End With
			sch.Add(prpDefaultCountryCode)

			' Credit terms are drawn from subsystem CUS and type CREDIT_TERMS.
			Dim prpDefaultCreditTerms As New CodePropertyInfo()
			With prpDefaultCreditTerms
				.LookupType = LookupEnums.LookupConfigType.Standard
				.LookupName = "AppCodeLookup"
				.Name = "DefaultCreditTerms"
				.ColumnName = "DEFAULT_CREDIT_TERMS"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Default Credit Terms"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
				.Parameters.Add(New CodeParameter("Type", "CREDIT_TERMS", False))
			End With
			sch.Add(prpDefaultCreditTerms)

			' PackingSlipMethodCode and TaxCalcLevelCode below are the only code properties not
			' marked required.
			Dim prpPackingSlipMethodCode As New CodePropertyInfo()
			With prpPackingSlipMethodCode
				.LookupType = LookupEnums.LookupConfigType.Standard
				.LookupName = "AppCodeLookup"
				.Name = "PackingSlipMethodCode"
				.ColumnName = "PACKING_SLIP_METHOD_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Packing Slip Method"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
				.Parameters.Add(New CodeParameter("Type", "PACKING_SLIP_METHOD", False))
			End With
			sch.Add(prpPackingSlipMethodCode)

			Dim prpTaxCalcLevelCode As New CodePropertyInfo()
			With prpTaxCalcLevelCode
				.LookupType = LookupEnums.LookupConfigType.Standard
				.LookupName = "AppCodeLookup"
				.Name = "TaxCalcLevelCode"
				.ColumnName = "TAX_CALC_LEVEL_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Tax Calc Level"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
				.Parameters.Add(New CodeParameter("Type", "TAX_CALC_LEVEL", False))
			End With
			sch.Add(prpTaxCalcLevelCode)

			' Registers the finished schema; without this step every definition above is discarded
			' when the method returns.
			Schemas.Add(sch)
			_logger.Debug("Exiting InitializeSchema")

		End Sub

		''' <summary>
		''' This method builds a collection of property descriptors for the current business object.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' Resolves the concrete type registered for the ApplicationOrganization interface, so
			' the descriptors describe that run-time type.
			Dim t As Type = App.GetAPITypeForInterface(GetType(ApplicationOrganization))

			' attempt to call PropertyDescriptors static method on child object
			Dim mi As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
			' FlattenHierarchy lets the lookup find a public static PropertyDescriptors declared
			' on a base class too. It is invoked with no arguments, so it must take none. When no
			' such method exists, the standard TypeDescriptor properties of the type are used.
			If (mi Is Nothing) Then
				' no method found; just call the standard TypeDescriptor.GetProperties method
				Return TypeDescriptor.GetProperties(t)
			Else
				' method found; call static method on child object
				Return CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If

		End Function

	End Class

End Namespace
