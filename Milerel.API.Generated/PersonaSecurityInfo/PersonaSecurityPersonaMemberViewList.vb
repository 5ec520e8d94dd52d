' Defines a typed collection of PersonaSecurityPersonaMemberView items on top of
' BusinessObjectCollection, mapped onto the PSM_PERSONA_MEMBER_VW database view. InitializeClass
' records the list and item types and resolves their concrete API types through
' App.GetAPITypeForInterface. InitializeSchema then builds the column map, falling back to the
' list type's full name when no name is passed. Fill loads rows by placing the four key values in
' the shared Filter before calling the base Fill, while Find and FindAll search the result of
' Expand and cast each entry to the item type. The other members wrap base collection calls with
' debug logging and typed casts.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace PersonaSecurityInfo
   <Serializable()> _
   <Description("PersonaSecurityPersonaMemberViewList")> _
   <Bindable(True)> _
   <ListBindable(True)> _
   Public Class PersonaSecurityPersonaMemberViewList
      Inherits BusinessObjectCollection

      ''' <summary>
      ''' One logger shared by all instances of this list; most of its Debug calls also pass
      ''' BusinessContext.
      ''' </summary>
      Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region " Constructors "
      ''' <summary>
      ''' Each constructor forwards its arguments unchanged to the matching BusinessObjectCollection
      ''' constructor; the SerializationInfo overload is the form the serialization pattern calls
      ''' when rebuilding this Serializable list.
      ''' </summary>
      Public Sub New()
         MyBase.New()
      End Sub
      Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
         MyBase.New(UserId, OrgId, OrgUnitId)
      End Sub
      Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
         MyBase.New(Name, ParentObject)
      End Sub
      Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
         MyBase.New(info, context)
      End Sub
#End Region

      ''' <summary>
      ''' A Name already given by the caller is kept, and only an empty one is replaced. _List and
      ''' _Item hold this list type and its item type, while _ListType and _ItemType hold the types
      ''' App resolves for them. InitializeSchema reads _List when no name is passed, so this must
      ''' have run before such a schema is built.
      ''' </summary>
      Protected Overrides Sub InitializeClass()
         _logger.Debug("Entering InitializeClass()")
         If Me.Name.Length = 0 Then
            Me.Name = "PersonaSecurityPersonaMemberViewList"
         End If
         Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.PersonaSecurityInfo
         _List = GetType(PersonaSecurityPersonaMemberViewList)
         _ListType = App.GetAPITypeForInterface(_List)
         _Item = GetType(PersonaSecurityPersonaMemberView)
         _ItemType = App.GetAPITypeForInterface(_Item)
         _logger.Debug("Exiting InitializeClass()")
      End Sub

#Region " IEnumerable Interface "

      ''' <summary>
      ''' Returns Nothing instead of throwing when the index is out of range: with three items,
      ''' indexes 0 to 2 return items while -1 or 3 return Nothing, so callers must check for
      ''' Nothing.
      ''' </summary>
      Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As PersonaSecurityPersonaMemberView
         Get
            If (nIndex >= 0) And (nIndex < Me.Count) Then
               Return DirectCast(MyBase.Item(nIndex), PersonaSecurityPersonaMemberView)
            Else
               Return Nothing
            End If
         End Get
      End Property


#End Region

#Region " Collection and Find Methods "
      ''' <summary>
      ''' Matches against the collection returned by Expand, not by walking this list directly, and
      ''' returns the first item the predicate accepts, or Nothing when none does. A null predicate
      ''' is rejected before Expand runs.
      ''' </summary>
      Public Overloads Function Find(ByVal Match As Predicate(Of PersonaSecurityPersonaMemberView)) As PersonaSecurityPersonaMemberView
         _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityPersonaMemberView))")
         If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
         End If
         Dim col = Me.Expand()
         ' Entries are cast one at a time as the search proceeds, so an entry of another type met
         ' before a match raises InvalidCastException.
         Return col.Select(Function(obj As BusinessObject) DirectCast(obj, PersonaSecurityPersonaMemberView)).Where(Function(obj) Match(obj)).FirstOrDefault()
      End Function

      ''' <summary>
      ''' Same search as Find, but every match is collected into a new List; when nothing matches
      ''' the result is an empty list, not Nothing.
      ''' </summary>
      Public Overloads Function FindAll(ByVal Match As Predicate(Of PersonaSecurityPersonaMemberView)) As List(Of PersonaSecurityPersonaMemberView)
         _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityPersonaMemberView))")
         If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
         End If
         Dim col = Me.Expand()
         Return col.Select(Function(obj As BusinessObject) DirectCast(obj, PersonaSecurityPersonaMemberView)).Where(Function(obj) Match(obj)).ToList()
      End Function

      ''' <summary>
      ''' The three Expand overloads only log and cast the base result to this list type; a base
      ''' result of any other type fails the DirectCast.
      ''' </summary>
      Public Overloads Function Expand() As PersonaSecurityPersonaMemberViewList
         _logger.Debug(BusinessContext, "Executing Expand()")
         Return DirectCast(MyBase.Expand(), PersonaSecurityPersonaMemberViewList)
      End Function

      Public Overloads Function Expand(ByVal newFilter As Filter) As PersonaSecurityPersonaMemberViewList
         _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
         Return DirectCast(MyBase.Expand(newFilter), PersonaSecurityPersonaMemberViewList)
      End Function

      Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As PersonaSecurityPersonaMemberViewList
         _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
         Return DirectCast(MyBase.Expand(newFilter, append), PersonaSecurityPersonaMemberViewList)
      End Function

      ''' <summary>
      ''' Loads rows by the four key values. The shared Filter is reset, then the values are added
      ''' under the property names the schema gives KeyPositions 1 to 4, and the parameterless Fill
      ''' runs with that filter. Because the method is Overridable, a subclass can change how the
      ''' filter is built.
      ''' </summary>
      Public Overridable Overloads Sub Fill(ByVal UserId As String, ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal PersonaCode As String)
         _logger.Debug(BusinessContext, "Executing Fill(ByVal UserId As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal PersonaCode As String)")
         Filter.Reset()
         Filter.Add("UserId", UserId)
         Filter.Add("OrganizationId", OrganizationId)
         Filter.Add("OrganizationUnitId", OrganizationUnitId)
         Filter.Add("PersonaCode", PersonaCode)
         Fill()
      End Sub

      ''' <summary>
      ''' Returns Count - 1 after the base add, the last position in the list: for a list that held
      ''' two items this returns 2, which is the new item's index when the base appends at the end.
      ''' Shadows hides the base Add rather than overriding it, so calls made through a
      ''' BusinessObjectCollection reference reach the base version instead.
      ''' </summary>
      Public Overridable Shadows Function Add(ByVal Item As PersonaSecurityPersonaMemberView) As Integer
         _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityPersonaMemberView)")
         MyBase.Add(Item)
         Return MyBase.Count - 1
      End Function


      ''' <summary>
      ''' Lets the base create and add a new item, then casts that item to the view type.
      ''' </summary>
      Public Overridable Shadows Function Add() As PersonaSecurityPersonaMemberView
         _logger.Debug(BusinessContext, "Executing Add()")
         Return DirectCast(MyBase.Add(), PersonaSecurityPersonaMemberView)
      End Function

      ''' <summary>
      ''' Also Shadows, so only calls typed as this list are logged here before the base removes the
      ''' item.
      ''' </summary>
      Public Overridable Shadows Sub Remove(ByVal Item As PersonaSecurityPersonaMemberView)
         _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityPersonaMemberView)")
         MyBase.Remove(Item)
      End Sub

#End Region

#Region " Schema "

      ''' <summary>
      ''' Builds one schema for this list and registers it in Schemas. An empty or missing
      ''' strFullName falls back to _List.FullName, and an empty strItemCaption falls back to a
      ''' fixed caption.
      ''' </summary>
      Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
         _logger.Debug("Entering InitializeSchema")
         Dim objSchema As Schema = New Schema
         'Initialize schema with appropriate values from the API
         If Not (String.IsNullOrEmpty(strFullName)) Then
            objSchema.Name = strFullName
         Else
            objSchema.Name = _List.FullName
         End If
         If Not (String.IsNullOrEmpty(strItemCaption)) Then
            objSchema.ItemCaption = strItemCaption
         Else
            objSchema.ItemCaption = "Persona Security Persona Member View"
         End If

         objSchema.TableName = "PSM_PERSONA_MEMBER_VW"
         objSchema.UsePrimarySearchGroup = True
         ' DatabaseObjectType marks the table name as a database view rather than a table.
         objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View

         ' The ivc variable is reused for each string column, but each column gets a fresh object,
         ' so settings do not carry from one column to the next.
         Dim ivc As StringValuePropertyInfo = New StringValuePropertyInfo()
         With ivc
            .Name = "UserId"
            .ColumnName = "user_id"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "User Id"
            .IsValueType = True
            ' KeyPosition orders the four key columns from 1 to 4; the same four names are the
            ' ones Fill puts into the Filter.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
         End With
         objSchema.Add(ivc)

         ivc = New StringValuePropertyInfo()
         With ivc
            .Name = "OrganizationId"
            .ColumnName = "org_id"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Id"
            .IsValueType = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
         End With
         objSchema.Add(ivc)


         ivc = New StringValuePropertyInfo()
         With ivc
            .Name = "OrganizationUnitId"
            .ColumnName = "org_unit_id"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Unit Id"
            .IsValueType = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
         End With
         objSchema.Add(ivc)

         ivc = New StringValuePropertyInfo()
         With ivc
            .Name = "PersonaCode"
            .ColumnName = "persona_code"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Persona Code"
            .IsValueType = True
            .KeyPosition = 4
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
         End With
         objSchema.Add(ivc)

         ' PersonaDescription and every column after it set no KeyPosition, so only the first four
         ' columns form the key.
         ivc = New StringValuePropertyInfo()
         With ivc
            .Name = "PersonaDescription"
            .ColumnName = "persona_descr"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Persona Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
         End With
         objSchema.Add(ivc)

         ' Selection and DefaultFlag both use the varchar type reference with an 8000 length cap,
         ' unlike the named type references on the columns above.
         ivc = New StringValuePropertyInfo()
         With ivc
            .Name = "Selection"
            .ColumnName = "selection"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Selection"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
         End With
         objSchema.Add(ivc)

         ivc = New StringValuePropertyInfo()
         With ivc
            .Name = "DefaultFlag"
            .ColumnName = "default_flag"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Default Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
         End With
         objSchema.Add(ivc)

         ' ActiveFlag is the only Boolean column, described with BooleanValuePropertyInfo and a
         ' YES_NO type reference; unlike the string columns, it sets no length bounds.
         Dim ivd As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
         With ivd
            .Name = "ActiveFlag"
            .ColumnName = "ACTIVE_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Active Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
         End With
         objSchema.Add(ivd)

         ' The schema is registered only after all eight columns have been added to it.
         Schemas.Add(objSchema)
         _logger.Debug("Exiting InitializeSchema")
      End Sub


#End Region

      ''' <summary>
      ''' Returns the property descriptors of the concrete item type that App resolves. If that
      ''' type, or a base type reached through FlattenHierarchy, has a public static
      ''' PropertyDescriptors method, its result is used; otherwise TypeDescriptor reads the type's
      ''' properties.
      ''' </summary>
      Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
         Dim t = App.GetAPITypeForInterface(GetType(PersonaSecurityPersonaMemberView))
         Dim method = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.[Static] Or System.Reflection.BindingFlags.[Public] Or System.Reflection.BindingFlags.FlattenHierarchy)
         If method Is Nothing Then
            Return TypeDescriptor.GetProperties(t)
         End If
         ' Invoked with no target and no arguments because the method found is static and expected
         ' to take no parameters; a result of another type fails the cast.
         Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
      End Function

   End Class
End Namespace
