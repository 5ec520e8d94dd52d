' Holds a typed collection of customer alias records on top of BusinessObjectCollection, with each
' item mapped to a row of the CUS_ALIAS table. InitializeClass records the interface types and
' looks up their concrete API types through [Global].App. InitializeSchema then describes every
' column, key and relationship in a Schema that the base class works from. Fill builds a
' three-column key filter before loading, while Find and FindAll apply a predicate to the result
' of Expand. The typed wrappers cast base results to CustomerAlias or CustomerAliases, so they
' throw InvalidCastException if the base returns any other type.
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo
<System.Serializable(), System.ComponentModel.Description("CustomerAliases"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> _
Public Class CustomerAliases
    Inherits BusinessObjectCollection

	''' <summary>
	''' One shared logger serves every instance and writes the entry, exit and call traces below.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
  
  Public Sub New ()
    MyBase.New()
  End Sub
  
  
  Public Sub New (ByVal UserId as String, ByVal OrgId as String, ByVal OrgUnitId as String)
    MyBase.New(UserId, OrgId, OrgUnitId)
  End Sub
  
  Public Sub New (ByVal Name as String, ByVal ParentObject as BusinessObject)
    MyBase.New(Name, ParentObject)
  End Sub
  
  ''' <summary>
  ''' Deserialization constructor that goes with the Serializable attribute; it hands the stored
  ''' state to the base unchanged.
  ''' </summary>
  Public Sub New (ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    MyBase.New(info, context)
  End Sub
  
  Protected Overrides Sub InitializeClass()
	_logger.Debug("Entering InitializeClass()")

    ' A name passed in through the (Name, ParentObject) constructor is kept, and the default
    ' applies only when the name is empty.
    If Me.Name.Length = 0 Then
      Me.Name = "CustomerAliases"
    End If
    Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
    ' InitializeSchema falls back to _List.FullName for the schema name, so _List has to be set
    ' before that method uses it.
    _List = GetType(CustomerAliases)
    ' _List and _Item keep the interface types, and _ListType and _ItemType hold whatever concrete
    ' types the application registers for them.
    _ListType = [Global].App.GetAPITypeForInterface(_List)
    _Item = GetType(CustomerAlias)
    _ItemType = [Global].App.GetAPITypeForInterface(_Item)
	_logger.Debug("Exiting InitializeClass()")
  End Sub
    
    ''' <summary>
    ''' Shadows the untyped base indexer. An index outside 0 to Count - 1, for example -1 or Count
    ''' itself, returns Nothing instead of throwing.
    ''' </summary>
    Default Shadows Public ReadOnly Property Item(ByVal nIndex As Integer) As CustomerAlias
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), CustomerAlias)
            Else
                Return Nothing
            End If
        End Get
    End Property
    'Generated interface
    Public Shadows Function Find(ByVal Match As Predicate(Of CustomerAlias)) As CustomerAlias
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerAlias))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' The search runs over the collection that Expand returns, not only the items already held
        ' in Me. FirstOrDefault yields Nothing when no item matches.
        Dim tmpBOC As CustomerAliases = Me.Expand
        Return tmpBOC.Select(Function(obj) CType(obj, CustomerAlias)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function
    Public Shadows Function FindAll(ByVal Match As Predicate(Of CustomerAlias)) As List(Of CustomerAlias)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerAlias))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        Dim tmpBOC As CustomerAliases = Me.Expand
        ' Returns a new List that is empty when nothing matches; adding to or removing from it
        ' does not change this collection.
        Return tmpBOC.Select(Function(obj) CType(obj, CustomerAlias)).Where(Function(obj) Match(obj)).ToList()
    End Function
    Public Overloads Function Expand() As CustomerAliases
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
        ' Each Expand overload only forwards to the base and casts the result back to this
        ' collection type.
        Return CType(MyBase.Expand(),CustomerAliases)
    End Function
        
    Public Overloads Function Expand(ByVal newFilter As Filter) As CustomerAliases
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter),CustomerAliases)
    End Function
        
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerAliases
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag is passed to the base untouched.
        Return CType(MyBase.Expand(newFilter, append),CustomerAliases)
    End Function
    
    Public Overridable Overloads Sub Fill(ByVal MasterCustomerId as String,ByVal SubCustomerId as Integer,ByVal CustomerAliasSeq as Integer)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal CustomerAliasSeq As Integer)")
        ' The filter is reset first and the parameterless Fill runs only after all three values
        ' are added. The filter names match the key properties at KeyPosition 1 to 3 in
        ' InitializeSchema, so the load is limited by this key.
        Me.Filter.Reset()
        Me.Filter.Add("MasterCustomerId", MasterCustomerId)
        Me.Filter.Add("SubCustomerId", SubCustomerId)
        Me.Filter.Add("CustomerAliasSeq", CustomerAliasSeq)
        Fill()
    End Sub
    
    Overridable Overloads Function Add(ByVal Item As CustomerAlias) As Integer
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerAlias)")
        MyBase.Add(Item)
        ' The result is Count - 1 after the add, so a collection holding three items returns 3.
        ' That is the new item's index only if the base appends it at the end.
        Return Me.Count - 1
    End Function
    
    Public Overridable Overloads Function Add() As CustomerAlias
		_logger.Debug(Me.BusinessContext, "Executing Add()")
        ' The base creates the new item, and this wrapper casts it to CustomerAlias.
        Return CType(MyBase.Add(),CustomerAlias)
    End Function
    
    Overridable Overloads Sub Remove(ByVal Item As CustomerAlias)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerAlias)")
        MyBase.Remove(Item)
    End Sub
    
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
        Dim schema As New Schema()
        ' An empty or Nothing argument falls back to the default name, and the same holds for the
        ' caption below.
        If Not String.IsNullOrEmpty(strFullName) Then
          schema.Name = strFullName
       Else
          schema.Name = _List.FullName
       End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
          schema.ItemCaption = strItemCaption
       Else
          schema.ItemCaption = "Customer Alias"
       End If
        schema.TableName = "CUS_ALIAS"
        schema.UsePrimarySearchGroup = True
        schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

  Dim _MasterCustomerId As New StringValuePropertyInfo 
    'Mapping 
    With _MasterCustomerId
      .Name = "MasterCustomerId"
      .ColumnName = "MASTER_CUSTOMER_ID"
      .Type = GetType(String)
      .PropertyType = PropertyTypeEnum.Value
      .Caption = "Customer ID"
    .IsValueType = True
    .IsRequired = true
      ' MasterCustomerId, SubCustomerId and CustomerAliasSeq together form the compound key, in
      ' positions 1, 2 and 3.
      .KeyPosition = 1
      .IsNumberGeneratedUpfront = False
        .Unicode = False
      .TypeRef = "CUSTOMER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' The length comes from the cached CUS application parameter CUSTOMER_ID_LENGTH each time
      ' the schema is built. CInt throws if that value is not numeric.
      .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(new BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
    End With
    schema.Add(_MasterCustomerId)

  Dim _SubCustomerId As New IntegerValuePropertyInfo 
    'Mapping 
    With _SubCustomerId
      .Name = "SubCustomerId"
      .ColumnName = "SUB_CUSTOMER_ID"
      .Type = GetType(Integer)
      .PropertyType = PropertyTypeEnum.Value
      .Caption = "Sub ID"
    .IsValueType = True
    .IsRequired = true
      .KeyPosition = 2
      .IsNumberGeneratedUpfront = False
        .Unicode = False
      .TypeRef = "SUB_SEQUENCE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		'Validation
      .MinValue = 0 
      ' Sub IDs are limited to 0 to 999.
      .MaxValue = 999
    End With
    schema.Add(_SubCustomerId)

  Dim _CustomerAliasSeq As New IntegerValuePropertyInfo 
    'Mapping 
    With _CustomerAliasSeq
      .Name = "CustomerAliasSeq"
      .ColumnName = "CUS_ALIAS_SEQ"
      .Type = GetType(Integer)
      .PropertyType = PropertyTypeEnum.Value
      .Caption = "Alias Sequence"
    .IsValueType = True
    .IsRequired = true
      .KeyPosition = 3
      .IsNumberGeneratedUpfront = False
        .Unicode = False
      .TypeRef = "SUB_SEQUENCE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		'Validation
      .MinValue = -999
      .MaxValue = 999
    End With
    schema.Add(_CustomerAliasSeq)

  Dim _SearchName As New StringValuePropertyInfo 
    'Mapping 
    With _SearchName
      .Name = "SearchName"
      .ColumnName = "SEARCH_NAME"
      .Type = GetType(String)
      .PropertyType = PropertyTypeEnum.Value
      .Caption = "Search Name"
    .IsValueType = True
    .IsRequired = true
      ' SearchName and AliasCode are the only properties here marked for advanced search.
      .IsAvailableforAdvancedSearch = True
      .IsNumberGeneratedUpfront = False
        .Unicode = False
      .TypeRef = "FULL_NAME"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 80
    End With
    schema.Add(_SearchName)

  Dim _AddedBy As New StringValuePropertyInfo 
    'Mapping 
    With _AddedBy
      .Name = "AddedBy"
      .ColumnName = "ADDOPER"
      .Type = GetType(String)
      .PropertyType = PropertyTypeEnum.Value
      .Caption = "Added by"
    .IsValueType = True
    ' AddedBy is required, while AddedOn, ChangedBy and ChangedOn are not.
    .IsRequired = true
      .IsNumberGeneratedUpfront = False
        .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 20
    End With
    schema.Add(_AddedBy)

  Dim _AddedOn As New DateValuePropertyInfo 
    'Mapping 
    With _AddedOn
      .Name = "AddedOn"
      .ColumnName = "ADDDATE"
      .Type = GetType(DateTime)
      .PropertyType = PropertyTypeEnum.Value
      .Caption = "Added on"
    .IsValueType = True
      .IsNumberGeneratedUpfront = False
        .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    schema.Add(_AddedOn)

  Dim _ChangedBy As New StringValuePropertyInfo 
    'Mapping 
    With _ChangedBy
      .Name = "ChangedBy"
      .ColumnName = "MODOPER"
      .Type = GetType(String)
      .PropertyType = PropertyTypeEnum.Value
      .Caption = "Modified by"
    .IsValueType = True
      .IsNumberGeneratedUpfront = False
        .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 20
    End With
    schema.Add(_ChangedBy)

  Dim _ChangedOn As New DateValuePropertyInfo 
    'Mapping 
    With _ChangedOn
      .Name = "ChangedOn"
      .ColumnName = "MODDATE"
      .Type = GetType(DateTime)
      .PropertyType = PropertyTypeEnum.Value
      .Caption = "Modified on"
    .IsValueType = True
      .IsNumberGeneratedUpfront = False
        .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    schema.Add(_ChangedOn)

  Dim _ConcurrencyId As New LongValuePropertyInfo 
    'Mapping 
    With _ConcurrencyId
      .Name = "ConcurrencyId"
      .ColumnName = "CONCURRENCY_ID"
      .Type = GetType(Long)
      .PropertyType = PropertyTypeEnum.Value
      .Caption = "Concurrency ID"
    .IsValueType = True
      .IsNumberGeneratedUpfront = False
        .Unicode = False
      .TypeRef = "CONCURRENCY_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		'Validation
      .MinValue = 0
      ' The upper bound of twelve nines is larger than the Integer range, which is why this
      ' property is a Long.
      .MaxValue = 999999999999
    End With
    schema.Add(_ConcurrencyId)

  Dim _AliasCode As New CodePropertyInfo 
    'Mapping 
    With _AliasCode
      ' Alias codes are checked against the application code lookup, restricted by the Subsystem
      ' CUS and Type ALIAS parameters below.
      .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
      .LookupName = "AppCodeLookup"
      .Name = "AliasCode"
      .ColumnName = "ALIAS_CODE"
      .Type = GetType(String)
      .PropertyType = PropertyTypeEnum.Code
      .Caption = "Alias"
    .IsValueType = True
      .IsAvailableforAdvancedSearch = True
        .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		'Dependencies 
		  .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
		  .Parameters.Add(New CodeParameter("Type", "ALIAS", False))

    End With
    schema.Add(_AliasCode)

  ' Links each alias to its Customer by matching both SubCustomerId and MasterCustomerId.
  ' MinOccurs 0 and MaxOccurs 1 allow zero or one related customer.
  Dim _Customer As new ListPropertyInfo
    'Mapping 
    With _Customer
      .Name = "Customer"
      .Type = GetType(Customer)
      .PropertyType = PropertyTypeEnum.List
      .Caption = "Customer"
    .IsValueType = False
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		'Dependencies 
		  .Relationship.TargetCollectionInterface = GetType(Customers)
		  .Relationship.MinOccurs = 0
		  .Relationship.MaxOccurs = 1
		  .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
		  .Relationship.Add(new RelationshipPair("SubCustomerId", "SubCustomerId", True))
		  .Relationship.Add(new RelationshipPair("MasterCustomerId", "MasterCustomerId", True))

    End With
    schema.Add(_Customer)

        ' The schema is registered only after all of its properties have been added.
        Me.Schemas.Add(schema)
		_logger.Debug("Exiting InitializeSchema")
    End Sub

#Region "IFwMetadata"

	''' <summary>
	''' Resolves the concrete item type and calls its public static PropertyDescriptors method,
	''' inherited ones included, through reflection. If no such method exists, it falls back to
	''' TypeDescriptor.GetProperties. Invoke passes no arguments, so the method it finds must take
	''' none.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim tmpType As Type = _
			[Global].App.GetAPITypeForInterface(GetType(CustomerAlias))
		Dim tmpMethod As Reflection.MethodInfo = tmpType.GetMethod("PropertyDescriptors", _
				System.Reflection.BindingFlags.Static Or _
				System.Reflection.BindingFlags.Public Or _
				System.Reflection.BindingFlags.FlattenHierarchy)
		If tmpMethod IsNot Nothing Then
			Return DirectCast(tmpMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		Else
			Return System.ComponentModel.TypeDescriptor.GetProperties(tmpType)
		End If
	End Function
#End Region
    
End Class
End Namespace
