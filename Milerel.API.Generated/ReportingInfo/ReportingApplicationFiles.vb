' Defines a bindable, serializable collection of reporting application file records stored in
' table TRS_APPL_FILE, keyed by Application and FileSeq. InitializeClass records the collection
' and item types, which InitializeSchema and PropertyDescriptors later rely on. InitializeSchema
' describes every column, the code lookups and a one-to-one link to ReportingApplications.
' Fill(Application, FileSeq) replaces the filter with both key values and then loads. Find and
' FindAll test the predicate against the result of Expand() rather than against the collection as
' it currently stands.
Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports System.Linq
Imports TIMSS.Enumerations


Namespace ReportingInfo

 <Serializable(), _
  Description("ReportingApplicationFiles"), _
  Bindable(True), _
  ListBindable(True)> _
 Public Class ReportingApplicationFiles
  Inherits BusinessObjectCollection

  ''' <summary>
  ''' One logger is shared by every instance, because the field is Shared.
  ''' </summary>
  Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

  
  Public Sub New()
   MyBase.New
  End Sub

  Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
   MyBase.New(UserId, OrgId, OrgUnitId)
  End Sub

  Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
   MyBase.New(Name, ParentObject)
  End Sub

  ''' <summary>
  ''' This is the standard .NET deserialization constructor, which hands SerializationInfo and
  ''' StreamingContext to the base class.
  ''' </summary>
  Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
   MyBase.New(info, context)
  End Sub

  Protected Overrides Sub InitializeClass()
   _logger.Debug("Entering InitializeClass()")

   ' A name supplied through a constructor is kept; only an empty name gets the default.
   If (Me.Name.Length = 0) Then
    Me.Name = "ReportingApplicationFiles"
   End If

   Me.MilerelNamespace = NamespaceEnum.ReportingInfo

   ' _List holds this collection's declared type and _ListType whatever App.GetAPITypeForInterface
   ' returns for it. The item type pair below is resolved the same way.
   _List = GetType(ReportingApplicationFiles)
   _ListType = App.GetAPITypeForInterface(_List)

   _Item = GetType(ReportingApplicationFile)
   _ItemType = App.GetAPITypeForInterface(_Item)
   _logger.Debug("Exiting InitializeClass()")
  End Sub


#Region "Functions/Subs"

  ''' <summary>
  ''' This indexer returns Nothing for an out-of-range index instead of throwing. For example, with
  ''' Count = 3, index 3 or -1 gives Nothing and index 2 gives the third item.
  ''' </summary>
  Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ReportingApplicationFile

   Get
    If (nIndex >= 0 And nIndex < Me.Count) Then
     Return CType(MyBase.Item(nIndex),ReportingApplicationFile)
    End If

    Return Nothing
   End Get
  End Property

  
  ''' <summary>
  ''' Throws ArgumentNullException for a null predicate. Otherwise it casts each element of Expand()
  ''' to ReportingApplicationFile and returns the first one the predicate accepts, or Nothing when
  ''' none does.
  ''' </summary>
  Public Overloads Function Find(ByVal Match As Predicate(Of ReportingApplicationFile)) As ReportingApplicationFile
   _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ReportingApplicationFile))")

   If (Match Is Nothing) Then
    Throw New ArgumentNullException("Match")
   End If

   Dim o As ReportingApplicationFiles = Expand()

   Return (From obj As BusinessObject In o
        Select file = CType(obj,ReportingApplicationFile)
        Where Match(file)).FirstOrDefault
  End Function

  
  ''' <summary>
  ''' Works like Find but collects every accepted element into a new List. When nothing matches, the
  ''' result is an empty list, not Nothing.
  ''' </summary>
  Public Overloads Function FindAll(ByVal Match As Predicate(Of ReportingApplicationFile)) As List(Of ReportingApplicationFile)
   _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ReportingApplicationFile))")

   If (Match Is Nothing) Then
    Throw New ArgumentNullException("Match")
   End If

   Dim o As ReportingApplicationFiles = Expand()

   Return (From obj As BusinessObject In o
        Select file = CType(obj,ReportingApplicationFile)
        Where Match(file)).ToList()
  End Function

  
  ''' <summary>
  ''' Each Expand overload only narrows the base result to ReportingApplicationFiles, so callers get
  ''' the typed Find, FindAll and Item members.
  ''' </summary>
  Public Overloads Function Expand() As ReportingApplicationFiles
   _logger.Debug(Me.BusinessContext, "Executing Expand()")
   Return CType(MyBase.Expand(),ReportingApplicationFiles)
  End Function

  
  Public Overloads Function Expand(ByVal newFilter As Filter) As ReportingApplicationFiles
   _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
   Return CType(MyBase.Expand(newFilter),ReportingApplicationFiles)
  End Function

  
  Public Overloads Function Expand(ByVal newFilter As Filter,ByVal append As Boolean) As ReportingApplicationFiles
   _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
   Return CType(MyBase.Expand(newFilter,append),ReportingApplicationFiles)
  End Function

  
  ''' <summary>
  ''' The filter is reset first, so any earlier conditions are dropped and only the two key values
  ''' apply. FileSeq goes into the filter as text, e.g. 5 becomes "5". The parameterless Fill then
  ''' runs with this filter.
  ''' </summary>
  Public Overridable Overloads Sub Fill( _
      ByVal Application As String,ByVal FileSeq As Integer)
   _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal Application As String,ByVal FileSeq As Integer)")

   ' Reset the filter and add a property value pair for each key or search group property
   Me.Filter.Reset
   Me.Filter.Add("Application", Application)
   Me.Filter.Add("FileSeq", CStr(FileSeq))
   Fill()

  End Sub

  
  ''' <summary>
  ''' The return value is Count - 1 taken after the base Add. For example, adding to a collection of
  ''' 2 items returns 2, which is the new item's index when the base appends it.
  ''' </summary>
  Public Overridable Overloads Function Add(ByVal Item As ReportingApplicationFile) As Integer
   _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ReportingInfo.ReportingApplicationFile)")
   MyBase.Add(Item)
   Return Me.Count - 1
  End Function

  
  ''' <summary>
  ''' The base creates the new element, and this overload casts it to ReportingApplicationFile.
  ''' </summary>
  Public Overridable Overloads Function Add() As ReportingApplicationFile
   _logger.Debug(Me.BusinessContext, "Executing Add()")
   Return CType(MyBase.Add(),ReportingApplicationFile)
  End Function

  
  Public Overridable Overloads Sub Remove(ByVal Item As ReportingApplicationFile)
   _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ReportingInfo.ReportingApplicationFile)")

   MyBase.Remove(Item)

  End Sub

#End Region

#Region "Initialize Schema"

  ''' <summary>
  ''' An empty or missing strFullName falls back to _List.FullName, so _List must already be set, as
  ''' InitializeClass does; otherwise that access would fail. An empty strItemCaption falls back to
  ''' "Reporting Application File".
  ''' </summary>
  Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "",Optional ByVal strItemCaption As String = "")
   _logger.Debug("Entering InitializeSchema")
   Dim objSchema As Schema = New Schema

   If (Not String.IsNullOrEmpty(strFullName)) Then  
    objSchema.Name = strFullName
   Else
    objSchema.Name = _List.FullName
   End If

   If (Not String.IsNullOrEmpty(strItemCaption)) Then  
    objSchema.ItemCaption = strItemCaption
   Else
    objSchema.ItemCaption = "Reporting Application File"
   End If

   objSchema.TableName = "TRS_APPL_FILE"
   ' The Application and FileSeq entries below carry KeyPosition 1 and 2, which makes them the
   ' composite key that Fill(Application, FileSeq) filters on.
   objSchema.UsePrimarySearchGroup = True
   objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


      Dim objApplication As StringValuePropertyInfo = New StringValuePropertyInfo
      With objApplication
       .Name = "Application"
       .ColumnName = "APPLICATION"
       .Type = GetType(System.String)
       .PropertyType = PropertyTypeEnum.Value
       .Caption = "Application"
       .IsValueType = True
       .KeyPosition = 1
       .IsNumberGeneratedUpfront = False
       .Unicode = False
       .TypeRef = "APPLICATION_CODE_MEDIUM"
       .AccessModifier = AccessModifiers.Public
       .MinLength = 0
       .MaxLength = 120
       ' Application values are uppercased and limited to 120 characters.
       .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      objSchema.Add(objApplication)

      Dim objFileSeq As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
      With objFileSeq
       .Name = "FileSeq"
       .ColumnName = "FILE_SEQ"
       .Type = GetType(System.Int32)
       .PropertyType = PropertyTypeEnum.Value
       .Caption = "File Seq"
       .IsValueType = True
       .KeyPosition = 2
       .IsNumberGeneratedUpfront = False
       .Unicode = False
       .TypeRef = "SUB_SEQUENCE"
       .AccessModifier = AccessModifiers.Public
       ' FileSeq is limited to 0 through 999, so each application can have at most 1000 file rows.
       .MinValue = 0 
       .MaxValue = 999 
      End With
      objSchema.Add(objFileSeq)

      Dim objFileName As StringValuePropertyInfo = New StringValuePropertyInfo
      With objFileName
       .Name = "FileName"
       .ColumnName = "FILE_NAME"
       .Type = GetType(System.String)
       .PropertyType = PropertyTypeEnum.Value
       .Caption = "File Name"
       .IsValueType = True
       .IsNumberGeneratedUpfront = False
       .Unicode = False
       .TypeRef = "FILE_NAME"
       .AccessModifier = AccessModifiers.Public
       .MinLength = 0
       .MaxLength = 40
      End With
      objSchema.Add(objFileName)

      Dim objAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo
      With objAddedBy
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
       .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      objSchema.Add(objAddedBy)

      Dim objAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo
      With objAddedOn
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
       ' The default is App.ServerDateTime.Date, so the time part is midnight. It is read when the
       ' schema is built, not when a record is added.
       .DefaultValue = App.ServerDateTime.Date 
      End With
      objSchema.Add(objAddedOn)

      Dim objChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo
      With objChangedBy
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
       .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      objSchema.Add(objChangedBy)

      Dim objChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo
      With objChangedOn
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
      objSchema.Add(objChangedOn)

      ' ConcurrencyId is declared as Int64 because its maximum of 999999999999 exceeds the Int32
      ' range. It defaults to 0.
      Dim objConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo
      With objConcurrencyId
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
      objSchema.Add(objConcurrencyId)

      Dim objFileTypeCode As CodePropertyInfo = New CodePropertyInfo
      With objFileTypeCode
       ' Both code properties use the static "AppCodeLookup". They differ only in the Type
       ' parameter: FILE_TYPE here and PRINT_STYLE below, both under Subsystem TRS.
       .LookupType = LookupConfigType.Static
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
       .Parameters.Add(New CodeParameter("Subsystem","TRS",False))
       .Parameters.Add(New CodeParameter("Type","FILE_TYPE",False))
      End With
      objSchema.Add(objFileTypeCode)

      Dim objPrintStyleCode As CodePropertyInfo = New CodePropertyInfo
      With objPrintStyleCode
       .LookupType = LookupConfigType.Static
       .LookupName = "AppCodeLookup"
       .Name = "PrintStyleCode"
       .ColumnName = "PRINT_STYLE_CODE"
       .Type = GetType(System.String)
       .PropertyType = PropertyTypeEnum.Code
       .Caption = "Print Style Code"
       .IsValueType = True
       .Unicode = False
       .TypeRef = "CODE_CODE"
       .AccessModifier = AccessModifiers.Public
       .Parameters.Add(New CodeParameter("Subsystem","TRS",False))
       .Parameters.Add(New CodeParameter("Type","PRINT_STYLE",False))
      End With
      objSchema.Add(objPrintStyleCode)

      ' ApplicationInfo has no column of its own. It is a one-to-one relationship to
      ' ReportingApplications, with MinOccurs 0 and MaxOccurs 1, so a file may have no matching
      ' application. The pair joins this Application to the target's Application with Copy
      ' propagation.
      Dim objApplicationInfo As ListPropertyInfo = New ListPropertyInfo
      With objApplicationInfo
       .Name = "ApplicationInfo"
       .Type = GetType(ReportingApplication)
       .PropertyType = PropertyTypeEnum.List
       .IsValueType = False
       .AccessModifier = AccessModifiers.Public
       .Relationship.TargetCollectionInterface = GetType(ReportingApplications)
       .Relationship.MinOccurs = 0
       .Relationship.MaxOccurs = 1
       .Relationship.RelationshipType = RelationshipTypeEnum.OneToOne
       .Relationship.Add(New RelationshipPair("Application","Application",True,ValuePropogationFlags.Copy))
      End With
      objSchema.Add(objApplicationInfo)

   ' The schema is registered only after all its properties have been added.
   Me.Schemas.Add(objSchema)
   _logger.Debug("Exiting InitializeSchema")
  End Sub

#End Region

#Region "Designer Support"

  
  ''' <summary>
  ''' Looks up a public static PropertyDescriptors method on the resolved item type, inherited ones
  ''' included through FlattenHierarchy. It invokes that method with no target, as a static call.
  ''' When no such method exists, it falls back to TypeDescriptor.GetProperties on the same type.
  ''' </summary>
  Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
   Dim objType As Type = App.GetAPITypeForInterface(GetType(ReportingApplicationFile))
   Dim objMethod As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors",System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
   If objMethod Is Nothing Then
    Return TypeDescriptor.GetProperties(objType)
   Else
    Return CType(objMethod.Invoke(nothing,nothing),PropertyDescriptorCollection)
   End If
  End Function

#End Region

 End Class

End Namespace
