' Holds a typed collection of customer certification records and describes how they map to the
' CRT_CUS_CERTIFICATION table. InitializeClass records the collection and item types, and
' InitializeSchema builds the property metadata: columns, the six-part key, lengths, lookups and
' two child relationships. InitializeSchema reads _List.FullName when no name is passed, so it
' relies on InitializeClass having set _List first. Fill loads rows by putting the six key values
' into the shared Filter and then calling the base Fill. Find and FindAll search the result of
' Expand() rather than the raw item list.
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace CertificationInfo
	''' <summary>
	''' Serializable pairs with the SerializationInfo constructor below so the collection can be
	''' rebuilt from serialized data, and the Bindable and ListBindable attributes mark the class
	''' for data binding.
	''' </summary>
	<Serializable()>
	<System.ComponentModel.Description("CertificationCustomerCertifications")>
	<System.ComponentModel.Bindable(True)>
	<System.ComponentModel.ListBindable(True)>
	Public Class CertificationCustomerCertifications
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by all instances of this class, and every member below uses it to
		''' write entry or exit traces at debug level.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		#Region " Constructors "

		''' <summary>
		''' Each constructor only forwards its arguments to BusinessObjectCollection and adds no
		''' setup of its own.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit straight to the base collection.
		''' </summary>
		Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Builds a named collection under a parent business object, with the name and parent
		''' handed to the base class unchanged.
		''' </summary>
		Public Sub New(Name As String, ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor that lets the base class restore its state from info and
		''' context.
		''' </summary>
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		#End Region

		#Region " Code-customizable Items "

		#End Region

		#Region " Initialization "

		''' <summary>
		''' Sets the collection's identity: a default name, the namespace enum, and the declared and
		''' resolved list and item types that the base collection and InitializeSchema use later.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			'Set collection characteristics
			If Name.Length = 0 Then
				' Only reached when Name is empty, so a name that is already set is never
				' overwritten.
				Name = "CertificationCustomerCertifications"
			End If

			' Places the collection in the CertificationInfo namespace of the enumeration.
			MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CertificationInfo

			'Set collection item characteristics
			_List = GetType(CertificationCustomerCertifications)
			' The interface type stored in _List is mapped through App.GetAPITypeForInterface to
			' the type actually used at run time, and the same is done for the item type below.
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(CertificationCustomerCertification)
			' _Item is the single-record type, and _ItemType is the concrete type resolved for it,
			' used when items are created or cast.
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		#End Region

		#Region " Subclass-accessible Properties and Methods "

		''' <summary>
		''' Typed indexer that checks bounds itself. Any index below 0 or at or above Count returns
		''' Nothing instead of raising an error, so with Count = 3 both -1 and 3 give Nothing while
		''' 0 to 2 return items.
		''' </summary>
		Public Overloads Default ReadOnly Property Item(nIndex As Integer) As CertificationCustomerCertification
			Get
				If nIndex >= 0 And nIndex < Count Then
					Return MyBase.Item(nIndex)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' A null predicate is rejected before any data is touched. Otherwise the method expands
		''' the collection, casts each element to the item type, and returns the first match, or
		''' Nothing when none matches.
		''' </summary>
		Public Overloads Function Find(Match As Predicate(Of CertificationCustomerCertification)) As CertificationCustomerCertification
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CertificationCustomerCertification))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' The With block binds the typed Expand() result, so the search runs over what Expand
			' returns and not over the current list directly.
			With Expand()
				Return .Select(Of CertificationCustomerCertification)(Function(obj) CType(obj, CertificationCustomerCertification)).Where(Function(obj) Match(obj)).FirstOrDefault
			End With
		End Function

		''' <summary>
		''' Same path as Find but collects every match. ToList always builds a new list, so a search
		''' with no matches returns an empty list and never Nothing.
		''' </summary>
		Public Overloads Function FindAll(Match As Predicate(Of CertificationCustomerCertification)) As List(Of CertificationCustomerCertification)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CertificationCustomerCertification))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			With Expand()
				Return .Select(Of CertificationCustomerCertification)(Function(obj) CType(obj, CertificationCustomerCertification)).Where(Function(obj) Match(obj)).ToList
			End With
		End Function

		''' <summary>
		''' Typed wrapper over the base Expand. The CType cast raises InvalidCastException if the
		''' base returns an object that is not a CertificationCustomerCertifications.
		''' </summary>
		Public Overloads Function Expand() As CertificationCustomerCertifications
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(), CertificationCustomerCertifications)
		End Function

		''' <summary>
		''' Expands with the given filter and casts the result back to this collection type.
		''' </summary>
		Public Overloads Function Expand(newFilter As Filter) As CertificationCustomerCertifications
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), CertificationCustomerCertifications)
		End Function

		''' <summary>
		''' The append flag is passed through unchanged to the base Expand, and only the cast is
		''' added here.
		''' </summary>
		Public Overloads Function Expand(newFilter As Filter, append As Boolean) As CertificationCustomerCertifications
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), CertificationCustomerCertifications)
		End Function

		''' <summary>
		''' Loads the rows that match one full key. The six filter entries are added in the order of
		''' their KeyPosition values 1 to 6: OrganizationId, OrganizationUnitId, CertificationCode,
		''' MasterCustomerId, SubcustomerId and ApplicationDate.
		''' </summary>
		Public Overridable Overloads Sub Fill(OrganizationId As String, OrganizationUnitId As String, CertificationCode As String, MasterCustomerId As String, SubcustomerId As Integer, ApplicationDate As Date)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CertificationCode As String,ByVal MasterCustomerId As String,ByVal SubcustomerId As Integer,ByVal ApplicationDate As Date)")
			' Reset clears any earlier criteria so that they do not combine with the six values
			' added next.
			Filter.Reset()
			Filter.Add("OrganizationId", OrganizationId)
			Filter.Add("OrganizationUnitId", OrganizationUnitId)
			Filter.Add("CertificationCode", CertificationCode)
			Filter.Add("MasterCustomerId", MasterCustomerId)
			' Filter values are strings, so the integer and date are turned into text with CStr.
			' For example, SubcustomerId 0 becomes "0", and the date text follows the current
			' culture's format.
			Filter.Add("SubcustomerId", CStr(SubcustomerId))
			Filter.Add("ApplicationDate", CStr(ApplicationDate))
			' The parameterless Fill must come after the filter is built, because it is the call
			' that applies these criteria.
			Fill()
		End Sub

		''' <summary>
		''' Adds an existing item and returns Count - 1 read after the add. For example, with 4
		''' items before the call Count becomes 5 and the method returns 4.
		''' </summary>
		Public Overridable Overloads Function Add(Item As CertificationCustomerCertification) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CertificationInfo.CertificationCustomerCertification)")
			MyBase.Add(Item)
			Return Count - 1
		End Function

		''' <summary>
		''' Lets the base collection create the new item, then casts it to the typed record.
		''' </summary>
		Public Overridable Overloads Function Add() As CertificationCustomerCertification
			_logger.Debug(BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), CertificationCustomerCertification)
		End Function

		''' <summary>
		''' Typed pass-through to the base Remove, kept so callers need no cast.
		''' </summary>
		Public Overridable Overloads Sub Remove(Item As CertificationCustomerCertification)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CertificationInfo.CertificationCustomerCertification)")
			MyBase.Remove(Item)
		End Sub

		#End Region

		#Region " Overridable Methods "

		''' <summary>
		''' Builds one Schema that describes every property of a record and registers it in Schemas.
		''' The optional name and caption replace the defaults only when they are non-empty. One
		''' variable per metadata kind is declared and reused, and each property block creates a
		''' fresh instance, fills it, and adds it to the schema.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			Dim objSchema As Schema
			Dim objStringInfo As StringValuePropertyInfo
			Dim objIntegerInfo As IntegerValuePropertyInfo
			Dim objDateInfo As DateValuePropertyInfo
			Dim objLongInfo As LongValuePropertyInfo
			Dim objBooleanInfo As BooleanValuePropertyInfo
			Dim objDecimalInfo As DecimalValuePropertyInfo
			Dim objCodeInfo As CodePropertyInfo
			Dim objListInfo As ListPropertyInfo

			_logger.Debug("Entering InitializeSchema")
			objSchema = New Schema

			' Falls back to the full name of _List, which is Nothing until InitializeClass has
			' run, so the order of the two initializers matters here.
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If

			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				' Default caption used when the caller passes no caption or an empty one.
				objSchema.ItemCaption = "Certification Customer Certification"
			End If

			' Every column name in this schema refers to this table.
			objSchema.TableName = "CRT_CUS_CERTIFICATION"
			objSchema.UsePrimarySearchGroup = True

			' The database object type is set to None rather than left at its default.
			objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.None

			' Each block follows the same pattern: Name is the API property, ColumnName is the
			' table column, and Caption is the display text. KeyPosition appears only on the six
			' key fields, and string fields carry length limits and upper-case capitalization.
			objStringInfo = New StringValuePropertyInfo
			With objStringInfo
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				' Key part 1 of 6. The same six fields, and no others, carry a KeyPosition and are
				' used by Fill and by the Requirements relationship.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' Organization ids are limited to 8 characters, the same limit as the organization
				' unit id below.
				.MaxLength = 8
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			objSchema.Add(objStringInfo)
			objStringInfo = New StringValuePropertyInfo
			With objStringInfo
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				' Key part 2. Both organization fields share the ORG type reference.
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			objSchema.Add(objStringInfo)
			objStringInfo = New StringValuePropertyInfo
			With objStringInfo
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Master Customer Id"
				.IsValueType = True
				' Key part 4. Key order comes from these numbers and not from the order of
				' definition, because part 3 (CertificationCode) is defined much further down.
				.KeyPosition = 4
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' The maximum length is read from the cached application parameter CUS /
				' CUSTOMER_ID_LENGTH each time the schema is built and converted with CInt, which
				' raises an exception if the stored value is not numeric. The other two customer
				' id fields use the same lookup.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(),"CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			objSchema.Add(objStringInfo)
			objIntegerInfo = New IntegerValuePropertyInfo
			With objIntegerInfo
				.Name = "SubcustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Subcustomer Id"
				.IsValueType = True
				' Key part 5. Subcustomer values are limited to the range 0 through 999.
				.KeyPosition = 5
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			objSchema.Add(objIntegerInfo)
			' Date fields without a KeyPosition, like this one, are plain data and play no part in
			' locating a row.
			objDateInfo = New DateValuePropertyInfo
			With objDateInfo
				.Name = "RegistrationDate"
				.ColumnName = "REGISTRATION_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Registration Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objDateInfo)
			objLongInfo = New LongValuePropertyInfo
			With objLongInfo
				.Name = "ProductId"
				.ColumnName = "PRODUCT_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Product Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				' The range of plus or minus eighteen nines fits inside a Long, whose limit is
				' about 9.2 × 10^18, so these bounds never overflow the type.
				.MinValue = -999999999999999999
				.MaxValue = 999999999999999999
			End With
			objSchema.Add(objLongInfo)
			objStringInfo = New StringValuePropertyInfo
			With objStringInfo
				.Name = "ParentProduct"
				.ColumnName = "PARENT_PRODUCT"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Parent Product"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' Parent and child product codes share the PRODUCT_CODE type reference and the
				' 24-character limit.
				.MaxLength = 24
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			objSchema.Add(objStringInfo)
			objStringInfo = New StringValuePropertyInfo
			With objStringInfo
				.Name = "ProductCode"
				.ColumnName = "PRODUCT_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Product Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			objSchema.Add(objStringInfo)
			objStringInfo = New StringValuePropertyInfo
			With objStringInfo
				.Name = "Subsystem"
				.ColumnName = "SUBSYSTEM"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Subsystem"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUBSYSTEM_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' Subsystem codes are limited to 4 characters.
				.MaxLength = 4
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			objSchema.Add(objStringInfo)
			objDateInfo = New DateValuePropertyInfo
			With objDateInfo
				.Name = "CertificationStatusDate"
				.ColumnName = "CERTIFICATION_STATUS_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Certification Status Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objDateInfo)
			objDateInfo = New DateValuePropertyInfo
			With objDateInfo
				.Name = "CertificationCompletionDate"
				.ColumnName = "CERTIFICATION_COMPLETION_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Certification Completion Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objDateInfo)
			objDateInfo = New DateValuePropertyInfo
			With objDateInfo
				.Name = "CertificationExpirationDate"
				.ColumnName = "CERTIFICATION_EXPIRATION_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Certification Expiration Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objDateInfo)
			objDateInfo = New DateValuePropertyInfo
			With objDateInfo
				.Name = "RecertRequiredByDate"
				.ColumnName = "RECERT_REQUIRED_BY_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Recert Required By Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objDateInfo)
			objStringInfo = New StringValuePropertyInfo
			With objStringInfo
				' ADDOPER, ADDDATE, MODOPER and MODDATE are the audit columns. Both user fields
				' allow 20 characters.
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			objSchema.Add(objStringInfo)
			objDateInfo = New DateValuePropertyInfo
			With objDateInfo
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
				' The server date-time is read once, when this assignment runs during schema
				' setup, and .Date keeps only the day, with the time set to midnight.
				.DefaultValue = App.ServerDateTime.Date
			End With
			objSchema.Add(objDateInfo)
			objStringInfo = New StringValuePropertyInfo
			With objStringInfo
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			objSchema.Add(objStringInfo)
			objDateInfo = New DateValuePropertyInfo
			With objDateInfo
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objDateInfo)
			objLongInfo = New LongValuePropertyInfo
			With objLongInfo
				' The concurrency id starts at 0 and is limited to 0 through 999999999999, so it
				' is never negative.
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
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
			objSchema.Add(objLongInfo)
			objBooleanInfo = New BooleanValuePropertyInfo
			With objBooleanInfo
				' This flag uses the YES_NO type reference and defaults to False.
				.Name = "AdhocCommitteeFlag"
				.ColumnName = "ADHOC_COMMITTEE_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Adhoc Committee Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = False
			End With
			objSchema.Add(objBooleanInfo)
			objStringInfo = New StringValuePropertyInfo
			With objStringInfo
				.Name = "CommitteeMasterCustomer"
				.ColumnName = "COMMITTEE_MASTER_CUST"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Committee Master Customer"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' The committee customer id uses the same length lookup from the application
				' parameter as MasterCustomerId.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(),"CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			objSchema.Add(objStringInfo)
			objIntegerInfo = New IntegerValuePropertyInfo
			With objIntegerInfo
				.Name = "CommitteeSubcustomer"
				.ColumnName = "COMMITTEE_SUB_CUST"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Committee Subcustomer"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				' Committee subcustomer values share the 0–999 range of the other subcustomer
				' fields.
				.MinValue = 0
				.MaxValue = 999
			End With
			objSchema.Add(objIntegerInfo)
			objStringInfo = New StringValuePropertyInfo
			With objStringInfo
				.Name = "OrderNumber"
				.ColumnName = "ORDER_NO"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORDER_NO"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' Order numbers are limited to 10 characters.
				.MaxLength = 10
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			objSchema.Add(objStringInfo)
			objDecimalInfo = New DecimalValuePropertyInfo
			With objDecimalInfo
				.Name = "OrderLineNumber"
				.ColumnName = "ORDER_LINE_NO"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Line Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				' The D suffix makes these Decimal literals, so the bounds match the Decimal type
				' of OrderLineNumber.
				.MinValue = -999999999999999999D
				.MaxValue = 999999999999999999D
			End With
			objSchema.Add(objDecimalInfo)
			objStringInfo = New StringValuePropertyInfo
			With objStringInfo
				.Name = "ApprovedBy"
				.ColumnName = "APPROVED_BY"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Approved By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FULL_NAME"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' Approver names are limited to 80 characters and are stored in upper case.
				.MaxLength = 80
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			objSchema.Add(objStringInfo)
			objDateInfo = New DateValuePropertyInfo
			With objDateInfo
				.Name = "ApplicationDate"
				.ColumnName = "APPLICATION_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Application Date"
				.IsValueType = True
				' Key part 6, the last one. Because ApplicationDate is in the key, one customer
				' can hold several certifications with the same code that differ only by
				' application date.
				.KeyPosition = 6
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objDateInfo)
			objIntegerInfo = New IntegerValuePropertyInfo
			With objIntegerInfo
				.Name = "CertificationId"
				.ColumnName = "CERTIFICATION_ID"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Certification Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "int"
				.AccessModifier = AccessModifiers.Public
				' Both certification id fields are limited to nine digits in either direction.
				.MinValue = -999999999
				.MaxValue = 999999999
			End With
			objSchema.Add(objIntegerInfo)
			objIntegerInfo = New IntegerValuePropertyInfo
			With objIntegerInfo
				.Name = "OriginalCertificationId"
				.ColumnName = "ORIG_CERTIFICATION_ID"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Original Certification Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "int"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -999999999
				.MaxValue = 999999999
			End With
			objSchema.Add(objIntegerInfo)
			objStringInfo = New StringValuePropertyInfo
			With objStringInfo
				.Name = "CertificationNumber"
				.ColumnName = "CERTIFICATION_NUMBER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Certification Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' Certification numbers may be up to 8000 characters and, like the other strings,
				' are stored in upper case.
				.MaxLength = 8000
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			objSchema.Add(objStringInfo)
			objDateInfo = New DateValuePropertyInfo
			With objDateInfo
				.Name = "ProcessExpDate"
				.ColumnName = "PROCESS_EXP_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Process Exp Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objDateInfo)
			objLongInfo = New LongValuePropertyInfo
			With objLongInfo
				.Name = "TranscriptCustomerTranscriptId"
				.ColumnName = "TRN_CUS_TRANSCRIPT_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Transcript Customer Transcript Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' The transcript link uses the same NUMERIC_ID type reference and eighteen-digit
				' bounds as ProductId.
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -999999999999999999
				.MaxValue = 999999999999999999
			End With
			objSchema.Add(objLongInfo)
			objDateInfo = New DateValuePropertyInfo
			With objDateInfo
				.Name = "ProcessGraceDate"
				.ColumnName = "PROCESS_GRACE_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Process Grace Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objDateInfo)
			objStringInfo = New StringValuePropertyInfo
			With objStringInfo
				.Name = "EmployerMasterCustomerId"
				.ColumnName = "EMPLOYER_MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Employer Master Customer Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' The employer customer id uses the same length lookup, and the employer
				' subcustomer below uses the same 0–999 range.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(),"CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			objSchema.Add(objStringInfo)
			objIntegerInfo = New IntegerValuePropertyInfo
			With objIntegerInfo
				.Name = "EmployerSubcustomerId"
				.ColumnName = "EMPLOYER_SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Employer Subcustomer Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			objSchema.Add(objIntegerInfo)
			' Code property checked through CertificationCodeLookup. Its three lookup parameters
			' name properties of the same record and carry True, while the two AppCodeLookup codes
			' below pass fixed values with False.
			objCodeInfo = New CodePropertyInfo
			With objCodeInfo
				.LookupType = LookupEnums.LookupConfigType.None
				.LookupName = "CertificationCodeLookup"
				.Name = "CertificationCode"
				.ColumnName = "CERTIFICATION_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Certification Code"
				.IsValueType = True
				' Key part 3. It is defined here with the code properties rather than among the
				' other key fields.
				.KeyPosition = 3
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("CertificationCode", "CertificationCode", True))
				.Parameters.Add(New CodeParameter("OrganizationId", "OrganizationId", True))
				.Parameters.Add(New CodeParameter("OrganizationUnitId", "OrganizationUnitId", True))
			End With
			objSchema.Add(objCodeInfo)
			objCodeInfo = New CodePropertyInfo
			With objCodeInfo
				.LookupType = LookupEnums.LookupConfigType.None
				.LookupName = "AppCodeLookup"
				.Name = "CertificationTypeCode"
				.ColumnName = "CERTIFICATION_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Certification Type Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				' Type codes are looked up with the fixed subsystem CRT and the type
				' CERTIFICATION_TYPE.
				.Parameters.Add(New CodeParameter("Subsystem", "CRT", False))
				.Parameters.Add(New CodeParameter("Type", "CERTIFICATION_TYPE", False))
			End With
			objSchema.Add(objCodeInfo)
			objCodeInfo = New CodePropertyInfo
			With objCodeInfo
				.LookupType = LookupEnums.LookupConfigType.None
				.LookupName = "AppCodeLookup"
				.Name = "CertificationStatusCode"
				.ColumnName = "CERTIFICATION_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Certification Status Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				' Status codes use the same lookup with the type CERTIFICATION_STATUS instead.
				.Parameters.Add(New CodeParameter("Subsystem", "CRT", False))
				.Parameters.Add(New CodeParameter("Type", "CERTIFICATION_STATUS", False))
			End With
			objSchema.Add(objCodeInfo)
			' RenewalInfo points back to this same collection type, allows 0 to 1 related record,
			' and is a Prerequisite relationship. MasterCustomerId and SubcustomerId are the only
			' values copied between the two sides.
			objListInfo = New ListPropertyInfo
			With objListInfo
				.Name = "RenewalInfo"
				.Type = GetType(CertificationCustomerCertification)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Certification Renewal"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(CertificationCustomerCertifications)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("SubcustomerId", "SubcustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			objSchema.Add(objListInfo)
			' Requirements is a Cascading relationship with AutoDelete turned on. It links by all
			' six key fields and copies each of them, which is the same set that Fill filters on.
			objListInfo = New ListPropertyInfo
			With objListInfo
				.Name = "Requirements"
				.Type = GetType(CertificationCustomerRequirements)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Requirements"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(CertificationCustomerRequirements)
				.Relationship.MinOccurs = 0
				' MaxOccurs is 0 here, while RenewalInfo uses 1.
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
				.Relationship.AutoDelete = True
				.Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("CertificationCode", "CertificationCode", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("SubcustomerId", "SubcustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("ApplicationDate", "ApplicationDate", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			objSchema.Add(objListInfo)
			' The schema is added to Schemas only after all properties and relationships have been
			' attached.
			Schemas.Add(objSchema)

			_logger.Debug("Exiting InitializeSchema")
		End Sub

		#End Region

		#Region " Support Code "

		''' <summary>
		''' Returns property descriptors for the resolved item type. If that type, or a base of it
		''' (FlattenHierarchy), exposes a public shared PropertyDescriptors method, that method is
		''' called with no instance and no arguments. Otherwise the standard TypeDescriptor view of
		''' the type is returned.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim objType As Type = App.GetAPITypeForInterface(GetType(CertificationCustomerCertification))
			Dim propFcn As Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", _
				System.Reflection.BindingFlags.Static Or _
				System.Reflection.BindingFlags.Public Or _
				System.Reflection.BindingFlags.FlattenHierarchy)
			' Reflection's GetMethod returns Nothing when no such method exists, which leads to
			' the TypeDescriptor fallback. If several overloads share the name, it raises
			' AmbiguousMatchException instead.
			If propFcn Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
			Else
				' Invoke passes no arguments, so a found method that requires parameters makes
				' this call fail with a parameter-count error.
				Return propFcn.Invoke(Nothing, Nothing)
			End If
		End Function

		#End Region

	End Class
End Namespace
