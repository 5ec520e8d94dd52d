' Provides a typed, bindable collection of ReportingUserPersonaSecurityOnlineReportView items,
' built on BusinessObjectCollection and mapped to the TRS_USER_PSM_ONLINE_REPORT_VW view.
' InitializeClass records the declared list and item types and their resolved implementations.
' InitializeSchema reads _List when no name is given and registers the view's columns with the
' base class. Fill(OnlineReportMasterId) resets the shared Filter to one criterion before the base
' Fill runs. Find and FindAll search the list returned by Expand(), and the Add, Remove and Expand
' wrappers cast base results to this collection's types.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel
Imports TIMSS

Namespace ReportingInfo
''' <summary>
''' Serializable works with the (info, context) constructor below, and the Bindable and ListBindable
''' attributes expose the collection to component-model data binding.
''' </summary>
<Serializable()>
<System.ComponentModel.Description("ReportingUserPersonaSecurityOnlineReportViewList")>
<Bindable(True), ListBindable(True)>
Public Class ReportingUserPersonaSecurityOnlineReportViewList
	Inherits BusinessObjectCollection


#Region " Logger "
        
       ''' <summary>
       ''' One shared logger serves every instance of the collection; each method writes entry or
       ''' execution messages to it at Debug level.
       ''' </summary>
       Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        
#End Region

#Region " Constructors "
	
	'' <summary>
	'' Initializes a new instance of the ReportingUserPersonaSecurityOnlineReportViewList class.
	'' </summary>
	Public Sub New()
		' Leaves all setup to the base constructor, which is also where InitializeClass and
		' InitializeSchema are expected to be reached from.
		MyBase.New()
	End Sub
	
	''<summary>
	'' Initializes a new instance of the ReportingUserPersonaSecurityOnlineReportViewList class.
	'' </summary>
	Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
		' Hands the user, organization and organization unit identifiers to the base unchanged;
		' this class neither checks nor stores them.
		MyBase.New(UserId,OrgId,OrgUnitId)
	End Sub

	''<summary>
	'' Initializes a new instance of the ReportingUserPersonaSecurityOnlineReportViewList class.
	'' </summary>
	Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
		' Passes the collection name and owning business object to the base, so a caller can
		' supply a Name that InitializeClass then keeps.
		MyBase.New(Name, ParentObject)
	End Sub
	
	''<summary>
	'' Initializes a new instance of the ReportingUserPersonaSecurityOnlineReportViewList class.
	'' </summary>
	Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
		' Deserialization constructor: the base rebuilds its state from info and context, and this
		' class adds no state of its own.
		MyBase.New(info, context)
	End Sub


#End Region

#Region "Initialization"

	
''' <summary>
	''' Initializes the class.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' A name already set, for example through the (Name, ParentObject) constructor, is kept;
		' only an empty name falls back to the class name.
		If Me.Name.Length = 0 Then
		Me.Name = "ReportingUserPersonaSecurityOnlineReportViewList"
		End If
        Me.MilerelNamespace = Enumerations.NamespaceEnum.ReportingInfo
		' Set the list and item type
		_List = GetType(ReportingUserPersonaSecurityOnlineReportViewList)
		' _List keeps the declared type while _ListType holds whatever implementation the App
		' registry returns for it. InitializeSchema reads _List.FullName when no name is passed,
		' so these fields must be set before the schema is built.
		_ListType = App.GetAPITypeForInterface(_List)
		_Item = GetType(ReportingUserPersonaSecurityOnlineReportView)
		' The item type is resolved the same way, which lets the registry substitute a different
		' implementation for each item.
		_ItemType = App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
    End Sub
	
#End Region

#Region "Search Functionality"
	''' <summary>
	''' Returns the item at the specified index.
    ''' </summary>
    Default Overloads ReadOnly Property Item(nIndex As Integer) As ReportingUserPersonaSecurityOnlineReportView
        Get
            ' Out-of-range indexes return Nothing instead of throwing: with Count = 3, an index of
            ' 3 or -1 yields Nothing and only 0 through 2 reach the base.
            If nIndex >= 0 And nIndex < Me.Count Then
                ' The base indexer returns an untyped element, so it is cast to the item type
                ' here.
                Return CType(MyBase.Item(nIndex), ReportingUserPersonaSecurityOnlineReportView)
            Else
                Return Nothing
            End If
        End Get
    End Property
	
	''' <summary>
	''' Finds the first object that matches the specified criteria.
    ''' </summary>
    Public Overloads Function Find(Match As Predicate(Of ReportingUserPersonaSecurityOnlineReportView)) As ReportingUserPersonaSecurityOnlineReportView
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ReportingUserPersonaSecurityOnlineReportView))")
        ' A null predicate is rejected before Expand runs, so no expansion is done for a call that
        ' would fail anyway.
        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        End If
        ' The search runs over the list Expand() returns, not over the items currently held in Me.
        Dim cVisibleList As ReportingUserPersonaSecurityOnlineReportViewList = Me.Expand()
        ' Each element is cast, tested in list order, and the first match is returned; if nothing
        ' matches, FirstOrDefault gives Nothing.
        Return cVisibleList.Select(Of ReportingUserPersonaSecurityOnlineReportView)(Function (obj) CType(obj, ReportingUserPersonaSecurityOnlineReportView)).Where(Function (obj) Match(obj)).FirstOrDefault
    End Function


	''' <summary>
	''' Finds all objects that match the specified criteria.
    ''' </summary>
    Public Overloads Function FindAll(Match As Predicate(Of ReportingUserPersonaSecurityOnlineReportView)) As List(Of ReportingUserPersonaSecurityOnlineReportView)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ReportingUserPersonaSecurityOnlineReportView))")
        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        End If
        Dim cVisibleList As ReportingUserPersonaSecurityOnlineReportViewList = Me.Expand()
        ' ToList builds a new List, so the caller gets an empty list, never Nothing, when no
        ' element matches, and changing that list does not change this collection.
        Return cVisibleList.Select(Of ReportingUserPersonaSecurityOnlineReportView)(Function (obj) CType(obj, ReportingUserPersonaSecurityOnlineReportView)).Where(Function (obj) Match(obj)).ToList
    End Function

#End Region

#Region "Base Override(s)"
	
    ''' <summary>
    ''' Expands the current list based on the current filter.
    ''' </summary>
    Public Shadows Function Expand() As ReportingUserPersonaSecurityOnlineReportViewList
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
        ' Shadows hides the base Expand so callers get the typed list; if the base returned any
        ' other type, CType would raise InvalidCastException.
        Return CType(MyBase.Expand(), ReportingUserPersonaSecurityOnlineReportViewList)
    End Function

    ''' <summary>
    ''' Expands the current list based on the specified filter.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As ReportingUserPersonaSecurityOnlineReportViewList
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        ' The given filter goes to the base unchanged, and the result is cast to this list type in
        ' the same way.
        Return CType(MyBase.Expand(newFilter), ReportingUserPersonaSecurityOnlineReportViewList)
    End Function

    ''' <summary>
    ''' Expands the current list based on the specified filter.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ReportingUserPersonaSecurityOnlineReportViewList
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag is passed straight through; this wrapper only logs the call and casts
        ' the result.
        Return CType(MyBase.Expand(newFilter, append), ReportingUserPersonaSecurityOnlineReportViewList)
    End Function

    ''' <summary>
    ''' Fills this collection based on the current filter.
    ''' </summary>
	Public Overridable Overloads Sub Fill(ByVal OnlineReportMasterId As Integer)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OnlineReportMasterId As Integer)")
		' The Filter is shared collection state, so it is reset first and ends up holding only the
		' OnlineReportMasterId criterion when the parameterless Fill runs.
		Me.Filter.Reset()
		Me.Filter.Add("OnlineReportMasterId", OnlineReportMasterId)
		Fill()
	End Sub

#End Region

#Region "PropertySet Methods"

    ''' <summary>
    ''' Adds an item to the collection.
    ''' </summary>
	Public Overridable Overloads Function Add(ByVal Item As ReportingUserPersonaSecurityOnlineReportView) As Integer
		' The log text misspells Executing, so a text search for this call must match that
		' spelling.
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ReportingInfo.ReportingUserPersonaSecurityOnlineReportView)")
		' Add the item to the collection
		MyBase.Add(Item)
		' Return the index of the newly added item
		Return Me.Count - 1
	End Function

    ''' <summary>
    ''' Adds an item to the collection.
    ''' </summary>
	Public Overridable Overloads Function Add() As ReportingUserPersonaSecurityOnlineReportView
		_logger.Debug(Me.BusinessContext, "Executing Add()")
        ' The base creates the new item, and the cast gives it to the caller as the typed view
        ' item.
        Return CType(MyBase.Add(), ReportingUserPersonaSecurityOnlineReportView)
    End Function

    ''' <summary>
    ''' Removes an item from the collection.
    ''' </summary>
	Public Overridable Overloads Sub Remove(ByVal Item As ReportingUserPersonaSecurityOnlineReportView)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ReportingInfo.ReportingUserPersonaSecurityOnlineReportView)")
		' Removal is left entirely to the base; this overload only adds the typed signature and
		' the log entry.
		MyBase.Remove(Item)
	End Sub


#End Region

#Region "Schema Initialization"

    ''' <summary>
    ''' Initializes the schema for the current business object
    ''' given its collection object.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional strItemCaption As String = "")
		' Both optional arguments override defaults: an empty or null strFullName falls back to
		' _List.FullName, and an empty strItemCaption falls back to the fixed caption.
		_logger.Debug("Entering InitializeSchema")
		' Define the new schema
		Dim S As New Schema
		' Schema name
		If Not String.IsNullOrEmpty(strFullName) Then
			S.Name = strFullName
		Else
			' With no strFullName, the schema is named after the declared list type's full name,
			' not after _ListType.
			S.Name = _List.FullName
		End If
		' Schema Caption
		If Not String.IsNullOrEmpty(strItemCaption) Then
			S.ItemCaption = strItemCaption
		Else
			S.ItemCaption = "Reporting User Persona Security Online Report View"
		End If
		' Schema Table Name
		S.TableName = "TRS_USER_PSM_ONLINE_REPORT_VW"
		' The schema is marked as a database view and set to use the primary search group; every
		' column below gets Public access.
		S.UsePrimarySearchGroup = True
		S.DatabaseObjectType = DatabaseObjectTypeEnum.View

		' Define all relevant properties
		Dim currentProperty As IntegerValuePropertyInfo
		' Three holder variables are reused, but each column gets a new info object before S.Add,
		' so no info object is shared between columns.
		Dim currentStringProperty as StringValuePropertyInfo
		Dim currentBooleanProperty as BooleanValuePropertyInfo
		
			' OnlineReportMasterId - Integer
			currentProperty = New IntegerValuePropertyInfo
			With currentProperty
				.Name = "OnlineReportMasterId"
				.ColumnName = "ONLINE_REPORT_MASTER_ID"
				.Type = GetType(Integer)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Online Report Master Id"
				.IsValueType = True
				' OnlineReportMasterId is the only column given a KeyPosition, and it is also the
				' single criterion Fill(OnlineReportMasterId) places on the filter.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "int"
				.AccessModifier = Enumerations.AccessModifiers.Public
				Dim currentIntegerProperty As IntegerValuePropertyInfo = currentProperty
				' Integer columns here allow -999999999 through 999999999, which is at most nine
				' digits in either direction.
				currentIntegerProperty.MinValue = -999999999
				currentIntegerProperty.MaxValue = 999999999
			End With
            S.Add(currentProperty)
		
			' ReportId - String
			currentStringProperty = New StringValuePropertyInfo
			With currentStringProperty
				.Name = "ReportId"
				.ColumnName = "REPORT_ID"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Report Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "APPLICATION_CODE_MEDIUM"
				.AccessModifier = Enumerations.AccessModifiers.Public
				' Although named currentIntegerProperty, this local refers to the same
				' StringValuePropertyInfo, so the length limits set through it land on the object
				' added below.
				Dim currentIntegerProperty As StringValuePropertyInfo = currentStringProperty
				currentIntegerProperty.MinLength = 0
				currentIntegerProperty.MaxLength = 120
				' UpperCase capitalization is set only on ReportId, Userid, OrganizationId and
				' OrganizationUnitId; the other string columns leave it unset.
				currentIntegerProperty.Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
			End With
            S.Add(currentStringProperty)
		
			' ReportHelptext - String
			currentStringProperty = New StringValuePropertyInfo
			With currentStringProperty
				.Name = "ReportHelptext"
				.ColumnName = "REPORT_HELPTEXT"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Report Helptext"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = Enumerations.AccessModifiers.Public
				Dim currentIntegerProperty As StringValuePropertyInfo = currentStringProperty
				currentIntegerProperty.MinLength = 0
				' Help text, title and parameter value all allow up to 2000 characters, with
				' MinLength 0, so an empty string passes the length rule.
				currentIntegerProperty.MaxLength = 2000
			End With
            S.Add(currentStringProperty)
		
			' ReportTitle - String
			currentStringProperty = New StringValuePropertyInfo
			With currentStringProperty
				.Name = "ReportTitle"
				.ColumnName = "REPORT_TITLE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Report Title"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = Enumerations.AccessModifiers.Public
				Dim currentIntegerProperty As StringValuePropertyInfo = currentStringProperty
				currentIntegerProperty.MinLength = 0
				currentIntegerProperty.MaxLength = 2000
			End With
            S.Add(currentStringProperty)
		
			' FavoriteFlag - Boolean
			currentBooleanProperty = New BooleanValuePropertyInfo
			' Boolean columns get no range or length limits; apart from the name, column, caption
			' and TypeRef YES_NO, they are set up like the value columns.
			With currentBooleanProperty
				.Name = "FavoriteFlag"
				.ColumnName = "FAVORITE_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Favorite Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "YES_NO"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
            S.Add(currentBooleanProperty)
		
			' Userid - String
			currentStringProperty = New StringValuePropertyInfo
			With currentStringProperty
				.Name = "Userid"
				.ColumnName = "USERID"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Userid"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "USER_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
				Dim currentIntegerProperty As StringValuePropertyInfo = currentStringProperty
				currentIntegerProperty.MinLength = 0
				' Userid allows at most 20 characters and is uppercased like the other identifier
				' columns.
				currentIntegerProperty.MaxLength = 20
				currentIntegerProperty.Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
			End With
            S.Add(currentStringProperty)
		
			' FavoritesReportId - Integer
			currentProperty = New IntegerValuePropertyInfo
			With currentProperty
				.Name = "FavoritesReportId"
				.ColumnName = "FAVORITES_REPORT_ID"
				.Type = GetType(Integer)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Favorites Report Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "int"
				.AccessModifier = Enumerations.AccessModifiers.Public
				Dim currentIntegerProperty As IntegerValuePropertyInfo = currentProperty
				currentIntegerProperty.MinValue = -999999999
				currentIntegerProperty.MaxValue = 999999999
			End With
            S.Add(currentProperty)
		
			' ParameterName - String
			currentStringProperty = New StringValuePropertyInfo
			With currentStringProperty
				.Name = "ParameterName"
				.ColumnName = "PARAMETER_NAME"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Parameter Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "TABLE_VIEW_NAME"
				.AccessModifier = Enumerations.AccessModifiers.Public
				Dim currentIntegerProperty As StringValuePropertyInfo = currentStringProperty
				currentIntegerProperty.MinLength = 0
				' ParameterName allows at most 30 characters, while ParameterValue further down
				' allows 2000.
				currentIntegerProperty.MaxLength = 30
			End With
            S.Add(currentStringProperty)
		
			' ParameterValue - String
			currentStringProperty = New StringValuePropertyInfo
			With currentStringProperty
				.Name = "ParameterValue"
				.ColumnName = "PARAMETER_VALUE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Parameter Value"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "varchar"
				.AccessModifier = Enumerations.AccessModifiers.Public
				Dim currentIntegerProperty As StringValuePropertyInfo = currentStringProperty
				currentIntegerProperty.MinLength = 0
				currentIntegerProperty.MaxLength = 2000
			End With
            S.Add(currentStringProperty)
		
			' OrganizationId - String
			currentStringProperty = New StringValuePropertyInfo
			With currentStringProperty
				.Name = "OrganizationId"
				' Name is the API property name and ColumnName is the view column, so
				' OrganizationId maps to ORG_ID; the two names need not match.
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "ORG"
				.AccessModifier = Enumerations.AccessModifiers.Public
				Dim currentIntegerProperty As StringValuePropertyInfo = currentStringProperty
				currentIntegerProperty.MinLength = 0
				' Both organization columns share the ORG type reference, an 8-character limit and
				' uppercase capitalization.
				currentIntegerProperty.MaxLength = 8
				currentIntegerProperty.Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
			End With
            S.Add(currentStringProperty)
		
			' OrganizationUnitId - String
			currentStringProperty = New StringValuePropertyInfo
			With currentStringProperty
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "ORG"
				.AccessModifier = Enumerations.AccessModifiers.Public
				Dim currentIntegerProperty As StringValuePropertyInfo = currentStringProperty
				currentIntegerProperty.MinLength = 0
				currentIntegerProperty.MaxLength = 8
				currentIntegerProperty.Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
			End With
            S.Add(currentStringProperty)
		
			' AdvancedParamFlag - Boolean
			currentBooleanProperty = New BooleanValuePropertyInfo
			With currentBooleanProperty
				.Name = "AdvancedParamFlag"
				.ColumnName = "ADVANCED_PARAM_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Advanced Param Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "YES_NO"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
            S.Add(currentBooleanProperty)
		
			' ParamCaption - String
			currentStringProperty = New StringValuePropertyInfo
			With currentStringProperty
				.Name = "ParamCaption"
				.ColumnName = "PARAM_CAPTION"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Param Caption"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "COLUMN_CAPTION_MEDIUM"
				.AccessModifier = Enumerations.AccessModifiers.Public
				Dim currentIntegerProperty As StringValuePropertyInfo = currentStringProperty
				currentIntegerProperty.MinLength = 0
				' ParamCaption is capped at 60 characters, and DisplayOrder below uses the same
				' nine-digit integer range as the other integer columns.
				currentIntegerProperty.MaxLength = 60
			End With
            S.Add(currentStringProperty)
		
			' DisplayOrder - Integer
			currentProperty = New IntegerValuePropertyInfo
			With currentProperty
				.Name = "DisplayOrder"
				.ColumnName = "DISPLAY_ORDER"
				.Type = GetType(Integer)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Display Order"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "int"
				.AccessModifier = Enumerations.AccessModifiers.Public
				Dim currentIntegerProperty As IntegerValuePropertyInfo = currentProperty
				currentIntegerProperty.MinValue = -999999999
				currentIntegerProperty.MaxValue = 999999999
			End With
            S.Add(currentProperty)
			
        ' Add the schema to the SchemaCollection
        Me.Schemas.Add(S)
		' Each call adds one new schema to Schemas, so running this twice on one instance would
		' register the view twice.
		_logger.Debug("Exiting InitializeSchema")
    End Sub

#End Region
	''' <summary>
	''' Returns the item's property descriptors without an instance: it looks up the implementation
	''' registered for the item interface and prefers that type's own static PropertyDescriptors
	''' method.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim ApiImplementationType As Type
        Dim MethodInfo As System.Reflection.MethodInfo
        ApiImplementationType = App.GetAPITypeForInterface(GetType(API.Generated.ReportingInfo.ReportingUserPersonaSecurityOnlineReportView))
		' FlattenHierarchy together with Static and Public also finds a public shared
		' PropertyDescriptors declared on a base class of the implementation.
		MethodInfo = ApiImplementationType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
        If (MethodInfo Is Nothing) Then
            ' With no such method, the descriptors come from TypeDescriptor reflecting over the
            ' implementation type.
            Return TypeDescriptor.GetProperties(ApiImplementationType)
        Else
            ' The method is shared, so it is invoked with no target instance and no arguments, and
            ' its result is cast to a PropertyDescriptorCollection.
            Return CType(MethodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
	
End Class
End Namespace
