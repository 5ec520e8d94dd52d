' Defines a typed, data-bound collection of CustomerEducation business objects and describes how
' that collection maps onto the CUS_EDUCATION table. Storage, loading and expansion come from
' BusinessObjectCollection, and most members here narrow the base results to CustomerEducation or
' CustomerEducationList. InitializeClass records the list and item interface types and resolves a
' concrete API type for each. InitializeSchema then builds one Schema with every column's caption,
' limits and lookup rules, plus a link to the owning Customer. Find, FindAll and Fill work through
' the list's filter and Expand, so their results depend on the current filter criteria.
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Linq
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports TIMSS.Shared
Imports Milerel.Logging
Namespace CustomerInfo

	''' <summary>
    ''' A list of CustomerEducation values
    ''' </summary>
	<Serializable(),Description("CustomerEducationList"),Bindable(True),ListBindable(True)> _
	Public Class CustomerEducationList
		Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance of this list. Instance methods pass
        ''' BusinessContext with their debug messages, while the initialization methods log without
        ''' it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Construtors"

		''' <summary>
		''' The parameterless constructor adds nothing of its own, so all setup is left to the base
		''' class.
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit straight to the base constructor,
		''' which keeps that context for the list.
		''' </summary>
		Public Sub New(ByVal UserId as String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Creates the list as a named child of a parent business object. InitializeClass keeps a
		''' non-empty name given here and does not replace it with the default.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' This is the deserialization constructor that pairs with the Serializable attribute. It
		''' hands the stored SerializationInfo to the base class so the base can rebuild its state.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

#End Region

#Region "Initialization"

		''' <summary>
        ''' Sets all the class level properties
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            ' The two debug lines around this routine only bracket its work and do not change any
            ' state.
            _logger.Debug("Entering InitializeClass()")
            ' The default name is used only when no name was supplied. A list built with a name
            ' under a parent keeps that name.
            If Me.Name.Length = 0 Then Me.Name = "CustomerEducationList"
            Me.MilerelNamespace = NamespaceEnum.CustomerInfo
            ' _List and _Item hold the interface types. _ListType and _ItemType hold the concrete
            ' types that Global.App maps to those interfaces. InitializeSchema reads
            ' _List.FullName as its fallback schema name, so _List must be set before the schema
            ' is built.
            _List = GetType(CustomerEducationList)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerEducation)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region "Indexer"

		'''<Summary>
        ''' Returns the CustomerEducation object at the specified index. 
        ''' </Summary>
		Default Public ReadOnly Property Item(ByVal nIndex As Integer) As CustomerEducation
			Get
				' Out-of-range indexes return Nothing instead of throwing. For a list of 3 items,
				' indexes 0 to 2 return items, while -1 or 3 return Nothing. The And operator
				' evaluates both comparisons every time.
				If ((nIndex >= 0) And (nIndex < me.Count)) Then
					' Narrows the base item to CustomerEducation, so callers get typed access
					' without casting.
					Return CType(MyBase.Item(nIndex), CustomerEducation)
				Else
					Return nothing
				End If
			End Get
		End Property


#End Region

#Region "Sort/Find"
		''' <summary>
        ''' Returns the first IDataBoundItem object to match the condition defined by the specified predicate. 
        ''' </summary>
		''' <param name="Match">The predicate that defines the conditions of the element to search for.</param>
		Public Overloads Function Find(ByVal Match As Predicate(Of CustomerEducation)) As CustomerEducation
			' Only the call is logged. The predicate itself is not logged.
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerEducation))")
			' A null predicate is rejected before the list is expanded, so no expansion work is
			' done for a bad call.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' The search runs over the list returned by Expand for the current filter, not
			' directly over this instance. Items that were never loaded into a partially populated
			' list can still be found.
			Dim collExpanded As CustomerEducationList = Me.Expand
			' Each element is cast to CustomerEducation, then tested with the predicate in list
			' order. FirstOrDefault returns the first match, or Nothing when nothing matches or
			' the expanded list is empty.
			Return collExpanded.Select(Function(obj As BusinessObject) CType(obj, CustomerEducation)).Where(Function(obj As CustomerEducation) Match(obj)).FirstOrDefault
		End Function
		''' <summary>
        ''' Returns a List(Of CustomerEducation) containing all the elements that match the conditions defined by the specified predicate. 
        ''' </summary>
		''' <param name="Match">The predicate that defines the conditions of the elements to search for.</param>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerEducation)) As List(Of CustomerEducation)
			' FindAll mirrors Find but keeps every match instead of stopping at the first.
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerEducation))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' Like Find, FindAll searches the expanded list for the current filter criteria.
			Dim collExpanded As CustomerEducationList = Me.Expand
			' ToList always returns a new List(Of CustomerEducation). When nothing matches, that
			' list is empty rather than Nothing, and the matches keep their order from the
			' expanded list.
			Return collExpanded.Select(Function(obj As BusinessObject) CType(obj, CustomerEducation)).Where(Function(obj As CustomerEducation) Match(obj)).ToList
		End Function
#End Region

#Region "Expand"

		''' <summary>
        ''' Expands a partially populated list to the current set of filter criteria
        ''' </summary>
		Public Overloads Function Expand() As CustomerEducationList
			' The base performs the expansion. This overload only casts the result to
			' CustomerEducationList so callers get the typed list.
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(),CustomerEducationList )
		End Function

		''' <summary>
        ''' Expands a partially populated list to the newFilter filter criteria
        ''' </summary>
		''' <param name="newFilter">The new filter to apply and expand to</param>
		Public Overloads Function Expand(ByVal newFilter As Filter) As CustomerEducationList
			' The new filter is passed through unchanged. The base decides how it replaces the
			' current criteria, and the result is cast to the typed list.
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), CustomerEducationList)
		End Function

		''' <summary>
        ''' Expands a partially populated list appending the newFilter filter results to the existing list
        ''' </summary>
		''' <param name="newFilter">The filter to append to the collection and expand</param>
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerEducationList
			' Same pattern as the other Expand overloads, with the append flag forwarded to the
			' base untouched.
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append),CustomerEducationList )
		End Function

#End Region

#Region "Fill"

	    ''' <summary>
        ''' Populates all properties of a partially filled collection of CustomerEducation
        ''' </summary>
        ''' <param name="CustomerEducationId">Filters the list to a specific CustomerEducationId</param>
		Public Overridable Overloads Sub Fill(ByVal CustomerEducationId As Long)
			' Fill by id discards whatever criteria the filter already held and loads by a single
			' id.
			_logger.Debug(BusinessContext, "Executing Fill(ByVal CustomerEducationId As Long)")
			' Resetting first matters. Without it, the id condition would be added on top of
			' earlier criteria and could narrow or empty the result.
			Me.Filter.Reset()
			' The id is stored as text in the filter. For example, 42 becomes the condition
			' CustomerEducationId = "42".
			Me.Filter.Add("CustomerEducationId", CStr(CustomerEducationId))
            ' The parameterless base Fill runs against the filter that was just rebuilt.
            Me.Fill()
		End Sub

#End Region

#Region "Add/Remove"


		''' <summary>
        ''' Adds a CustomerInfo.CustomerEducation to the collection
        ''' </summary>
		''' <param name="Item">The CustomerInfo.CustomerEducation to add</param>
		Public Overridable Overloads Function Add(ByVal Item As CustomerEducation) As Integer
			' The message text says "Execuint", which differs from the wording of the other Add
			' messages.
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerEducation)")
			MyBase.Add(Item)
			' The index is derived from the count after the base add. Adding to a list of 3 items
			' makes Count 4, so the method returns 3.
			Return MyBase.Count - 1
		End Function

		''' <summary>
        ''' Creates a new CustomerEducation in the list
        ''' </summary>
		Public Overridable Overloads Function Add() As CustomerEducation
			_logger.Debug(BusinessContext, "Executing Add()")
			' The base creates and adds the new element. The cast exposes it as a
			' CustomerEducation so the caller can set its properties.
			Return CType(MyBase.Add(),CustomerEducation)
		End Function

		''' <summary>
        ''' Removes a CustomerInfo.CustomerEducation from the collection
        ''' </summary>
		''' <param name="Item">The Item to remove</param>
		Public Overridable Overloads Sub Remove(ByVal Item As CustomerEducation)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerEducation)")
			' Removal is delegated entirely to the base collection.
			MyBase.Remove(Item)
		End Sub


#End Region

#Region "Schema"

 
	' <summary>
    ' Defines the schema for CustomerEducationList. 
    ' </summary>
    ' <param name="strFullName">
    ' The fully qualified type name for CustomerEducation. The properties of CustomerEducation will be 'injected' into the property list for CustomerEducationList.
    ' </param>
    ' <param name="strItemCaption">
    ' The caption to use for the item type
    ' </param>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' A caller-supplied name and caption override the defaults. Empty or null arguments
            ' fall back to _List.FullName and the fixed caption "Customer Education".
            _logger.Debug("Entering InitializeSchema")

            ' create the new schema object
            Dim objSchema As new Core.Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                ' 46738 - Changes to Schema naming and List Captions
                objSchema.ItemCaption = "Customer Education"
            End If
            ' Every property below maps to a column of this table. The schema is registered once
            ' on this list through Me.Schemas.
            objSchema.TableName = "CUS_EDUCATION"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' create and add the property infos to the list
            Dim piCustomerEducationId As New LongValuePropertyInfo
            With piCustomerEducationId
                .Name = "CustomerEducationId"
                .ColumnName = "CUS_EDUCATION_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Education ID"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .PropertySequenceNumber = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
				.MinValue = CType(0, Long)
				.MaxValue = 999999999999
            End With
            objSchema.PropertyInfoList.Add(piCustomerEducationId)

            ' Required customer id. Its maximum length is read at schema build time from the
            ' cached CUS application parameter CUSTOMER_ID_LENGTH. CInt fails if that parameter
            ' value is not numeric.
            Dim piMasterCustomerId As New StringValuePropertyInfo
            With piMasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType (String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
               .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            objSchema.PropertyInfoList.Add(piMasterCustomerId)

            ' SubCustomerId pairs with MasterCustomerId to identify the customer. It is required
            ' and limited to 0 through 999.
            Dim piSubCustomerId As New IntegerValuePropertyInfo
            With piSubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            objSchema.PropertyInfoList.Add(piSubCustomerId)

            ' Institution reuses the CUSTOMER_ID type reference and the same cached length limit
            ' as MasterCustomerId. Unlike InstitutionName, it is not required.
            Dim piInstitution As New StringValuePropertyInfo
            With piInstitution
                .Name = "Institution"
                .ColumnName = "INSTITUTION"
                .Type = GetType (String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Institution ID"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
               .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            objSchema.PropertyInfoList.Add(piInstitution)

            ' The institution name is required, capped at 80 characters and offered in advanced
            ' search.
            Dim piInstitutionName As New StringValuePropertyInfo
            With piInstitutionName
                .Name = "InstitutionName"
                .ColumnName = "INSTITUTION_NAME"
                .Type = GetType (String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Institution"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            objSchema.PropertyInfoList.Add(piInstitutionName)

            ' Both date columns are optional, and the schema sets no rule relating BeginDate to
            ' EndDate.
            Dim piBeginDate As New DateValuePropertyInfo
            With piBeginDate
                .Name = "BeginDate"
                .ColumnName = "BEGIN_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.PropertyInfoList.Add(piBeginDate)

            Dim piEndDate As New DateValuePropertyInfo
            With piEndDate
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.PropertyInfoList.Add(piEndDate)

            ' Free-text comments are optional and limited to 2000 characters.
            Dim piComments As New StringValuePropertyInfo
            With piComments
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType (String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 2000
            End With
            objSchema.PropertyInfoList.Add(piComments)

            ' The audit columns map to ADDOPER, ADDDATE, MODOPER and MODDATE. Only AddedBy is
            ' marked required, and both user-id columns allow 20 characters.
            Dim piAddedBy As New StringValuePropertyInfo
            With piAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType (String)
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
            objSchema.PropertyInfoList.Add(piAddedBy)

            Dim piAddedOn As New DateValuePropertyInfo
            With piAddedOn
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
            objSchema.PropertyInfoList.Add(piAddedOn)

            Dim piChangedBy As New StringValuePropertyInfo
            With piChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType (String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            objSchema.PropertyInfoList.Add(piChangedBy)

            Dim piChangedOn As New DateValuePropertyInfo
            With piChangedOn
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
            objSchema.PropertyInfoList.Add(piChangedOn)

            ' ConcurrencyId has the same 0 to 999999999999 range as the key, but it is neither
            ' required nor auto-numbered.
            Dim piConcurrencyId As New LongValuePropertyInfo
            With piConcurrencyId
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
                .MinValue = CType(0, long)
                .MaxValue = CType(999999999999, long)
            End With
            objSchema.PropertyInfoList.Add(piConcurrencyId)

            ' Code values are validated against the AppCodeLookup, using subsystem CUS and type
            ' PROG_DEGREE. This code is required and searchable.
            Dim piProgDegreeCode As New CodePropertyInfo
            With piProgDegreeCode
                .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "ProgDegreeCode"
                .ColumnName = "PROG_DEGREE_CODE"
                .Type = GetType (String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Program or Degree"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New Core.CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New Core.CodeParameter("Type", "PROG_DEGREE", False))
            End With
            objSchema.PropertyInfoList.Add(piProgDegreeCode)

            ' Same lookup pattern as ProgDegreeCode but with type PROG_TYPE. This code is
            ' optional.
            Dim piProgTypeCode As New CodePropertyInfo
            With piProgTypeCode
                .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "ProgTypeCode"
                .ColumnName = "PROG_TYPE_CODE"
                .Type = GetType (String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Program Type"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New Core.CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New Core.CodeParameter("Type", "PROG_TYPE", False))
            End With
            objSchema.PropertyInfoList.Add(piProgTypeCode)


			' Customer is a navigation property with no column of its own. It resolves through the
			' Customers collection by matching both MasterCustomerId and SubCustomerId.
			Dim piCustomer As New ListPropertyInfo
			With piCustomer
				.Name = "Customer"
				.Type = GetType(Customer)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Customer"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Customers)
				.Relationship.MinOccurs = 0
				' MinOccurs 0 and MaxOccurs 1 allow an education record to have no related
				' customer or exactly one.
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
				' Both key pairs are needed together. SubCustomerId alone would match sub-records
				' of many different customers.
				.Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
			End With
			' The properties were added in declaration order, so the schema's property list keeps
			' that order.
			objSchema.PropertyInfoList.Add(piCustomer)

			' add the schema to the list
            Me.Schemas.Add(objSchema)

            ' The finished schema has been added to Me.Schemas by this point.
            _logger.Debug("Exiting InitializeSchema")

        End Sub
#End Region

#Region " Shared Methods "

        ''' <summary>
        ''' Shadows hides any base PropertyDescriptors. Callers of this shared method get the
        ''' descriptors of the concrete CustomerEducation type rather than of the list.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            ' The interface is mapped to its registered concrete type, the same lookup
            ' InitializeClass uses for _ItemType.
            Dim apiType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerEducation))
            ' FlattenHierarchy lets the lookup find a public shared PropertyDescriptors method
            ' that the concrete type inherits, not only one it declares itself.
            Dim propertyDescriptorsMethod As System.Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.[Static] Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            ' Without such a method, reflection-based descriptors from TypeDescriptor describe the
            ' concrete type instead.
            If propertyDescriptorsMethod Is Nothing Then
                ' Use the default property descriptors
                Return TypeDescriptor.GetProperties(apiType)
            Else
                ' Invoke receives Nothing for the instance because the method is shared, and
                ' Nothing for the arguments because it takes none. The result is cast directly to
                ' PropertyDescriptorCollection.
                Return DirectCast(propertyDescriptorsMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

#End Region

	End Class

End Namespace
