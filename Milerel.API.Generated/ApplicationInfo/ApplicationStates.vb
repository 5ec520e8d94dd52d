Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.Logging

Namespace ApplicationInfo

	<Serializable()> _
	<System.ComponentModel.Description("ApplicationStates")> _
	<System.ComponentModel.Bindable(True)> _
	<System.ComponentModel.ListBindable(True)> _
	Public Class ApplicationStates
		Inherits BusinessObjectCollection

		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors "

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		Protected Overrides Sub InitializeClass()

			_logger.Debug("Entering InitializeClass()")
			' A name already given through the (Name, ParentObject) constructor is kept. Only an
			' empty name gets the default.
			If (Me.Name.Length = 0) Then Me.Name = "ApplicationStates"


			MyBase.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
			_List = GetType(ApplicationStates)
			' The concrete list and item types are looked up through [Global].App from these types
			' rather than used directly.
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(ApplicationState)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub
#End Region


#Region " Collection methods "


		''' <summary> 
		''' Returns the ApplicationState in the list at the specified index.
		''' </summary>
		''' <param name="nIndex">Index position of the ApplicationState object in the list to be returned. </param>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationState
			Get
				' An index outside 0 to Count - 1 returns Nothing instead of throwing.
				If (nIndex >= 0 And nIndex < MyBase.Count) Then
					Return DirectCast(MyBase.Item(nIndex), ApplicationState)
				Else
					Return Nothing
				End If
			End Get
		End Property


		Public Function Find(ByVal Match As Predicate(Of ApplicationState)) As ApplicationState

			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationState))")
			If (Match Is Nothing) Then Throw New System.ArgumentNullException("Match")

			' Find loads through Expand with the current Filter before matching, so it searches
			' the loaded rows rather than only items already in memory. It returns Nothing when
			' nothing matches.
			Dim coll As ApplicationStates = Expand()
			Return coll.Select(Of ApplicationState)(Function(obj) DirectCast(obj, ApplicationState)).Where(Function(obj As ApplicationState) Match(obj)).FirstOrDefault

		End Function

		Public Function FindAll(ByVal Match As Predicate(Of ApplicationState)) As List(Of ApplicationState)

			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationState))")

			If (Match Is Nothing) Then Throw New System.ArgumentNullException("Match")
			' FindAll also expands first. It returns an empty list, not Nothing, when nothing
			' matches.
			Dim coll As ApplicationStates = Expand()
			Return coll.Select(Of ApplicationState)(Function(obj) DirectCast(obj, ApplicationState)).Where(Function(obj As ApplicationState) Match(obj)).ToList

		End Function


		''' <summary> 
		''' Returns a filled collection using a new or a cached dataset.
		''' </summary>
		''' <remarks> 
		''' This method populates the child list from the database using 
		''' filter criteria that the user has placed in the current Filter object.
		''' </remarks> 

		Public Shadows Function Expand() As ApplicationStates
			_logger.Debug(BusinessContext, "Executing Expand()")
			' DirectCast throws if the base returns an object that is not an ApplicationStates.
			Return DirectCast(MyBase.Expand, ApplicationStates)
		End Function

		Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationStates
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return DirectCast(MyBase.Expand(newFilter), ApplicationStates)
		End Function

		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationStates
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' Passes append through to the base Expand unchanged.
			Return DirectCast(MyBase.Expand(newFilter, append), ApplicationStates)
		End Function

		'-- custom filter overload 


		''' <summary>
		''' Fills a collection of Application State values using a filter
		''' on the state by using a code/value pair
		''' </summary>
		''' <param name="CountryCode">Associated Country Code</param>
		''' <param name="StateCode">Target State Code</param>
		''' <remarks>
		''' Sample code:
		''' Dim coll As New ApplicationInfo.ApplicationStates
		''' coll.Fill("US", "CA")
		''' </remarks>
		Public Overridable Overloads Sub Fill(ByVal CountryCode As String, ByVal StateCode As String)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal CountryCode As String,ByVal StateCode As String)")
			' Reset clears earlier criteria so they cannot narrow this load. It must come before
			' both Adds, and Fill must run last.
			Filter.Reset()
			Filter.Add("CountryCode", CountryCode)
			Filter.Add("StateCode", StateCode)
			Me.Fill()
		End Sub


		'-- end custom filter overload 

		''' <summary>
		''' Adds an existing ApplicationState object to the collection.
		''' </summary>
		''' <remarks>
		''' Use the overloaded Add method with no parameters to add a new record to the database.
		''' <para>
		''' Sample code:
		''' Dim coll As New ApplicationInfo.ApplicationStates
		''' Dim obj As New ApplicationInfo.ApplicationState()
		''' coll.Add(obj)
		''' </para>
		''' </remarks>
		''' <param name="Item">Object to be added to collection. </param>
		''' <returns>
		''' The index where the object was added. 
		''' </returns>
		Public Overridable Overloads Function Add(ByVal Item As ApplicationState) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationState)")
			MyBase.Add(Item)
			' The returned index assumes the base Add appends at the end, e.g. adding to a list of
			' 3 returns 3 - 1 = 2.
			Return MyBase.Count - 1
		End Function

		''' <summary> 
		''' Adds a new ApplicationState object to the collection. 
		''' </summary>
		''' <remarks> 
		''' Sample code: 
		''' Dim coll As New ApplicationInfo.ApplicationStates
		''' Dim obj As ApplicationInfo.ApplicationState = coll.Add
		''' </remarks>
		''' <returns> 
		''' The new application state added to the collection. 
		''' </returns>
		Public Overridable Overloads Function Add() As ApplicationState
			_logger.Debug(BusinessContext, "Executing Add()")
			' The base creates the new item. The cast fails if that item is not an
			' ApplicationState.
			Return DirectCast(MyBase.Add(), ApplicationState)
		End Function


		''' <summary>
		''' Removes the specified ApplicationState from the collection.
		''' </summary>
		''' <param name="Item">Object to be removed from collection. </param>
		''' <remarks>
		''' Sample code:
		''' Dim coll As New ApplicationInfo.ApplicationStates
		''' coll.Remove(obj)
		''' </remarks> 
		Public Overridable Overloads Sub Remove(ByVal Item As ApplicationState)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationState)")
			MyBase.Remove(Item)
		End Sub

#End Region

		''' <summary>
		''' Initializes the property schema for the Application State, 
		''' adding to the list of property schema for BusinessObject.
		''' </summary>
		''' <param name="strFullName">The full name of the class as defined in the Generated layer.</param>
		''' <param name="strItemCaption">The name captioning each instance of a class in the UI.</param>
		''' <exclude></exclude>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

			_logger.Debug("Entering InitializeSchema")

			Dim schema As New Schema
			If Not String.IsNullOrEmpty(strFullName) Then
				schema.Name = strFullName
			Else
				' Depends on _List having been set by InitializeClass. If _List is still Nothing,
				' this line throws.
				schema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				schema.ItemCaption = strItemCaption
			Else
				schema.ItemCaption = "Application State"
			End If
			schema.TableName = "APP_STATE"
			schema.UsePrimarySearchGroup = True
			schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


			' **************************************************

			' Active flag
			Dim prop_ActiveFlag As New BooleanValuePropertyInfo
			With prop_ActiveFlag
				.Name = "ActiveFlag"
				.ColumnName = "ACTIVE_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Active"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
				' New records start active unless a caller clears the flag.
				.DefaultValue = True
				
			End With
			schema.Add(prop_ActiveFlag)


			' Added By
			Dim prop_AddedBy As New StringValuePropertyInfo
			With prop_AddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				' AddedBy is required, while ChangedBy is not. A new record needs an adding user
				' before it can be saved.
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
				.MaxLength = 20
			End With
			schema.Add(prop_AddedBy)

			' Added On
			Dim prop_AddedOn As New DateValuePropertyInfo
			With prop_AddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
			End With
			schema.Add(prop_AddedOn)

			' Changed By
			Dim prop_ChangedBy As New StringValuePropertyInfo
			With prop_ChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
				.MaxLength = 20
			End With
			schema.Add(prop_ChangedBy)

			' Changed On
			Dim prop_ChangedOn As New DateValuePropertyInfo
			With prop_ChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected

			End With
			schema.Add(prop_ChangedOn)

			' ConcurrencyId
			Dim prop_ConcurrencyId As New LongValuePropertyInfo
			With prop_ConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
				.MinValue = 0
				' Limits the concurrency value to 0 through 999999999999, at most twelve digits,
				' which fits well within a Long.
				.MaxValue = 999999999999
			End With
			schema.Add(prop_ConcurrencyId)


			' State Code
			Dim prop_StateCode As New StringValuePropertyInfo
			With prop_StateCode
				.Name = "StateCode"
				.ColumnName = "STATE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "State"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				' Second part of the composite key after CountryCode. Read-only on update, so the
				' code cannot be changed once the record is saved.
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "STATE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
				' State codes are at most 6 characters.
				.MaxLength = 6
			End With
			schema.Add(prop_StateCode)


			' State Description
			Dim prop_StateDescription As New StringValuePropertyInfo
			With prop_StateDescription
				.Name = "StateDescription"
				.ColumnName = "STATE_DESCR"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Description"
				.IsValueType = True
				.IsRequired = True
				' The description is the only column here marked for advanced search.
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
				' Descriptions are at most 40 characters.
				.MaxLength = 40
			End With
			schema.Add(prop_StateDescription)

			' **************************************************

			' Census Division
			Dim prop_CensusDivision As New CodePropertyInfo
			With prop_CensusDivision
				.LookupType = LookupConfigType.LookupCode
				.LookupName = "AppCodeLookup"
				.Name = "CensusDivision"
				.ColumnName = "CENSUS_DIVISION"
				.Type = GetType(String)
				' Census division is a code property resolved through AppCodeLookup. The two
				' parameters below restrict the lookup to subsystem ADR and type CENSUS_DIVISION.
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Census Division"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "ADDRESS_CITY"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
				.Parameters.Add(New CodeParameter("Subsystem", "ADR", False))
				.Parameters.Add(New CodeParameter("Type", "CENSUS_DIVISION", False))
			End With
			schema.Add(prop_CensusDivision)
			' Census Region
			Dim prop_CensusRegion As New CodePropertyInfo
			With prop_CensusRegion
				.LookupType = LookupConfigType.LookupCode
				.LookupName = "AppCodeLookup"
				.Name = "CensusRegion"
				.ColumnName = "CENSUS_REGION"
				.Type = GetType(String)
				' Same lookup as census division, but the Type parameter selects CENSUS_REGION
				' codes.
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Census Region"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "ADDRESS_CITY"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
				.Parameters.Add(New CodeParameter("Subsystem", "ADR", False))
				.Parameters.Add(New CodeParameter("Type", "CENSUS_REGION", False))
			End With
			schema.Add(prop_CensusRegion)

			' Country Code
			Dim prop_CountryCode As New CodePropertyInfo
			With prop_CountryCode
				' Unlike the census columns, the country uses a value lookup (LookupValue) rather
				' than a code lookup.
				.LookupType = LookupConfigType.LookupValue
				.LookupName = "AppCountryLookup"
				.Name = "CountryCode"
				.ColumnName = "COUNTRY_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Country"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				' Country is key position 1 and state code is position 2, so a record is
				' identified by the pair, e.g. ("US", "CA"). Both are read-only on update, so
				' moving a state to another country means removing the record and adding a new
				' one.
				.KeyPosition = 1
				.Unicode = False
				.TypeRef = "COUNTRY_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
			End With
			schema.Add(prop_CountryCode)

			' The schema takes effect only once registered here, so every property must be added
			' before this line.
			Schemas.Add(schema)
			_logger.Debug("Exiting InitializeSchema")

		End Sub

		''' <summary>Return the database property definitions.</summary>

		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim apiType As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationState))
			' Looks for a public static PropertyDescriptors on the type mapped for
			' ApplicationState. FlattenHierarchy lets a static method inherited from a base class
			' be found too. If none exists, it falls back to the component model's reflected
			' properties for that type.
			Dim method As System.Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
			If (method Is Nothing) Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(apiType)
			Else
				Return DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function

	End Class

End Namespace
