' Holds a typed list of SubscriptionAuditStatsDetail business objects and describes how those
' objects map onto the SUB_AUDIT_STATS_DETAIL table. InitializeClass sets the name and resolves
' the list and item interface types to concrete API types. InitializeSchema then builds one Schema
' from those settings, with a property entry per column. The typed Item, Find, FindAll, Expand,
' Add and Remove members pass their work to the base collection and cast the results back to this
' item or list type. Fill(Long) loads by primary key, and the shared PropertyDescriptors function
' gives data-binding code the item's property descriptors.
Imports System
Imports System.Runtime.Serialization
Imports System.Collections.Generic
Imports System.Linq
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Common.Core
Imports TIMSS.Enumerations

Namespace SubscriptionInfo
''' <summary>
''' Serializable pairs with the SerializationInfo constructor below, and Bindable and ListBindable
''' let the collection serve as a data-binding list source.
''' </summary>
<Serializable(),System.ComponentModel.Description("SubscriptionAuditStatsDetails"),System.ComponentModel.Bindable(True),System.ComponentModel.ListBindable(True)> _
    Public Class SubscriptionAuditStatsDetails
	Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by every instance, so the Debug entries of all collections of this type
    ''' go to the same class logger.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        'do nothing
    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization unit identifiers straight to the base
    ''' collection, which owns how they are used.
    ''' </summary>
    Public Sub New(UserId As String, OrgId As String,OrgUnitId As String)
        MyBase.New(UserId, OrgId,OrgUnitId)
    End Sub

    ''' <summary>
    ''' A name given here is kept later, because InitializeClass only falls back to the default name
    ''' when Name is empty.
    ''' </summary>
    Public Sub New(Name As String, ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor, which the runtime calls when it rebuilds a serialized
    ''' collection, so it must keep this exact signature.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    'Most of these values are set intentionally by the Code Generation Routine
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        ' Only an empty name is replaced, so a name already set through the Name/ParentObject
        ' constructor survives initialization.
        If(Me.Name.Length = 0) Then
            Me.Name = "SubscriptionAuditStatsDetails"
        End If
        Me.MilerelNamespace = NamespaceEnum.SubscriptionInfo
        ' _List and _Item hold the interface-side types; the two GetAPITypeForInterface calls map
        ' each to the concrete type the API actually creates.
        _List = GetType(SubscriptionAuditStatsDetails)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(SubscriptionAuditStatsDetail)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    Default Public Shadows ReadOnly Property Item(nIndex As Integer) As SubscriptionAuditStatsDetail
        Get
            ' Both bounds are checked, so with Count = 2 the indexes 0 and 1 return items, while
            ' -1 or 2 return Nothing instead of throwing.
            If (nIndex >= 0 And nIndex < Count) Then
                ' The base item is cast to the typed detail; an element of another type would make
                ' CType throw InvalidCastException.
                Return CType(MyBase.Item(nIndex), SubscriptionAuditStatsDetail)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Shadows Function Find(Match As Predicate(Of SubscriptionAuditStatsDetail)) As SubscriptionAuditStatsDetail
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionAuditStatsDetail))")

        ' A null predicate is rejected only after the debug entry is logged, and before any
        ' expansion work starts.
        If(Match Is Nothing) Then Throw New ArgumentNullException("Match")

        ' The search runs over the list that Expand() returns, not the items held at the moment,
        ' and gives Nothing when no element matches.
        Return (From obj As SubscriptionAuditStatsDetail In Expand() Where Match(obj)).FirstOrDefault()
    End Function

    Public Shadows Function FindAll(Match As Predicate(Of SubscriptionAuditStatsDetail)) as List(Of SubscriptionAuditStatsDetail)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionAuditStatsDetail))")

        If(Match Is Nothing) Then Throw New ArgumentNullException("Match")

        ' Same scan as Find, but every match is collected into a new List, which is empty rather
        ' than Nothing when nothing matches.
        Return (From obj As SubscriptionAuditStatsDetail In Expand() Where Match(obj)).ToList()
    End Function

    Public Shadows Function Expand() As SubscriptionAuditStatsDetails
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        ' The base result is cast back to this collection type, so callers keep the typed indexer
        ' and Find members; any other type would raise InvalidCastException.
        Return CType(MyBase.Expand(), SubscriptionAuditStatsDetails)
    End Function

    Public Shadows Function Expand(newFilter As Filter) As SubscriptionAuditStatsDetails
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        ' Same typed cast as Expand(), with the supplied filter passed to the base expansion.
        Return CType(MyBase.Expand(newFilter), SubscriptionAuditStatsDetails)
    End Function

    Public Shadows Function Expand(newFilter As Filter, append As Boolean) As SubscriptionAuditStatsDetails
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag is passed through unchanged, so its meaning is whatever the base Expand
        ' gives it.
        Return CType(MyBase.Expand(newFilter, append), SubscriptionAuditStatsDetails)
    End Function

    Public Overridable Overloads Sub Fill(SubAuditStatsDetailId As Long)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal SubAuditStatsDetailId As Long)")
        ' Resetting first drops any earlier filter criteria, so only the key condition added next
        ' applies to the load.
        Me.Filter.Reset()
        ' The key is added as text, so an id of 42 becomes the filter value "42" on
        ' SubAuditStatsDetailId, which the schema marks as key position 1.
        Me.Filter.Add("SubAuditStatsDetailId", CStr(SubAuditStatsDetailId))
        Me.Fill()
    End Sub

    Public Overridable Shadows Function Add(Item As SubscriptionAuditStatsDetail) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionAuditStatsDetail)")
        ' The given item is appended through the List(Of BusinessObject) view, because
        ' MyBase.Add() takes no argument and creates a new item instead.
        DirectCast(Me, List(Of BusinessObject)).Add(CType(Item, BusinessObject))
        ' The new item is last, so its index is Count - 1; a list that held 3 items returns 3
        ' after the add.
        Return Me.Count - 1
    End Function

    Public Overridable Shadows Function Add() As SubscriptionAuditStatsDetail
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' The base collection creates and adds the new item, and the result is cast to the typed
        ' detail for the caller.
        Return CType(MyBase.Add(), SubscriptionAuditStatsDetail)
    End Function

    Public Overridable Shadows Sub Remove(Item As SubscriptionAuditStatsDetail)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionAuditStatsDetail)")
        MyBase.Remove(Item)
    End Sub

    'Most of the code for this method is intentionally set by the Code Generation Routine
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim objSchema As Schema = New Schema()

        ' A caller-supplied full name wins, otherwise the fallback uses _List, which
        ' InitializeClass must already have set.
        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            objSchema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Subscription Audit Stats Detail"
        End If

        ' This table name and each ColumnName below are what the schema uses to map the object to
        ' database columns.
        objSchema.TableName = "SUB_AUDIT_STATS_DETAIL"
        objSchema.UsePrimarySearchGroup = True

        objSchema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.NotSet


        Dim propAddedBy As New StringValuePropertyInfo
        With propAddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added by"
            .IsValueType = True
            ' AddedBy and AddedOn are marked required, while ChangedBy and ChangedOn further down
            ' are not, so only the add-side audit fields carry that flag.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' String lengths are bounded 0 to MaxLength, for example up to 20 characters for the
            ' operator fields and 50 for Detail1 and Detail2.
            .MaxLength = 20
        End With
        objSchema.Add(propAddedBy)

        Dim propAddedOn As New DateValuePropertyInfo
        With propAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        objSchema.Add(propAddedOn)

        Dim propChangedBy As New StringValuePropertyInfo
        With propChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        objSchema.Add(propChangedBy)

        Dim propChangedOn As New DateValuePropertyInfo
        With propChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        objSchema.Add(propChangedOn)

        Dim propConcurrencyId As New LongValuePropertyInfo
        With propConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency ID"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public
            ' ConcurrencyId starts at 0 and, like the other Long ids, is bounded to plus or minus
            ' 999999999999, twelve nines.
            .DefaultValue = 0
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        objSchema.Add(propConcurrencyId)

        Dim propDetail1 As New StringValuePropertyInfo
        With propDetail1
            .Name = "Detail1"
            .ColumnName = "DETAIL1"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Detail 1"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
        End With
        objSchema.Add(propDetail1)

        Dim propDetail2 As New StringValuePropertyInfo
        With propDetail2
            .Name = "Detail2"
            .ColumnName = "DETAIL2"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Detail 2"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
        End With
        objSchema.Add(propDetail2)

        Dim propParagraph As New StringValuePropertyInfo
        With propParagraph
            .Name = "Paragraph"
            .ColumnName = "PARAGRAPH"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Paragraph"
            .IsValueType = True
            ' Paragraph is required but limited to at most 5 characters.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PARAGRAPH"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 5
        End With
        objSchema.Add(propParagraph)

        Dim propStatementDate As New DateValuePropertyInfo
        With propStatementDate
            .Name = "StatementDate"
            .ColumnName = "STATEMENT_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Statement Date"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        objSchema.Add(propStatementDate)

        Dim propSubAuditStatsDetailId As New LongValuePropertyInfo
        With propSubAuditStatsDetailId
            .Name = "SubAuditStatsDetailId"
            .ColumnName = "SUB_AUDIT_STATS_DETAIL_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Audit Stats Detail ID"
            .IsValueType = True
            .IsRequired = True
            ' SubAuditStatsDetailId is the only property given a KeyPosition, which makes it the
            ' single-column key that Fill(Long) filters on.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        objSchema.Add(propSubAuditStatsDetailId)

        Dim propSubAuditStatsId As New LongValuePropertyInfo
        With propSubAuditStatsId
            .Name = "SubAuditStatsId"
            .ColumnName = "SUB_AUDIT_STATS_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Audit Stats ID"
            .IsValueType = True
            ' SubAuditStatsId has no IsRequired setting, unlike the detail id, so this schema does
            ' not demand it.
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        objSchema.Add(propSubAuditStatsId)

        ' The schema is registered only after all of its property entries have been added.
        Me.Schemas.Add(objSchema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

    Public Shared Function PropertyDescriptors() as System.ComponentModel.PropertyDescriptorCollection
    Dim objType as Type
    Dim objMethod as System.Reflection.MethodInfo

		'Connect to the associated BO Type to retrieve the BO's static ProperyDescriptors function 
        objType = [Global].App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.SubscriptionInfo.SubscriptionAuditStatsDetail))
		' The lookup targets a public static method on the concrete item type, and
		' FlattenHierarchy also finds one that the type inherits from a base class.
		objmethod = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Static)
		
		'If we didn't find it using reflection, then simply use raw Type Descriptor 
		If objMethod Is Nothing Then
			' With no such method, the descriptors come from TypeDescriptor.GetProperties on the
			' resolved concrete type.
			return System.ComponentModel.TypeDescriptor.GetProperties(objtype)
		End If

        ' Invoke gets Nothing as the target because the method is static, and Nothing as the
        ' argument list because it takes no parameters.
        Return CType(objMethod.Invoke(Nothing,Nothing),System.ComponentModel.PropertyDescriptorCollection)
    End Function

End Class
End Namespace
