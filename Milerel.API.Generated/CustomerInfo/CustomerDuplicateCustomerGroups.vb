' Defines a typed collection of duplicate customer group records stored in table
' CUS_DUP_CUST_GROUP, built on BusinessObjectCollection. InitializeClass records the list and item
' types and resolves their API types, and InitializeSchema then uses the list type's full name as
' the default schema name while describing each column and the child Details list. Fill by group
' id resets the shared Filter, adds one key condition and loads through the base Fill. Find and
' FindAll search the collection returned by Expand. The indexer, Add, Remove and the Expand
' overloads wrap base members so callers get CustomerDuplicateCustomerGroup types without casting.
Imports System.Reflection
Imports PropertyInfo = Milerel.API.Core.PropertyInfo
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace CustomerInfo
	<Serializable()>
	<ComponentModel.Description("CustomerDuplicateCustomerGroups")>
	<ComponentModel.Bindable(True)>
	<ComponentModel.ListBindable(True)>
	Public Class CustomerDuplicateCustomerGroups
		Inherits BusinessObjectCollection
		 
		''' <summary>
		''' One logger is shared by all instances. Its Debug calls mark entry to and exit from each
		''' member, and most of them pass the BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
       
		Public Sub New()
			MyBase.New()
		End Sub
		
		''' <summary>
		''' Passes the user, organization and organization unit identifiers unchanged to the base
		''' constructor.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
   			MyBase.New(UserId,OrgId,OrgUnitId)
		End Sub
		
		''' <summary>
		''' Creates a named collection under a parent business object, such as the child list of a
		''' record.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
		
		''' <summary>
		''' Forwards deserialization state to the base constructor of the same shape, which the
		''' Serializable attribute on the class relies on.
		''' </summary>
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
        	MyBase.New(info, context)
        End Sub


		''' <summary>
		''' Keeps any Name that is already set and falls back to the class name only when Name is
		''' empty.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			If Me.Name.Length = 0 Then
				Me.Name = "CustomerDuplicateCustomerGroups"
			End If
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
			' _List and _Item hold the declared collection and item types. _ListType and _ItemType
			' hold whatever types GetAPITypeForInterface maps them to. InitializeSchema reads
			' _List.FullName, so these fields must be set before the schema is built.
			_List = GetType(Global.Milerel.API.Generated.CustomerInfo.CustomerDuplicateCustomerGroups)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(Global.Milerel.API.Generated.CustomerInfo.CustomerDuplicateCustomerGroup)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)

			_logger.Debug("Exiting InitializeClass()")
		End Sub
		
		#Region " Child Access "

    	''' <summary>
    	''' An index out of range gives Nothing rather than an exception. For example, with Count =
    	''' 3, indexes 3 and -1 both return Nothing, and index 2 returns the third item cast to the
    	''' typed item.
    	''' </summary>
    	Default Public Shadows ReadOnly Property Item(nIndex As Integer) As CustomerDuplicateCustomerGroup
            Get
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    Return DirectCast(MyBase.Item(nIndex), CustomerDuplicateCustomerGroup)
                End If
                Return Nothing
            End Get
        End Property

		#End Region 

		#Region "Obtaining Data"

		#Region "Find methods"

		''' <summary>
		''' A null predicate throws ArgumentNullException before any data work. The search runs over
		''' the result of Expand(), not only the items already held. Each element is cast with
		''' DirectCast, so any element of another type would throw InvalidCastException. The first
		''' match is returned, or Nothing when none match.
		''' </summary>
		Public Function Find(Match As Predicate(Of CustomerDuplicateCustomerGroup)) As CustomerDuplicateCustomerGroup
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerDuplicateCustomerGroup))")

			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			Dim expandedList = Me.Expand()

			Return expandedList.Select(Function(obj) DirectCast(obj, CustomerDuplicateCustomerGroup)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Checks the predicate the same way as Find, but collects every match into a new List in
		''' the order of the expanded collection. If nothing matches, it returns an empty list,
		''' never Nothing.
		''' </summary>
		Public Function FindAll(Match As Predicate(Of CustomerDuplicateCustomerGroup)) As List(Of CustomerDuplicateCustomerGroup)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerDuplicateCustomerGroup))")

			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			Dim expandedList = Me.Expand()

			Return expandedList.Select(Function(obj) DirectCast(obj, CustomerDuplicateCustomerGroup)).Where(Function(obj) Match(obj)).ToList()
		End Function

		#End Region 

		#Region "Expand methods"

		''' <summary>
		''' Each Expand overload only narrows the base result to this collection type. The
		''' DirectCast fails if the base returns a different collection type.
		''' </summary>
		Public Shadows Function Expand() As CustomerDuplicateCustomerGroups
			_logger.Debug(Me.BusinessContext, "Executing Expand()")

			Return DirectCast(MyBase.Expand(), CustomerDuplicateCustomerGroups)
		End Function

		Public Shadows Function Expand(newFilter As Filter) As CustomerDuplicateCustomerGroups
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

			Return DirectCast(MyBase.Expand(newFilter), CustomerDuplicateCustomerGroups)
		End Function

		''' <summary>
		''' The append flag is passed to the base unchanged. Its effect on existing items is decided
		''' there.
		''' </summary>
		Public Shadows Function Expand(newFilter As Filter, append As Boolean) As CustomerDuplicateCustomerGroups
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			Return DirectCast(MyBase.Expand(newFilter, append), CustomerDuplicateCustomerGroups)
		End Function

		#End Region 

		#End Region 

		#Region "Collection specific methods"

		''' <summary>
		''' Reset runs first so that conditions from earlier fills do not combine with the new key.
		''' The id becomes text with CStr, so 42 is added as "42". The filter stays set after the
		''' call, so a later parameterless Fill reuses it.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal DuplicateCustomerGroupId As Global.System.Int64)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal DuplicateCustomerGroupId As Long)")

			Me.Filter.Reset()
			Me.Filter.Add("DuplicateCustomerGroupId",CStr(DuplicateCustomerGroupId))
			Me.Fill()
		End Sub
		
        ''' <summary>
        ''' Returns Count - 1 after the base add. That is the new item's position when the base
        ''' appends at the end: for example, with two items held, the added item gives 2.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As CustomerInfo.CustomerDuplicateCustomerGroup) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerDuplicateCustomerGroup)")

			MyBase.Add(Item)
			Return MyBase.Count - 1
		End Function
		
		''' <summary>
		''' The base creates the new item. This overload only casts it to the typed item.
		''' </summary>
		Public Overridable Shadows Function Add() As CustomerDuplicateCustomerGroup
			_logger.Debug(Me.BusinessContext, "Executing Add()")

			Return DirectCast(MyBase.Add(), CustomerDuplicateCustomerGroup)
		End Function

        ''' <summary>
        ''' Delegates removal to the base with the typed item.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As CustomerInfo.CustomerDuplicateCustomerGroup)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerDuplicateCustomerGroup)")

			MyBase.Remove(Item)
		End Sub
		
		#End Region 

		#Region "Property healpers"

  		''' <summary>
  		''' Builds a single Schema. Non-empty optional arguments override the default name
  		''' (_List.FullName) and the default caption. Each property block creates a property info,
  		''' configures it through a cast With block, then adds it, so the order of the s.Add calls
  		''' is the order of properties in the schema.
  		''' </summary>
  		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

			Dim s As Schema
			Dim p As PropertyInfo

			s = New Schema()
			If Not String.IsNullOrEmpty(strFullName) Then 
			    s.Name = strFullName
			Else
			    s.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then 
			    s.ItemCaption = strItemCaption
			Else
			    s.ItemCaption = "Customer Duplicate Customer Group"
			End If
			' Binds the schema to the table CUS_DUP_CUST_GROUP as a table object with primary
			' search grouping turned on.
			s.TableName = "CUS_DUP_CUST_GROUP"
			s.UsePrimarySearchGroup = True
			s.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
			
			' Add all of the properties for this object

			p = New LongValuePropertyInfo
				With DirectCast(p, LongValuePropertyInfo)
					.Name = "DuplicateCustomerGroupId"
					.ColumnName = "DUP_CUST_GROUP_ID"
					.Type = GetType(Global.System.Int64)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Group Number"
					.IsValueType = true
					
					.IsRequired = True
					
					' DuplicateCustomerGroupId is the only property given a KeyPosition, so it
					' alone forms the key. It is not numbered upfront.
					CType(p, ValuePropertyInfo).KeyPosition = 1
					.IsAvailableforAdvancedSearch = True
					CType(p, ValuePropertyInfo).IsNumberGeneratedUpfront = False
					
					
					CType(p, ValuePropertyInfo).Unicode = False
					.TypeRef = "NUMERIC_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					' The group id is limited to the range 0 through 999999999999, which is twelve
					' nines.
					.MinValue = CType(0,Long)
					.MaxValue = 999999999999
				End With
				s.Add(p)
			p = New IntegerValuePropertyInfo
				With DirectCast(p, Milerel.API.Core.IntegerValuePropertyInfo)
					.Name = "CustomerCount"
					.ColumnName = "CUSTOMER_COUNT"
					.Type = GetType(Global.System.Int32)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Potential Duplicate Count"
					.IsValueType = true
					
					.IsRequired = True
					
					CType(p, ValuePropertyInfo).IsNumberGeneratedUpfront = False
					
					
					CType(p, ValuePropertyInfo).Unicode = False
					.TypeRef = "COUNT_SMALL"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					' CustomerCount is required and bounded from -99999 through 99999.
					.MinValue = CType(-99999,Integer)
					.MaxValue = 99999
				End With
				s.Add(p)
			p = New StringValuePropertyInfo
				With DirectCast(p, StringValuePropertyInfo)
					.Name = "RetainedMasterCustomer"
					.ColumnName = "RETAINED_MAST_CUST"
					.Type = GetType(Global.System.String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Retained Customer ID"
					.IsValueType = true
					
					
					CType(p, ValuePropertyInfo).IsNumberGeneratedUpfront = False
					
					
					CType(p, ValuePropertyInfo).Unicode = False
					.TypeRef = "CUSTOMER_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					' The maximum length is read when the schema is built, from the cached
					' application parameter CUS / CUSTOMER_ID_LENGTH, using a fresh
					' BusinessContext. CType converts that value to Int32, so a non-numeric
					' parameter makes schema initialization throw.
					.MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, System.Int32)
				End With
				s.Add(p)
			p = New IntegerValuePropertyInfo
				With DirectCast(p, Milerel.API.Core.IntegerValuePropertyInfo)
					.Name = "RetainedSubCustomer"
					.ColumnName = "RETAINED_SUB_CUST"
					.Type = GetType(Global.System.Int32)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Sub ID"
					.IsValueType = true
					
					
					CType(p, ValuePropertyInfo).IsNumberGeneratedUpfront = False
					
					
					CType(p, ValuePropertyInfo).Unicode = False
					.TypeRef = "SUB_SEQUENCE"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					' RetainedSubCustomer is optional and bounded from -999 through 999.
					.MinValue = CType(-999,Integer)
					.MaxValue = 999
				End With
				s.Add(p)
			' MergeCompletedFlag is not required but can be used in advanced search.
			p = New BooleanValuePropertyInfo
				With DirectCast(p, BooleanValuePropertyInfo)
					.Name = "MergeCompletedFlag"
					.ColumnName = "MERGE_COMPLETED_FLAG"
					.Type = GetType(Global.System.Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Merge Completed"
					.IsValueType = true
					
					
					.IsAvailableforAdvancedSearch = True
					CType(p, ValuePropertyInfo).IsNumberGeneratedUpfront = False
					
					
					CType(p, ValuePropertyInfo).Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					
				End With
				s.Add(p)
			p = New DateValuePropertyInfo
				With DirectCast(p, DateValuePropertyInfo)
					.Name = "MergeDate"
					.ColumnName = "MERGE_DATE"
					.Type = GetType(Global.System.DateTime)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Merge Date"
					.IsValueType = true
					
					
					CType(p, ValuePropertyInfo).IsNumberGeneratedUpfront = False
					
					
					CType(p, ValuePropertyInfo).Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					
				End With
				s.Add(p)
			p = New StringValuePropertyInfo
				With DirectCast(p, StringValuePropertyInfo)
					.Name = "AddedBy"
					.ColumnName = "ADDOPER"
					.Type = GetType(Global.System.String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Added by"
					.IsValueType = true
					
					.IsRequired = True
					
					CType(p, ValuePropertyInfo).IsNumberGeneratedUpfront = False
					
					
					CType(p, ValuePropertyInfo).Unicode = False
					.TypeRef = "USER_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					' AddedBy is required and limited to 20 characters. ChangedBy below has the
					' same limit but is not required.
					.MaxLength = 20
				End With
				s.Add(p)
			p = New DateValuePropertyInfo
				With DirectCast(p, DateValuePropertyInfo)
					.Name = "AddedOn"
					.ColumnName = "ADDDATE"
					.Type = GetType(Global.System.DateTime)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Added on"
					.IsValueType = true
					
					
					CType(p, ValuePropertyInfo).IsNumberGeneratedUpfront = False
					
					
					CType(p, ValuePropertyInfo).Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					
				End With
				s.Add(p)
			p = New StringValuePropertyInfo
				With DirectCast(p, StringValuePropertyInfo)
					.Name = "ChangedBy"
					.ColumnName = "MODOPER"
					.Type = GetType(Global.System.String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Modified by"
					.IsValueType = true
					
					
					CType(p, ValuePropertyInfo).IsNumberGeneratedUpfront = False
					
					
					CType(p, ValuePropertyInfo).Unicode = False
					.TypeRef = "USER_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MaxLength = 20
				End With
				s.Add(p)
			p = New DateValuePropertyInfo
				With DirectCast(p, DateValuePropertyInfo)
					.Name = "ChangedOn"
					.ColumnName = "MODDATE"
					.Type = GetType(Global.System.DateTime)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Modified on"
					.IsValueType = true
					
					
					CType(p, ValuePropertyInfo).IsNumberGeneratedUpfront = False
					
					
					CType(p, ValuePropertyInfo).Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					
				End With
				s.Add(p)
			' ConcurrencyId has the same 0 to 999999999999 range as the group id but is not a key
			' and not required.
			p = New LongValuePropertyInfo
				With DirectCast(p, LongValuePropertyInfo)
					.Name = "ConcurrencyId"
					.ColumnName = "CONCURRENCY_ID"
					.Type = GetType(Global.System.Int64)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Concurrency ID"
					.IsValueType = true
					
					
					CType(p, ValuePropertyInfo).IsNumberGeneratedUpfront = False
					
					
					CType(p, ValuePropertyInfo).Unicode = False
					.TypeRef = "CONCURRENCY_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MinValue = CType(0,Long)
					.MaxValue = 999999999999
				End With
				s.Add(p)
			' MatchFunction takes its allowed codes from the global list lookup
			' MatchFunctionLookup. It is required and searchable, and unlike the value properties
			' it does not set IsNumberGeneratedUpfront.
			p = New CodePropertyInfo
				With DirectCast(p, CodePropertyInfo)
					.LookupType = LookupConfigType.GlobalList
					.LookupName = "MatchFunctionLookup"
					.Name = "MatchFunction"
					.ColumnName = "MATCH_FUNCTION"
					.Type = GetType(Global.System.String)
					.PropertyType = PropertyTypeEnum.Code
					.Caption = "Matching Function"
					.IsValueType = true
					
					.IsRequired = True
					
					.IsAvailableforAdvancedSearch = True
					CType(p, ValuePropertyInfo).Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					
					
				End With
				s.Add(p)
			' Details is a one-to-many child list of CustomerDuplicateCustomerGroupDetails with
			' MinOccurs and MaxOccurs both 0. It is not a value property and has no column.
			p = New ListPropertyInfo
				With DirectCast(p, ListPropertyInfo)
					.Name = "Details"
					.Type = GetType(Global.Milerel.API.Generated.CustomerInfo.CustomerDuplicateCustomerGroupDetails)
					.PropertyType = PropertyTypeEnum.List
					
					.IsValueType = False
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					 
					.Relationship.TargetCollectionInterface = GetType(Global.Milerel.API.Generated.CustomerInfo.CustomerDuplicateCustomerGroupDetails)
					.Relationship.MinOccurs = 0
					.Relationship.MaxOccurs = 0
		   			.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
		   			' Links the parent DuplicateCustomerGroupId to the child property of the same
		   			' name, with the Copy propagation flag.
		   			.Relationship.Add(New RelationshipPair("DuplicateCustomerGroupId", "DuplicateCustomerGroupId", True,TIMSS.Enumerations.ValuePropogationFlags.Copy))
				End With
				s.Add(p)

			' The schema is registered only after all twelve properties have been added.
			Me.Schemas.Add(s)
			
			_logger.Debug("Exiting InitializeSchema")
    	End Sub
		
		#End Region 
		
		#Region "Property Descriptor" 
		
		''' <summary>
		''' Resolves the item type and looks for a public static PropertyDescriptors method on it,
		''' including inherited ones through FlattenHierarchy. If one is found, it is invoked with
		''' no instance and no arguments and its result is cast. Otherwise the descriptors come from
		''' TypeDescriptor.GetProperties on that resolved type.
		''' </summary>
		Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
			Dim baseTypeForInterface As Type = [Global].App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.CustomerInfo.CustomerDuplicateCustomerGroup))
			Dim method = baseTypeForInterface.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
			If method Is Nothing Then
				Return ComponentModel.TypeDescriptor.GetProperties(baseTypeForInterface)
			Else
				Return DirectCast(method.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
			
		#End Region 

 	End Class 
End Namespace 
