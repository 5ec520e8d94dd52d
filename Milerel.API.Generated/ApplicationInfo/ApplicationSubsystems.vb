' Provides a typed collection of application subsystem records backed by the APP_SUBSYSTEM table,
' built on the BusinessObjectCollection base. InitializeClass records the list and item types and
' resolves their API types through [Global].App. InitializeSchema builds one Schema that maps each
' item property to a column and adds it to Schemas. Find and FindAll call Expand and then apply
' the caller's predicate in memory to what it returns. Fill(Subsystem) replaces the Filter with a
' single key criterion before calling the base Fill. The Add, Remove and Expand overloads add
' debug logging and typed results around the base calls.
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.Data
Imports TIMSS.Shared
Imports System.ComponentModel
Imports System.Diagnostics
Imports TIMSS.Enumerations
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace ApplicationInfo

''' <summary>
''' Generated BusinessObjectCollection class for ApplicationInfo.ApplicationSubsystem
''' </summary>
<Serializable(), _
Description("ApplicationSubsystems"), _
Bindable(True), _
ListBindable(True)> _
Public Class ApplicationSubsystems
	Inherits BusinessObjectCollection
    ''' <summary>
    ''' One shared logger serves every instance; each member writes Debug messages through it, with
    ''' the BusinessContext when one is passed.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region " Constructor "
    ''' <summary>
    ''' Parameterless constructor; all setup is left to the base constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization unit identifiers straight to the base
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Passes the collection name and its owning business object to the base constructor.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub
#End Region

#Region " Serialization "
    ''' <summary>
    ''' Object serialization constructor.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Deserialization calls this signature; it hands info and context to the base so the base
        ' can restore its own state.
        MyBase.New(info, context)
    End Sub
#End Region

#Region "Class Initialization"
    '******************************************************************************
    ' InitializeClass
    '   Initialize this object before it is used during the current request.
    '******************************************************************************
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A Name that is already set is kept; only an empty Name gets the default class name.
        If Me.Name.Length = 0 Then Me.Name = "ApplicationSubsystems"
        MyBase.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
        ' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
        ' GetAPITypeForInterface returns for them. InitializeSchema reads _List.FullName for its
        ' default schema name.
        MyBase._List = GetType(ApplicationSubsystems)
        MyBase._ListType = [Global].App.GetAPITypeForInterface(MyBase._List)
        MyBase._Item = GetType(ApplicationSubsystem)
        MyBase._ItemType = [Global].App.GetAPITypeForInterface(MyBase._Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub
    '******************************************************************************
    ' Item( nIndex )
    '   Return an item from the collection based on its ordinal position.
    '******************************************************************************
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationSubsystem
        Get
            ' An out-of-range index returns Nothing rather than throwing. With Count = 3, index 3
            ' or -1 gives Nothing, and indexes 0 to 2 return items.
            If (nIndex >= 0 And nIndex < MyBase.Count) Then
                ' CType throws InvalidCastException if the base element is not an
                ' ApplicationSubsystem.
                Return CType(MyBase.Item(nIndex), ApplicationSubsystem)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "Business Methods"
    ''' <summary>
	''' Retrieve the first item from the collection that matches the criteria defined by
	''' the given predicate.
	''' </summary>
	''' <param name="Match">The predicate containing the criteria of the object being retrieved</param>
	''' <returns>The ApplicationSubsystem object that matches the given predicate or Nothing if no item
	''' was found or the collection was empty.</returns>
    Public Function Find(ByVal Match As Predicate(Of ApplicationSubsystem)) As ApplicationSubsystem
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationSubsystem))")
		' A missing predicate is rejected before any retrieval takes place.
		If (Match Is Nothing) Then Throw New System.ArgumentNullException("Match")

		' Each call runs Expand, so the predicate is tested against the retrieved collection
		' rather than sent as a database filter.
		Dim Collection As ApplicationSubsystems = Me.Expand()
        ' Each element is cast, then tested by the predicate. FirstOrDefault returns the first
        ' match in collection order, or Nothing when the collection is empty or nothing matches.
        Return Collection.Select(Function(obj) CType(obj, ApplicationSubsystem)).Where(Function(obj) Match(obj)).FirstOrDefault()
	End Function

	''' <summary>
	''' Construct a generic list of items based on a given predicate.
	''' </summary>
	''' <param name="Match">The predicate containing the criteria for the objects being retrieved.</param>
    ''' <returns>A generic list of ApplicationSubsystem objects that match the given predicate.</returns>
    Public Function FindAll(ByVal Match As Predicate(Of ApplicationSubsystem)) As System.Collections.Generic.List(Of ApplicationSubsystem)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationSubsystem))")
		If (Match Is Nothing) Then Throw New System.ArgumentNullException("Match")

		' Retrieval works as in Find: Expand supplies the items and the predicate is evaluated in
		' memory.
		Dim Collection As ApplicationSubsystems = Me.Expand()
        ' ToList copies the matches into a new list in collection order. When nothing matches, the
        ' result is an empty list, not Nothing.
        Return Collection.Select(Function(obj) CType(obj, ApplicationSubsystem)).Where(Function(obj) Match(obj)).ToList()
    End Function

    '******************************************************************************
    ' Expand()
    '   Retrieve all the items in this collection.
    '******************************************************************************
    Public Shadows Function Expand() As ApplicationSubsystems
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        ' Shadows hides the base Expand so callers receive the result typed as
        ' ApplicationSubsystems.
        Return MyBase.Expand()
    End Function

    '******************************************************************************
    ' Expand( newFilter )
    '   Retrieve all items that match the specified filter.
    '******************************************************************************
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As ApplicationSubsystems
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        ' The filter is passed through unchanged; this method only logs the call and types the
        ' result.
        Return MyBase.Expand(newFilter)
    End Function

    '******************************************************************************
    ' Expand( newFilter, bAppend )
    '   Retrieve and append items that match the specified filter.
    '******************************************************************************
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As ApplicationSubsystems
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag goes straight to the base. Per the header, True adds the matching items
        ' to the ones already present.
        Return MyBase.Expand(newFilter, append)
    End Function

    '******************************************************************************
    ' Fill( Subsystem )
    '   Retrieve the items matching the specified criteria.
    '******************************************************************************
    Public Overridable Overloads Sub Fill(ByVal Subsystem As String)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal Subsystem As String)")
        ' Resetting first clears any earlier criteria, so a previous Fill cannot narrow this one.
        Me.Filter.Reset()
        ' Subsystem is the schema's only key property (KeyPosition 1), so this filter selects by
        ' key value.
        Me.Filter.Add("Subsystem", Subsystem)
        ' The base Fill runs with the Filter prepared above.
        Me.Fill()
    End Sub

    '******************************************************************************
    ' Add( Item )
    '   Declare as new instance of a child object of this collection containing the 
    '   specified data and add it to the collection.
    '******************************************************************************
    Public Overridable Function Add(ByVal Item As ApplicationSubsystem) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationSubsystem)")
        ' The base adds the item. The method then returns Count - 1, which is the new item's index
        ' when the base appends at the end: with 2 items before the call, it returns 2.
        MyBase.Add(Item)
        Return Me.Count - 1
    End Function

    Public Overridable Function Add() As ApplicationSubsystem
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' Creation of the new item is left to the base; it is returned typed as
        ' ApplicationSubsystem.
        Return MyBase.Add()
    End Function

    '******************************************************************************
    ' Remove( Item )
    '   Remove the specified item from this collection.
    '******************************************************************************
    Public Overridable Shadows Sub Remove(ByVal Item As ApplicationSubsystem)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationSubsystem)")
        ' Removal is done entirely by the base; this override only adds logging and a typed
        ' parameter.
        MyBase.Remove(Item)
    End Sub

#End Region

#Region "Schema Initialization"
    '***********************************************************************************************
    ' InitializeSchema
    '  Initialize this object's schema and add it to the Schemas() collection
    '  
    '  strFullName = Unique name of the schema within the current working "space".  Default
    '                is the object's Full Name (Namespace.Name)
    '  strItemCaption = A user friendly name for this object's schema.  Default value is
    '                   Me.Name
    '***********************************************************************************************
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        ' One Schema object collects every property definition below and is registered once, at
        ' the end.
        Dim oSchema As New Milerel.API.Core.Schema

        '-----------------------------------------------------
        ' SCHEMA INITIALIZATION
        '-----------------------------------------------------
        If (Not String.IsNullOrEmpty(strFullName)) Then
            oSchema.Name = strFullName
        Else
            oSchema.Name = Me._List.FullName
        End If
        ' The caption follows the same rule: a non-empty argument wins, otherwise the fixed text
        ' "Application Subsystem" is used.
        If (Not String.IsNullOrEmpty(strItemCaption)) Then
            oSchema.ItemCaption = strItemCaption
        Else
            oSchema.ItemCaption = "Application Subsystem"
        End If
        ' Every property below maps to a column of this table through its ColumnName.
        oSchema.TableName = "APP_SUBSYSTEM"
        oSchema.UsePrimarySearchGroup = True
        oSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table


        ' Each Boolean flag in this schema uses TypeRef YES_NO and maps to a column whose name
        ' ends in _FLAG.
        Dim oActiveFlag As New BooleanValuePropertyInfo
        With oActiveFlag
            .Name = "ActiveFlag"
            .ColumnName = "ACTIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Active"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        oSchema.Add(oActiveFlag)

        ' AddedBy and ChangedBy share TypeRef USER_ID and MaxLength 20, but only AddedBy is marked
        ' IsRequired.
        Dim oAddedBy As New StringValuePropertyInfo
        With oAddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added by"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 20
        End With
        oSchema.Add(oAddedBy)

        ' AddedOn and ChangedOn are DateTime values with TypeRef datetime; neither is marked
        ' required.
        Dim oAddedOn As New DateValuePropertyInfo
        With oAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        oSchema.Add(oAddedOn)

        Dim oChangedBy As New StringValuePropertyInfo
        With oChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 20
        End With
        oSchema.Add(oChangedBy)

        Dim oChangedOn As New DateValuePropertyInfo
        With oChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        oSchema.Add(oChangedOn)

        ' ConcurrencyId is an Int64 limited to 0 through 999999999999, a twelve-digit maximum that
        ' fits easily in Int64.
        Dim oConcurrencyId As New LongValuePropertyInfo
        With oConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Int64)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        oSchema.Add(oConcurrencyId)

        Dim oFinancialFlag As New BooleanValuePropertyInfo
        With oFinancialFlag
            .Name = "FinancialFlag"
            .ColumnName = "FINANCIAL_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Financial"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        oSchema.Add(oFinancialFlag)

        ' LicenseKey is an optional varchar of at most 60 characters.
        Dim oLicenseKey As New StringValuePropertyInfo
        With oLicenseKey
            .Name = "LicenseKey"
            .ColumnName = "LICENSE_KEY"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "License Key"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 60
        End With
        oSchema.Add(oLicenseKey)

        ' PayPriority is an Int32 that accepts -9 through 99, so negative priorities are within
        ' range.
        Dim oPayPriority As New IntegerValuePropertyInfo
        With oPayPriority
            .Name = "PayPriority"
            .ColumnName = "PAY_PRIORITY"
            .Type = GetType(Int32)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Pay Priority"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -9
            .MaxValue = 99
        End With
        oSchema.Add(oPayPriority)

        Dim oProductFlag As New BooleanValuePropertyInfo
        With oProductFlag
            .Name = "ProductFlag"
            .ColumnName = "PRODUCT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        oSchema.Add(oProductFlag)

        ' This is the only property here given an explicit DefaultValue (False).
        Dim oSalesCommunicationEnabledFlag As New BooleanValuePropertyInfo
        With oSalesCommunicationEnabledFlag
            .Name = "SalesCommunicationEnabledFlag"
            .ColumnName = "SALES_COMM_ENABLED_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Enable Sales Communication"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        oSchema.Add(oSalesCommunicationEnabledFlag)

        ' Subsystem is the key, limited to 4 characters and required. Fill(Subsystem) filters on
        ' this property by name.
        Dim oSubsystem As New StringValuePropertyInfo
        With oSubsystem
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
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 4
        End With
        oSchema.Add(oSubsystem)

        ' SubsystemName is shown with the caption "Description", is required, and holds at most 40
        ' characters.
        Dim oSubsystemName As New StringValuePropertyInfo
        With oSubsystemName
            .Name = "SubsystemName"
            .ColumnName = "SUBSYSTEM_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 40
        End With
        oSchema.Add(oSubsystemName)

        ' The schema is added to Schemas only after every property has been added to it.
        Me.Schemas.Add(oSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
#End Region

#Region "Shared Methods"
    '******************************************************************************
    ' PropertyDescriptors
    '******************************************************************************
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Descriptors come from the resolved API type for the item interface, not from the
        ' ApplicationSubsystem type directly.
        Dim _type As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationSubsystem))
        ' Static together with FlattenHierarchy also finds a public static PropertyDescriptors
        ' method declared on a base class of the resolved type.
        Dim _mi As MethodInfo = _type.GetMethod("PropertyDescriptors", _
              BindingFlags.Public _
            Or BindingFlags.Static _
            Or BindingFlags.FlattenHierarchy)

        If _mi Is Nothing Then
            ' When no such method exists, the descriptors come from TypeDescriptor reflection over
            ' the resolved type.
            Return TypeDescriptor.GetProperties(_type)
        Else
            ' The static method is invoked with no target and no arguments. DirectCast throws if
            ' it returns something other than a PropertyDescriptorCollection.
            Return DirectCast(_mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function
#End Region
End Class
End Namespace
