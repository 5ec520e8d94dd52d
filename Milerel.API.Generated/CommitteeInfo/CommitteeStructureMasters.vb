' Maintains a typed, bindable collection of committee structure master records on top of
' BusinessObjectCollection, adding casts, logging and key-based loading. InitializeClass sets the
' collection name, namespace and list and item types. InitializeSchema later reads the list type
' as the default schema name, so InitializeClass must run first. The schema maps properties to
' COM_COMMITTEE_STRUCT_MAST columns and builds a three-part key from committee customer, sub
' customer and begin date, which Fill uses as its filter. Find and FindAll work on the result of
' Expand rather than only on the items already loaded.
Imports System.Collections.ObjectModel
Imports Milerel.Core
Imports Milerel.DataAccessObject
Imports MilerelEnumerations = TIMSS.Enumerations
Imports Milerel.Contract.CommitteeInfo 
Imports Milerel.Contract.ProductInfo.ProductWebInfo
Imports Milerel.API.Generated.CustomerInfo

Namespace CommitteeInfo

	''' <summary>
	''' These attributes mark the collection for serialization and let designers and data-binding
	''' controls treat it as a bindable list source.
	''' </summary>
	<System.Serializable()> _
	<System.ComponentModel.Description("CommitteeStructureMasters")> _
	<System.ComponentModel.Bindable(True)> _
	<System.ComponentModel.ListBindable(True)> _
	Public Class CommitteeStructureMasters
		Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' A single shared logger serves every instance, so the Debug calls below carry the
        ''' BusinessContext where one is available to tell instances apart.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Creates an empty collection and leaves all setup to the base class.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit identifiers to the base class, which
		''' sets up the collection's context from them.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		''' <summary>
		''' Creates the collection under a given name and parent object; a non-empty name here keeps
		''' InitializeClass from replacing it with the default.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

        ''' <summary>
        ''' Deserialization constructor that hands the stored state to the base class, matching the
        ''' Serializable attribute on the class.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub   

		Protected Overrides Sub InitializeClass()

            ' Sets class-level defaults; the list type stored here is also the fallback schema
            ' name in InitializeSchema.
            _logger.Debug("Entering InitializeClass()")

			'Add the code here that will be executed when the object is initialized
			'You can access the primary object to which this object is attached, its parent object and the parent collection.
			'Please use this area to set your object defaults such as uninitialized values etc.  


			If Me.Name.Length = 0 Then
				' The default name is only applied when no name was supplied, so a name given
				' through the Name and ParentObject constructor is kept.
				Me.Name = "CommitteeStructureMasters"
			End If
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommitteeInfo

            ' The declared list and item types are stored next to the types that
            ' [Global].App.GetAPITypeForInterface returns for them, so the base class can keep
            ' both.
            _List = GetType(CommitteeStructureMasters)
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            _Item = GetType(CommitteeStructureMaster)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")

        End Sub

		''' <summary>
		''' Typed default indexer that returns Nothing for an index outside the collection instead
		''' of throwing; with three items, indexes 0 to 2 return items and both -1 and 3 return
		''' Nothing.
		''' </summary>
		Public Default Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CommitteeStructureMaster 
			Get
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), CommitteeStructureMaster)
				Else
					Return Nothing 
				End If 
			End Get 
		End Property 

		'Find returns the first item matching the predicate from the current collection.  If no match is found then we return nothing.
		Public Overloads Function Find(Match As Predicate(Of CommitteeStructureMaster)) As CommitteeStructureMaster
            ' A null predicate is rejected before Expand runs, so a bad call never triggers the
            ' expansion.
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CommitteeStructureMaster))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Items are tested in the order Expand returns them, and the first match wins; Nothing
            ' comes back when none match.
            Return Expand().Select(Function(obj) CType(obj, CommitteeStructureMaster)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		'FindAll returns matched items as a collection.  If no match is found we return an empty collection.
		Public Overloads Function FindAll(Match As Predicate(Of CommitteeStructureMaster)) As List(Of CommitteeStructureMaster)
            ' Same argument check as Find, made before any expansion takes place.
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CommitteeStructureMaster))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' Builds a new List on each call, so changes to the returned list do not add or remove
            ' items in this collection.
            Return Expand().Select(Function(obj) CType(obj, CommitteeStructureMaster)).Where(Function(obj) Match(obj)).ToList()
		End Function

		'Expand expands the current collection using the default filter.  This would include related child records as well.  
		'  This is typically used on the client side to expand into a updateable result set
		Public Shadows Function Expand() As CommitteeStructureMasters
            ' Shadows the base method only to cast its result back to this collection type; the
            ' cast fails if the base returns some other collection type.
            _logger.Debug(BusinessContext, "Executing Expand()")
  			Return CType(MyBase.Expand(), CommitteeStructureMasters)
		End Function

		'Expand expands the current collection using the passed filter.  
		'  This is typically used on the client side to expand into a updateable result set
		Public Shadows Function Expand(newFilter As Milerel.API.Core.Filter) As CommitteeStructureMasters
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
  			' Uses the supplied filter in place of the collection's default filter and casts the
  			' result the same way.
  			Return CType (MyBase.Expand(newFilter), CommitteeStructureMasters)
		End Function 

		'Expand expands the current collection using the passed filter, and appends it to the collection. 
		'  This is typically used on the client side to expand into a updateable result set
		Public Shadows Function Expand(newFilter As Milerel.API.Core.Filter, append as Boolean) As CommitteeStructureMasters
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' The append flag goes straight to the base class, which decides whether expanded rows
			' are added to this collection.
			Return CType (MyBase.Expand(newFilter,append), CommitteeStructureMasters)
		End Function 

		''' <summary>
		''' Loads the record(s) that match one full key, using the same three fields that the schema
		''' gives key positions 1, 2 and 3.
		''' </summary>
		Public Overridable Overloads Sub Fill(CommitteeMasterCustomer As String, CommitteeSubCustomer As Integer, BeginDate As Date) 
            _logger.Debug(BusinessContext, "Executing Fill(ByVal CommitteeMasterCustomer As String,ByVal CommitteeSubCustomer As Integer,ByVal BeginDate As Date)")

            ' Reset clears any earlier criteria, so a filter left from a previous call cannot
            ' narrow this query.
            Me.Filter.Reset()
            Me.Filter.Add("CommitteeMasterCustomer", CommitteeMasterCustomer)
            ' Filter values are added as strings, so the integer sub customer id 5 becomes "5" and
            ' the date is converted with CStr.
            Me.Filter.Add("CommitteeSubCustomer", CStr(CommitteeSubCustomer))
            Me.Filter.Add("BeginDate", CStr(BeginDate))
            ' The parameterless Fill runs the query using the filter built above.
            Me.Fill()
        End Sub

        '	  This is typically used on the client side to add a updateable result set
        Public Overridable Shadows Function Add(Item As CommitteeStructureMaster) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommitteeInfo.CommitteeStructureMaster)")
            ' The returned index is Count - 1 after the add, which is the new item's position as
            ' long as the base appends at the end; with two items already present it returns 2.
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function 'Add

        '	  This is typically used on the client side to add a updateable result set
        Public Overridable Shadows Function Add() As CommitteeStructureMaster
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates and adds the new item; the cast assumes it is a
            ' CommitteeStructureMaster.
            Return CType(MyBase.Add(), CommitteeStructureMaster)
        End Function 'Add

        '	  This is typically used on the client side to remove any item from the collection for saving
        Public Overridable Shadows Sub Remove(Item As CommitteeStructureMaster) 
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommitteeInfo.CommitteeStructureMaster)")
            ' Removal goes to the base class, which handles the item from then on.
            MyBase.Remove(Item)
        End Sub 'Remove

		'InitializeSchema initializes the schemas used by this BO.  
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "") 

            _logger.Debug("Entering InitializeSchema")

            Dim pSchema As New Milerel.API.Core.Schema

			' Caller-supplied values take priority; otherwise the schema name falls back to the
			' full name of the list type set in InitializeClass.
			If not String.IsNullOrEmpty(strFullName) Then
				pSchema.Name = strFullName
			Else
				pSchema.Name = Me._List.FullName
			End if
			If not String.IsNullOrEmpty(strItemCaption) Then
				pSchema.ItemCaption = strItemCaption
			Else
				pSchema.ItemCaption = "Committee Structure Master"
			End If 
            pSchema.TableName = "COM_COMMITTEE_STRUCT_MAST"

            pSchema.UsePrimarySearchGroup = true 
			' The schema is marked as a View database object rather than a table.
			pSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View
            Dim pStringValuePropertyInfo As New Milerel.API.Core.StringValuePropertyInfo
            ' AddedBy, AddedOn, ChangedBy and ChangedOn map the add and modify audit columns; only
            ' AddedBy is marked required, and both user-id fields allow at most 20 characters.
            With pStringValuePropertyInfo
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
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            pSchema.Add(pStringValuePropertyInfo)

            Dim pDateValuePropertyInfo As New Milerel.API.Core.DateValuePropertyInfo
            With pDateValuePropertyInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            pSchema.Add(pDateValuePropertyInfo)

            Dim pDateValuePropertyInfo1 As New Milerel.API.Core.DateValuePropertyInfo
            ' BeginDate is key part 3 and cannot change on update. Its default is the date part of
            ' the server's date and time, read once when this schema is built.
            With pDateValuePropertyInfo1
                .Name = "BeginDate"
                .ColumnName = "BEGIN_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            pSchema.Add(pDateValuePropertyInfo1)

            Dim pStringValuePropertyInfo1 As New Milerel.API.Core.StringValuePropertyInfo
            ' ChangedBy carries no IsRequired setting, unlike AddedBy above.
            With pStringValuePropertyInfo1
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            pSchema.Add(pStringValuePropertyInfo1)

            Dim pDateValuePropertyInfo2 As New Milerel.API.Core.DateValuePropertyInfo
            With pDateValuePropertyInfo2
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            pSchema.Add(pDateValuePropertyInfo2)

            Dim pStringValuePropertyInfo2 As New Milerel.API.Core.StringValuePropertyInfo
            ' CommitteeMasterCustomer is key part 1, required and fixed after insert.
            With pStringValuePropertyInfo2
                .Name = "CommitteeMasterCustomer"
                .ColumnName = "COMMITTEE_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Committee"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Its maximum length is not a fixed number: it comes from the cached application
                ' parameter CUSTOMER_ID_LENGTH, looked up with a new BusinessContext and converted
                ' with CInt when the schema is built.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            pSchema.Add(pStringValuePropertyInfo2)

            Dim pIntegerValuePropertyInfo As New Milerel.API.Core.IntegerValuePropertyInfo
            ' CommitteeSubCustomer is key part 2 and is limited to 0 through 999.
            With pIntegerValuePropertyInfo
                .Name = "CommitteeSubCustomer"
                .ColumnName = "COMMITTEE_SUB_CUST"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            pSchema.Add(pIntegerValuePropertyInfo)

            Dim pLongValuePropertyInfo As New Milerel.API.Core.LongValuePropertyInfo
            ' ConcurrencyId allows values from 0 up to twelve nines, which is beyond the Integer
            ' range and is why the property is typed Long.
            With pLongValuePropertyInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            pSchema.Add(pLongValuePropertyInfo)

            Dim pStringValuePropertyInfo3 As New Milerel.API.Core.StringValuePropertyInfo
            ' Description is required and limited to 50 characters.
            With pStringValuePropertyInfo3
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 50
            End With
            pSchema.Add(pStringValuePropertyInfo3)

            Dim pDateValuePropertyInfo3 As New Milerel.API.Core.DateValuePropertyInfo
            ' EndDate is read-only on both insert and update, so this object never writes it.
            With pDateValuePropertyInfo3
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            pSchema.Add(pDateValuePropertyInfo3)

            Dim pListPropertyInfo As New Milerel.API.Core.ListPropertyInfo
            ' The Customer relationship allows at most one related customer and copies
            ' CommitteeSubCustomer into SubCustomerId and CommitteeMasterCustomer into
            ' MasterCustomerId.
            With pListPropertyInfo
                .Name = "Customer"
                .Type = GetType(CustomerInfo.Customer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Customer"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
                .Relationship.Add(new Milerel.API.Core.RelationshipPair("CommitteeSubCustomer", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy ))
                .Relationship.Add(new Milerel.API.Core.RelationshipPair("CommitteeMasterCustomer", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy ))
            End With
            pSchema.Add(pListPropertyInfo)

            Dim pListPropertyInfo1 As New Milerel.API.Core.ListPropertyInfo
            ' Details links on all three key fields, including BeginDate, so detail rows belong to
            ' one specific dated structure master.
            With pListPropertyInfo1
                .Name = "Details"
                .Type = GetType(CommitteeStructureDetails)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Committee Structure Details"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(CommitteeStructureDetails)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
                .Relationship.Add(new Milerel.API.Core.RelationshipPair("BeginDate", "BeginDate", True, TIMSS.Enumerations.ValuePropogationFlags.Copy ))
                .Relationship.Add(new Milerel.API.Core.RelationshipPair("CommitteeMasterCustomer", "CommitteeMasterCustomer", True, TIMSS.Enumerations.ValuePropogationFlags.Copy ))
                .Relationship.Add(new Milerel.API.Core.RelationshipPair("CommitteeSubCustomer", "CommitteeSubCustomer", True, TIMSS.Enumerations.ValuePropogationFlags.Copy ))
            End With
            pSchema.Add(pListPropertyInfo1)

            Dim pListPropertyInfo2 As New Milerel.API.Core.ListPropertyInfo
            ' Members links only on the two customer fields and leaves out BeginDate, so members
            ' are matched by committee and sub customer whatever the begin date is.
            With pListPropertyInfo2
                .Name = "Members"
                .Type = GetType(CommitteeMembers)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Committee Members"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(CommitteeMembers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
                .Relationship.Add(new Milerel.API.Core.RelationshipPair("CommitteeSubCustomer", "CommitteeSubCustomer", True, TIMSS.Enumerations.ValuePropogationFlags.Copy ))
                .Relationship.Add(new Milerel.API.Core.RelationshipPair("CommitteeMasterCustomer", "CommitteeMasterCustomer", True, TIMSS.Enumerations.ValuePropogationFlags.Copy ))
            End With
            pSchema.Add(pListPropertyInfo2)

            ' The schema is registered only after every property and relationship has been added
            ' to it.
            Me.Schemas.Add(pSchema)

            _logger.Debug("Exiting InitializeSchema")

        End Sub

        '	  This method can be called when using the API dynamically.  
        '	  PropertyDescriptors returns the PropertyDescriptorCollection associated with this object
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection 
            ' Resolves the type that the API uses for the item type, then looks for a public
            ' static PropertyDescriptors method on it, including inherited ones through
            ' FlattenHierarchy.
            Dim apiType As Type = [Global].App.GetAPITypeForInterface(GetType(CommitteeInfo.CommitteeStructureMaster))
            Dim mi As System.Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or _
																												 System.Reflection.BindingFlags.Public Or _
																												 System.Reflection.BindingFlags.FlattenHierarchy)
            ' When the resolved type has no such method, the descriptors come from the standard
            ' TypeDescriptor reflection over that type.
            If mi Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(apiType)
            Else
                ' The found method is invoked with no instance and no arguments, so it must be a
                ' parameterless static method.
                Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function 'PropertyDescriptors

        ''' <summary>
        ''' In this class both GetCurrentCommitteeStructure overloads throw NotImplementedException,
        ''' so callers only get a structure from a type that overrides them.
        ''' </summary>
        Public Overridable Function GetCurrentCommitteeStructure(CommitteeMasterCustomer As String, CommitteeSubCustomer As Integer, BeginDate As Date) As CommitteeStructureMaster 
            Throw New NotImplementedException(" GetCurrentCommitteeStructure is not implemeted in the generated layer.  Please use the base layer method.")
        End Function 'GetCurrentCommitteeStructure

        Public Overridable Function GetCurrentCommitteeStructure(CommitteeMasterCustomer As String, CommitteeSubCustomer As Integer) As CommitteeStructureMaster 
            Throw New NotImplementedException(" GetCurrentCommitteeStructure is not implemeted in the generated layer.  Please use the base layer method.")
        End Function 'GetCurrentCommitteeStructure

	End Class ' CommitteeStructureMasters 

End Namespace
