' Typed collection of ApplicationNextNumber items backed by the APP_NEXT_NUMBER table.
' InitializeClass records the list and item types, and InitializeSchema builds the column mapping,
' with TableName and ColumnName as key positions 1 and 2. Fill(TableName, ColumnName) narrows the
' filter to those two key values before calling the base Fill. Find and FindAll search the result
' of Expand(), and every Expand overload passes through to the base and casts the result back to
' this type. The indexer returns Nothing for an out-of-range index instead of throwing.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime
Imports System.Runtime.Serialization
Imports System.Collections.Generic

Imports Eng = TIMSS.Enumerations
Imports TIMSS

Imports Milerel.API.Core

Namespace ApplicationInfo

<Serializable(), _
System.ComponentModel.Description("ApplicationNextNumbers"), _
System.ComponentModel.Bindable(true), _
System.ComponentModel.ListBindable(True)> _
Public Class ApplicationNextNumbers
	Inherits BusinessObjectCollection
	''' <summary>
	''' One shared logger for the class, used only for Debug tracing of method entry and exit.
	''' </summary>
	Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()


#Region " Constructors "
' Default constructor 
Public Sub New()
        MyBase.New()
End Sub

' Construct with UserId, OrgId, OrgUnitId parameters
Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New( UserId, OrgId, OrgUnitId)
End Sub

' Construct with Name, ParentObject parameters
Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
End Sub


' Deserialization constructor
Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

    ' Call the base constructor
    MyBase.New(info, context)

End Sub

#End Region


#Region " Protected methods called by the Constructor "

''' <summary>
''' Sets Name only when it is empty, so a name given through the Name/ParentObject constructor is
''' kept.
''' </summary>
Protected Overrides Sub InitializeClass()
    _logger.Debug("Entering InitializeClass()")
    
    ' Name this Business Object
    If Me.Name.Length = 0 Then Me.Name = "ApplicationNextNumbers"
    
    ' Set namespace to Application
    MilerelNamespace = Eng.NamespaceEnum.ApplicationInfo
    
    ' InitializeSchema falls back to _List.FullName for the schema name, so it relies on _List
    ' being set here; _ListType and _ItemType hold the concrete types that [Global].App resolves
    ' for the list and item interfaces.
    _List = GetType(ApplicationNextNumbers)
    _ListType = [Global].App.GetAPITypeForInterface(_List)
    _Item = GetType(ApplicationNextNumber)
    _ItemType = [Global].App.GetAPITypeForInterface(_Item)
    _logger.Debug("Exiting InitializeClass()")
End Sub

#End Region


#Region " List, Item Methods "
    
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationNextNumber
        Get
            ' Out-of-range indexes return Nothing rather than raising an error: with Count = 3,
            ' index 2 returns the last item, while 3 or -1 returns Nothing.
            If nIndex >= 0 And nIndex < Me.Count Then
                ' The stored item must be an ApplicationNextNumber, or DirectCast raises
                ' InvalidCastException.
                Return DirectCast(MyBase.Item(nIndex), Milerel.API.Generated.ApplicationInfo.ApplicationNextNumber)
            End If
            Return Nothing
        End Get
    End Property
    
    Public Overloads Function Find(ByVal Match As Predicate(Of ApplicationNextNumber)) As ApplicationNextNumber
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationNextNumber))")
        
        ' A null predicate raises ArgumentNullException before Expand() is called.
        If Match IsNot Nothing Then
            ' Casts each element of Expand() to ApplicationNextNumber and returns the first one
            ' Match accepts, or Nothing when the expanded list is empty or nothing matches.
            return Expand().Select(Function(obj) DirectCast(obj, ApplicationNextNumber)).Where(Function(obj) Match(obj)).FirstOrDefault()
        Else
            Throw (New ArgumentNullException("Match"))
        End If
    End Function
    
    Public Overloads Function FindAll(ByVal Match As Predicate(Of ApplicationNextNumber)) As List(Of ApplicationNextNumber)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationNextNumber))")
        
        If Match IsNot Nothing Then
            ' Works like Find but gathers every match into a new List; the result is empty, not
            ' Nothing, when nothing matches.
            return Expand().Select(Function(obj) DirectCast(obj, ApplicationNextNumber)).Where(Function(obj) Match(obj)).ToList()
        Else
            Throw (New ArgumentNullException("Match"))
        End If        
    End Function
    
''' <summary>
''' The three Expand overloads add only logging and a cast of the base result to
''' ApplicationNextNumbers, so callers get the typed collection without casting themselves.
''' </summary>
Public Overloads Function Expand() As ApplicationNextNumbers
   _logger.Debug(Me.BusinessContext, "Executing Expand()")
   Return DirectCast(MyBase.Expand(),ApplicationNextNumbers)
End Function

Public Overloads Function Expand(ByVal newFilter As Filter) As ApplicationNextNumbers
   _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
   Return DirectCast(MyBase.Expand(newFilter),ApplicationNextNumbers)
End Function

''' <summary>
''' The append flag goes to the base Expand unchanged.
''' </summary>
Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationNextNumbers
   _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
   Return DirectCast(MyBase.Expand(newFilter, append),ApplicationNextNumbers)
End Function


Public Overridable Overloads Sub Fill(ByVal TableName As String, ByVal ColumnName As String) 
   _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal TableName As String,ByVal ColumnName As String)")
   
   ' Resetting first means TableName and ColumnName are the only conditions this method adds
   ' before the parameterless Fill runs.
   Me.Filter.Reset()
   
   ' The filter uses property names, which the schema maps to the TABLE_NAME and COLUMN_NAME
   ' columns.
   Me.Filter.Add("TableName", TableName)
   Me.Filter.Add("ColumnName", ColumnName)
   Fill()

End Sub


''' <summary>
''' Returns Count - 1 after the base Add, which is the new item's index when it is appended at the
''' end; for example, adding to a list of 4 items returns 4.
''' </summary>
Public Overridable Overloads Function Add(ByVal Item As ApplicationNextNumber) As Integer
	_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationNextNumber)")
    MyBase.Add(Item)
	Return Me.Count-1

End Function

''' <summary>
''' The base creates the new item, and it is cast to ApplicationNextNumber for the caller.
''' </summary>
Public Overridable Overloads Function Add() As ApplicationNextNumber
   _logger.Debug(Me.BusinessContext, "Executing Add()")
   Return DirectCast(MyBase.Add(),ApplicationNextNumber)
End Function


''' <summary>
''' Delegates directly to the base Remove; only the parameter type is narrowed.
''' </summary>
Public Overridable Overloads Sub Remove(ByVal Item As ApplicationNextNumber)
	_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationNextNumber)")

	MyBase.Remove(Item)
End Sub

#End Region
	
#Region " Schema Body "
    
''' <summary>
''' Builds a single Schema whose name and caption come from the optional arguments, or from
''' _List.FullName and "Application Next Number" when they are empty, and then registers it in
''' Schemas.
''' </summary>
Protected Overrides Overloads Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
    _logger.Debug("Entering InitializeSchema")
    
    'Define schema for ApplicationNextNumbers list
    Dim oSchema As New Schema
    
    If Not String.IsNullOrEmpty(strFullName) Then
        oSchema.Name = strFullName
    Else
        oSchema.Name = _List.FullName
    End If
    
    If Not String.IsNullOrEmpty(strItemCaption) Then
        oSchema.ItemCaption = strItemCaption
    Else
        oSchema.ItemCaption = "Application Next Number"
    End If
    
    ' Items map to rows of the APP_NEXT_NUMBER table, which is declared as a table object rather
    ' than another database object type.
    oSchema.TableName = "APP_NEXT_NUMBER"
    
    oSchema.UsePrimarySearchGroup = True
    oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
    
    ' AddedBy (ADDOPER) is required, with at most 20 characters, while ChangedBy has the same
    ' limit but is not required.
    Dim oAddedByPropertyInfo as New StringValuePropertyInfo
    With oAddedByPropertyInfo
        .Name = "AddedBy"
        .ColumnName = "ADDOPER"
        .Type = GetType(String)
        .PropertyType = Eng.PropertyTypeEnum.Value
        .Caption = "Added by"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "USER_ID"
        .AccessModifier = Eng.AccessModifiers.Public
        .MaxLength = 20
    End With
    oSchema.Add(oAddedByPropertyInfo)
    
    ' The audit date columns ADDDATE and MODDATE carry no IsRequired flag, unlike AddedBy.
    Dim oAddedOnPropertyInfo as New DateValuePropertyInfo
    With oAddedOnPropertyInfo
        .Name = "AddedOn"
        .ColumnName = "ADDDATE"
        .Type = GetType(System.DateTime)
        .PropertyType = Eng.PropertyTypeEnum.Value
        .Caption = "Added on"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = Eng.AccessModifiers.Public
    End With
    oSchema.Add(oAddedOnPropertyInfo)
    
    Dim oChangedByPropertyInfo as New StringValuePropertyInfo
    With oChangedByPropertyInfo
        .Name = "ChangedBy"
        .ColumnName = "MODOPER"
        .Type = GetType(String)
        .PropertyType = Eng.PropertyTypeEnum.Value
        .Caption = "Modified by"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "USER_ID"
        .AccessModifier = Eng.AccessModifiers.Public
        .MaxLength = 20
    End With
    oSchema.Add(oChangedByPropertyInfo)
    
    Dim oChangedOnPropertyInfo as New DateValuePropertyInfo
    With oChangedOnPropertyInfo
        .Name = "ChangedOn"
        .ColumnName = "MODDATE"
        .Type = GetType(System.DateTime)
        .PropertyType = Eng.PropertyTypeEnum.Value
        .Caption = "Modified on"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = Eng.AccessModifiers.Public
    End With
    oSchema.Add(oChangedOnPropertyInfo)
    
    Dim oColumnNamePropertyInfo as New StringValuePropertyInfo
    With oColumnNamePropertyInfo
        .Name = "ColumnName"
        .ColumnName = "COLUMN_NAME"
        .Type = GetType(String)
        .PropertyType = Eng.PropertyTypeEnum.Value
        .Caption = "Column Name"
        .IsValueType = True
        .IsRequired = True
        ' ColumnName is the second key part, after TableName at position 1; Fill filters on
        ' exactly these two.
        .KeyPosition = 2
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Eng.AccessModifiers.Public
        .MaxLength = 60
    End With
    oSchema.Add(oColumnNamePropertyInfo)
    
    ' ConcurrencyId is bounded from 0 to 999999999999 and, unlike NextId, is not marked required.
    Dim oConcurrencyIdPropertyInfo as New LongValuePropertyInfo
    With oConcurrencyIdPropertyInfo
        .Name = "ConcurrencyId"
        .ColumnName = "CONCURRENCY_ID"
        .Type = GetType(Long)
        .PropertyType = Eng.PropertyTypeEnum.Value
        .Caption = "Concurrency ID"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CONCURRENCY_ID"
        .AccessModifier = Eng.AccessModifiers.Public
        .MinValue = 0
        .MaxValue = 999999999999
    End With
    oSchema.Add(oConcurrencyIdPropertyInfo)
    
    ' NextId is required and shares the 0 to 999999999999 range, stored in NEXT_ID.
    Dim oNextIdPropertyInfo as New LongValuePropertyInfo
    With oNextIdPropertyInfo
        .Name = "NextId"
        .ColumnName = "NEXT_ID"
        .Type = GetType(Long)
        .PropertyType = Eng.PropertyTypeEnum.Value
        .Caption = "Next ID"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = Eng.AccessModifiers.Public
        .MinValue = 0
        .MaxValue = 999999999999
    End With
    oSchema.Add(oNextIdPropertyInfo)
    
    Dim oTableNamePropertyInfo as New StringValuePropertyInfo
    With oTableNamePropertyInfo
        .Name = "TableName"
        .ColumnName = "TABLE_NAME"
        .Type = GetType(String)
        .PropertyType = Eng.PropertyTypeEnum.Value
        .Caption = "Table Name"
        .IsValueType = True
        .IsRequired = True
        ' TableName is the first key part; its 60-character limit matches ColumnName's.
        .KeyPosition = 1
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Eng.AccessModifiers.Public
        .MaxLength = 60
    End With
    oSchema.Add(oTableNamePropertyInfo)
    
    ' The schema is registered only after all eight property definitions have been added to it.
    Schemas.Add(oSchema)
    _logger.Debug("Exiting InitializeSchema")
End Sub

''' <summary>
''' Resolves the concrete item type through [Global].App and looks for a public static
''' PropertyDescriptors method on it, including inherited static members because of
''' FlattenHierarchy.
''' </summary>
Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
    Dim propertyDescriptorsMethodInfo As System.Reflection.MethodInfo = [Global].App.GetAPITypeForInterface(GetType(ApplicationNextNumber)).GetMethod("PropertyDescriptors", (System.Reflection.BindingFlags.Static Or (System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)))
	If propertyDescriptorsMethodInfo Is Nothing Then
	    ' When no such method exists, falls back to the standard TypeDescriptor properties of the
	    ' concrete item type.
	    Return System.ComponentModel.TypeDescriptor.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationNextNumber)))
	Else
	    ' Invoke uses Nothing for both target and arguments because the found method is static and
	    ' takes no parameters.
	    Return DirectCast(propertyDescriptorsMethodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
	End If
End Function


#End Region

End Class

End Namespace
