' Defines a bindable, serializable collection of certification customer requirement items on top
' of BusinessObjectCollection, with typed indexing, predicate search, a filtered fill and the
' column schema for the CRT_CUS_REQUIREMENT table. InitializeClass records the list and item
' types, and InitializeSchema later uses the list type's full name as its default schema name. The
' schema declares seven key columns, and the same seven fields make up the Fill filter and the key
' values copied into the child Details collection. Find and FindAll run their predicate over the
' collection returned by Expand. PropertyDescriptors gives binding code the item type's properties
' without needing an instance.
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API
Imports Milerel.Logging

Namespace CertificationInfo

	<Serializable> _
	<System.ComponentModel.Description("CertificationCustomerRequirements")> _
	<System.ComponentModel.Bindable(True)> _
	<System.ComponentModel.ListBindable(True)> _
	Public Class CertificationCustomerRequirements
		Inherits BusinessObjectCollection

		''' <summary>
		''' Shared by every instance. Debug calls that pass BusinessContext tie the entry to the
		''' caller's context; calls in InitializeClass and InitializeSchema pass none.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		''' <summary>
		''' Each constructor forwards its arguments unchanged to the matching base constructor and
		''' adds no state of its own.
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
		''' Deserialization constructor, which the Serializable collection needs to rebuild itself
		''' from the stored SerializationInfo.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		' Initializes the class
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			' Only an empty name is replaced with the class name, so a name that is already set is
			' kept. Name must not be Nothing here, or reading Length throws
			' NullReferenceException.
			If Me.Name.Length = 0 Then Me.Name = "CertificationCustomerRequirements"
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CertificationInfo
			' _List and _Item hold the declared types, while _ListType and _ItemType hold what App
			' maps them to. InitializeSchema reads _List.FullName, so these fields must be set
			' before the schema is built.
			_List = GetType(CertificationCustomerRequirements)
			_ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(CertificationCustomerRequirement)
			_ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Out-of-range indexes return Nothing instead of throwing. With Count = 3, index 2 returns
		''' the third item, while 3 or -1 returns Nothing. Callers must check for Nothing.
		''' </summary>
		Public Default ReadOnly Property Item(ByVal nIndex As Integer) As CertificationCustomerRequirement
			Get
				If nIndex >= 0 And nIndex < Count Then
					' The cast throws InvalidCastException if the stored element is not a
					' CertificationCustomerRequirement.
					Return CType(MyBase.Item(nIndex), CertificationCustomerRequirement)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Returns the first match, or Nothing when no element matches. A null predicate is
		''' rejected before any work is done.
		''' </summary>
		Public Function Find(ByVal Match As Predicate(Of CertificationCustomerRequirement)) As CertificationCustomerRequirement
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CertificationCustomerRequirement))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' The search runs over Expand's result rather than over Me directly. Cast throws if
			' any element is not a CertificationCustomerRequirement.
			Return Me.Expand().Cast(Of CertificationCustomerRequirement).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Same as Find, but collects every match into a new List. When nothing matches, the result
		''' is an empty list, not Nothing.
		''' </summary>
		Public Function FindAll(ByVal Match As Predicate(Of CertificationCustomerRequirement)) As List(Of CertificationCustomerRequirement)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CertificationCustomerRequirement))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			Return Me.Expand().Cast(Of CertificationCustomerRequirement).Where(Function(obj) Match.Invoke(obj)).ToList()
		End Function

		''' <summary>
		''' These Shadows overloads only narrow the base result to this collection type. CType
		''' throws InvalidCastException if the base returns a different collection type.
		''' </summary>
		Public Shadows Function Expand() As CertificationCustomerRequirements
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(), CertificationCustomerRequirements)
		End Function

		Public Shadows Function Expand(ByVal newFilter As Filter) As CertificationCustomerRequirements
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), CertificationCustomerRequirements)
		End Function

		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CertificationCustomerRequirements
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), CertificationCustomerRequirements)
		End Function

		''' <summary>
		''' Loads the collection for one full key. Filter.Reset clears any earlier conditions, so
		''' only these seven values apply. The field names match the key fields declared in
		''' InitializeSchema.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal CertificationCode As String, ByVal RequirementId As String, ByVal MasterCustomerId As String, ByVal SubcustomerId As Integer, ByVal ApplicationDate As Date)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CertificationCode As String,ByVal RequirementId As String,ByVal MasterCustomerId As String,ByVal SubcustomerId As Integer,ByVal ApplicationDate As Date)")
			Filter.Reset()
			Filter.Add("OrganizationId", OrganizationId)
			Filter.Add("OrganizationUnitId", OrganizationUnitId)
			Filter.Add("CertificationCode", CertificationCode)
			Filter.Add("RequirementId", RequirementId)
			Filter.Add("MasterCustomerId", MasterCustomerId)
			' Non-string keys are passed as text. A SubcustomerId of 0 becomes "0". CStr on a Date
			' uses the current culture's format and drops the time part when it is midnight, so
			' the filter text depends on the thread culture.
			Filter.Add("SubcustomerId", CStr(SubcustomerId))
			Filter.Add("ApplicationDate", CStr(ApplicationDate))
			Fill()
		End Sub

		''' <summary>
		''' Returns Count - 1 after the base add. That is the new item's index when the base call
		''' appends at the end.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As CertificationCustomerRequirement) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CertificationInfo.CertificationCustomerRequirement)")
			MyBase.Add(Item)
			Return Count - 1
		End Function

		''' <summary>
		''' The base creates the new element, and this overload only casts it to the item type.
		''' </summary>
		Public Overridable Shadows Function Add() As CertificationCustomerRequirement
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), CertificationCustomerRequirement)
		End Function

		Public Overridable Sub Remove(ByVal Item As CertificationCustomerRequirement)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CertificationInfo.CertificationCustomerRequirement)")
			MyBase.Remove(Item)
		End Sub

		' Initializes the Schema of properties for the object
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim sch As New Schema
			' Explicit arguments override the defaults. An empty or Nothing strFullName falls back
			' to the list type's full name.
			If Not String.IsNullOrEmpty(strFullName) Then sch.Name = strFullName Else sch.Name = Me._List.FullName
			If Not String.IsNullOrEmpty(strItemCaption) Then sch.ItemCaption = strItemCaption Else sch.ItemCaption = "Certification Customer Requirement"
			sch.TableName = "CRT_CUS_REQUIREMENT"
			sch.UsePrimarySearchGroup = True
			sch.DatabaseObjectType = DatabaseObjectTypeEnum.None
			' These four variables are reused for each property of their kind. Each block assigns
			' a fresh instance before filling it, so properties already added to sch are not
			' changed.
			Dim pi As StringValuePropertyInfo
			Dim piInteger As IntegerValuePropertyInfo
			Dim piDate As DateValuePropertyInfo
			Dim piLong As LongValuePropertyInfo

			pi = New StringValuePropertyInfo()
			With pi
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				.IsRequired = True
				' KeyPosition orders the seven key fields from 1 to 7. Among them, only
				' OrganizationId, OrganizationUnitId and CertificationCode set
				' IsReadOnly.OnUpdate.
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			sch.Add(pi)

			pi = New StringValuePropertyInfo()
			With pi
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			sch.Add(pi)

			pi = New StringValuePropertyInfo()
			With pi
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Master Customer Id"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 5
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				' The maximum length comes from the cached CUS/CUSTOMER_ID_LENGTH application
				' parameter. It is read each time the schema is built, using a new BusinessContext
				' rather than this collection's context.
				.MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			sch.Add(pi)

			' Key position 6. The range is 0 to 999, and unlike the other key fields it does not
			' set IsRequired.
			piInteger = New IntegerValuePropertyInfo()
			With piInteger
				.Name = "SubcustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(System.Int32)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Subcustomer Id"
				.IsValueType = True
				.KeyPosition = 6
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			sch.Add(piInteger)

			piDate = New DateValuePropertyInfo()
			With piDate
				.Name = "RegistrationDate"
				.ColumnName = "REGISTRATION_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Registration Date"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			sch.Add(piDate)

			piDate = New DateValuePropertyInfo()
			With piDate
				.Name = "RequirementSatisfiedDate"
				.ColumnName = "REQUIREMENT_SATISFIED_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Requirement Satisfied"
				.IsValueType = True
				' RequirementSatisfiedDate sets IsReadOnly.OnInsert rather than OnUpdate, unlike
				' the key fields.
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			sch.Add(piDate)

			pi = New StringValuePropertyInfo()
			With pi
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			sch.Add(pi)

			piDate = New DateValuePropertyInfo()
			With piDate
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The default is the server's current date with the time part cut to midnight,
				' fixed when this schema is built.
				.DefaultValue = App.ServerDateTime.Date
			End With
			sch.Add(piDate)

			pi = New StringValuePropertyInfo()
			With pi
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			sch.Add(pi)

			piDate = New DateValuePropertyInfo()
			With piDate
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			sch.Add(piDate)

			' Int64 is used because the upper bound of 999999999999 is beyond Int32's maximum of
			' 2147483647.
			piLong = New LongValuePropertyInfo()
			With piLong
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(System.Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			sch.Add(piLong)

			piInteger = New IntegerValuePropertyInfo()
			With piInteger
				.Name = "SortOrder"
				.ColumnName = "SORT_ORDER"
				.Type = GetType(System.Int32)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sort Order"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SORT_ORDER"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			sch.Add(piInteger)

			' Stored as Int64, with a default of 0 and a range of 0 to 99999.
			piLong = New LongValuePropertyInfo()
			With piLong
				.Name = "NthWithinOption"
				.ColumnName = "NTH_WITHIN_OPTION"
				.Type = GetType(System.Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Nth Within Option"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COUNT_SMALL"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 99999
			End With
			sch.Add(piLong)

			' Key position 7, the last key field. It also appears in the Fill filter and the
			' Details relationship.
			piDate = New DateValuePropertyInfo()
			With piDate
				.Name = "ApplicationDate"
				.ColumnName = "APPLICATION_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Application Date"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 7
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			sch.Add(piDate)

			Dim pi2 As CodePropertyInfo
			pi2 = New CodePropertyInfo()
			With pi2
				' Direct lookup through CertificationCodeLookup. Its two parameters take this
				' row's OrganizationId and OrganizationUnitId, so the valid codes depend on those
				' values.
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Direct
				.LookupName = "CertificationCodeLookup"
				.Name = "CertificationCode"
				.ColumnName = "CERTIFICATION_CODE"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Certification Code"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 3
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New Milerel.API.Core.CodeParameter("OrganizationId", "OrganizationId", True))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("OrganizationUnitId", "OrganizationUnitId", True))
			End With
			sch.Add(pi2)

			pi2 = New CodePropertyInfo()
			With pi2
				' Data lookup, unlike the Direct lookups of the other two code properties. Its
				' four parameters pair column names with this row's properties, including
				' RequirementId itself.
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Data
				.LookupName = "RequirementId"
				.Name = "RequirementId"
				.ColumnName = "REQUIREMENT_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Requirement Id"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 4
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New Milerel.API.Core.CodeParameter("CERTIFICATION_CODE", "CertificationCode", True))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("REQUIREMENT_ID", "RequirementId", True))
			End With
			sch.Add(pi2)

			' Each CodeParameter here passes a fixed literal and False, unlike the other code
			' properties, which pass property names with True.
			pi2 = New CodePropertyInfo()
			With pi2
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Direct
				.LookupName = "AppCodeLookup"
				.Name = "RequirementStatusCode"
				.ColumnName = "REQUIREMENT_STATUS_CODE"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Requirement Status"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CRT", False))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CERTIFICATION_STATUS", False))
			End With
			sch.Add(pi2)

			' Child collection linked through all seven key fields. MinOccurs and MaxOccurs are
			' both set to 0, and the relationship is Cascading with AutoDelete.
			Dim pi3 As New ListPropertyInfo
			With pi3
				.Name = "Details"
				.Type = GetType(CertificationCustomerRequirementDetails)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Details"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(CertificationCustomerRequirementDetails)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
				.Relationship.AutoDelete = True
				' Each pair maps a parent field to the child field of the same name with the Copy
				' flag. Together they cover exactly the seven key fields, in KeyPosition order.
				.Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("CertificationCode", "CertificationCode", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("RequirementId", "RequirementId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("SubcustomerId", "SubcustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("ApplicationDate", "ApplicationDate", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			sch.Add(pi3)

			' The schema becomes visible to the collection only here, after every property has
			' been added.
			Me.Schemas.Add(sch)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Looks up the mapped implementation type for the item interface. It prefers a public
		''' static PropertyDescriptors method, including inherited ones, and calls it with no
		''' arguments. If there is none, it falls back to TypeDescriptor.GetProperties on that type.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim t As System.Type = App.GetAPITypeForInterface(GetType(CertificationCustomerRequirement))
			' GetMethod throws AmbiguousMatchException if more than one public static method with
			' this name is found.
			Dim otherMethod = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
			If otherMethod Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(t)
			Else
				Return CType(otherMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function

	End Class
End Namespace
