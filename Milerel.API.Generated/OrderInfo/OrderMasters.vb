' Defines OrderMasters, the collection type for OrderMaster items, and the schema that describes
' each order property to the shared business-object framework against the ORDER_MASTER table.
' InitializeClass records the declared and resolved list and item types. InitializeSchema builds
' one Schema in four groups: column-backed values, code lookups, values with no column, and
' related lists. It registers that schema in Schemas only after the last entry is added. Callers
' narrow the collection through Fill or the Expand overloads, then read it with Find, FindAll or
' the typed indexer, which hand out items as OrderMaster. All members log through one shared
' logger.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace OrderInfo
''' <summary>
''' Serializable goes with the SerializationInfo constructor below. The two Bindable attributes mark
''' the class as bindable both as an object and as a list source. Description gives the name shown
''' by component-model tools.
''' </summary>
<Description("OrderMasters"), Serializable(), ComponentModel.Bindable(True), ComponentModel.ListBindable(True)> _
Public Class OrderMasters
	Inherits Milerel.API.Core.BusinessObjectCollection

	''' <summary>
	''' Shared by every OrderMasters instance and created once, when the class is first used. The
	''' public operations pass BusinessContext with each message, while the two Initialize overrides
	''' log without it.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	''' <summary>
	''' Adds no setup of its own; all construction work is left to the base collection.
	''' </summary>
	Sub New()
		MyBase.New
    End Sub
	''' <summary>
	''' Passes the user, organization and organization-unit identifiers unchanged to the base class;
	''' this class keeps no copy of them.
	''' </summary>
	Sub New(UserId As String, OrgId As String, OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub
	''' <summary>
	''' Hands the collection name and the owning business object to the base class unchanged.
	''' Whether that name is already set when InitializeClass runs decides if the default name below
	''' is applied.
	''' </summary>
	Sub New(Name As String, ParentObject As Milerel.API.Core.BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub
    ''' <summary>
    ''' Deserialization constructor matching the signature the .NET serializer looks for on
    ''' Serializable types that restore themselves from a SerializationInfo. Keep both parameter
    ''' types as they are. All restore work is delegated to the base class.
    ''' </summary>
    Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
	''' <summary>
	''' Fills in the type metadata the base collection works from: a default name, the namespace
	''' value, and the list and item types, each in declared form and in resolved API form. As an
	''' override, it runs when the base class chooses to call it.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' Only an empty Name is replaced, so a name supplied earlier is kept. For example, Name ""
		' becomes "OrderMasters" while "Orders" stays as it is. The check reads Name.Length, so
		' Name is expected to be a string here.
		If ((Name.Length = 0)) Then
			Me.Name = "OrderMasters"
		End If

		' Tags the collection with the OrderInfo member of NamespaceEnum, matching the OrderInfo
		' namespace this class is declared in.
		MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
		' _List has to be assigned before _ListType, because it is the argument of the lookup on
		' the next line. InitializeSchema also falls back to _List.FullName for the schema name,
		' so it relies on this assignment having happened.
		MyBase._List = GetType(OrderMasters)
		MyBase._ListType = [Global].App.GetAPITypeForInterface(MyBase._List)
		' Same two-step order for items: the declared OrderMaster type first, then the concrete
		' API type that GetAPITypeForInterface returns for it. PropertyDescriptors near the end
		' resolves OrderMaster the same way.
		MyBase._Item = GetType(OrderMaster)
		MyBase._ItemType = [Global].App.GetAPITypeForInterface(MyBase._Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub
	''' <summary>
	''' Typed indexer that shadows the base one and checks bounds itself. Any index outside 0 to
	''' Count-1 yields Nothing instead of an exception, so callers must test the result for Nothing
	''' rather than expect an error.
	''' </summary>
	Default Public Shadows ReadOnly Property Item(nIndex As Integer) As Milerel.API.Generated.OrderInfo.OrderMaster
		Get
            ' Worked case: with 3 items, indexes 0, 1 and 2 return items, while -1 or 3 return
            ' Nothing. And evaluates both comparisons even when the first is False, which does no
            ' harm because neither has side effects.
            If ((nIndex >= 0) _
                        And (nIndex < MyBase.Count)) Then
                Return MyBase.Item(nIndex)
            Else
                Return Nothing
            End If
		End Get
	End Property
    ''' <summary>
    ''' Returns the first OrderMaster that Match accepts, or Nothing when nothing matches or the
    ''' expanded collection is empty. It shadows the base Find so that both the predicate and the
    ''' result are typed as OrderMaster.
    ''' </summary>
    Public Shadows Function Find(Match As Predicate(Of Milerel.API.Generated.OrderInfo.OrderMaster)) As Milerel.API.Generated.OrderInfo.OrderMaster
		_logger.Debug(MyBase.BusinessContext, "Executing Find(Match As Predicate(Of OrderMaster))")
		' The argument is checked before Expand runs, so a Nothing predicate fails at once with
		' ArgumentNullException and causes no expansion or log of items.
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If
		' The search runs over the collection object that Expand returns rather than iterating Me
		' directly, so anything the base Expand does to that collection happens before matching
		' starts.
		Dim o As OrderMasters = Expand()
	' Each element is cast to OrderMaster before the predicate sees it, so every element reached
	' must be an OrderMaster or the cast throws InvalidCastException. Because LINQ is lazy,
	' FirstOrDefault stops at the first match, and later elements are never cast or tested.
	Dim result = (From obj As BusinessObject In o _
                     Select e = CType(obj, OrderMaster) _
                     Where Match(e)).FirstOrDefault
		Return result
	End Function
    ''' <summary>
    ''' Like Find, but collects every match into a new List(Of OrderMaster). Adding to or removing
    ''' from that list leaves this collection unchanged. When nothing matches the result is an empty
    ''' list, never Nothing, and a Nothing predicate throws before Expand is called.
    ''' </summary>
    Public Shadows Function FindAll(Match As Predicate(Of Milerel.API.Generated.OrderInfo.OrderMaster)) As System.Collections.Generic.List(Of Milerel.API.Generated.OrderInfo.OrderMaster)
		_logger.Debug(MyBase.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderMaster))")
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If
		Dim o As OrderMasters = Expand()
	' ToList walks the whole expanded collection, casting and testing each element in turn, so the
	' returned list keeps the collection's order. One element of another type makes the call throw
	' even if it would not have matched.
	Dim result = (From obj As BusinessObject In o _
                     Select e = CType(obj, OrderMaster) _
                     Where Match(e)).ToList
		Return result
	End Function
    ''' <summary>
    ''' Shadows the base Expand only to log the call and to return the result typed as OrderMasters.
    ''' Both the work and the returned object come from the base class.
    ''' </summary>
    Public Shadows Function Expand() As Milerel.API.Generated.OrderInfo.OrderMasters
        _logger.Debug(MyBase.BusinessContext, "Executing Expand()")
        Return MyBase.Expand()
    End Function
    ''' <summary>
    ''' Same delegation with a filter argument. This class neither reads nor changes newFilter
    ''' before passing it on.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter) As Milerel.API.Generated.OrderInfo.OrderMasters
        _logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function
    ''' <summary>
    ''' Three-argument form. The append flag is passed through unchanged, and its effect is decided
    ''' by the base Expand.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter, append As Boolean) As Milerel.API.Generated.OrderInfo.OrderMasters
        _logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function
	''' <summary>
	''' Restricts the collection to a single order number and loads it. The base filter is cleared,
	''' given one OrderNumber criterion, and then the parameterless Fill runs against it.
	''' </summary>
	Public Overridable Overloads Sub Fill(OrderNumber As String)
		_logger.Debug(MyBase.BusinessContext, "Executing Fill(ByVal OrderNumber As String)")
		' Reset has to come before Add. Without it, criteria left over from an earlier Fill or
		' filter call would stay in place and combine with the order number, narrowing or emptying
		' the result.
		MyBase.Filter.Reset()
		' The key is the schema property name OrderNumber, not the ORDER_NO column name. It
		' matches the entry InitializeSchema defines with KeyPosition 1.
		MyBase.Filter.Add("OrderNumber", OrderNumber)
		' Calls the inherited parameterless Fill, which works from the filter just set. Any error
		' it raises reaches the caller, and the filter still holds the order number afterwards,
		' because nothing here resets it again.
		Fill()
	End Sub
    ''' <summary>
    ''' Appends an existing OrderMaster and returns its zero-based position. It goes straight
    ''' through the List(Of BusinessObject) view of this collection rather than any base Add
    ''' overload, so the object is appended exactly as given.
    ''' </summary>
    Public Overridable Overloads Function Add(Item As OrderMaster) As Integer
        _logger.Debug(MyBase.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderMaster)")
        DirectCast(Me, List(Of BusinessObject)).Add(Item)
        ' The position is the count after the append minus one. For example, adding to a
        ' collection of 4 items raises Count to 5 and returns 4.
        Return (DirectCast(Me, List(Of BusinessObject)).Count - 1)
    End Function
    ''' <summary>
    ''' Asks the base class for a new item and returns it typed as OrderMaster. Creating the item
    ''' and placing it in the list are both handled by the base Add.
    ''' </summary>
    Public Overridable Overloads Function Add() As Milerel.API.Generated.OrderInfo.OrderMaster
		_logger.Debug(MyBase.BusinessContext, "Executing Add()")
		Return MyBase.Add()
    End Function
    ''' <summary>
    ''' Typed wrapper that logs and then removes through the base Remove. What happens for an item
    ''' that is not in the collection is decided by that base method.
    ''' </summary>
    Public Overridable Overloads Sub Remove(Item As OrderMaster)
        _logger.Debug(MyBase.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderMaster)")
        MyBase.Remove(Item)
    End Sub
	''' <summary>
	''' Builds the metadata for one OrderMaster row and registers it. It sets the schema name, item
	''' caption and table, then adds the column-backed values, code lookups, values with no column
	''' and related lists, in that order. Both arguments are optional, and empty strings fall back
	''' to defaults.
	''' </summary>
	Protected Overrides Sub InitializeSchema( _
		Optional ByVal strFullName As String = "",  _
		Optional ByVal strItemCaption As String = "" _
	)

		_logger.Debug("Entering InitializeSchema")

		' The schema is built in a local variable and added to Schemas only in the final step. If
		' an exception occurs partway through, for example in one of the CUSTOMER_ID_LENGTH reads,
		' no partly built schema is registered.
		Dim s As Schema = New Schema()

		' IsNullOrEmpty treats both Nothing and "" as missing. In either case the schema takes
		' _List.FullName, the full type name that InitializeClass stored for OrderMasters.
		If (Not (String.IsNullOrEmpty(strFullName))) Then
			s.Name = strFullName
		Else
			s.Name = _List.FullName
		End If

		' Same fallback for the caption: any non-empty argument wins, and otherwise the fixed
		' caption is used.
		If (Not (String.IsNullOrEmpty(strItemCaption))) Then
			s.ItemCaption = strItemCaption
		Else
			s.ItemCaption = "Order Master"
		End If

		' Every entry below that sets ColumnName names a column of this table. The later entries
		' without ColumnName describe object values with no column in this schema.
		s.TableName = "ORDER_MASTER"
		s.UsePrimarySearchGroup = true
		s.DatabaseObjectType = DatabaseObjectTypeEnum.Table
		'***************************************************
		'*  AckLetterPrintDate
		'*  Type: datetime
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_AckLetterPrintDate As DateValuePropertyInfo = New DateValuePropertyInfo()
		' First of the column-backed value entries. Each pairs an API property Name with a
		' ColumnName, a .NET Type, a Caption and a TypeRef domain name. Dates use
		' DateValuePropertyInfo, and strings, integers, longs, decimals and booleans use the
		' matching value info class.
		With newpi_AckLetterPrintDate
			.Name = "AckLetterPrintDate"
			.ColumnName = "ACK_LETTER_PRINT_DATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Ack Letter Print Date"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_AckLetterPrintDate)
		'***************************************************
		'*  AddedBy
		'*  Type: USER_ID
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_AddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Maps AddedBy to the ADDOPER column. It is marked required and is limited to 20
		' characters, the same limit ChangedBy has on MODOPER.
		With newpi_AddedBy
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Added by"
			.IsValueType = true
			.IsRequired = true
			.IsAvailableForAdvancedSearch = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 20
		End With
        s.Add(newpi_AddedBy)
		'***************************************************
		'*  AddedOn
		'*  Type: datetime
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_AddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
		' AddedOn maps to ADDDATE. Unlike AddedBy it is not marked required, although both are
		' offered for advanced search.
		With newpi_AddedOn
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Added on"
			.IsValueType = true
			.IsAvailableForAdvancedSearch = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_AddedOn)
		'***************************************************
		'*  AdvertisingAgencyMasterCustomerId
		'*  Type: CUSTOMER_ID
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_AdvertisingAgencyMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
		' First of four CUSTOMER_ID string entries. All four take MaxLength from the same
		' application parameter instead of a literal number. This one is optional and also sets
		' MinLength 0.
		With newpi_AdvertisingAgencyMasterCustomerId
			.Name = "AdvertisingAgencyMasterCustomerId"
			.ColumnName = "ADV_AGENCY_MAST_CUST_ID"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Advertising Agency ID"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' The limit is read while the schema is being built. It is the CUS CUSTOMER_ID_LENGTH
            ' parameter, fetched through the global data cache with a fresh BusinessContext and
            ' converted with CType. A parameter of 8 gives an 8-character limit. A value that
            ' cannot convert to Integer throws and aborts InitializeSchema.
            .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
		End With
        s.Add(newpi_AdvertisingAgencyMasterCustomerId)
        '***************************************************
        '*  AdvertisingAgencySubCustomerId
        '*  Type: SUB_SEQUENCE
        '*  PropertyType: Value
        '*  ApiProperty: True
        '***************************************************
        Dim newpi_AdvertisingAgencySubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
        ' This sub ID is an Integer bounded from -999 to 999. The bill, ship and employer sub IDs
        ' further down use 0 to 999 instead, so a value of -5 fits this range but not theirs.
        With newpi_AdvertisingAgencySubCustomerId
            .Name = "AdvertisingAgencySubCustomerId"
            .ColumnName = "ADV_AGENCY_SUB_CUST_ID"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = true
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        s.Add(newpi_AdvertisingAgencySubCustomerId)
		'***************************************************
		'*  AdvertisingContractId
		'*  Type: NUMERIC_ID
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_AdvertisingContractId As LongValuePropertyInfo = New LongValuePropertyInfo()
		' Long is needed because the bounds of plus or minus 999999999999 are beyond Integer,
		' whose maximum is 2147483647. Negative values fall inside this range, unlike the address
		' and concurrency IDs, whose MinValue is 0.
		With newpi_AdvertisingContractId
			.Name = "AdvertisingContractId"
			.ColumnName = "ADV_CONTRACT_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Advertising Contract ID"
			.IsValueType = true
			.IsAvailableForAdvancedSearch = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue = -999999999999
			.MaxValue = 999999999999
		End With
        s.Add(newpi_AdvertisingContractId)
		'***************************************************
		'*  Application
		'*  Type: varchar
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_Application As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Required string limited to 30 characters. It is not searchable and has no sequence
		' number.
		With newpi_Application
			.Name = "Application"
			.ColumnName = "APPLICATION"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Application"
			.IsValueType = true
			.IsRequired = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "varchar"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 30
		End With
        s.Add(newpi_Application)
		'***************************************************
		'*  Batch
		'*  Type: BATCH_ID
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_Batch As StringValuePropertyInfo = New StringValuePropertyInfo()
		' BATCH is a 10-character string that can be searched but is not required.
		With newpi_Batch
			.Name = "Batch"
			.ColumnName = "BATCH"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Batch"
			.IsValueType = true
			.IsAvailableForAdvancedSearch = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "BATCH_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 10
		End With
        s.Add(newpi_Batch)
		'***************************************************
		'*  BillAddressId
		'*  Type: NUMERIC_ID
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BillAddressId As LongValuePropertyInfo = New LongValuePropertyInfo()
		' Required address ID, bounded 0 to 999999999999 and stored as Long for the same reason as
		' AdvertisingContractId. Sequence number 13 sits in a 1-to-15 numbering shared with code
		' entries further down, so that numbering does not follow the order of the s.Add calls.
		With newpi_BillAddressId
			.Name = "BillAddressId"
			.ColumnName = "BILL_ADDRESS_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Bill-To Address ID"
			.IsValueType = true
			.IsRequired = true
			.PropertySequenceNumber = 13
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999999999999
		End With
        s.Add(newpi_BillAddressId)
		'***************************************************
		'*  BillMasterCustomerId
		'*  Type: CUSTOMER_ID
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BillMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Bill-to master ID: required, sequence number 9, searchable, and length-limited by the
		' CUSTOMER_ID_LENGTH parameter like the other customer IDs.
		With newpi_BillMasterCustomerId
			.Name = "BillMasterCustomerId"
			.ColumnName = "BILL_MASTER_CUSTOMER_ID"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Bill-To ID"
			.IsValueType = true
			.IsRequired = true
			.PropertySequenceNumber = 9
			.IsAvailableForAdvancedSearch = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Same cached-parameter read as for the advertising agency ID. Each of the four reads
            ' creates its own BusinessContext and converts the value separately.
            .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
		End With
        s.Add(newpi_BillMasterCustomerId)
		'***************************************************
		'*  BillSalesTerritory
		'*  Type: PRODUCT_CODE
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BillSalesTerritory As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Uses the PRODUCT_CODE domain name with a length of 0 to 24 characters, the same bounds
		' as ShipSalesTerritory.
		With newpi_BillSalesTerritory
			.Name = "BillSalesTerritory"
			.ColumnName = "BILL_SALES_TERRITORY"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Bill Sales Territory"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "PRODUCT_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 24
		End With
        s.Add(newpi_BillSalesTerritory)
        '***************************************************
        '*  BillSubCustomerId
        '*  Type: SUB_SEQUENCE
        '*  PropertyType: Value
        '*  ApiProperty: True
        '***************************************************
        Dim newpi_BillSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
        ' Required bill sub ID, sequence number 4, bounded 0 to 999, so values such as 1000 or -1
        ' fall outside the recorded range.
        With newpi_BillSubCustomerId
            .Name = "BillSubCustomerId"
            .ColumnName = "BILL_SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = true
            .IsRequired = true
            .PropertySequenceNumber = 4
            .IsAvailableForAdvancedSearch = true
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999
        End With
        s.Add(newpi_BillSubCustomerId)
		'***************************************************
		'*  ChangedBy
		'*  Type: USER_ID
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Audit pair with ChangedOn below. Neither is marked required, unlike AddedBy.
		With newpi_ChangedBy
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Modified by"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 20
		End With
        s.Add(newpi_ChangedBy)
		'***************************************************
		'*  ChangedOn
		'*  Type: datetime
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
		' MODDATE entry with no range or default, so the DateTime type is its only constraint in
		' this schema.
		With newpi_ChangedOn
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Modified on"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_ChangedOn)
		'***************************************************
		'*  DRATATIXOrderMethodCode
		'*  Type: CODE_CODE
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_DRATATIXOrderMethodCode As StringValuePropertyInfo = New StringValuePropertyInfo()
		' The property name and column differ: DRATATIXOrderMethodCode reads
		' USR_Y_ORDER_METHOD_CODE, so the column name cannot be derived from the property name. It
		' is a plain value entry with no lookup parameters.
		With newpi_DRATATIXOrderMethodCode
			.Name = "DRATATIXOrderMethodCode"
			.ColumnName = "USR_Y_ORDER_METHOD_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "CL Order Method"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 24
			' DRATATIXOrderMethodCode is the only field in this schema with an uppercase
			' capitalization rule.
			.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
		End With
        s.Add(newpi_DRATATIXOrderMethodCode)
		'***************************************************
		'*  Comments
		'*  Type: varchar
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_Comments As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Free-text comments limited to 255 characters, the largest literal MaxLength in this
		' schema.
		With newpi_Comments
			.Name = "Comments"
			.ColumnName = "COMMENTS"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Comments"
			.IsValueType = true
			.IsAvailableForAdvancedSearch = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "varchar"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 255
		End With
        s.Add(newpi_Comments)
		'***************************************************
		'*  ConcurrencyId
		'*  Type: CONCURRENCY_ID
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo()
		' CONCURRENCY_ID is a Long bounded 0 to 999999999999. The schema records it only as a
		' value, and nothing in this class reads or updates it.
		With newpi_ConcurrencyId
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Concurrency ID"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999999999999
		End With
        s.Add(newpi_ConcurrencyId)
		'***************************************************
		'*  ConfirmationDate
		'*  Type: datetime
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ConfirmationDate As DateValuePropertyInfo = New DateValuePropertyInfo()
		' Optional confirmation date. Neither it nor the confirmation number below is offered for
		' advanced search.
		With newpi_ConfirmationDate
			.Name = "ConfirmationDate"
			.ColumnName = "CONFIRMATION_DATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Confirmation Date"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_ConfirmationDate)
		'***************************************************
		'*  ConfirmationNumber
		'*  Type: ORDER_NO
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ConfirmationNumber As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Uses the same ORDER_NO domain name and 10-character limit as OrderNumber, but without
		' OrderNumber's auto-numbering, key position and padding settings.
		With newpi_ConfirmationNumber
			.Name = "ConfirmationNumber"
			.ColumnName = "CONFIRMATION_NO"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Confirmation Number"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "ORDER_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 10
		End With
        s.Add(newpi_ConfirmationNumber)
		'***************************************************
		'*  CouponCode
		'*  Type: varchar
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_CouponCode As StringValuePropertyInfo = New StringValuePropertyInfo()
		' CouponCode sets no MaxLength, so this entry records no length bound even though it is
		' searchable.
		With newpi_CouponCode
			.Name = "CouponCode"
			.ColumnName = "COUPON_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Coupon"
			.IsValueType = true
			.IsAvailableForAdvancedSearch = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "varchar"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_CouponCode)
		'***************************************************
		'*  EmployerMasterCustomerId
		'*  Type: CUSTOMER_ID
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_EmployerMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Optional employer master ID, length-limited by the cached CUSTOMER_ID_LENGTH parameter.
		With newpi_EmployerMasterCustomerId
			.Name = "EmployerMasterCustomerId"
			.ColumnName = "EMPLOYER_MASTER_CUSTOMER_ID"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Employer ID"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Third of the four identical parameter reads. If the parameter value changes, the
            ' limit follows the next time a schema is built, with no code change.
            .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
		End With
        s.Add(newpi_EmployerMasterCustomerId)
        '***************************************************
        '*  EmployerSubCustomerId
        '*  Type: SUB_SEQUENCE
        '*  PropertyType: Value
        '*  ApiProperty: True
        '***************************************************
        Dim newpi_EmployerSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
        ' Employer sub ID bounded 0 to 999 but not required, unlike the bill and ship sub IDs.
        With newpi_EmployerSubCustomerId
            .Name = "EmployerSubCustomerId"
            .ColumnName = "EMPLOYER_SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = true
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999
        End With
        s.Add(newpi_EmployerSubCustomerId)
		'***************************************************
		'*  FreeShippingID
		'*  Type: varchar
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_FreeShippingID As StringValuePropertyInfo = New StringValuePropertyInfo()
		' FREE_SHIPPING_ID is a string of 0 to 12 characters, optional and not searchable.
		With newpi_FreeShippingID
			.Name = "FreeShippingID"
			.ColumnName = "FREE_SHIPPING_ID"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Free Shipping ID"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "varchar"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 12
		End With
        s.Add(newpi_FreeShippingID)
		'***************************************************
		'*  FundraisingGiveEmployerCreditFlag
		'*  Type: YES_NO
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_FundraisingGiveEmployerCreditFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		' YES_NO flag stored as Boolean with DefaultValue False. HoldBillingFlag and PosFlag below
		' set no DefaultValue at all.
		With newpi_FundraisingGiveEmployerCreditFlag
			.Name = "FundraisingGiveEmployerCreditFlag"
			.ColumnName = "FND_GIVE_EMPLOYER_CREDIT_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Give Employer Soft Credit"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = false
		End With
        s.Add(newpi_FundraisingGiveEmployerCreditFlag)
		'***************************************************
		'*  HoldBillingFlag
		'*  Type: YES_NO
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_HoldBillingFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		' Boolean with no DefaultValue, so this entry supplies no starting value for it.
		With newpi_HoldBillingFlag
			.Name = "HoldBillingFlag"
			.ColumnName = "HOLD_BILLING_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Hold Billing"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_HoldBillingFlag)
		'***************************************************
		'*  KeyCode
		'*  Type: CODE_CODE
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_KeyCode As StringValuePropertyInfo = New StringValuePropertyInfo()
		' CODE_CODE string of 0 to 24 characters. The KeyCodeInfo relationship near the end
		' matches this value to MarketingMailMaster.KeyCode.
		With newpi_KeyCode
			.Name = "KeyCode"
			.ColumnName = "KEY_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Key Code"
			.IsValueType = true
			.IsAvailableForAdvancedSearch = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 24
		End With
        s.Add(newpi_KeyCode)
		'***************************************************
		'*  ListCode
		'*  Type: CODE_CODE
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ListCode As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Searchable CODE_CODE value with no MaxLength. The ListCodeInfo relationship near the end
		' joins on it.
		With newpi_ListCode
			.Name = "ListCode"
			.ColumnName = "LIST_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "List Code"
			.IsValueType = true
			.IsAvailableForAdvancedSearch = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_ListCode)
		'***************************************************
		'*  ManualFreeShippingFlag
		'*  Type: YES_NO
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ManualFreeShippingFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		' Defaults to False, like the other free-shipping flag, QualifiedForFreeShipping.
		With newpi_ManualFreeShippingFlag
			.Name = "ManualFreeShippingFlag"
			.ColumnName = "MANUAL_FREE_SHIPPING_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Manual Free Shipping"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = false
		End With
        s.Add(newpi_ManualFreeShippingFlag)
		'***************************************************
		'*  MarketCode
		'*  Type: CODE_CODE
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_MarketCode As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Market code, joined by MarketCodeInfo near the end to MarketingMarketMaster.MarketCode.
		With newpi_MarketCode
			.Name = "MarketCode"
			.ColumnName = "MARKET_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Market Code"
			.IsValueType = true
			.IsAvailableForAdvancedSearch = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_MarketCode)
		'***************************************************
		'*  OrderCompleteFlag
		'*  Type: YES_NO
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_OrderCompleteFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		' Completion flag with DefaultValue False.
		With newpi_OrderCompleteFlag
			.Name = "OrderCompleteFlag"
			.ColumnName = "ORDER_COMPLETE_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Order Completed"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = false
		End With
        s.Add(newpi_OrderCompleteFlag)
		'***************************************************
		'*  OrderDate
		'*  Type: datetime
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_OrderDate As DateValuePropertyInfo = New DateValuePropertyInfo()
		' Required order date with sequence number 14. The Details relationship passes it with the
		' Copy flag to each OrderDetail's OrderDate.
		With newpi_OrderDate
			.Name = "OrderDate"
			.ColumnName = "ORDER_DATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Order Date"
			.IsValueType = true
			.IsRequired = true
			.PropertySequenceNumber = 14
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_OrderDate)
		'***************************************************
		'*  OrderNumber
		'*  Type: ORDER_NO
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_OrderNumber As StringValuePropertyInfo = New StringValuePropertyInfo()
		' The schema's single key. KeyPosition 1 appears only on this entry, and it is the only
		' entry marked IsAutoNumbered and IsNumberGeneratedUpfront True, while the other
		' column-backed value entries set the latter False. Fill(OrderNumber) above filters on
		' this property.
		With newpi_OrderNumber
			.Name = "OrderNumber"
			.ColumnName = "ORDER_NO"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Order Number"
			.IsAutoNumbered = true
			.IsValueType = true
			.IsRequired = true
			.KeyPosition = 1
			.PropertySequenceNumber = 1
			.IsNumberGeneratedUpfront = true
			.Unicode = false
			.TypeRef = "ORDER_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 10
			' Padding settings for the generated number: left side, character "0" and prefix "1",
			' within the 10-character MaxLength. The framework decides how these combine into the
			' final number.
			.PaddingDirection = TIMSS.Enumerations.StringPaddingDirectionEnum.Left
			.PaddingCharacter = "0"c
			.PaddingPrefix = "1"
		End With
        s.Add(newpi_OrderNumber)
		'***************************************************
		'*  OrderStatusDate
		'*  Type: datetime
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_OrderStatusDate As DateValuePropertyInfo = New DateValuePropertyInfo()
		' Optional status date. OrderStatusCode and OrdstsReasonCode appear later among the code
		' lookups.
		With newpi_OrderStatusDate
			.Name = "OrderStatusDate"
			.ColumnName = "ORDER_STATUS_DATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Status Date"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_OrderStatusDate)
		'***************************************************
		'*  OrganizationId
		'*  Type: ORG
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_OrganizationId As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Required 8-character organization ID, sequence number 2. Its property name is also the
		' value passed by the CurrencyCode and RateStructure lookups, and the Details relationship
		' passes it on to each detail row.
		With newpi_OrganizationId
			.Name = "OrganizationId"
			.ColumnName = "ORG_ID"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Organization"
			.IsValueType = true
			.IsRequired = true
			.PropertySequenceNumber = 2
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "ORG"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 8
		End With
        s.Add(newpi_OrganizationId)
		'***************************************************
		'*  OrganizationUnitId
		'*  Type: ORG
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_OrganizationUnitId As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Organization unit, sequence number 3, also 8 characters. The RateStructure lookup and
		' the Details relationship both refer to it by this name.
		With newpi_OrganizationUnitId
			.Name = "OrganizationUnitId"
			.ColumnName = "ORG_UNIT_ID"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Org Unit"
			.IsValueType = true
			.IsRequired = true
			.PropertySequenceNumber = 3
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "ORG"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 8
		End With
        s.Add(newpi_OrganizationUnitId)
		'***************************************************
		'*  OriginalBillAddressId
		'*  Type: NUMERIC_ID
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_OriginalBillAddressId As LongValuePropertyInfo = New LongValuePropertyInfo()
		' Optional original bill-to address ID, a Long bounded 0 to 999999999999.
		With newpi_OriginalBillAddressId
			.Name = "OriginalBillAddressId"
			.ColumnName = "ORIG_BILL_ADDRESS_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Original Bill-To Address ID"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999999999999
		End With
        s.Add(newpi_OriginalBillAddressId)
		'***************************************************
		'*  OriginalBillAddressTypeCode
		'*  Type: CODE_CODE
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_OriginalBillAddressTypeCode As StringValuePropertyInfo = New StringValuePropertyInfo()
		' The original address type is stored as a plain 24-character value, while the current
		' BillAddressTypeCode is a code-lookup entry further down.
		With newpi_OriginalBillAddressTypeCode
			.Name = "OriginalBillAddressTypeCode"
			.ColumnName = "ORIG_BILL_ADDRESS_TYPE_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Original Bill-To Address Type"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 24
		End With
        s.Add(newpi_OriginalBillAddressTypeCode)
		'***************************************************
		'*  OriginalOrderNumber
		'*  Type: ORDER_NO
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_OriginalOrderNumber As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Original order number: ORDER_NO domain, 10 characters, searchable but not generated.
		With newpi_OriginalOrderNumber
			.Name = "OriginalOrderNumber"
			.ColumnName = "ORIGINAL_ORDER_NO"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Original Order Number"
			.IsValueType = true
			.IsAvailableForAdvancedSearch = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "ORDER_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 10
		End With
        s.Add(newpi_OriginalOrderNumber)
		'***************************************************
		'*  PONumber
		'*  Type: varchar
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_PONumber As StringValuePropertyInfo = New StringValuePropertyInfo()
		' PO number of up to 30 characters, offered for advanced search.
		With newpi_PONumber
			.Name = "PONumber"
			.ColumnName = "PO_NUMBER"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "PO Number"
			.IsValueType = true
			.IsAvailableForAdvancedSearch = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "varchar"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 30
		End With
        s.Add(newpi_PONumber)
		'***************************************************
		'*  PosCity
		'*  Type: ADDRESS_CITY
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_PosCity As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Start of the point-of-sale group: city, country, county, flag, postal code, state and
		' warehouse. None of them is required, and only PosFlag is searchable.
		With newpi_PosCity
			.Name = "PosCity"
			.ColumnName = "POS_CITY"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "POS City"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "ADDRESS_CITY"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_PosCity)
		'***************************************************
		'*  PosCountryCode
		'*  Type: COUNTRY_CODE
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_PosCountryCode As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Country code limited to 5 characters.
		With newpi_PosCountryCode
			.Name = "PosCountryCode"
			.ColumnName = "POS_COUNTRY_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "POS Country"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "COUNTRY_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 5
		End With
        s.Add(newpi_PosCountryCode)
		'***************************************************
		'*  PosCounty
		'*  Type: ADDRESS_CITY
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_PosCounty As StringValuePropertyInfo = New StringValuePropertyInfo()
		' County sets no MaxLength, unlike the postal code and state entries in the same group.
		With newpi_PosCounty
			.Name = "PosCounty"
			.ColumnName = "POS_COUNTY"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "POS County"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "ADDRESS_CITY"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_PosCounty)
		'***************************************************
		'*  PosFlag
		'*  Type: YES_NO
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_PosFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		' Boolean with no DefaultValue; the only searchable entry of the point-of-sale group.
		With newpi_PosFlag
			.Name = "PosFlag"
			.ColumnName = "POS_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "POS"
			.IsValueType = true
			.IsAvailableForAdvancedSearch = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_PosFlag)
		'***************************************************
		'*  PosPostalCode
		'*  Type: POSTAL_CODE
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_PosPostalCode As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Postal code of up to 15 characters.
		With newpi_PosPostalCode
			.Name = "PosPostalCode"
			.ColumnName = "POS_POSTAL_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "POS Postal"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "POSTAL_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 15
		End With
        s.Add(newpi_PosPostalCode)
		'***************************************************
		'*  PosState
		'*  Type: STATE_CODE
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_PosState As StringValuePropertyInfo = New StringValuePropertyInfo()
		' State code of up to 6 characters.
		With newpi_PosState
			.Name = "PosState"
			.ColumnName = "POS_STATE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "POS State"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "STATE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 6
		End With
        s.Add(newpi_PosState)
		'***************************************************
		'*  POSWarehouseId
		'*  Type: CODE_CODE
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_POSWarehouseId As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Warehouse ID of 0 to 24 characters, captioned with the property name itself.
		With newpi_POSWarehouseId
			.Name = "POSWarehouseId"
			.ColumnName = "POS_WAREHOUSE_ID"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "POSWarehouseId"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 24
		End With
        s.Add(newpi_POSWarehouseId)
		'***************************************************
		'*  QualifiedForFreeShipping
		'*  Type: YES_NO
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_QualifiedForFreeShipping As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		' The column name adds a _FLAG suffix that the property name lacks, so this mapping cannot
		' be derived by name. DefaultValue is False.
		With newpi_QualifiedForFreeShipping
			.Name = "QualifiedForFreeShipping"
			.ColumnName = "QUALIFIED_FOR_FREE_SHIPPING_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Qualified For Free Shipping"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = false
		End With
        s.Add(newpi_QualifiedForFreeShipping)
		'***************************************************
		'*  ShipAddressId
		'*  Type: NUMERIC_ID
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ShipAddressId As LongValuePropertyInfo = New LongValuePropertyInfo()
		' Required ship address ID, sequence number 8. Both ShipAddressInfo and
		' ShipAddressDetailInfo near the end join on it.
		With newpi_ShipAddressId
			.Name = "ShipAddressId"
			.ColumnName = "SHIP_ADDRESS_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Ship Address ID"
			.IsValueType = true
			.IsRequired = true
			.PropertySequenceNumber = 8
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999999999999
		End With
        s.Add(newpi_ShipAddressId)
		'***************************************************
		'*  ShipMasterCustomerId
		'*  Type: CUSTOMER_ID
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ShipMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Required ship-to master ID, sequence number 5, length-limited by the cached parameter.
		' ShipToCustomer and ShipAddressDetailInfo both join on it.
		With newpi_ShipMasterCustomerId
			.Name = "ShipMasterCustomerId"
			.ColumnName = "SHIP_MASTER_CUSTOMER_ID"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Ship-To ID"
			.IsValueType = true
			.IsRequired = true
			.PropertySequenceNumber = 5
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Last of the four CUSTOMER_ID_LENGTH reads; all four give the same limit whenever the
            ' cached value has not changed between them.
            .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
		End With
        s.Add(newpi_ShipMasterCustomerId)
		'***************************************************
		'*  ShipperAccountReference
		'*  Type: varchar
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ShipperAccountReference As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Shipper account reference of up to 25 characters.
		With newpi_ShipperAccountReference
			.Name = "ShipperAccountReference"
			.ColumnName = "SHIPPER_ACCOUNT_REF"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Shipper Account"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "varchar"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = 25
		End With
        s.Add(newpi_ShipperAccountReference)
		'***************************************************
		'*  ShipSalesTerritory
		'*  Type: PRODUCT_CODE
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ShipSalesTerritory As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Ship sales territory, 0 to 24 characters, matching BillSalesTerritory.
		With newpi_ShipSalesTerritory
			.Name = "ShipSalesTerritory"
			.ColumnName = "SHIP_SALES_TERRITORY"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Ship Sales Territory"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "PRODUCT_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 24
		End With
        s.Add(newpi_ShipSalesTerritory)
        '***************************************************
        '*  ShipSubCustomerId
        '*  Type: SUB_SEQUENCE
        '*  PropertyType: Value
        '*  ApiProperty: True
        '***************************************************
        Dim newpi_ShipSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
        ' Required ship sub ID, sequence number 6, bounded 0 to 999.
        With newpi_ShipSubCustomerId
            .Name = "ShipSubCustomerId"
            .ColumnName = "SHIP_SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = true
            .IsRequired = true
            .PropertySequenceNumber = 6
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999
        End With
        s.Add(newpi_ShipSubCustomerId)
		'***************************************************
		'*  Xrate
		'*  Type: EXCHANGE_RATE
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_Xrate As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Required exchange rate as a Decimal bounded -1000000000 to 1000000000. For example, 1.25
		' falls within the range and 2000000000 does not.
		With newpi_Xrate
			.Name = "Xrate"
			.ColumnName = "XRATE"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Exchange Rate"
			.IsValueType = true
			.IsRequired = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "EXCHANGE_RATE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue = -1000000000
			.MaxValue = 1000000000
		End With
        s.Add(newpi_Xrate)
		'***************************************************
		'*  XrateDate
		'*  Type: datetime
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_XrateDate As DateValuePropertyInfo = New DateValuePropertyInfo()
		' Required exchange-rate date, the last column-backed value entry before the code lookups.
		With newpi_XrateDate
			.Name = "XrateDate"
			.ColumnName = "XRATE_DATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Exchange Date"
			.IsValueType = true
			.IsRequired = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_XrateDate)
		'***************************************************
		'*  AckLetterMethodCode
		'*  Type: CODE_CODE
		'*  PropertyType: Code
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_AckLetterMethodCode As CodePropertyInfo = New CodePropertyInfo()
		' First code-lookup entry. Code entries use CodePropertyInfo with PropertyType Code, a
		' LookupType, a LookupName and Parameters for the lookup. All but CurrencyCode and
		' RateStructure use AppCodeLookup with a Subsystem and Type pair.
		With newpi_AckLetterMethodCode
			.LookupType = Core.LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"
			.Name = "AckLetterMethodCode"
			.ColumnName = "ACK_LETTER_METHOD_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Ack Delivery Method"
			.IsValueType = true
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			' Subsystem and Type are passed as literals with the flag False. CurrencyCode and
			' RateStructure differ: their value is a property name and the flag is True.
			.Parameters.Add(New CodeParameter("Subsystem", "ORD", false))
			.Parameters.Add(New CodeParameter("Type", "ACK_LETTER_METHOD", false))
		End With
        s.Add(newpi_AckLetterMethodCode)
		'***************************************************
		'*  AdvertisingRateCardYearCode
		'*  Type: CODE_CODE
		'*  PropertyType: Code
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_AdvertisingRateCardYearCode As CodePropertyInfo = New CodePropertyInfo()
		' Rate card year, looked up with subsystem ADV and type RATE_CARD_YEAR.
		With newpi_AdvertisingRateCardYearCode
			.LookupType = Core.LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"
			.Name = "AdvertisingRateCardYearCode"
			.ColumnName = "ADV_RATE_CARD_YEAR_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Rate Card Year"
			.IsValueType = true
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "ADV", false))
			.Parameters.Add(New CodeParameter("Type", "RATE_CARD_YEAR", false))
		End With
        s.Add(newpi_AdvertisingRateCardYearCode)
		'***************************************************
		'*  BillAddressTypeCode
		'*  Type: CODE_CODE
		'*  PropertyType: Code
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BillAddressTypeCode As CodePropertyInfo = New CodePropertyInfo()
		' Required bill address type, sequence number 11, looked up in CUS ADDRESS_TYPE, the same
		' lookup ShipAddressTypeCode uses.
		With newpi_BillAddressTypeCode
			.LookupType = Core.LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"
			.Name = "BillAddressTypeCode"
			.ColumnName = "BILL_ADDRESS_TYPE_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Bill-To Address Type"
			.IsValueType = true
			.IsRequired = true
			.PropertySequenceNumber = 11
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "CUS", false))
			.Parameters.Add(New CodeParameter("Type", "ADDRESS_TYPE", false))
		End With
        s.Add(newpi_BillAddressTypeCode)
		'***************************************************
		'*  BillCustomerClassCode
		'*  Type: CODE_CODE
		'*  PropertyType: Code
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BillCustomerClassCode As CodePropertyInfo = New CodePropertyInfo()
		' Required, searchable bill customer class from CUS CUSTOMER_CLASS. ShipCustomerClassCode
		' shares both the lookup and the caption, so the two are told apart by Name, not Caption.
		With newpi_BillCustomerClassCode
			.LookupType = Core.LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"
			.Name = "BillCustomerClassCode"
			.ColumnName = "BILL_CUSTOMER_CLASS_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Customer Class"
			.IsValueType = true
			.IsRequired = true
			.IsAvailableForAdvancedSearch = true
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "CUS", false))
			.Parameters.Add(New CodeParameter("Type", "CUSTOMER_CLASS", false))
		End With
        s.Add(newpi_BillCustomerClassCode)
		'***************************************************
		'*  BillCustomerStatusCode
		'*  Type: CODE_CODE
		'*  PropertyType: Code
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BillCustomerStatusCode As CodePropertyInfo = New CodePropertyInfo()
		' Required bill customer status from CUS CUSTOMER_STATUS. It shares the lookup and the
		' "Customer Status" caption with ShipCustomerStatusCode.
		With newpi_BillCustomerStatusCode
			.LookupType = Core.LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"
			.Name = "BillCustomerStatusCode"
			.ColumnName = "BILL_CUSTOMER_STATUS_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Customer Status"
			.IsValueType = true
			.IsRequired = true
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "CUS", false))
			.Parameters.Add(New CodeParameter("Type", "CUSTOMER_STATUS", false))
		End With
        s.Add(newpi_BillCustomerStatusCode)
		'***************************************************
		'*  CurrencyCode
		'*  Type: CODE_CODE
		'*  PropertyType: Code
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_CurrencyCode As CodePropertyInfo = New CodePropertyInfo()
		' Currency uses a Custom lookup named AvailableCurrencyCodeLookup rather than
		' AppCodeLookup. It is required and searchable, and its sequence number 15 is the highest
		' in the schema.
		With newpi_CurrencyCode
			.LookupType = Core.LookupEnums.LookupConfigType.Custom
			.LookupName = "AvailableCurrencyCodeLookup"
			.Name = "CurrencyCode"
			.ColumnName = "CURRENCY_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Currency"
			.IsValueType = true
			.IsRequired = true
			.PropertySequenceNumber = 15
			.IsAvailableForAdvancedSearch = true
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			' The value is the OrganizationId property name with the flag True, so the lookup
			' depends on the order's organization. Renaming OrganizationId would require changing
			' this string too.
			.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", true))
		End With
        s.Add(newpi_CurrencyCode)
		'***************************************************
		'*  FreeShippingQualificationType
		'*  Type: CODE_CODE
		'*  PropertyType: Code
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_FreeShippingQualificationType As CodePropertyInfo = New CodePropertyInfo()
		' Free-shipping qualification type from INV FREE_SHIPPING_QUAL_TYPE, optional.
		With newpi_FreeShippingQualificationType
			.LookupType = Core.LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"
			.Name = "FreeShippingQualificationType"
			.ColumnName = "FREE_SHIPPING_QUAL_TYPE_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Free Shipping Qualification Type"
			.IsValueType = true
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "INV", false))
			.Parameters.Add(New CodeParameter("Type", "FREE_SHIPPING_QUAL_TYPE", false))
		End With
        s.Add(newpi_FreeShippingQualificationType)
		'***************************************************
		'*  OrderMethodCode
		'*  Type: CODE_CODE
		'*  PropertyType: Code
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_OrderMethodCode As CodePropertyInfo = New CodePropertyInfo()
		' Order method lookup with sequence number 12 but not marked required, unlike the other
		' sequenced entries.
		With newpi_OrderMethodCode
			.LookupType = Core.LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"
			.Name = "OrderMethodCode"
			.ColumnName = "ORDER_METHOD_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Order Method"
			.IsValueType = true
			.PropertySequenceNumber = 12
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "ORD", false))
			' This lookup uses ORD with ORDER_METHOD. DRATATIXOrderMethodCode above is a separate
			' plain value field with no lookup.
			.Parameters.Add(New CodeParameter("Type", "ORDER_METHOD", false))
		End With
        s.Add(newpi_OrderMethodCode)
		'***************************************************
		'*  OrderStatusCode
		'*  Type: CODE_CODE
		'*  PropertyType: Code
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_OrderStatusCode As CodePropertyInfo = New CodePropertyInfo()
		' Required, searchable order status from ORD ORDER_STATUS.
		With newpi_OrderStatusCode
			.LookupType = Core.LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"
			.Name = "OrderStatusCode"
			.ColumnName = "ORDER_STATUS_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Order Status"
			.IsValueType = true
			.IsRequired = true
			.IsAvailableForAdvancedSearch = true
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "ORD", false))
			.Parameters.Add(New CodeParameter("Type", "ORDER_STATUS", false))
		End With
        s.Add(newpi_OrderStatusCode)
		'***************************************************
		'*  OrdstsReasonCode
		'*  Type: CODE_CODE
		'*  PropertyType: Code
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_OrdstsReasonCode As CodePropertyInfo = New CodePropertyInfo()
		' Optional status-change reason from ORD ORDSTS_REASON.
		With newpi_OrdstsReasonCode
			.LookupType = Core.LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"
			.Name = "OrdstsReasonCode"
			.ColumnName = "ORDSTS_REASON_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Status Change Reason"
			.IsValueType = true
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "ORD", false))
			.Parameters.Add(New CodeParameter("Type", "ORDSTS_REASON", false))
		End With
        s.Add(newpi_OrdstsReasonCode)
		'***************************************************
		'*  RateStructure
		'*  Type: CODE_CODE
		'*  PropertyType: Code
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_RateStructure As CodePropertyInfo = New CodePropertyInfo()
		' Required, searchable rate structure with sequence number 10, served by the Custom
		' RateStructureListLookup.
		With newpi_RateStructure
			.LookupType = Core.LookupEnums.LookupConfigType.Custom
			.LookupName = "RateStructureListLookup"
			.Name = "RateStructure"
			.ColumnName = "RATE_STRUCTURE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Rate Structure"
			.IsValueType = true
			.IsRequired = true
			.PropertySequenceNumber = 10
			.IsAvailableForAdvancedSearch = true
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			' Two property-name parameters, OrganizationId and OrganizationUnitId, both flagged
			' True, so renaming either property means updating these strings as well.
			.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", true))
			.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", true))
		End With
        s.Add(newpi_RateStructure)
		'***************************************************
		'*  ShipAddressTypeCode
		'*  Type: CODE_CODE
		'*  PropertyType: Code
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ShipAddressTypeCode As CodePropertyInfo = New CodePropertyInfo()
		' Required ship address type, sequence number 7. ShipAddressDetailInfo near the end maps
		' it to AddressTypeCode.
		With newpi_ShipAddressTypeCode
			.LookupType = Core.LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"
			.Name = "ShipAddressTypeCode"
			.ColumnName = "SHIP_ADDRESS_TYPE_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Ship-To Address Type"
			.IsValueType = true
			.IsRequired = true
			.PropertySequenceNumber = 7
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "CUS", false))
			.Parameters.Add(New CodeParameter("Type", "ADDRESS_TYPE", false))
		End With
        s.Add(newpi_ShipAddressTypeCode)
		'***************************************************
		'*  ShipCustomerClassCode
		'*  Type: CODE_CODE
		'*  PropertyType: Code
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ShipCustomerClassCode As CodePropertyInfo = New CodePropertyInfo()
		' Ship customer class, required and searchable, using the same CUS CUSTOMER_CLASS lookup
		' as the bill side.
		With newpi_ShipCustomerClassCode
			.LookupType = Core.LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"
			.Name = "ShipCustomerClassCode"
			.ColumnName = "SHIP_CUSTOMER_CLASS_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Customer Class"
			.IsValueType = true
			.IsRequired = true
			.IsAvailableForAdvancedSearch = true
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "CUS", false))
			.Parameters.Add(New CodeParameter("Type", "CUSTOMER_CLASS", false))
		End With
        s.Add(newpi_ShipCustomerClassCode)
		'***************************************************
		'*  ShipCustomerStatusCode
		'*  Type: CODE_CODE
		'*  PropertyType: Code
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ShipCustomerStatusCode As CodePropertyInfo = New CodePropertyInfo()
		' Ship customer status, required, from CUS CUSTOMER_STATUS; last of the code lookups.
		With newpi_ShipCustomerStatusCode
			.LookupType = Core.LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"
			.Name = "ShipCustomerStatusCode"
			.ColumnName = "SHIP_CUSTOMER_STATUS_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Customer Status"
			.IsValueType = true
			.IsRequired = true
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "CUS", false))
			.Parameters.Add(New CodeParameter("Type", "CUSTOMER_STATUS", false))
		End With
        s.Add(newpi_ShipCustomerStatusCode)
        '***************************************************
        '*  ActualOrderBalance
        '*  Type: ACTUAL_AMOUNT
        '*  PropertyType: Value
        '*  ApiProperty: True
        '***************************************************
        Dim newpi_ActualOrderBalance As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
        ' First of the entries with no ColumnName or TypeRef. They describe values held on the
        ' OrderMaster object that this schema does not tie to an ORDER_MASTER column.
        ' ActualOrderBalance starts at 0 through DefaultValue.
        With newpi_ActualOrderBalance
            .Name = "ActualOrderBalance"
            .Type = GetType(Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Actual Order Balance"
            .IsValueType = true
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
        End With
        s.Add(newpi_ActualOrderBalance)
		'***************************************************
		'*  ActualOrderWriteoffAmount
		'*  Type: ACTUAL_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ActualOrderWriteoffAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' The actual write-off amount sets no DefaultValue, while its Actual* neighbours start at
		' 0.
		With newpi_ActualOrderWriteoffAmount
			.Name = "ActualOrderWriteoffAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Actual Order Write-off Amount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_ActualOrderWriteoffAmount)
		'***************************************************
		'*  ActualTotalAdjustmentAmount
		'*  Type: ACTUAL_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ActualTotalAdjustmentAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Actual adjustment total, Decimal with DefaultValue 0.
		With newpi_ActualTotalAdjustmentAmount
			.Name = "ActualTotalAdjustmentAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Actual Total AdjustmentAmount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
		End With
        s.Add(newpi_ActualTotalAdjustmentAmount)
		'***************************************************
		'*  ActualTotalAgencyDiscountAmount
		'*  Type: ACTUAL_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ActualTotalAgencyDiscountAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Actual agency discount total, DefaultValue 0.
		With newpi_ActualTotalAgencyDiscountAmount
			.Name = "ActualTotalAgencyDiscountAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Actual Total Agency DiscountAmount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
		End With
        s.Add(newpi_ActualTotalAgencyDiscountAmount)
		'***************************************************
		'*  ActualTotalCouponAmount
		'*  Type: ACTUAL_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ActualTotalCouponAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Actual coupon total, DefaultValue 0.
		With newpi_ActualTotalCouponAmount
			.Name = "ActualTotalCouponAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Actual Total Coupon Amount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
		End With
        s.Add(newpi_ActualTotalCouponAmount)
		'***************************************************
		'*  ActualTotalDiscountAmount
		'*  Type: ACTUAL_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ActualTotalDiscountAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Actual discount total, DefaultValue 0.
		With newpi_ActualTotalDiscountAmount
			.Name = "ActualTotalDiscountAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Actual Total Discount Amount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
		End With
        s.Add(newpi_ActualTotalDiscountAmount)
		'***************************************************
		'*  ActualTotalOrderAmount
		'*  Type: ACTUAL_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ActualTotalOrderAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Actual order total, DefaultValue 0, captioned "Actual Order Total".
		With newpi_ActualTotalOrderAmount
			.Name = "ActualTotalOrderAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Actual Order Total"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
		End With
        s.Add(newpi_ActualTotalOrderAmount)
		'***************************************************
		'*  ActualTotalOrderPaid
		'*  Type: ACTUAL_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ActualTotalOrderPaid As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Actual amount paid, DefaultValue 0.
		With newpi_ActualTotalOrderPaid
			.Name = "ActualTotalOrderPaid"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Actual Total Order Paid"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
		End With
        s.Add(newpi_ActualTotalOrderPaid)
		'***************************************************
		'*  ActualTotalPriceAmount
		'*  Type: ACTUAL_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ActualTotalPriceAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Actual price total, DefaultValue 0.
		With newpi_ActualTotalPriceAmount
			.Name = "ActualTotalPriceAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Actual Total Price Amount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
		End With
        s.Add(newpi_ActualTotalPriceAmount)
		'***************************************************
		'*  ActualTotalProductAmount
		'*  Type: ACTUAL_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ActualTotalProductAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Actual product total, DefaultValue 0.
		With newpi_ActualTotalProductAmount
			.Name = "ActualTotalProductAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Actual Total ProductAmount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
		End With
        s.Add(newpi_ActualTotalProductAmount)
		'***************************************************
		'*  ActualTotalRefundAmount
		'*  Type: ACTUAL_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ActualTotalRefundAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Actual refund total, DefaultValue 0, with no Caption set.
		With newpi_ActualTotalRefundAmount
			.Name = "ActualTotalRefundAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
		End With
        s.Add(newpi_ActualTotalRefundAmount)
		'***************************************************
		'*  ActualTotalShippingAmount
		'*  Type: ACTUAL_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ActualTotalShippingAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Actual shipping total, DefaultValue 0.
		With newpi_ActualTotalShippingAmount
			.Name = "ActualTotalShippingAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Actual Total Shipping Amount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
		End With
        s.Add(newpi_ActualTotalShippingAmount)
		'***************************************************
		'*  ActualTotalTaxAmount
		'*  Type: ACTUAL_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ActualTotalTaxAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Actual tax total, DefaultValue 0; last of the Actual* amounts.
		With newpi_ActualTotalTaxAmount
			.Name = "ActualTotalTaxAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Actual Total Tax Amount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
		End With
        s.Add(newpi_ActualTotalTaxAmount)
		'***************************************************
		'*  AmountDisplayMode
		'*  Type: CurrencyToDisplay
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_AmountDisplayMode As ObjectValuePropertyInfo = New ObjectValuePropertyInfo()
		' Enum-typed value of TIMSS.Enumerations.OrderInfo.CurrencyToDisplay held in an
		' ObjectValuePropertyInfo, the class this schema also uses for the list-typed
		' LinesToBeCancelled.
		With newpi_AmountDisplayMode
			.Name = "AmountDisplayMode"
			.Type = GetType(TIMSS.Enumerations.OrderInfo.CurrencyToDisplay)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Amount Display Mode"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_AmountDisplayMode)
        '***************************************************
		'*  BaseCurrency
		'*  Type: String
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BaseCurrency As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Base currency code, one of three base-currency values alongside its precision and
		' symbol. InvoiceCurrencyPrecision and InvoiceCurrencySymbol further down are the invoice
		' counterparts.
		With newpi_BaseCurrency
			.Name = "BaseCurrency"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Base Currency"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_BaseCurrency)
		'***************************************************
		'*  BaseCurrencyPrecision
		'*  Type: Integer
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BaseCurrencyPrecision As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
		' Precision held as a plain Integer with no range set.
		With newpi_BaseCurrencyPrecision
			.Name = "BaseCurrencyPrecision"
			.Type = GetType(Integer)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Base Currency Precision"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_BaseCurrencyPrecision)
		'***************************************************
		'*  BaseCurrencySymbol
		'*  Type: String
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BaseCurrencySymbol As StringValuePropertyInfo = New StringValuePropertyInfo()
		With newpi_BaseCurrencySymbol
			.Name = "BaseCurrencySymbol"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Base Currency Symbol"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_BaseCurrencySymbol)
		'***************************************************
		'*  BaseOrderBalance
		'*  Type: BASE_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BaseOrderBalance As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' The Base* amounts mirror the Actual* ones by name, but none of them sets a DefaultValue.
		With newpi_BaseOrderBalance
			.Name = "BaseOrderBalance"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Base Order Balance"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_BaseOrderBalance)
		'***************************************************
		'*  BaseOrderWriteoffAmount
		'*  Type: BASE_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BaseOrderWriteoffAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Base write-off amount, Decimal, no default.
		With newpi_BaseOrderWriteoffAmount
			.Name = "BaseOrderWriteoffAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Base Order Write-off Amount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_BaseOrderWriteoffAmount)
		'***************************************************
		'*  BaseTotalAdjustmentAmount
		'*  Type: BASE_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BaseTotalAdjustmentAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Base adjustment total, no default.
		With newpi_BaseTotalAdjustmentAmount
			.Name = "BaseTotalAdjustmentAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Base Total Adjustment Amount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_BaseTotalAdjustmentAmount)
		'***************************************************
		'*  BaseTotalCouponAmount
		'*  Type: BASE_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BaseTotalCouponAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		With newpi_BaseTotalCouponAmount
			.Name = "BaseTotalCouponAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Base Total Coupon Amount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_BaseTotalCouponAmount)
		'***************************************************
		'*  BaseTotalDiscountAmount
		'*  Type: BASE_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BaseTotalDiscountAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Base discount total, no default.
		With newpi_BaseTotalDiscountAmount
			.Name = "BaseTotalDiscountAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Base Total Discount Amount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_BaseTotalDiscountAmount)
		'***************************************************
		'*  BaseTotalOrderAmount
		'*  Type: BASE_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BaseTotalOrderAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Base order total, captioned "Base Order Total".
		With newpi_BaseTotalOrderAmount
			.Name = "BaseTotalOrderAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Base Order Total"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_BaseTotalOrderAmount)
		'***************************************************
		'*  BaseTotalOrderPaid
		'*  Type: BASE_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BaseTotalOrderPaid As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		With newpi_BaseTotalOrderPaid
			.Name = "BaseTotalOrderPaid"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Base Total Order Paid"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_BaseTotalOrderPaid)
		'***************************************************
		'*  BaseTotalProductAmount
		'*  Type: BASE_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BaseTotalProductAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		With newpi_BaseTotalProductAmount
			.Name = "BaseTotalProductAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Base Total Product Amount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_BaseTotalProductAmount)
		'***************************************************
		'*  BaseTotalRefundAmount
		'*  Type: BASE_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BaseTotalRefundAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Base refund total, with no Caption set, like its Actual* counterpart.
		With newpi_BaseTotalRefundAmount
			.Name = "BaseTotalRefundAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_BaseTotalRefundAmount)
		'***************************************************
		'*  BaseTotalShippingAmount
		'*  Type: BASE_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BaseTotalShippingAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		With newpi_BaseTotalShippingAmount
			.Name = "BaseTotalShippingAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Base Total Shipping Amount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_BaseTotalShippingAmount)
		'***************************************************
		'*  BaseTotalTaxAmount
		'*  Type: BASE_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BaseTotalTaxAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Base tax total; last of the Base* amounts.
		With newpi_BaseTotalTaxAmount
			.Name = "BaseTotalTaxAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Base Total Tax Amount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_BaseTotalTaxAmount)
		'***************************************************
		'*  CanApplyFreeManualShipping
		'*  Type: Boolean
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_CanApplyFreeManualShipping As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		' From here the Boolean entries are object-level flags with no column. Most set no
		' DefaultValue, and the few that do are noted where they appear.
		With newpi_CanApplyFreeManualShipping
			.Name = "CanApplyFreeManualShipping"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Can Apply Free Manual Shipping"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_CanApplyFreeManualShipping)
		'***************************************************
		'*  CouponFreeShippingId
		'*  Type: String
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_CouponFreeShippingId As StringValuePropertyInfo = New StringValuePropertyInfo()
		With newpi_CouponFreeShippingId
			.Name = "CouponFreeShippingId"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Coupon Free Shipping Id"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_CouponFreeShippingId)
		'***************************************************
		'*  CurrentActualOrderBalance
		'*  Type: ACTUAL_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_CurrentActualOrderBalance As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Current actual and base balances below are separate from ActualOrderBalance and
		' BaseOrderBalance, and neither sets a Caption or a default.
		With newpi_CurrentActualOrderBalance
			.Name = "CurrentActualOrderBalance"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_CurrentActualOrderBalance)
		'***************************************************
		'*  CurrentBaseOrderBalance
		'*  Type: BASE_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_CurrentBaseOrderBalance As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		With newpi_CurrentBaseOrderBalance
			.Name = "CurrentBaseOrderBalance"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_CurrentBaseOrderBalance)
		'***************************************************
		'*  DeferredAmount
		'*  Type: ACTUAL_AMOUNT
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_DeferredAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		' Deferred amount as a Decimal with no default.
		With newpi_DeferredAmount
			.Name = "DeferredAmount"
			.Type = GetType(Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Deferred Amount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_DeferredAmount)
		'***************************************************
		'*  IgnoreRefetchOfDiscount
		'*  Type: Boolean
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_IgnoreRefetchOfDiscount As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		With newpi_IgnoreRefetchOfDiscount
			.Name = "IgnoreRefetchOfDiscount"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Ignore Refetch of Discount"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_IgnoreRefetchOfDiscount)
		'***************************************************
		'*  InvoiceCurrencyPrecision
		'*  Type: Integer
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_InvoiceCurrencyPrecision As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
		' Invoice currency precision as an Integer with no range.
		With newpi_InvoiceCurrencyPrecision
			.Name = "InvoiceCurrencyPrecision"
			.Type = GetType(Integer)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Invoice Currency Precision"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_InvoiceCurrencyPrecision)
		'***************************************************
		'*  InvoiceCurrencySymbol
		'*  Type: String
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_InvoiceCurrencySymbol As StringValuePropertyInfo = New StringValuePropertyInfo()
		With newpi_InvoiceCurrencySymbol
			.Name = "InvoiceCurrencySymbol"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Invoice Currency Symbol"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_InvoiceCurrencySymbol)
		'***************************************************
		'*  IsCancellingOrder
		'*  Type: Boolean
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_IsCancellingOrder As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		' IsCancellingOrder sets no Caption. Its counterpart list of line numbers is
		' LinesToBeCancelled below.
		With newpi_IsCancellingOrder
			.Name = "IsCancellingOrder"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_IsCancellingOrder)
		'***************************************************
		'*  IsDomesticAddress
		'*  Type: Boolean
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_IsDomesticAddress As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		With newpi_IsDomesticAddress
			.Name = "IsDomesticAddress"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Is Domestic Address"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_IsDomesticAddress)
		'***************************************************
		'*  IsOrderCurrencyLocked
		'*  Type: Boolean
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_IsOrderCurrencyLocked As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		With newpi_IsOrderCurrencyLocked
			.Name = "IsOrderCurrencyLocked"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Is Order Currency Locked"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_IsOrderCurrencyLocked)
		'***************************************************
		'*  IsOrderEligibleForFreeShipping
		'*  Type: Boolean
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_IsOrderEligibleForFreeShipping As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		With newpi_IsOrderEligibleForFreeShipping
			.Name = "IsOrderEligibleForFreeShipping"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Is Order Eligible For Free Shipping "
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_IsOrderEligibleForFreeShipping)
		'***************************************************
		'*  IsOrderMasterChange
		'*  Type: Boolean
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_IsOrderMasterChange As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		' DefaultValue False.
		With newpi_IsOrderMasterChange
			.Name = "IsOrderMasterChange"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Is Order Master Change"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = false
		End With
        s.Add(newpi_IsOrderMasterChange)
		'***************************************************
		'*  IsRecomputeFromReturn
		'*  Type: Boolean
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_IsRecomputeFromReturn As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		With newpi_IsRecomputeFromReturn
			.Name = "IsRecomputeFromReturn"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Is Recompute From Return"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_IsRecomputeFromReturn)
		'***************************************************
		'*  IsRenewProformaOrders
		'*  Type: Boolean
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_IsRenewProformaOrders As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		With newpi_IsRenewProformaOrders
			.Name = "IsRenewProformaOrders"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "IsRenewProformaOrders"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_IsRenewProformaOrders)
		'***************************************************
		'*  IsReturnToInventory
		'*  Type: Boolean
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_IsReturnToInventory As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		' The only Boolean in the schema whose DefaultValue is True.
		With newpi_IsReturnToInventory
			.Name = "IsReturnToInventory"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Is Return To Inventory"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = true
		End With
        s.Add(newpi_IsReturnToInventory)
		'***************************************************
		'*  IsValidating
		'*  Type: Boolean
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_IsValidating As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		' IsValidating sets neither Caption nor DefaultValue.
		With newpi_IsValidating
			.Name = "IsValidating"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_IsValidating)
		'***************************************************
		'*  LineLevelShipMasterCustomerId
		'*  Type: String
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_LineLevelShipMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
		' Line-level ship-to master ID as a plain string, with no length limit and none of the
		' CUSTOMER_ID_LENGTH handling of the column-backed customer IDs.
		With newpi_LineLevelShipMasterCustomerId
			.Name = "LineLevelShipMasterCustomerId"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_LineLevelShipMasterCustomerId)
		'***************************************************
		'*  LinesToBeCancelled
		'*  Type: List(Of Integer)
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_LinesToBeCancelled As ObjectValuePropertyInfo = New ObjectValuePropertyInfo()
		' A List(Of Integer) held in an ObjectValuePropertyInfo. IsValueType is True even though
		' List is a .NET reference type. In this schema the flag separates value entries from
		' relationship lists, which set it False, rather than following .NET value types.
		With newpi_LinesToBeCancelled
			.Name = "LinesToBeCancelled"
			.Type = GetType(System.Collections.Generic.List(Of Integer))
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Lines Being Cancelled"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_LinesToBeCancelled)
		'***************************************************
		'*  MarketCodeFreeShippingId
		'*  Type: String
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_MarketCodeFreeShippingId As StringValuePropertyInfo = New StringValuePropertyInfo()
		With newpi_MarketCodeFreeShippingId
			.Name = "MarketCodeFreeShippingId"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Market Code Free ShippingId"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_MarketCodeFreeShippingId)
		'***************************************************
		'*  OrderCalculationsRequired
		'*  Type: Boolean
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_OrderCalculationsRequired As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		' DefaultValue False.
		With newpi_OrderCalculationsRequired
			.Name = "OrderCalculationsRequired"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "OrderCalculationsRequired"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = false
		End With
        s.Add(newpi_OrderCalculationsRequired)
		'***************************************************
		'*  OrderQualifiedFreeShippingId
		'*  Type: String
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_OrderQualifiedFreeShippingId As StringValuePropertyInfo = New StringValuePropertyInfo()
		With newpi_OrderQualifiedFreeShippingId
			.Name = "OrderQualifiedFreeShippingId"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Order Qualified Free Shipping Id"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_OrderQualifiedFreeShippingId)
		'***************************************************
		'*  OverrideTransactionDateWithSaleDate
		'*  Type: Boolean
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_OverrideTransactionDateWithSaleDate As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		' Boolean override flag with no default.
		With newpi_OverrideTransactionDateWithSaleDate
			.Name = "OverrideTransactionDateWithSaleDate"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Override Transaction Date with Sale Date"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_OverrideTransactionDateWithSaleDate)
		'***************************************************
		'*  ProductQualifiedRateStructure
		'*  Type: String
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ProductQualifiedRateStructure As StringValuePropertyInfo = New StringValuePropertyInfo()
		' ProductQualifiedRateStructure, QualifiedRateStructure and
		' RateStucturePriorToProductQualification are separate plain strings. None of them is
		' wired to the RateStructureListLookup that the RateStructure code entry uses.
		With newpi_ProductQualifiedRateStructure
			.Name = "ProductQualifiedRateStructure"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "ProductQualifiedRateStructure"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_ProductQualifiedRateStructure)
		'***************************************************
		'*  QualifiedRateStructure
		'*  Type: String
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_QualifiedRateStructure As StringValuePropertyInfo = New StringValuePropertyInfo()
		With newpi_QualifiedRateStructure
			.Name = "QualifiedRateStructure"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Qualified Rate Structure"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_QualifiedRateStructure)
		'***************************************************
		'*  RateStucturePriorToProductQualification
		'*  Type: String
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_RateStucturePriorToProductQualification As StringValuePropertyInfo = New StringValuePropertyInfo()
		With newpi_RateStucturePriorToProductQualification
			.Name = "RateStucturePriorToProductQualification"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "RateStucturePriorToProductQualification"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_RateStucturePriorToProductQualification)
		'***************************************************
		'*  RefetchDiscountOnInvoicedLines
		'*  Type: Boolean
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_RefetchDiscountOnInvoicedLines As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		' Boolean with no default.
		With newpi_RefetchDiscountOnInvoicedLines
			.Name = "RefetchDiscountOnInvoicedLines"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Refetch Discount On Invoiced Lines"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_RefetchDiscountOnInvoicedLines)
		'***************************************************
		'*  ShowExpiredIssueOnRenew
		'*  Type: Boolean
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ShowExpiredIssueOnRenew As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		With newpi_ShowExpiredIssueOnRenew
			.Name = "ShowExpiredIssueOnRenew"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
        s.Add(newpi_ShowExpiredIssueOnRenew)
		'***************************************************
		'*  SupressCouponValidationMsg
		'*  Type: Boolean
		'*  PropertyType: Value
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_SupressCouponValidationMsg As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
		' DefaultValue False.
		With newpi_SupressCouponValidationMsg
			.Name = "SupressCouponValidationMsg"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "RaiseCouponValidationMsg"
			.IsValueType = true
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = false
		End With
        s.Add(newpi_SupressCouponValidationMsg)
		'***************************************************
		'*  AdvertisingAgencyCustomer
		'*  Type: Customer
		'*  PropertyType: List
		'*  ForeignType: ForeignAggregation
		'*  Namespace: CustomerInfo
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_AdvertisingAgencyCustomer As ListPropertyInfo = New ListPropertyInfo()
		' First relationship entry. List entries set IsValueType False and give the related item
		' Type and its collection as TargetCollectionInterface. Each RelationshipPair maps a
		' property here to a property on the target. The Prerequisite entries here allow 0 to 1
		' related item.
		With newpi_AdvertisingAgencyCustomer
			.Name = "AdvertisingAgencyCustomer"
			.Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "Advertising Agency Customer"
			.IsValueType = false
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
			' Two pairs are needed because a customer is matched on both master and sub ID. Each
			' pair is flagged True and carries the Copy flag.
			.Relationship.Add(New RelationshipPair("AdvertisingAgencyMasterCustomerId","MasterCustomerId",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
            .Relationship.Add(New RelationshipPair("AdvertisingAgencySubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
		End With
        s.Add(newpi_AdvertisingAgencyCustomer)
		'***************************************************
		'*  AdvertisingContract
		'*  Type: AdvertisingContract
		'*  PropertyType: List
		'*  ForeignType: ForeignAggregation
		'*  Namespace: AdvertisingInfo
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_AdvertisingContract As ListPropertyInfo = New ListPropertyInfo()
		' Contract joined from AdvertisingContractId to ContractId with a single pair.
		With newpi_AdvertisingContract
			.Name = "AdvertisingContract"
			.Type = GetType(Milerel.API.Generated.AdvertisingInfo.AdvertisingContract)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "Advertising Contract"
			.IsValueType = false
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.AdvertisingInfo.AdvertisingContracts)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
			.Relationship.Add(New RelationshipPair("AdvertisingContractId","ContractId",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
		End With
        s.Add(newpi_AdvertisingContract)
		'***************************************************
		'*  BillAddressInfo
		'*  Type: CustomerAddress
		'*  PropertyType: List
		'*  ForeignType: ForeignAggregation
		'*  Namespace: CustomerInfo
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BillAddressInfo As ListPropertyInfo = New ListPropertyInfo()
		' Bill address joined on BillAddressId alone, to CustomerAddressId.
		With newpi_BillAddressInfo
			.Name = "BillAddressInfo"
			.Type = GetType(Milerel.API.Generated.CustomerInfo.CustomerAddress)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "Bill Address info "
			.IsValueType = false
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.CustomerAddresses)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
			.Relationship.Add(New RelationshipPair("BillAddressId","CustomerAddressId",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
		End With
        s.Add(newpi_BillAddressInfo)
		'***************************************************
		'*  BillToCustomer
		'*  Type: Customer
		'*  PropertyType: List
		'*  ForeignType: ForeignAggregation
		'*  Namespace: CustomerInfo
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_BillToCustomer As ListPropertyInfo = New ListPropertyInfo()
		' Bill-to customer, matched on sub and master customer IDs with two Copy pairs, the same
		' two-part match as the other customer relationships.
		With newpi_BillToCustomer
			.Name = "BillToCustomer"
			.Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "Bill-To Customer"
			.IsValueType = false
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
			.Relationship.Add(New RelationshipPair("BillsubCustomerId","SubCustomerId",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
			.Relationship.Add(New RelationshipPair("BillMasterCustomerId","MasterCustomerId",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
		End With
        s.Add(newpi_BillToCustomer)
		'***************************************************
		'*  Details
		'*  Type: OrderDetails
		'*  PropertyType: List
		'*  ForeignType: ForeignPeer
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_Details As ListPropertyInfo = New ListPropertyInfo()
		' Details is a Cascading relationship to OrderDetails with MinOccurs and MaxOccurs both 0,
		' unlike the Prerequisite entries that cap MaxOccurs at 1. Both Type and
		' TargetCollectionInterface are the collection type here.
		With newpi_Details
			.Name = "Details"
			.Type = GetType(Milerel.API.Generated.OrderInfo.OrderDetails)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "Order Details"
			.IsValueType = false
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.OrderInfo.OrderDetails)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 0
			.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
			' Only the OrderNumber pair is flagged True. OrderDate and the two organization pairs
			' are flagged False but still carry the Copy flag to the detail properties of the same
			' names.
			.Relationship.Add(New RelationshipPair("OrderNumber","OrderNumber",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
			.Relationship.Add(New RelationshipPair("OrderDate","OrderDate",false,TIMSS.Enumerations.ValuePropogationFlags.Copy))
			.Relationship.Add(New RelationshipPair("OrganizationId","OrganizationId",false,TIMSS.Enumerations.ValuePropogationFlags.Copy))
			.Relationship.Add(New RelationshipPair("OrganizationUnitId","OrganizationUnitId",false,TIMSS.Enumerations.ValuePropogationFlags.Copy))
		End With
        s.Add(newpi_Details)
		'***************************************************
		'*  KeyCodeInfo
		'*  Type: MarketingMailMaster
		'*  PropertyType: List
		'*  ForeignType: ForeignAggregation
		'*  Namespace: MarketingInfo
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_KeyCodeInfo As ListPropertyInfo = New ListPropertyInfo()
		' The three marketing relationships each join on one code of the same name: KeyCode here,
		' then ListCode and MarketCode.
		With newpi_KeyCodeInfo
			.Name = "KeyCodeInfo"
			.Type = GetType(Milerel.API.Generated.MarketingInfo.MarketingMailMaster)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "Key Code Info"
			.IsValueType = false
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.MarketingInfo.MarketingMailMasters)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
			.Relationship.Add(New RelationshipPair("KeyCode","KeyCode",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
		End With
        s.Add(newpi_KeyCodeInfo)
		'***************************************************
		'*  ListCodeInfo
		'*  Type: MarketingListMaster
		'*  PropertyType: List
		'*  ForeignType: ForeignAggregation
		'*  Namespace: MarketingInfo
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ListCodeInfo As ListPropertyInfo = New ListPropertyInfo()
		' List code info, joined on ListCode.
		With newpi_ListCodeInfo
			.Name = "ListCodeInfo"
			.Type = GetType(Milerel.API.Generated.MarketingInfo.MarketingListMaster)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "List Code Info"
			.IsValueType = false
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.MarketingInfo.MarketingListMasters)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
			.Relationship.Add(New RelationshipPair("ListCode","ListCode",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
		End With
        s.Add(newpi_ListCodeInfo)
		'***************************************************
		'*  MarketCodeInfo
		'*  Type: MarketingMarketMaster
		'*  PropertyType: List
		'*  ForeignType: ForeignAggregation
		'*  Namespace: MarketingInfo
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_MarketCodeInfo As ListPropertyInfo = New ListPropertyInfo()
		' Market code info, joined on MarketCode.
		With newpi_MarketCodeInfo
			.Name = "MarketCodeInfo"
			.Type = GetType(Milerel.API.Generated.MarketingInfo.MarketingMarketMaster)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "Market Code Info"
			.IsValueType = false
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.MarketingInfo.MarketingMarketMasters)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
			.Relationship.Add(New RelationshipPair("MarketCode","MarketCode",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
		End With
        s.Add(newpi_MarketCodeInfo)
		'***************************************************
		'*  ShipAddressDetailInfo
		'*  Type: CustomerAddressDetail
		'*  PropertyType: List
		'*  ForeignType: ForeignAggregation
		'*  Namespace: CustomerInfo
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ShipAddressDetailInfo As ListPropertyInfo = New ListPropertyInfo()
		' The ship address detail is matched on four properties at once: master ID, sub ID,
		' address ID and address type. ShipAddressInfo below uses the address ID alone.
		With newpi_ShipAddressDetailInfo
			.Name = "ShipAddressDetailInfo"
			.Type = GetType(Milerel.API.Generated.CustomerInfo.CustomerAddressDetail)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "Ship Address Detail Info"
			.IsValueType = false
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.CustomerAddressDetails)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
			.Relationship.Add(New RelationshipPair("ShipMasterCustomerId","MasterCustomerId",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
			.Relationship.Add(New RelationshipPair("ShipSubCustomerId","SubCustomerId",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
			.Relationship.Add(New RelationshipPair("ShipAddressId","CustomerAddressId",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
			.Relationship.Add(New RelationshipPair("ShipAddressTypeCode","AddressTypeCode",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
		End With
        s.Add(newpi_ShipAddressDetailInfo)
		'***************************************************
		'*  ShipAddressInfo
		'*  Type: CustomerAddress
		'*  PropertyType: List
		'*  ForeignType: ForeignAggregation
		'*  Namespace: CustomerInfo
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ShipAddressInfo As ListPropertyInfo = New ListPropertyInfo()
		' Ship address joined on ShipAddressId to CustomerAddressId.
		With newpi_ShipAddressInfo
			.Name = "ShipAddressInfo"
			.Type = GetType(Milerel.API.Generated.CustomerInfo.CustomerAddress)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "ShipAddress"
			.IsValueType = false
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.CustomerAddresses)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
			.Relationship.Add(New RelationshipPair("ShipAddressId","CustomerAddressId",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
		End With
        s.Add(newpi_ShipAddressInfo)
		'***************************************************
		'*  ShipToCustomer
		'*  Type: Customer
		'*  PropertyType: List
		'*  ForeignType: ForeignAggregation
		'*  Namespace: CustomerInfo
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_ShipToCustomer As ListPropertyInfo = New ListPropertyInfo()
		' Ship-to customer joined on the ship sub and master IDs.
		With newpi_ShipToCustomer
			.Name = "ShipToCustomer"
			.Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "Ship-to Customer"
			.IsValueType = false
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
			.Relationship.Add(New RelationshipPair("ShipSubCustomerId","SubCustomerId",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
			.Relationship.Add(New RelationshipPair("ShipMasterCustomerId","MasterCustomerId",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
		End With
        s.Add(newpi_ShipToCustomer)
		'***************************************************
		'*  Transactions
		'*  Type: ARTransactions
		'*  PropertyType: List
		'*  ForeignType: ForeignPeer
		'*  Namespace: AccountingInfo
		'*  ApiProperty: True
		'***************************************************
		Dim newpi_Transactions As ListPropertyInfo = New ListPropertyInfo()
		' Second Cascading list, to ARTransactions, joined only on OrderNumber, with MinOccurs and
		' MaxOccurs 0 like Details.
		With newpi_Transactions
			.Name = "Transactions"
			.Type = GetType(Milerel.API.Generated.AccountingInfo.ARTransactions)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "Financial Transactions"
			.IsValueType = false
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.AccountingInfo.ARTransactions)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 0
			.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
			.Relationship.Add(New RelationshipPair("OrderNumber","OrderNumber",true,TIMSS.Enumerations.ValuePropogationFlags.Copy))
		End With
        s.Add(newpi_Transactions)
		' Registration is the last step, so only a fully built schema reaches Schemas. This method
		' does not look at what Schemas already holds before adding.
		Schemas.Add(s)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
      ''' <summary>
      ''' Returns property descriptors for the concrete API type behind OrderMaster. If that type
      ''' exposes a public static PropertyDescriptors method, its result is used; otherwise the
      ''' standard component-model properties of the type are returned.
      ''' </summary>
      Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim systemType As Type = [Global].App.GetAPITypeForInterface(GetType(OrderMaster))
        ' FlattenHierarchy lets a static method declared on a base of the concrete type be found.
        ' GetMethod by name alone throws AmbiguousMatchException when several public static
        ' overloads share the name.
        Dim mi As Reflection.MethodInfo = systemType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
        If (mi Is Nothing) Then
            ' Fallback: TypeDescriptor reads the type's public properties through the component
            ' model.
            Return TypeDescriptor.GetProperties(systemType)
        Else
            ' The method is static, so Invoke gets Nothing as its target, and it passes no
            ' arguments, so the method found must take none. The result must be a
            ' PropertyDescriptorCollection or the CType conversion throws.
            Return CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function
	Public Overridable Function CreateNewOrder(masterCustomerId As String, subCustomerId As Integer, billMasterCustomerId As String, billSubCustomerId As Integer, application As String) As OrderMaster
		Throw New System.NotImplementedException(" CreateNewOrder is not implemeted in the generated layer.  Please use the base layer method.")
	End Function
	Public Overridable Function CreateNewOrder() As OrderMaster
		Throw New System.NotImplementedException(" CreateNewOrder is not implemeted in the generated layer.  Please use the base layer method.")
	End Function
End Class
End Namespace
