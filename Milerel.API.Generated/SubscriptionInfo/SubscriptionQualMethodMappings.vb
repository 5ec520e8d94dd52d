' Provides a typed, bindable, serializable collection of SubscriptionQualMethodMapping items on
' top of BusinessObjectCollection, describing how they map onto the SUB_QUAL_METHOD_MAPPING view.
' InitializeClass resolves the list and item types through App.GetAPITypeForInterface, and
' InitializeSchema then uses the resolved list type's name and declares every column, its key
' position and its code lookup. Fill resets the shared Filter, adds the four key values and
' delegates loading to the base Fill. Find and FindAll call Expand first and then run the caller's
' predicate over the typed items. The Expand, Add and Remove overloads wrap the base calls,
' logging each one and casting results to this collection's types.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Security.Permissions
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports Milerel.Common.Core

Namespace SubscriptionInfo
	
	''' <summary>
	''' Collection of SubscriptionQualMethodMapping items whose rows come from the
	''' SUB_QUAL_METHOD_MAPPING view, keyed by organization, organization unit, order method and
	''' record type.
	''' </summary>
	<System.Serializable()> _
	<System.ComponentModel.Description("SubscriptionQualMethodMappings")> _
	<System.ComponentModel.Bindable(True)> _
	<System.ComponentModel.ListBindable(True)> _
	Public Class SubscriptionQualMethodMappings
		Inherits BusinessObjectCollection 

	''' <summary>
	''' One logger shared by every instance, created once when the class is first used.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		'''<summary>
		''' Initializes a new instance of this object
		'''</summary>
		Public Sub New()
			MyBase.New()
		End Sub
	
		'''<summary>
		''' Initializes a new instance of this object with a set of intitialization info
		'''</summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub


		''' <summary>
		''' Use this to construct child business object
		''' </summary>
		''' <param name="Name">The property name of the child object.</param>
		''' <param name="ParentObject">Reference to the parent business object</param>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
		
		''' <summary>
		''' Deserialization constructor, needed because the class is marked Serializable; it passes
		''' the stored state straight to the base collection.
		''' </summary>
		Public Sub New(ByVal info as SerializationInfo, ByVal context as StreamingContext) 
			MyBase.New(info, context)
		End Sub
		
		''' <summary>
		''' This should be called to initialize the class
		''' </summary>
		''' <remarks>Any initialization code should be performed here.</remarks>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()") 
			' Keeps a name that is already set, such as the property name given by the child
			' constructor, and falls back to the class name only when Name is empty.
			If Me.Name.Length = 0
				Me.Name = "SubscriptionQualMethodMappings"
			End If
			Me.MilerelNamespace = NamespaceEnum.iMIS 
			' _List must be set here before InitializeSchema runs, because the schema takes its
			' default name from _List.FullName.
			_List = GetType(SubscriptionQualMethodMappings)
			' The declared list and item types are resolved to the API types registered for them,
			' so the collection can create and cast concrete instances.
			_ListType = App.GetAPITypeForInterface( _List )
			_Item = GetType(SubscriptionQualMethodMapping)
			_ItemType = App.GetAPITypeForInterface( _Item )
			_logger.Debug("Exiting InitializeClass()") 
		End Sub
		
		Public overloads Default ReadOnly Property Item ( ByVal nIndex as integer) as SubscriptionQualMethodMapping 
			Get
				' An out-of-range index yields Nothing instead of throwing; with Count = 3, both
				' index 3 and index -1 return Nothing.
				If nIndex >= 0 And nIndex < Me.Count Then 
					Return CType(MyBase.Item(nIndex), SubscriptionQualMethodMapping)
				Else
					Return Nothing
				End If
			End Get
		End Property
		

		'''<summary>
		''' Returns the first instance of the  based on the match function passed in.
		'''</summary>
		Public Overloads Function Find(ByVal Match As Predicate(Of SubscriptionQualMethodMapping)) As SubscriptionQualMethodMapping
		    _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionQualMethodMapping))") 
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Expands the collection first, so the predicate runs over the expanded items; each
            ' item is cast to SubscriptionQualMethodMapping, and the Predicate is wrapped as a
            ' Func so LINQ Where can use it. FirstOrDefault returns Nothing when no item matches.
            Return CType(Me.Expand().Select(Function(obj) CType(obj, SubscriptionQualMethodMapping)).Where(New Func(Of SubscriptionQualMethodMapping, Boolean)(AddressOf Match.Invoke)).FirstOrDefault(), SubscriptionQualMethodMapping)
		End Function
		
		
		'''<summary>
		''' Returns a list of 's based on the match function passed in.
		'''</summary>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of SubscriptionQualMethodMapping)) As List(Of SubscriptionQualMethodMapping) 
		    _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionQualMethodMapping))") 
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Same expansion and predicate wrapping as Find, but every match is gathered into a
            ' new List, which is empty rather than Nothing when nothing matches.
            Return CType(Me.Expand().Select(Function(obj) CType(obj, SubscriptionQualMethodMapping)).Where(New Func(Of SubscriptionQualMethodMapping, Boolean)(AddressOf Match.Invoke)).ToList(), List(Of SubscriptionQualMethodMapping))
		End Function
		
        ''' <summary>
        ''' Expands all properties of this object
        ''' </summary>
        Public Shadows Function Expand() as SubscriptionQualMethodMappings
            _logger.Debug(Me.BusinessContext, "Executing Expand()") 
            ' Shadows the base Expand so that callers get this typed collection back; the cast
            ' holds only while the base returns an instance of this type.
            Return CType(MyBase.Expand(), SubscriptionQualMethodMappings)
        End Function

        ''' <summary>
        ''' Expand allows you to specify which property(ies) to select for the current object
        ''' </summary>
        ''' <param name="newFilter">newFilter.Add("PrimaryKeyColumn", id)</param>
        Public Shadows Function Expand(ByVal newFilter As Filter) as SubscriptionQualMethodMappings
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)") 
            Return CType(MyBase.Expand(newFilter), SubscriptionQualMethodMappings)
        End Function

        ''' <summary>
        ''' Expand allows you to specify which property(ies) to select for the current object
        ''' </summary>
        ''' <param name="newFilter">newFilter.Add("PrimaryKeyColumn", id)</param>
        ''' <param name="append">Allows calling classes to append filters to exising collection</param>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) as SubscriptionQualMethodMappings
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)") 
            ' The append flag goes unchanged to the base, which decides whether newFilter joins or
            ' replaces the existing filters.
            Return CType(MyBase.Expand(newFilter,append), SubscriptionQualMethodMappings)
        End Function

		'''<summary>
		''' Retrieves all  by Organization Id and Organization Unit Id and Order Method Code and Record Type
		'''</summary>
		Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal OrderMethodCode As String, ByVal RecordType As String)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal OrderMethodCode As String,ByVal RecordType As String)")
			' Clears earlier criteria first, so filters left by a previous Fill or Expand do not
			' narrow this query.
			Me.Filter.Reset()
		    ' The filter names match the schema property names for key positions 1 to 4;
		    ' QualificationMethodCode is not filtered, since it is the value being looked up.
		    Filter.Add("OrganizationId", OrganizationId)
		    Filter.Add("OrganizationUnitId", OrganizationUnitId)
		    Filter.Add("OrderMethodCode", OrderMethodCode)
		    Filter.Add("RecordType", RecordType)
			' The parameterless base Fill loads rows using the Filter just built.
			Fill()
		End Sub
		
		'''<summary>
		''' Adds an existing  to this collection
		'''</summary>
		Public Overridable Overloads Function Add(ByVal Item As SubscriptionQualMethodMapping) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionQualMethodMapping)") 
			MyBase.Add( Item )
			' Reports the new item's position as Count - 1, the last slot; adding to a collection
			' of 2 items returns 2.
			Return Me.Count - 1
		End Function
		
		''' <summary>
        ''' Constructs a new instance of a sub_qual_method_mapping object and adds that object to this collection.
        ''' </summary>
        Public Overridable Overloads Function Add() As SubscriptionQualMethodMapping
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base Add creates the new item and adds it, and the result is cast to the item
            ' type.
            Return CType(MyBase.Add(), SubscriptionQualMethodMapping)
        End Function

		'''<summary>
		''' Removes an instance of an existing  to this collection
		'''</summary>
		Public Overridable Overloads Sub Remove(ByVal Item As SubscriptionQualMethodMapping)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionQualMethodMapping)") 
			MyBase.Remove(Item)
		End Sub
		
        ''' <summary>
        ''' This sub initializes the schema for this object.
        ''' </summary>
        ''' <remarks>Schema defines the object and let's us set some base characteristics of the object like readonly, navigational or not, key or not</remarks>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
			Dim oSchema As API.Core.Schema = New API.Core.Schema

            ' An empty or Nothing argument falls back to the default, so callers can override the
            ' schema name and caption independently.
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                oSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Subscription Qual Method Mapping"
            End If
			
		' The data source is declared as a view, and UsePrimarySearchGroup is turned on for this
		' schema.
		oSchema.TableName = "SUB_QUAL_METHOD_MAPPING"			
		oSchema.UsePrimarySearchGroup = true
		oSchema.DatabaseObjectType  = DatabaseObjectTypeEnum.View
	
		
		' The four audit columns come first; only AddedBy and AddedOn are required and carry
		' defaults, while ChangedBy and ChangedOn do not.
		Dim pi_AddedBy As New StringValuePropertyInfo
		With pi_AddedBy
			.Name = "AddedBy" 
			.ColumnName = "ADDOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value 
			.Caption = "Added By" 
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.MinLength = 0
			.MaxLength = 20
			.DefaultValue = "user_name"
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Private
		End With
			oSchema.Add(pi_AddedBy)
		
		Dim pi_AddedOn As New DateValuePropertyInfo
		With pi_AddedOn
			.Name = "AddedOn" 
			.ColumnName = "ADDDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value 
			.Caption = "Added On" 
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			' Evaluated when InitializeSchema runs, so the default is the date on which the schema
			' was built, not the date a row is later added.
			.DefaultValue = System.DateTime.Today.Date
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Private
		End With
			oSchema.Add(pi_AddedOn)
		
		Dim pi_ChangedBy As New StringValuePropertyInfo
		With pi_ChangedBy
			.Name = "ChangedBy" 
			.ColumnName = "MODOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value 
			.Caption = "Changed By" 
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.MinLength = 0
			.MaxLength = 20
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Private
		End With
			oSchema.Add(pi_ChangedBy)
		
		Dim pi_ChangedOn As New DateValuePropertyInfo
		With pi_ChangedOn
			.Name = "ChangedOn" 
			.ColumnName = "MODDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value 
			.Caption = "Changed On" 
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Private
		End With
			oSchema.Add(pi_ChangedOn)
		
		' Required Int64 column defaulting to 0, limited to the range -999999999999 to
		' 999999999999.
		Dim pi_ConcurrencyId As New LongValuePropertyInfo
		With pi_ConcurrencyId
			.Name = "ConcurrencyId" 
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value 
			.Caption = "Concurrency Id" 
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.DefaultValue = 0
			.MinValue = -999999999999
			.MaxValue = 999999999999
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = AccessModifiers.Private
		End With
			oSchema.Add(pi_ConcurrencyId)
		
		' KeyPosition 1; with OrganizationUnitId (2), OrderMethodCode (3) and RecordType (4) it
		' forms the four-part key that Fill filters on. Both organization columns are limited to 8
		' characters.
		Dim pi_OrganizationId As New StringValuePropertyInfo
		With pi_OrganizationId
			.Name = "OrganizationId" 
			.ColumnName = "ORG_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value 
			.Caption = "Organization Id" 
			.IsValueType = True
			.IsRequired = True
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.MinLength = 0
			.MaxLength = 8
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Private
		End With
			oSchema.Add(pi_OrganizationId)
		
		Dim pi_OrganizationUnitId As New StringValuePropertyInfo
		With pi_OrganizationUnitId
			.Name = "OrganizationUnitId" 
			.ColumnName = "ORG_UNIT_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value 
			.Caption = "Organization Unit Id" 
			.IsValueType = True
			.IsRequired = True
			.KeyPosition = 2
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.MinLength = 0
			.MaxLength = 8
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Private
		End With
			oSchema.Add(pi_OrganizationUnitId)
		
		' Code columns are validated through the "AppCodeLookup" lookup configured in the web
		' config, narrowed by Subsystem and Type parameters; order method uses ORD / ORDER_METHOD,
		' defaults to "NONE" and can be used in advanced search.
		Dim pi_OrderMethodCode As New CodePropertyInfo
		With pi_OrderMethodCode
			.LookupType = LookupEnums.LookupConfigType.WebConfig
			.LookupName = "AppCodeLookup"
			.Name = "OrderMethodCode" 
			.ColumnName = "ORDER_METHOD_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code 
			.Caption = "Order Method" 
			.IsValueType = True
			.IsRequired = True
			.KeyPosition = 3
			.IsAvailableForAdvancedSearch = True
			.Unicode = False
			.Parameters.Add((New Milerel.API.Core.CodeParameter("Subsystem", "ORD", False)))
			.Parameters.Add((New Milerel.API.Core.CodeParameter("Type", "ORDER_METHOD", False)))
			.DefaultValue = "NONE"
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Private
		End With
			oSchema.Add(pi_OrderMethodCode)
		
		' Required but given no KeyPosition and no default, so each new mapping must have a value
		' set; its codes come from SUB / QUALIFICATION_METHOD.
		Dim pi_QualificationMethodCode As New CodePropertyInfo
		With pi_QualificationMethodCode
			.LookupType = LookupEnums.LookupConfigType.WebConfig
			.LookupName = "AppCodeLookup"
			.Name = "QualificationMethodCode" 
			.ColumnName = "QUALIFICATION_METHOD_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code 
			.Caption = "Qualification Method" 
			.IsValueType = True
			.IsRequired = True
			.Unicode = False
			.Parameters.Add((New Milerel.API.Core.CodeParameter("Subsystem", "SUB", False)))
			.Parameters.Add((New Milerel.API.Core.CodeParameter("Type", "QUALIFICATION_METHOD", False)))
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Private
		End With
			oSchema.Add(pi_QualificationMethodCode)
		
		' Final key column (position 4), with codes from CUS / CUSTOMER_TYPE.
		Dim pi_RecordType As New CodePropertyInfo
		With pi_RecordType
			.LookupType = LookupEnums.LookupConfigType.WebConfig
			.LookupName = "AppCodeLookup"
			.Name = "RecordType" 
			.ColumnName = "RECORD_TYPE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code 
			.Caption = "Record Type" 
			.IsValueType = True
			.IsRequired = True
			.KeyPosition = 4
			.IsAvailableForAdvancedSearch = True
			.Unicode = False
			.Parameters.Add((New Milerel.API.Core.CodeParameter("Subsystem", "CUS", False)))
			.Parameters.Add((New Milerel.API.Core.CodeParameter("Type", "CUSTOMER_TYPE", False)))
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Private
		End With
			oSchema.Add(pi_RecordType)
		
			' The schema is registered only after all of its properties have been added.
			Schemas.Add(oSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub
		
		''' <summary>
		''' Returns the Property Descriptors
		''' </summary>
		Public Shared Function PropertyDescriptors() as PropertyDescriptorCollection
			' Works without an instance: the item interface is resolved to its registered API
			' type, which is searched for a public static PropertyDescriptors method, including
			' inherited ones because of FlattenHierarchy.
			Dim oType As Type = App.GetAPITypeForInterface( GetType(SubscriptionQualMethodMapping) )
			Dim _method As System.Reflection.MethodInfo = oType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)	 
			If _method Is Nothing Then
				' With no such method, the descriptors are read from the resolved type through
				' TypeDescriptor.
				Return TypeDescriptor.GetProperties(oType) 
			Else
				' Otherwise the static method is invoked with no target and no arguments, and its
				' result is cast to a PropertyDescriptorCollection.
				Return CType(_method.Invoke(Nothing, Nothing),System.ComponentModel.PropertyDescriptorCollection) 
			End If
		End Function

	End Class
	
End Namespace
