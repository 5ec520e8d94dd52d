' Keeps a typed collection of parameter comment records stored in the
' APP_INTERFACE_PARAMETER_COMMENTS table, each keyed by subsystem, interface and parameter name.
' InitializeClass records the list and item types, and InitializeSchema describes every column to
' the inherited BusinessObjectCollection machinery. Fill replaces the collection's filter with the
' three key values before loading. Find and FindAll call Expand first and search the collection it
' returns, not this instance directly. The typed Add, Remove and Expand members cast to and from
' BusinessObject and hand the work to the base class.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace ApplicationInfo
<Serializable(), Description("ApplicationInterfaceParameterCommentes"), Bindable(True), ListBindable(True)>
Public Class ApplicationInterfaceParameterCommentes
    Inherits BusinessObjectCollection

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub


    Public Sub New(Name As String, ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Sets the default name only when Name is empty, so a name passed to the (Name, ParentObject)
    ''' constructor is kept. _List and _Item hold the collection and item types, and _ListType and
    ''' _ItemType hold the concrete API types that Global.App resolves for them.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        If Me.Name.Length = 0 Then
            Me.Name = "ApplicationInterfaceParameterCommentes"
        End If
        Me.MilerelNamespace = NamespaceEnum.ApplicationInfo
        _List = GetType(ApplicationInterfaceParameterCommentes)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(ApplicationInterfaceParameterComments)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub
  
    ''' <summary>
    ''' An out-of-range index returns Nothing instead of throwing: with Count 3, both index 3 and
    ''' index -1 give Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(nIndex As Integer) As ApplicationInterfaceParameterComments
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                Return DirectCast(MyBase.Item(nIndex), ApplicationInterfaceParameterComments)
            End If
            Return Nothing
        End Get
    End Property


    ''' <summary>
    ''' The null check runs before Expand, so a missing predicate fails without touching the
    ''' collection. The result is the first match in the expanded collection's order, or Nothing
    ''' when no item matches.
    ''' </summary>
    Public Function Find(Match As Predicate(Of ApplicationInterfaceParameterComments)) As ApplicationInterfaceParameterComments
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationInterfaceParameterComments))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        Dim _ApplicationInterfaceParameterCommentes As ApplicationInterfaceParameterCommentes
        _ApplicationInterfaceParameterCommentes = Me.Expand()
        Return _ApplicationInterfaceParameterCommentes.Select(Function(obj) DirectCast(obj, ApplicationInterfaceParameterComments)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Returns a new List built by ToList, which is empty when nothing matches. Adding to or
    ''' removing from that list does not change this collection.
    ''' </summary>
    Public Function FindAll(Match As Predicate(Of ApplicationInterfaceParameterComments)) As List(Of ApplicationInterfaceParameterComments)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationInterfaceParameterComments))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        Dim _ApplicationInterfaceParameterCommentes As ApplicationInterfaceParameterCommentes
        _ApplicationInterfaceParameterCommentes = Me.Expand()
        Return _ApplicationInterfaceParameterCommentes.Select(Function(obj) DirectCast(obj, ApplicationInterfaceParameterComments)).Where(Function(obj) Match(obj)).ToList()
    End Function

  
    ''' <summary>
    ''' The Expand overloads differ only in their arguments. Each one casts the base result with
    ''' DirectCast, so a result of any other type raises InvalidCastException.
    ''' </summary>
    Public Shadows Function Expand() As ApplicationInterfaceParameterCommentes
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand(), ApplicationInterfaceParameterCommentes)
    End Function

    Public Shadows Function Expand(newFilter As Filter) As ApplicationInterfaceParameterCommentes
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), ApplicationInterfaceParameterCommentes)
    End Function

    ''' <summary>
    ''' The append flag is passed to the base Expand unchanged.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter, append As Boolean) As ApplicationInterfaceParameterCommentes
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), ApplicationInterfaceParameterCommentes)
    End Function

   
    ''' <summary>
    ''' Reset runs first so that criteria left from an earlier Fill or Expand cannot combine with
    ''' the new ones. The three values are added in key order, Subsystem, InterfaceName and then
    ''' ParameterName, matching KeyPosition 1, 2 and 3 in the schema.
    ''' </summary>
    Public Overridable Overloads Sub Fill(Subsystem As String, InterfaceName As String, ParameterName As String)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal Subsystem As String,ByVal InterfaceName As String,ByVal ParameterName As String)")
        Me.Filter.Reset()
        Me.Filter.Add("Subsystem", Subsystem)
        Me.Filter.Add("InterfaceName", InterfaceName)
        Me.Filter.Add("ParameterName", ParameterName)
        Me.Fill()
    End Sub

    ''' <summary>
    ''' The returned index is Count - 1 after the base Add. For example, it is 4 when the collection
    ''' then holds 5 items, and it names the new item's position only if the base Add placed the
    ''' item last.
    ''' </summary>
    Public Overridable Overloads Function Add(Item As ApplicationInterfaceParameterComments) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationInterfaceParameterComments)")
        MyBase.Add(DirectCast(Item, BusinessObject))
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' The base Add creates the new item, and this overload casts it to the typed item.
    ''' </summary>
    Public Overridable Overloads Function Add() As ApplicationInterfaceParameterComments
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        Return DirectCast(MyBase.Add(), ApplicationInterfaceParameterComments)
    End Function

    Public Overridable Overloads Sub Remove(Item As ApplicationInterfaceParameterComments)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationInterfaceParameterComments)")
        MyBase.Remove(DirectCast(Item, BusinessObject))
    End Sub

    ''' <summary>
    ''' A null or empty argument falls back to a default: the list type's full name for the schema
    ''' name, and a fixed caption. Every column below gets its own property info, which is added to
    ''' the schema in turn.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim _Schema As Schema = New Schema()
        If Not String.IsNullOrEmpty(strFullName) Then
            _Schema.Name = strFullName
        Else
            _Schema.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            _Schema.ItemCaption = strItemCaption
        Else
            _Schema.ItemCaption = "Application Interface Parameter Comments"
        End If
      
        ' UsePrimarySearchGroup and DatabaseObjectType tell the base class that the rows come
        ' straight from this table.
        _Schema.TableName = "APP_INTERFACE_PARAMETER_COMMENTS"
        _Schema.UsePrimarySearchGroup = True
        _Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
      
        Dim _AddedByInfo As New StringValuePropertyInfo
        With _AddedByInfo
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
                       
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            
        End With
        _Schema.Add(_AddedByInfo)
   
        ' AddedBy and AddedOn are required, while the ChangedBy and ChangedOn columns below are
        ' not.
        Dim _AddedOnInfo As New DateValuePropertyInfo
        With _AddedOnInfo
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
                       
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
            ' The default is the date part of the server time, at midnight, read when the schema
            ' is built rather than when an item is added.
            .DefaultValue = [Global].App.ServerDateTime.Date
            
        End With
        _Schema.Add(_AddedOnInfo)
   
        ' Shares the 20-character USER_ID limit of AddedBy, but has no IsRequired setting.
        Dim _ChangedByInfo As New StringValuePropertyInfo
        With _ChangedByInfo
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
                       
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            
        End With
        _Schema.Add(_ChangedByInfo)
   
        Dim _ChangedOnInfo As New DateValuePropertyInfo
        With _ChangedOnInfo
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
                       
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
            
        End With
        _Schema.Add(_ChangedOnInfo)
   
        Dim _CommentsInfo As New StringValuePropertyInfo
        With _CommentsInfo
            .Name = "Comments"
            .ColumnName = "COMMENTS"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Comments"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
                       
            .TypeRef = "COMMENTS_LONG"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 2000
            
        End With
        _Schema.Add(_CommentsInfo)
   
        ' Required, with a default of 0. The allowed range is plus or minus 999999999999, which is
        ' twelve nines.
        Dim _ConcurrencyIdInfo As New LongValuePropertyInfo
        With _ConcurrencyIdInfo
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
                       
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
      
            .MinValue = -999999999999
   
            .MaxValue = 999999999999
   
        End With
        _Schema.Add(_ConcurrencyIdInfo)
   
        ' Second key part. IsReadOnly.OnUpdate stops the value from changing once a row exists.
        ' Unlike the other string columns, no MinLength or MaxLength is set here.
        Dim _InterfaceNameInfo As New StringValuePropertyInfo
        With _InterfaceNameInfo
            .Name = "InterfaceName"
            .ColumnName = "INTERFACE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Interface"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
                       
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            
        End With
        _Schema.Add(_InterfaceNameInfo)
   
        ' Third key part, limited to 80 characters. Unlike InterfaceName, it is not marked
        ' read-only on update.
        Dim _ParameterNameInfo As New StringValuePropertyInfo
        With _ParameterNameInfo
            .Name = "ParameterName"
            .ColumnName = "PARAMETER_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Parameter Name"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
                       
            .TypeRef = "FULL_NAME"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 80
            
        End With
        _Schema.Add(_ParameterNameInfo)
   
        ' First key part, limited to 4 characters, so a longer subsystem code passed to Fill falls
        ' outside this column's length range.
        Dim _SubsystemInfo As New StringValuePropertyInfo
        With _SubsystemInfo
            .Name = "Subsystem"
            .ColumnName = "SUBSYSTEM"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subsystem"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
                       
            .TypeRef = "SUBSYSTEM_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 4
            
        End With
        _Schema.Add(_SubsystemInfo)
   
        ' The schema is registered only after every column has been added, so the base class never
        ' sees a partial column list.
        Me.Schemas.Add(_Schema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub


    ''' <summary>
    ''' Resolves the concrete item type through Global.App. It then looks for a public static
    ''' PropertyDescriptors method on that type, including inherited ones through FlattenHierarchy.
    ''' If no such method exists, it falls back to the properties that TypeDescriptor reports.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim _type As Type
        _type = [Global].App.GetAPITypeForInterface(GetType(ApplicationInterfaceParameterComments))
        Dim _method As Reflection.MethodInfo
        _method = _type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        If _method Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(_type)
        End If
        ' The method is static and takes no parameters, so it is invoked with Nothing for both the
        ' target and the arguments.
        Return _method.Invoke(Nothing, Nothing)
    End Function

End Class
End Namespace
