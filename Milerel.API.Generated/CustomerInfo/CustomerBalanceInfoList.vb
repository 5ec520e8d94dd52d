' Keeps a typed list of CustomerBalanceInfo business objects on top of BusinessObjectCollection,
' and describes how those objects map to the CUS_BALANCE_INFO table. InitializeClass records the
' list and item interface types and resolves their concrete API types through Global.App.
' InitializeSchema later reads _List, so it relies on InitializeClass having run first. Fill loads
' rows by setting four filter values, which are the four key columns of the schema, and then
' running the parameterless Fill. Find and FindAll search the result of Expand rather than the raw
' base items.
Option Strict On
Option Explicit On
Option Infer Off

Namespace CustomerInfo

	<System.Serializable()> _
	<System.ComponentModel.Description("CustomerBalanceInfoList")> _
	<System.ComponentModel.Bindable(True)> _
	<System.ComponentModel.ListBindable(True)> _
	public Class CustomerBalanceInfoList 
		Inherits Milerel.API.Core.BusinessObjectCollection

		''' <summary>
		''' One logger is shared by every instance; each public member writes a debug line before
		''' doing its work.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		#Region "Constructors"

		''' <summary>
		''' All four constructors pass their arguments unchanged to the base constructor; the type
		''' and schema setup is done in the overrides below, not here.
		''' </summary>
		public Sub New()
			MyBase.New()
		End Sub 
		
		public Sub New (ByVal UserId As String,ByVal OrgId As String,ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		public Sub New (ByVal Name As String,ByVal ParentObject As Milerel.API.Core.BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor that goes with the Serializable attribute on the class;
		''' without it, a serialized list could not be rebuilt.
		''' </summary>
		public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		#End Region

		#Region "InitializeClass"

		''' <summary>
		''' Sets a default name only when the current Name is empty, so a name that is already set
		''' is kept. _List and _Item hold the interface types, and _ListType and _ItemType hold the
		''' concrete types that Global.App maps them to. Name must not be Nothing here, because
		''' Length is read directly.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			If Name.Length = 0 Then Name = "CustomerBalanceInfoList"
 			MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
			_List = GetType(CustomerBalanceInfoList)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(CustomerBalanceInfo)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub 
		
		#End Region

		#Region "Indexers"

		'Retrieves Item indexed by number.
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerBalanceInfo
			Get 
				' And evaluates both comparisons, which is harmless here. An out-of-range index
				' returns Nothing instead of throwing: with three items, both 3 and -1 give
				' Nothing.
				If nIndex >= 0 And nIndex < MyBase.Count Then
					Return CType(MyBase.Item(nIndex), CustomerBalanceInfo)
				End If
				Return Nothing
			End Get 
		End Property
	
		'Retrieves first Item whose fields match the criteria specified by the supplied delegate function.
		public Function Find(ByVal Match As Predicate(Of CustomerBalanceInfo)) As CustomerBalanceInfo
			' A null predicate throws before any logging of results or any enumeration.
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerBalanceInfo))")
			' Each element of Expand() is cast to CustomerBalanceInfo, so an element of another
			' type throws InvalidCastException. FirstOrDefault stops at the first match and
			' returns Nothing when no element matches.
			If Match is Nothing Then Throw New ArgumentNullException("Match")
			REM rewrote this code as it was having problem evaluating the criteria when called consecutively (i.e. calling this function more than once, bug 16737)
			Return Expand.Select(Function(obj) CType(obj, CustomerBalanceInfo)).Where(Function (obj As CustomerBalanceInfo) Match.Invoke(obj)).FirstOrDefault()
		End Function

		'Returns a list of Items whose fields match the criteria specified by the supplied delegate function.
		public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerBalanceInfo)) As List(Of CustomerBalanceInfo)
			' Uses the same source and casting as Find, but ToList runs the predicate on every
			' element and returns a new list. When nothing matches, that list is empty, not
			' Nothing.
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerBalanceInfo))")
			If Match is Nothing Then Throw New ArgumentNullException("Match")
			REM rewrote this code as it was having problem evaluating the criteria when called consecutively (i.e. calling this function more than once, bug 16737)
			Return Expand.Select(Function(obj) CType(obj, CustomerBalanceInfo)).Where(Function (obj As CustomerBalanceInfo) Match.Invoke(obj)).ToList()
		End Function

	#End Region

	#Region "Expand"

		''' <summary>
		''' Shadows the base Expand only to narrow the return type; CType throws if the base returns
		''' something that is not a CustomerBalanceInfoList.
		''' </summary>
		Public Shadows Function Expand() as CustomerBalanceInfoList
			_logger.Debug(BusinessContext, "Executing Expand()")
			return CType(MyBase.Expand(), CustomerBalanceInfoList)
		End Function 
		
		''' <summary>
		''' Passes the filter straight to the base Expand and casts the result, exactly as the
		''' parameterless overload does.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) as CustomerBalanceInfoList
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			return CType(MyBase.Expand(newFilter), CustomerBalanceInfoList)
		End Function 
		
		''' <summary>
		''' The append flag is passed through unchanged; its effect is decided entirely by the base
		''' Expand.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) as CustomerBalanceInfoList
     		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			return CType(MyBase.Expand(newFilter, append), CustomerBalanceInfoList)
		End Function 
		
		#End Region

	#Region "Fill"

		#Region "Business Object Search"

		''' <summary>
		''' Reset clears earlier criteria so that repeated calls do not stack filters. SubCustomerId
		''' is turned into text with CStr, so 0 becomes "0". The final parameterless Fill runs the
		''' query with exactly these four values.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal OrganizationId As String, ByVal OrganizationUnitId As String)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
			Filter.Reset()
			Filter.Add("MasterCustomerId", MasterCustomerId)
			Filter.Add("SubCustomerId", CStr(SubCustomerId))
			Filter.Add("OrganizationId", OrganizationId)
			Filter.Add("OrganizationUnitId", OrganizationUnitId)
			Fill()
		End Sub 
	
		#End Region

	#End Region

	#Region "Add"

		''' <summary>
		''' Upcasts to BusinessObject and adds the item through the base. The return value is Count
		''' - 1 after the add, for example 0 for the first item, which matches the item's position
		''' when the base appends at the end.
		''' </summary>
		Public Overridable Shadows Function Add (ByVal Item As CustomerInfo.CustomerBalanceInfo) as Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerBalanceInfo)")
			'Must be defined in order for the documentation system to parse correctly the child collections for this business object
			MyBase.Add(CType(Item, Milerel.API.Core.BusinessObject))
			Return MyBase.Count - 1
		End Function 

		''' <summary>
		''' Lets the base create and add a new item, then casts it to the typed item.
		''' </summary>
		Public Overridable Shadows Function Add () as CustomerInfo.CustomerBalanceInfo 
	     	_logger.Debug(BusinessContext, "Executing Add()")
			return CType(MyBase.Add(), CustomerBalanceInfo)
		End Function 

	#End Region

	#Region "Remove"

		''' <summary>
		''' Upcasts the item and hands removal to the base collection.
		''' </summary>
		Public Overridable Sub Remove (ByVal Item As CustomerInfo.CustomerBalanceInfo)
	     	_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerBalanceInfo)")
			MyBase.Remove(CType(Item, Milerel.API.Core.BusinessObject))
		End Sub 

	#End Region

	#Region "Schema Initialization"

		''' <summary>
		''' Builds one Schema and registers it in Schemas. A non-empty strFullName replaces the
		''' default name, _List.FullName, and a non-empty strItemCaption replaces the default
		''' caption. KeyPosition 1 to 4 forms the composite key MasterCustomerId, SubCustomerId,
		''' OrganizationId, OrganizationUnitId, which are the same four fields that Fill filters on.
		''' </summary>
		Protected Overrides Sub InitializeSchema (Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
 			_logger.Debug("Entering InitializeSchema")
			Dim schema As New Milerel.API.Core.Schema()
			If Not String.IsNullOrEmpty(strFullName) Then
				schema.Name = strFullName
			Else
				schema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				schema.ItemCaption = strItemCaption
			Else
				schema.ItemCaption = "Customer Balance Info"
			End If
			schema.TableName = "CUS_BALANCE_INFO"
			schema.UsePrimarySearchGroup = true
			schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

			Dim  prpMasterCustomerId As New Milerel.API.Core.StringValuePropertyInfo()
			With prpMasterCustomerId
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Master Customer Id"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				' The maximum length is read from the cached application parameter
				' "CUS"/"CUSTOMER_ID_LENGTH", using a new BusinessContext, every time the schema
				' is built. CInt throws if that parameter value is not numeric.
				.MaxLength = CInt(Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With 
			schema.Add(prpMasterCustomerId)

			Dim  prpSubCustomerId As New Milerel.API.Core.IntegerValuePropertyInfo()
			With prpSubCustomerId
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub Customer Id"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Sub customer numbers are limited to the range -999 through 999.
				.MinValue = -999
				.MaxValue = 999
			End With 
			schema.Add(prpSubCustomerId)

			Dim  prpOrganizationId As New Milerel.API.Core.StringValuePropertyInfo()
			With prpOrganizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				' Unlike the first two key columns, this key column and OrganizationUnitId do not
				' set IsRequired. Both are limited to 0 through 8 characters.
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
			End With 
			schema.Add(prpOrganizationId)

			Dim  prpOrganizationUnitId As New Milerel.API.Core.StringValuePropertyInfo()
			With prpOrganizationUnitId
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.KeyPosition = 4
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
			End With 
			schema.Add(prpOrganizationUnitId)

			Dim  prpTotalBalance As New Milerel.API.Core.DecimalValuePropertyInfo()
			With prpTotalBalance
				.Name = "TotalBalance"
				.ColumnName = "Total_Balance"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Total Balance"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The amount columns default to 0 and are bounded at plus or minus
				' 9999999999999.99, which allows 13 integer digits and 2 decimal places.
				.DefaultValue = 0
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With 
			schema.Add(prpTotalBalance)

			Dim  prpCurrentBalance As New Milerel.API.Core.DecimalValuePropertyInfo()
			With prpCurrentBalance
				.Name = "CurrentBalance"
				.ColumnName = "Current_Balance"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Current Balance"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With 
			schema.Add(prpCurrentBalance)

			Dim  prpTransactionsLifetime As New Milerel.API.Core.DecimalValuePropertyInfo()
			With prpTransactionsLifetime
				.Name = "TransactionsLifetime"
				.ColumnName = "Transactions_Lifetime"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Transactions Lifetime"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With 
			schema.Add(prpTransactionsLifetime)

			Dim  prpTransactionsFiscalYearToDate As New Milerel.API.Core.DecimalValuePropertyInfo()
			With prpTransactionsFiscalYearToDate
				.Name = "TransactionsFiscalYearToDate"
				.ColumnName = "Transactions_FYTD"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Transactions Fiscal Year To Date"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With 
			schema.Add(prpTransactionsFiscalYearToDate)

			' Audit fields 
				Dim prpAddedOn as New Core.DateValuePropertyInfo()
				With prpAddedOn
					.Name = "AddedOn"
					.ColumnName = "ADDDATE"
					.Type = GetType(Date)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Added On"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					' The default is read from Global.App.ServerDateTime when this schema is
					' built, so it holds the server time at that moment.
					.DefaultValue = [Global].App.ServerDateTime
				End With 
				schema.Add(prpAddedOn)
	
				' ChangedOn is neither required nor given a default, unlike AddedOn.
				Dim prpChangedOn as New Core.DateValuePropertyInfo()
				With prpChangedOn
					.Name = "ChangedOn"
					.ColumnName = "MODDATE"
					.Type = GetType(Date)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Changed On"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				End With 
				schema.Add(prpChangedOn)
				' Audit fields 
			Dim  prpProformaBalance As New Milerel.API.Core.DecimalValuePropertyInfo()
			With prpProformaBalance
				.Name = "ProformaBalance"
				.ColumnName = "Proforma_Balance"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Proforma Balance"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With 
			schema.Add(prpProformaBalance)

			' The schema becomes usable only once it is added here; every column above is attached
			' to this one schema object.
			Schemas.Add(schema)
 			_logger.Debug("Exiting InitializeSchema")
		End Sub 

       	#End Region

		#Region "Property Descriptor"

		''' <summary>
		''' Resolves the concrete type behind the CustomerBalanceInfo interface and looks for a
		''' public static PropertyDescriptors method on it, including inherited ones through
		''' FlattenHierarchy. If that method is found, it is invoked with no instance and no
		''' arguments. Otherwise TypeDescriptor.GetProperties describes the concrete type instead.
		''' GetMethod throws AmbiguousMatchException if more than one such overload exists.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		    Dim método As System.Type = [Global].App.GetAPITypeForInterface(GetType(CustomerInfo.CustomerBalanceInfo))
		    Dim palDescrProps As System.Reflection.MethodInfo = 
				CType(método.GetMethod("PropertyDescriptors",System.Reflection.BindingFlags.Public Or
					System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy), System.Reflection.MethodInfo)
		    If palDescrProps IsNot Nothing Then
		        Return CType(palDescrProps.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		    Else
		        Return System.ComponentModel.TypeDescriptor.GetProperties(método)
		    End If
		End Function

		#End Region

	End Class 

End Namespace 
