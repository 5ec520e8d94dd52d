' Provides a typed collection of AdvertisementFile business objects on top of
' BusinessObjectCollection, mapped to the ADV_ADVERTISEMENT_FILE table. InitializeClass records
' the list and item interface types and resolves their concrete API types through App.
' InitializeSchema then builds the column schema and reads the list type InitializeClass stored.
' The indexer, Find, FindAll, Expand, Add and Remove mostly forward to the base and cast its
' results to AdvertisementFile or AdvertisementFiles. Find and FindAll test their predicate
' against the expanded set that Expand returns.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Data
Imports [Global]
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.Contract

Namespace AdvertisingInfo
<Serializable()> _
<Description("AdvertisementFiles")> _
<Bindable(True)> _
<ListBindable(True)> _
Public Class AdvertisementFiles
  Inherits BusinessObjectCollection
  
  ''' <summary>
  ''' One shared logger serves every instance; each public member writes a debug entry on entry.
  ''' </summary>
  Private Shared ReadOnly _logger As Global.Milerel.Logging.Logger = Global.Milerel.Logging.LogManager.GetCurrentClassLogger()
 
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

	''' <summary>
	''' Hands the serialized state to the base constructor so a deserialized collection is rebuilt
	''' through BusinessObjectCollection, as the Serializable attribute requires.
	''' </summary>
	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		MyBase.New(info, context)
	End Sub
#End Region
  
	''' <summary>
	''' A name already set, for example by the Name/ParentObject constructor, is kept; only an empty
	''' name is replaced by the class name.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		
		If Name.Length = 0 Then
			Name = "AdvertisementFiles"
		End If
		
		MilerelNamespace = NamespaceEnum.AdvertisingInfo
		
		' _List and _Item keep the interface types, while _ListType and _ItemType hold the
		' concrete types App maps them to; InitializeSchema later reads _List.FullName.
		_List = GetType(AdvertisementFiles)
		_ListType = App.GetAPITypeForInterface(_List)
		
		_Item = GetType(AdvertisementFile)
		_ItemType = App.GetAPITypeForInterface(_Item)
		
		_logger.Debug("Exiting InitializeClass()")
	
	End Sub
 
#Region "Collection Specific Code"
  ''' <summary>
  ''' An index outside 0 to Count - 1 returns Nothing rather than throwing; with Count = 3, both -1
  ''' and 3 give Nothing.
  ''' </summary>
  Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisementFile
    Get
      If nIndex >= 0 And nIndex < Count Then
        'Let list throw invalid index exception if necessary
        Return DirectCast(MyBase.Item(nIndex), AdvertisementFile)
      Else
        Return Nothing
      End If
    End Get 
  End Property
  
  ''' <summary>
  ''' Returns the first expanded item the predicate accepts, or Nothing when none match; a null
  ''' predicate throws ArgumentNullException before any expansion.
  ''' </summary>
  Public Overloads Function Find(ByVal Match As Predicate(Of AdvertisementFile)) As AdvertisementFile
    
    _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of AdvertisementFile))")
    
    If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If

		Dim objects As AdvertisementFiles = Expand() 'Must be implemented to respect filters and retrieve required objects
		' Each BusinessObject from Expand is cast to AdvertisementFile, so an item of another type
		' would raise InvalidCastException here.
		Return objects.Select(Of AdvertisementFile)(Function(obj As BusinessObject) DirectCast(obj, AdvertisementFile)).Where(Function(o) Match(o)).FirstOrDefault
		
  End Function
  
 	
  ''' <summary>
  ''' Same search as Find but collects every match into a new List, which is empty when nothing
  ''' matches.
  ''' </summary>
  Public Overloads Function FindAll(ByVal Match As Predicate(Of AdvertisementFile)) As List(Of AdvertisementFile)
    
    _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisementFile))")
    
    If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If

		Dim objects As AdvertisementFiles = Expand() 'Must be implemented to respect filters and retrieve required objects
		Return objects.Select(Of AdvertisementFile)(Function(obj As BusinessObject) DirectCast(obj, AdvertisementFile)).Where(Function(o) Match(o)).ToList
		
  End Function
  
  ''' <summary>
  ''' Each Expand overload casts the base result with DirectCast, so the base must return an
  ''' AdvertisementFiles instance or an InvalidCastException follows.
  ''' </summary>
  Public Overloads Function Expand() As AdvertisementFiles
    _logger.Debug(BusinessContext, "Executing Expand()")
    Return DirectCast(MyBase.Expand(), AdvertisementFiles)
  End Function
  Public Overloads Function Expand(ByVal newFilter As Filter) As AdvertisementFiles
	_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
    Return DirectCast(MyBase.Expand(newFilter), AdvertisementFiles)
  End Function
  Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As AdvertisementFiles
	_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
    Return DirectCast(MyBase.Expand(newFilter, append), AdvertisementFiles)
  End Function
  
  ''' <summary>
  ''' Loads by primary key: Reset drops earlier filter conditions so only the key condition applies,
  ''' and the key is passed as text, for example 42 becomes "42", before the parameterless Fill
  ''' runs.
  ''' </summary>
  Public Overridable Overloads Sub Fill(ByVal AdvertisementFileId As Long)
    _logger.Debug(BusinessContext, "Executing Fill(ByVal AdvertisementFileId As Long)")
    Filter.Reset()
    Filter.Add("AdvertisementFileId", CStr(AdvertisementFileId))
    Fill()
  End Sub

  ''' <summary>
  ''' Returns Count - 1 after the base add, which is the new item's index when the base appends at
  ''' the end; adding to a collection of 2 returns 2.
  ''' </summary>
  Public Overridable Overloads Function Add(ByVal Item As AdvertisingInfo.AdvertisementFile) As Integer
    _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisementFile)")
    MyBase.Add(DirectCast(Item, BusinessObject))
    Return Count - 1
  End Function
  
  ''' <summary>
  ''' The base creates the new item; the cast gives callers the typed AdvertisementFile.
  ''' </summary>
  Public Overridable Overloads Function Add() As AdvertisementFile
    _logger.Debug(BusinessContext, "Executing Add()")
    Return DirectCast(MyBase.Add(), AdvertisementFile)
  End Function
  
  Public Overridable Overloads Sub Remove(ByVal Item As AdvertisingInfo.AdvertisementFile)
    _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisementFile)")
    MyBase.Remove(DirectCast(Item, BusinessObject))
  End Sub

	''' <summary>
	''' Empty or missing arguments fall back to _List.FullName and the caption "Advertisement File",
	''' so _List must already be set by InitializeClass.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
		
		Dim objSchema As New Schema
		
		If String.IsNullOrEmpty(strFullName) Then
			objSchema.Name = _List.FullName
		Else
			objSchema.Name = strFullName
		End If
		
		'Set the Caption on the Schema
		If String.IsNullOrEmpty(strItemCaption) Then
			objSchema.ItemCaption = "Advertisement File"
		Else
			objSchema.ItemCaption = strItemCaption
		End If
		
		' Binds the schema to a physical table rather than another kind of database object.
		objSchema.TableName = "ADV_ADVERTISEMENT_FILE"
		objSchema.UsePrimarySearchGroup = True    
		objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
		
		' The only property given a KeyPosition, so it alone forms the key that Fill(Long) filters
		' on; values are bounded to 18 nines either way.
		Dim propAdvertisementFileId As New LongValuePropertyInfo
		With propAdvertisementFileId
			.Name = "AdvertisementFileId"
			.ColumnName = "ADVERTISEMENT_FILE_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Advertisement File Id"
			.IsValueType = True
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = AccessModifiers.Public
			.MinValue = -999999999999999999
			.MaxValue = 999999999999999999
		End With
		objSchema.Add(propAdvertisementFileId)
		
		' Same numeric range as the key but with no KeyPosition, so it is an ordinary column, not
		' part of the key.
		Dim propAdvertisementId As New LongValuePropertyInfo
		With propAdvertisementId
			.Name = "AdvertisementId"
			.ColumnName = "ADVERTISEMENT_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Advertisement Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = AccessModifiers.Public
			.MinValue = -999999999999999999
			.MaxValue = 999999999999999999
		End With
		objSchema.Add(propAdvertisementId)
		
		' No default is set, unlike AddedOn, so the value stays unset until assigned.
		Dim propReceivedDate As New DateValuePropertyInfo
		With propReceivedDate
			.Name = "ReceivedDate"
			.ColumnName = "RECEIVED_DATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Received Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		objSchema.Add(propReceivedDate)
		
		' MinLength 0 allows an empty name; names longer than 200 characters exceed the declared
		' limit.
		Dim propFileName As New StringValuePropertyInfo
		With propFileName
			.Name = "FileName"
			.ColumnName = "FILE_NAME"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "File Name"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "FILE_PATH"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 200
			.Capitalization = CapitalizationRuleEnum.NoChange
		End With
		objSchema.Add(propFileName)
		
		Dim propFileDescription As New StringValuePropertyInfo
		With propFileDescription
			.Name = "FileDescription"
			.ColumnName = "FILE_DESCR"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "File Description"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "LONG_DESCRIPTION"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 255
			.Capitalization = CapitalizationRuleEnum.NoChange
		End With
		objSchema.Add(propFileDescription)
		
		' AddedBy and ChangedBy share the USER_ID type reference and a 20-character limit.
		Dim propAddedBy As New StringValuePropertyInfo
		With propAddedBy
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = CapitalizationRuleEnum.NoChange
		End With
		objSchema.Add(propAddedBy)
		
		' The default is taken once, when the schema is built, and .Date drops the time part, so a
		' server time of 14:30 gives midnight of that day.
		Dim propAddedOn As New DateValuePropertyInfo
		With propAddedOn
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = App.ServerDateTime.Date
		End With
		objSchema.Add(propAddedOn)
		
		Dim propChangedBy As New StringValuePropertyInfo
		With propChangedBy
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = CapitalizationRuleEnum.NoChange
		End With
		objSchema.Add(propChangedBy)
		
		Dim propChangedOn As New DateValuePropertyInfo
		With propChangedOn
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		objSchema.Add(propChangedOn)
		
		' Starts at 0 and is bounded to 0..999999999999.
		Dim propConcurrencyId As New LongValuePropertyInfo
		With propConcurrencyId
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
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
		objSchema.Add(propConcurrencyId)
		
		' A code property whose values come from AppCodeLookup, narrowed by the Subsystem "ADV"
		' and Type "FILE_TYPE" parameters added below.
		Dim propFileTypeCode As New CodePropertyInfo
		With propFileTypeCode
			.LookupType = LookupConfigType.None
			.LookupName = "AppCodeLookup"
			.Name = "FileTypeCode"
			.ColumnName = "FILE_TYPE_CODE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "File Type Code"
			.IsValueType = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public
			.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ADV", False))
			.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "FILE_TYPE", False))
		End With
		objSchema.Add(propFileTypeCode)
		
		' The finished schema is registered only after all eleven properties are added.
		Me.Schemas.Add(objSchema)
		_logger.Debug("Exiting InitializeSchema")
	End Sub
  
  ''' <summary>
	''' Returns the property descriptors for this class rather than the instances descriptors
	''' Used by the UI work to avoid tying up server-side resources
	'''  </summary>
	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		' Works on the concrete type App maps to the interface, not on the interface itself.
		Dim tyAdvertisementFile As Type = App.GetAPITypeForInterface(GetType(AdvertisingInfo.AdvertisementFile))

		' FlattenHierarchy lets an inherited public static PropertyDescriptors method be found as
		' well as one declared on the type itself.
		Dim mi As Reflection.MethodInfo = tyAdvertisementFile.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
		If mi Is Nothing Then
			' Without such a method, falls back to the standard TypeDescriptor lookup of the
			' type's properties.
			Return TypeDescriptor.GetProperties(tyAdvertisementFile)
		Else
			' Invoked as a static method with no target and no arguments; its result must be a
			' PropertyDescriptorCollection or the cast fails.
			Return DirectCast(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End If

	End Function

#End Region
 
End Class
End Namespace
