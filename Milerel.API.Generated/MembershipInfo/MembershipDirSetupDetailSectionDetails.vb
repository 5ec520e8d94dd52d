' Typed collection of MembershipDirSetupDetailSectionDetail objects built on
' BusinessObjectCollection. InitializeClass records the collection and item types, and the API
' types that App.GetAPITypeForInterface maps them to. InitializeSchema describes how each item
' property maps to a column of the MBR_DIR_SETUP_DETAIL_SECTION_DETAIL table. Find and FindAll run
' a caller's predicate over the collection returned by Expand, casting each element to the item
' type first. Fill(Long) narrows the filter to a single key value before loading. The remaining
' members forward to the base class and cast the results to this file's types.
Imports System
Imports System.Collections.Generic
Imports System.Web
Imports System.Runtime.Serialization
Imports System.Security.Permissions
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.ComponentModel
Imports Milerel.API.Core
Imports MilerelEnums = TIMSS.Enumerations
Imports Milerel.Logging


Namespace MembershipInfo
	''' <summary>
	''' Marked Serializable and list-bindable so instances can be bound as lists by component-model
	''' consumers and handled by the runtime serializer; all storage lives in the base collection.
	''' </summary>
	<Serializable()> _
  <Description("MembershipDirSetupDetailSectionDetails")> _
  <Bindable(True)> _
  <ListBindable(True)> _
  Public Class MembershipDirSetupDetailSectionDetails
	  Inherits BusinessObjectCollection

    ''' <summary>
    ''' One shared logger for the class; every member below writes Debug entries through it, most
    ''' with the BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	  #Region " Constructors "
	  ''' <summary>
	  ''' Plain constructor; all setup is left to the base class.
	  ''' </summary>
	  Public Sub New()
	    MyBase.New()
	  End Sub

	  ''' <summary>
	  ''' Passes the user, organization and organization unit ids straight to the base constructor
	  ''' without checking them.
	  ''' </summary>
	  Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
	    MyBase.New(UserId, OrgId, OrgUnitId)
	  End Sub


    ''' <summary>
    ''' Creates the collection under a name and a parent business object; both go unchanged to the
    ''' base.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
      MyBase.New(Name, ParentObject)
	  End Sub


	  ''' <summary>
	  ''' This is the signature the runtime serializer uses when rebuilding an ISerializable object,
	  ''' and it only hands the data to the base.
	  ''' </summary>
	  Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
	    MyBase.New(info, context)
	  End Sub


    ''' <summary>
    ''' Sets the identity and type information the rest of this class relies on; InitializeSchema
    ''' reads _List when no full name is given, so _List must already be set when that runs.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")
      
      'Name is used for serialization purpose and should be same as classname
      '  Changing this value will prevent the object from deserializing previously serialized objects
      If Me.Name.Length = 0 Then
        Me.Name = "MembershipDirSetupDetailSectionDetails"
      End If

      Me.MilerelNamespace = MilerelEnums.NamespaceEnum.MembershipInfo


      ' Both pairs follow the same pattern: the declared type is stored and
      ' App.GetAPITypeForInterface supplies the matching API type. _List is the collection type
      ' and _Item is the element type.
      _List = GetType(MembershipDirSetupDetailSectionDetails)
      _ListType = App.GetAPITypeForInterface(_List)

      _Item = GetType(MembershipDirSetupDetailSectionDetail)
      _ItemType = App.GetAPITypeForInterface(_Item)

      _logger.Debug("Exiting InitializeClass()")
	  End Sub
	  #End Region

	  #Region " Items "


	  ''' <summary>
	  ''' Hides the base indexer to return the item type. An index outside 0 to Count-1 gives
	  ''' Nothing instead of throwing; for example, with Count = 3, both -1 and 3 return Nothing.
	  ''' </summary>
	  <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1023:IndexersShouldNotBeMultidimensional", MessageId:="0#")> _
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As MembershipDirSetupDetailSectionDetail
		  Get
		    If nIndex >= 0 And nIndex < Me.Count Then
		      Return CType(MyBase.Item(nIndex), MembershipDirSetupDetailSectionDetail)
		    Else
		      Return Nothing
		    End If
		  End Get
		End Property
	  #End Region

	  #Region " Find "
    '*****************************************************************************************************
    ' Search through the list of MembershipDirSetupDetailSectionDetail to find the first that matches the conditions defined in the
    ' Match predicate.
    '
    ' Usage: 
    '
    '   Dim _mylist as New MembershipDirSetupDetailSectionDetails
    '   '   ...Fill the list...
    '   dim _singleobject as MembershipDirSetupDetailSectionDetail
    '
    '   '     Find the object with key [3]
    '   _singleobject = _myList.Find(Function(ByVal obj As MembershipDirSetupDetailSectionDetail) obj.KeyValue = 3)
    '
    '   '   Find the first object with name "ASDF" (other conditions can be added)
    '   _singleobject = _myList.Find(Function(ByVal obj As MembershipDirSetupDetailSectionDetail) obj.Name = "ASDF")
    '
    '   _Name = "rrr"
    '   dim _secondList = _myList.FindAll(Function(ByVal obj As MembershipDirSetupDetailSectionDetail) obj.Name = _Name)
    '
    ' Parameters: 
    '       Match - The function definiting the condition to match
    ' Returns:
    '     The first matching MembershipDirSetupDetailSectionDetail object
    '*****************************************************************************************************
	  Public Shadows Function Find(ByVal Match As Predicate(Of MembershipDirSetupDetailSectionDetail)) As MembershipDirSetupDetailSectionDetail
      _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MembershipDirSetupDetailSectionDetail))")

      ' A missing predicate is rejected before Expand runs, so no expansion work is done for a
      ' call that cannot succeed.
      If Match Is Nothing Then
        Throw New ArgumentNullException("Match")
      End If

      ' The search runs over the result of Expand, not over Me directly. Each element is cast with
      ' CType before the predicate sees it, so an element of another type would raise
      ' InvalidCastException. FirstOrDefault stops at the first match and returns Nothing when
      ' none matches.
      Dim exList As MembershipDirSetupDetailSectionDetails = Me.Expand()
      Return exList.Select(Of MembershipDirSetupDetailSectionDetail)(Function(ByVal obj As BusinessObject) CType(obj, MembershipDirSetupDetailSectionDetail)).Where(Function(o) Match(o)).FirstOrDefault()
	  End Function

    '*****************************************************************************************************
    ' Search through the list of MembershipDirSetupDetailSectionDetail to find all those that matches the conditions defined in the
    ' Match predicate.
    '
    ' Usage: 
    '
    '   Dim _mylist as New MembershipDirSetupDetailSectionDetails
    '   '   ...Fill the list...
    '   dim _singleobject as MembershipDirSetupDetailSectionDetail
    '
    '   '     FindAll the object with name containing "ASDF" (strlist contains a list of names to match)
    '   _mylist = _myList.FindAll(Function(ByVal obj As MembershipDirSetupDetailSectionDetail) strList.ToList.Contains(obj.Name))
    '
    '   '   Find the objects whose orderdate>'1/1/2010'
    '   _secondList = _myList.FindAll(Function(ByVal obj As MembershipDirSetupDetailSectionDetail) obj.OrderDate > Cdate("1/1/2010"))
    ' Parameters: 
    '       Match - The function definiting the condition to match
    ' Returns:
    '     List of matching objects 
    '*****************************************************************************************************
	  Public Shadows Function FindAll(ByVal Match As Predicate(Of MembershipDirSetupDetailSectionDetail)) As List(Of MembershipDirSetupDetailSectionDetail)
      _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MembershipDirSetupDetailSectionDetail))")

      ' Same null check as Find; the predicate is never invoked when it is Nothing.
      If Match Is Nothing Then
        Throw New ArgumentNullException("Match")
      End If

      Dim exList As MembershipDirSetupDetailSectionDetails = Me.Expand()
      ' ToList builds a new List, which is empty when nothing matches. Adding to or removing from
      ' that list does not change this collection.
      Return exList.Select(Of MembershipDirSetupDetailSectionDetail)(Function(ByVal obj As BusinessObject) CType(obj, MembershipDirSetupDetailSectionDetail)).Where(Function(o) Match(o)).ToList()
	  End Function

    ''' <summary>
    ''' Each Expand overload calls the matching base overload and casts the result with CType, so
    ''' the base must return an instance of this collection type.
    ''' </summary>
    Public Shadows Function Expand() As MembershipDirSetupDetailSectionDetails
      _logger.Debug(BusinessContext, "Executing Expand()")

      Return CType(MyBase.Expand(), MembershipDirSetupDetailSectionDetails)
	  End Function

    Public Shadows Function Expand(newFilter As Filter) As MembershipDirSetupDetailSectionDetails
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

      ' The filter is passed through unchanged; how it is applied is decided by the base.
      Return CType(MyBase.Expand(newFilter), MembershipDirSetupDetailSectionDetails)
	  End Function

    Public Shadows Function Expand(newFilter As Filter, ByVal append As Boolean) As MembershipDirSetupDetailSectionDetails
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

      ' The append flag goes to the base together with the filter, unchanged.
      Return CType(MyBase.Expand(newFilter, append), MembershipDirSetupDetailSectionDetails)
	  End Function

    ''' <summary>
    ''' Loads rows by key. The filter name is the property Name defined in InitializeSchema, not the
    ''' database column MBR_DIR_SETUP_DETAIL_SECTION_DETAIL_ID.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal MembershipDirSetupDetailSectionDetailId As Long)
      _logger.Debug(BusinessContext, "Executing Fill(ByVal MembershipDirSetupDetailSectionDetailId As Long)")


      ' Reset runs before the key condition is added, so the parameterless Fill below sees only
      ' the condition set here, whatever earlier calls left in the filter.
      Me.Filter.Reset()
      ' The Long key is passed as text; for example, 42 becomes "42".
      Me.Filter.Add("MembershipDirSetupDetailSectionDetailId", CStr(MembershipDirSetupDetailSectionDetailId))
      Fill()

    End Sub

	  #End Region

	  #Region " Add/Remove "
    ''' <summary>
    ''' Returns Count - 1 after the base Add, which is the new item's index when the base appends at
    ''' the end. For example, adding to a collection of 2 items returns 2. Item is not checked for
    ''' Nothing here.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As MembershipDirSetupDetailSectionDetail) As Integer
      _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MembershipInfo.MembershipDirSetupDetailSectionDetail)")

      MyBase.Add(CType(Item, BusinessObject))
      Return Me.Count - 1


    End Function

    ''' <summary>
    ''' The base creates the new element; the cast assumes it produces an instance of the item type.
    ''' </summary>
    Public Overridable Overloads Function Add() As MembershipDirSetupDetailSectionDetail
      _logger.Debug(BusinessContext, "Executing Add()")

      Return CType(MyBase.Add(), MembershipDirSetupDetailSectionDetail)

    End Function

    ''' <summary>
    ''' Removal is handed to the base after widening the item to BusinessObject.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As MembershipDirSetupDetailSectionDetail)
      _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MembershipInfo.MembershipDirSetupDetailSectionDetail)")

      MyBase.Remove(CType(Item, BusinessObject))

    End Sub

	  #End Region

	  #Region " Schemas "

    ''' <summary>
    ''' Builds the single schema for this collection. A Nothing or empty argument falls back to the
    ''' default name (_List.FullName) or the default caption, because String.IsNullOrEmpty treats
    ''' both the same.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

      _logger.Debug("Entering InitializeSchema")
      Dim sch As New Schema
      If Not String.IsNullOrEmpty(strFullName) Then
        sch.Name = strFullName
      Else
        sch.Name = _List.FullName
      End If

      If Not String.IsNullOrEmpty(strItemCaption) Then
        sch.ItemCaption = strItemCaption
      Else
        sch.ItemCaption = "Membership Dir Setup Detail Section Detail"
      End If
      ' Ties the schema to one database table; UsePrimarySearchGroup is switched on for it.
      sch.TableName = "MBR_DIR_SETUP_DETAIL_SECTION_DETAIL"
      sch.UsePrimarySearchGroup = True
      sch.DatabaseObjectType = DatabaseObjectTypeEnum.Table

      ' Thirteen property descriptions are declared here, one per column. Each is filled in a With
      ' block and added to sch, in alphabetical order of property name.
      Dim pi As StringValuePropertyInfo 
      Dim pidtm As DateValuePropertyInfo 
      Dim pibool As BooleanValuePropertyInfo
      Dim pis As StringValuePropertyInfo 
      Dim pis2 As StringValuePropertyInfo 
      Dim pidtm2 As DateValuePropertyInfo 
      Dim pis3 As StringValuePropertyInfo 
      Dim pis4 As StringValuePropertyInfo 
      Dim pibool2 As BooleanValuePropertyInfo
      Dim pil As LongValuePropertyInfo
      Dim pil2 As LongValuePropertyInfo
      Dim pil3 As LongValuePropertyInfo
      Dim pii As IntegerValuePropertyInfo
      ' AddedBy is required, holds at most 20 characters and defaults to the literal text
      ' "user_name".
      pi = New StringValuePropertyInfo
      With pi
        .Name = "AddedBy"
        .ColumnName = "ADDOPER"
        .Type = GetType(System.String)
        .PropertyType = MilerelEnums.PropertyTypeEnum.Value
        .Caption = "Added By"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "USER_ID"
        .AccessModifier = MilerelEnums.AccessModifiers.Public
        .DefaultValue = "user_name"
        .MinLength = 0
        .MaxLength = 20
      End With
      sch.Add(pi)

      ' The AddedOn default is computed once, when the schema is built, so it holds that day's
      ' date and not the date an item is later created.
      pidtm = New DateValuePropertyInfo
      With pidtm
        .Name = "AddedOn"
        .ColumnName = "ADDDATE"
        .Type = GetType(System.DateTime)
        .PropertyType = MilerelEnums.PropertyTypeEnum.Value
        .Caption = "Added On"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = MilerelEnums.AccessModifiers.Public
        .DefaultValue = DateTime.Today.Date
      End With
      sch.Add(pidtm)

      ' Unlike AddedBy and AddedOn, this flag sets no IsRequired; it defaults to False.
      pibool = New BooleanValuePropertyInfo
      With pibool
        .Name = "AppearsInPageHeaderFlag"
        .ColumnName = "APPEARS_IN_PAGE_HEADER_FLAG"
        .Type = GetType(System.Boolean)
        .PropertyType = MilerelEnums.PropertyTypeEnum.Value
        .Caption = "Appears in Page Header"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = MilerelEnums.AccessModifiers.Public
        .DefaultValue = False
      End With
      sch.Add(pibool)

      ' CaptionText is optional, holds at most 50 characters and has no default.
      pis = New StringValuePropertyInfo
      With pis
        .Name = "CaptionText"
        .ColumnName = "CAPTION_TEXT"
        .Type = GetType(System.String)
        .PropertyType = MilerelEnums.PropertyTypeEnum.Value
        .Caption = "Caption Text"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "MEDIUM_DESCRIPTION"
        .AccessModifier = MilerelEnums.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 50
      End With
      sch.Add(pis)

      ' ChangedBy and ChangedOn mirror AddedBy and AddedOn, but neither is required nor given a
      ' default.
      pis2 = New StringValuePropertyInfo
      With pis2
        .Name = "ChangedBy"
        .ColumnName = "MODOPER"
        .Type = GetType(System.String)
        .PropertyType = MilerelEnums.PropertyTypeEnum.Value
        .Caption = "Changed By"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "USER_ID"
        .AccessModifier = MilerelEnums.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 20
      End With
      sch.Add(pis2)

      pidtm2 = New DateValuePropertyInfo
      With pidtm2
        .Name = "ChangedOn"
        .ColumnName = "MODDATE"
        .Type = GetType(System.DateTime)
        .PropertyType = MilerelEnums.PropertyTypeEnum.Value
        .Caption = "Changed On"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = MilerelEnums.AccessModifiers.Public
      End With
      sch.Add(pidtm2)

      ' The property named ColumnName maps to the COLUMN_NAME column. It is required and holds at
      ' most 60 characters.
      pis3 = New StringValuePropertyInfo
      With pis3
        .Name = "ColumnName"
        .ColumnName = "COLUMN_NAME"
        .Type = GetType(System.String)
        .PropertyType = MilerelEnums.PropertyTypeEnum.Value
        .Caption = "Column Name"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "META_COLUMN_NAME"
        .AccessModifier = MilerelEnums.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 60
      End With
      sch.Add(pis3)

      ' ConcurrencyId is stored as text, defaults to "0" and holds at most 9 characters.
      pis4 = New StringValuePropertyInfo
      With pis4
        .Name = "ConcurrencyId"
        .ColumnName = "CONCURRENCY_ID"
        .Type = GetType(System.String)
        .PropertyType = MilerelEnums.PropertyTypeEnum.Value
        .Caption = "Concurrency Id"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CONCURRENCY_ID"
        .AccessModifier = MilerelEnums.AccessModifiers.Public
        .DefaultValue = "0"
        .MinLength = 0
        .MaxLength = 9
      End With
      sch.Add(pis4)

      ' The property Name (DisplayFlag) differs from its column (DISPLAY_IN_RESULTS_FLAG). Code
      ' and filters use the Name, while the database uses ColumnName.
      pibool2 = New BooleanValuePropertyInfo
      With pibool2
        .Name = "DisplayFlag"
        .ColumnName = "DISPLAY_IN_RESULTS_FLAG"
        .Type = GetType(System.Boolean)
        .PropertyType = MilerelEnums.PropertyTypeEnum.Value
        .Caption = "Display in Results"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = MilerelEnums.AccessModifiers.Public
        .DefaultValue = False
      End With
      sch.Add(pibool2)

      ' This is the only key (KeyPosition 1). It is auto-numbered, generated upfront and read-only
      ' on update, and ranges from 0 to 999999999999, the largest 12-digit value. Fill(Long)
      ' filters on this property.
      pil = New LongValuePropertyInfo
      With pil
        .Name = "MembershipDirSetupDetailSectionDetailId"
        .ColumnName = "MBR_DIR_SETUP_DETAIL_SECTION_DETAIL_ID"
        .Type = GetType(System.Int64)
        .PropertyType = MilerelEnums.PropertyTypeEnum.Value
        .Caption = "Membership Dir Setup Detail Section Detail Id"
        .IsAutoNumbered = True
        .IsValueType = True
        .IsRequired = True
        .IsReadOnly.OnUpdate = True
        .KeyPosition = 1
        .IsNumberGeneratedUpfront = True
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = MilerelEnums.AccessModifiers.Public
        .MinValue = 0
        .MaxValue = 999999999999
      End With
      sch.Add(pil)

      ' The parent section id is required and uses the same 0 to 999999999999 range, but it is not
      ' part of the key.
      pil2 = New LongValuePropertyInfo
      With pil2
        .Name = "MembershipDirSetupDetailSectionId"
        .ColumnName = "MBR_DIR_SETUP_DETAIL_SECTION_ID"
        .Type = GetType(System.Int64)
        .PropertyType = MilerelEnums.PropertyTypeEnum.Value
        .Caption = "Membership Dir Setup Detail Section Id"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = MilerelEnums.AccessModifiers.Public
        .MinValue = 0
        .MaxValue = 999999999999
      End With
      sch.Add(pil2)

      ' MembershipDirSetupId is also required and has the same range, without a key position.
      pil3 = New LongValuePropertyInfo
      With pil3
        .Name = "MembershipDirSetupId"
        .ColumnName = "MBR_DIR_SETUP_ID"
        .Type = GetType(System.Int64)
        .PropertyType = MilerelEnums.PropertyTypeEnum.Value
        .Caption = "Membership Dir Setup Id"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = MilerelEnums.AccessModifiers.Public
        .MinValue = 0
        .MaxValue = 999999999999
      End With
      sch.Add(pil3)

      ' SortOrder is the only Int32 property here and defaults to 0.
      pii = New IntegerValuePropertyInfo
      With pii
        .Name = "SortOrder"
        .ColumnName = "SORT_ORDER"
        .Type = GetType(System.Int32)
        .PropertyType = MilerelEnums.PropertyTypeEnum.Value
        .Caption = "Sort Order"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SORT_ORDER"
        .AccessModifier = MilerelEnums.AccessModifiers.Public
        .DefaultValue = 0
      End With
      sch.Add(pii)

      ' The schema is registered only after all thirteen properties have been added, so nothing
      ' sees a partly built schema.
      Me.Schemas.Add(sch)

      _logger.Debug("Exiting InitializeSchema")
    End Sub


    ''' <summary>
    ''' Returns the item type's property descriptors. The concrete type comes from
    ''' App.GetAPITypeForInterface. A public static PropertyDescriptors method, including one
    ''' inherited from a base type (FlattenHierarchy), takes precedence; otherwise
    ''' TypeDescriptor.GetProperties describes the type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
      Dim tempType As Type
      tempType = App.GetAPITypeForInterface(GetType(MembershipDirSetupDetailSectionDetail))

      'Check if type has static PropertyDescriptors method. if so invoke that
      Dim objMethod As Reflection.MethodInfo = tempType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static)
      If objMethod IsNot Nothing Then
        ' The method is invoked with no instance and no arguments, and its result is cast with
        ' DirectCast, so it must return a PropertyDescriptorCollection.
        Return DirectCast(objMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
      Else
        Return TypeDescriptor.GetProperties(tempType)
      End If

    End Function


	  #End Region



  End Class

End Namespace
