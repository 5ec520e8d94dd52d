' Holds a typed collection of additional guest pass records on top of the base business-object
' collection, and describes the USR_Y_ADDITIONAL_GUEST_PASS table through the schema built in
' InitializeSchema. InitializeClass records the list and item interface types and resolves their
' runtime types through [Global].App.GetAPITypeForInterface. The typed Item, Find, FindAll,
' Expand, Add and Remove members call the base collection and cast the results to this class or to
' DRATATIXAdditionalGuestPass. Fill narrows the collection's Filter to one key triple before
' loading. Find and FindAll search the result of Expand rather than only the items already held.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.Reflection

Namespace CommunityInfo
''' <summary>
''' Serializable pairs with the constructor that takes SerializationInfo and StreamingContext, which
''' hands both to the base so the collection's state can be restored.
''' </summary>
<Serializable()> _
<Description("DRATATIXAdditionalGuestPasses")> _
<Bindable(True)> _
<ListBindable(True)> _
Public Class DRATATIXAdditionalGuestPasses
    Inherits Milerel.API.Core.BusinessObjectCollection

#Region "Logging"
    ''' <summary>
    ''' One logger is shared by every instance and used only for Debug tracing, so log output says
    ''' which member ran but carries no data values.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#End Region

#Region " Constructors "
   ''' <summary>
   ''' Each constructor passes its arguments unchanged to the matching base constructor and adds no
   ''' state of its own.
   ''' </summary>
   Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Serialization constructor: the formatter supplies info and context, and the base reads its
    ''' saved fields from them.
    ''' </summary>
    Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region

#Region " Class Initialize "
    ''' <summary>
    ''' Sets the identity the base collection works from: the collection name, the Milerel
    ''' namespace, and the interface types with the concrete types they map to.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        ' A name that is already set, for example one passed to the Name/ParentObject constructor,
        ' is kept; only an empty name is replaced with the class name.
        If Me.Name.Length = 0 Then
            Me.Name = "DRATATIXAdditionalGuestPasses"
        End If
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommunityInfo
        ' _List and _Item hold the interface types, while _ListType and _ItemType hold whatever
        ' concrete types the application maps them to. InitializeSchema falls back on
        ' _List.FullName, so it relies on this assignment.
        Me._List = GetType(DRATATIXAdditionalGuestPasses)
        Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
        Me._Item = GetType(DRATATIXAdditionalGuestPass)
        Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub

#End Region

#Region ""
    ''' <summary>
    ''' Out-of-range indexes return Nothing instead of throwing. With Count = 3, index 2 returns an
    ''' item, while 3 or -1 return Nothing, so callers must check for Nothing.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXAdditionalGuestPass
        Get
            ' And is not short-circuiting, so both comparisons run. That is harmless here because
            ' neither has side effects.
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), DRATATIXAdditionalGuestPass)
            Else
                Return Nothing
            End If
        End Get
    End Property


    ''' <summary>
    ''' Returns the first item of the expanded collection that satisfies Match, or Nothing when none
    ''' does. A null predicate fails at once with ArgumentNullException instead of failing later
    ''' inside the query.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of DRATATIXAdditionalGuestPass)) As DRATATIXAdditionalGuestPass
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXAdditionalGuestPass))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' The search runs over the collection returned by Expand(), not over Me directly.
        Dim o As DRATATIXAdditionalGuestPasses = Me.Expand()

        ' FirstOrDefault yields Nothing for this reference type when no element matches, so an
        ' empty collection also returns Nothing.
        Return (From e As DRATATIXAdditionalGuestPass In o Where Match(e)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Same search as Find, but it collects every match into a new List. The result is empty, never
    ''' Nothing, when nothing matches.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of DRATATIXAdditionalGuestPass)) As List(Of DRATATIXAdditionalGuestPass)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXAdditionalGuestPass))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        Dim o As DRATATIXAdditionalGuestPasses = Me.Expand()

        Return (From e As DRATATIXAdditionalGuestPass In o Where Match(e)).ToList
    End Function


#End Region

#Region " Expand "
    ''' <summary>
    ''' Shadows hides the base Expand overloads, so callers get this collection type back instead of
    ''' the base type. If the base returns any other type, CType raises InvalidCastException.
    ''' </summary>
    Public Shadows Function Expand() As DRATATIXAdditionalGuestPasses
        _logger.Debug(Me.BusinessContext, "Executing Expand()")

        Return CType(MyBase.Expand(), DRATATIXAdditionalGuestPasses)
    End Function

    ''' <summary>
    ''' Passes the new filter to the base Expand and casts the result the same way as the
    ''' parameterless overload.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As DRATATIXAdditionalGuestPasses
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

        Return CType(MyBase.Expand(newFilter), DRATATIXAdditionalGuestPasses)
    End Function

    ''' <summary>
    ''' The append flag is forwarded unchanged to the base Expand. Its effect on existing items is
    ''' decided there.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As DRATATIXAdditionalGuestPasses
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        Return CType(MyBase.Expand(newFilter, append), DRATATIXAdditionalGuestPasses)
    End Function

#End Region

#Region " Fill Helper Methods "
    ''' <summary>
    ''' Loads the records for one key triple. The three filter names match the schema properties
    ''' with KeyPosition 1, 2 and 3.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal DRATATIXSequenceId As Long)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal DRATATIXSequenceId As Long)")

        ' Clears earlier conditions first. Without the reset, filters from a previous Fill or
        ' caller would combine with these three.
        Me.Filter.Reset()
        Me.Filter.Add("MasterCustomerId", MasterCustomerId)
        ' Numeric keys are turned into strings for the filter: SubCustomerId 0 becomes "0" and a
        ' sequence id of 12345 becomes "12345".
        Me.Filter.Add("SubCustomerId", CStr(SubCustomerId))
        Me.Filter.Add("DRATATIXSequenceId", CStr(DRATATIXSequenceId))

        ' The parameterless Fill then loads using the filter prepared above.
        Me.Fill()
    End Sub


#End Region

#Region " Add "
    ''' <summary>
    ''' Adds an existing item through the base and returns Count - 1, read after the add. With two
    ''' items before the call, it returns 2.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As DRATATIXAdditionalGuestPass) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXAdditionalGuestPass)")

        MyBase.Add(Item)
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' Creates the new item through the base collection and returns it as a
    ''' DRATATIXAdditionalGuestPass.
    ''' </summary>
    Public Overridable Shadows Function Add() As DRATATIXAdditionalGuestPass
        _logger.Debug(Me.BusinessContext, "Executing Add()")

        ' The base creates the item. If the base produces some other type, CType raises
        ' InvalidCastException.
        Return CType(MyBase.Add(), DRATATIXAdditionalGuestPass)
    End Function

#End Region

#Region " Remove "
    ''' <summary>
    ''' Typed overload that only forwards to the base Remove, so the removal rules are the base
    ''' collection's.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As DRATATIXAdditionalGuestPass)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXAdditionalGuestPass)")

        MyBase.Remove(Item)
    End Sub

#End Region


#Region " Schema related Methods "
    ''' <summary>
    ''' Builds one Schema describing the table, its keys, its validation ranges, its code lookup and
    ''' its customer relationship, then registers it in Me.Schemas. The optional arguments override
    ''' the schema name and the item caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        ' entities
        Dim schema As New Milerel.API.Core.Schema
        ' IsNullOrEmpty means both an empty string and Nothing fall back to the defaults: the list
        ' type's full name and the fixed caption.
        If Not String.IsNullOrEmpty(strFullName) Then
            schema.Name = strFullName
        Else
            schema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            schema.ItemCaption = strItemCaption
        Else
            schema.ItemCaption = "Additional Guest Passes"
        End If


        schema.TableName = "USR_Y_ADDITIONAL_GUEST_PASS"
        ' The schema is marked to use the primary search group and to map to a table rather than
        ' another database object type.
        schema.UsePrimarySearchGroup = True
        schema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Table
        Dim pi_DRATATIXAdditionalGuestPasses_MasterCustomerId As New StringValuePropertyInfo
        With pi_DRATATIXAdditionalGuestPasses_MasterCustomerId

            .Name = "MasterCustomerId"
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Master Customer Id"
            .IsValueType = True
            ' Key parts 1 to 3 are MasterCustomerId, SubCustomerId and DRATATIXSequenceId, in the same
            ' order that Fill filters on them.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' The maximum customer id length is not fixed. It is read from the cached application
            ' parameter CUS / CUSTOMER_ID_LENGTH when this method runs, using a fresh
            ' BusinessContext, and CInt throws if that value is not numeric.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
        End With
        schema.Add(pi_DRATATIXAdditionalGuestPasses_MasterCustomerId)
        Dim pi_DRATATIXAdditionalGuestPasses_SubCustomerId As New IntegerValuePropertyInfo
        With pi_DRATATIXAdditionalGuestPasses_SubCustomerId

            .Name = "SubCustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Subcustomer Id"
            .IsValueType = True
            ' Second key part. The range 0 to 999 bounds the subcustomer number.
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999
        End With
        schema.Add(pi_DRATATIXAdditionalGuestPasses_SubCustomerId)
        Dim pi_DRATATIXAdditionalGuestPasses_DRATATIXGuestPassCount As New IntegerValuePropertyInfo
        With pi_DRATATIXAdditionalGuestPasses_DRATATIXGuestPassCount

            .Name = "DRATATIXGuestPassCount"
            .ColumnName = "USR_GUEST_PASS_COUNT"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Add Guest Passes"
            .IsValueType = True
            ' The guest pass count is required, and MinValue 1 puts a count of zero or a negative
            ' count out of range.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "int"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 1
            .MaxValue = 999999999
        End With
        schema.Add(pi_DRATATIXAdditionalGuestPasses_DRATATIXGuestPassCount)
        Dim pi_DRATATIXAdditionalGuestPasses_AddedBy As New StringValuePropertyInfo
        With pi_DRATATIXAdditionalGuestPasses_AddedBy

            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
        End With
        schema.Add(pi_DRATATIXAdditionalGuestPasses_AddedBy)
        Dim pi_DRATATIXAdditionalGuestPasses_AddedOn As New DateValuePropertyInfo
        With pi_DRATATIXAdditionalGuestPasses_AddedOn

            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The default is the server date with the time dropped, evaluated when this schema is
            ' built and not each time an item is created.
            .DefaultValue = [Global].App.ServerDateTime.Date
        End With
        schema.Add(pi_DRATATIXAdditionalGuestPasses_AddedOn)
        Dim pi_DRATATIXAdditionalGuestPasses_ChangedBy As New StringValuePropertyInfo
        With pi_DRATATIXAdditionalGuestPasses_ChangedBy

            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
        End With
        schema.Add(pi_DRATATIXAdditionalGuestPasses_ChangedBy)
        Dim pi_DRATATIXAdditionalGuestPasses_ChangedOn As New DateValuePropertyInfo
        With pi_DRATATIXAdditionalGuestPasses_ChangedOn

            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(pi_DRATATIXAdditionalGuestPasses_ChangedOn)
        Dim pi_DRATATIXAdditionalGuestPasses_ConcurrencyId As New LongValuePropertyInfo
        With pi_DRATATIXAdditionalGuestPasses_ConcurrencyId

            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The concurrency id defaults to 0, with range 0 to 999999999999, the same upper bound
            ' as the sequence id.
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        schema.Add(pi_DRATATIXAdditionalGuestPasses_ConcurrencyId)
        Dim pi_DRATATIXAdditionalGuestPasses_DRATATIXSequenceId As New LongValuePropertyInfo
        With pi_DRATATIXAdditionalGuestPasses_DRATATIXSequenceId

            .Name = "DRATATIXSequenceId"
            .ColumnName = "USR_SEQUENCE_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Cmt Sequence Id"
            ' The third key part is auto-numbered, and IsNumberGeneratedUpfront is True for this
            ' property only.
            .IsAutoNumbered = True
            .IsValueType = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = True
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        schema.Add(pi_DRATATIXAdditionalGuestPasses_DRATATIXSequenceId)
        ' The reason code is a required code property whose allowed values come from AppCodeLookup
        ' at application level.
        Dim pi_DRATATIXAdditionalGuestPasses_DRATATIXReasonCode As New CodePropertyInfo
        With pi_DRATATIXAdditionalGuestPasses_DRATATIXReasonCode

            .LookupType = Core.LookupEnums.LookupConfigType.MilerelAppLevelCode
            .LookupName = "AppCodeLookup"

            .Name = "DRATATIXReasonCode"
            .ColumnName = "USR_REASON_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Reason for Change"
            .IsValueType = True
            .IsRequired = True

            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The three parameters narrow that lookup to active codes (ActiveFlag Y) of subsystem
            ' MBR and type USR_GUEST_PASS_REASON.
            .Parameters.Add(New Milerel.API.Core.CodeParameter("ActiveFlag", "Y", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "MBR", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "USR_GUEST_PASS_REASON", False))
        End With
        schema.Add(pi_DRATATIXAdditionalGuestPasses_DRATATIXReasonCode)
        ' This total and the two after it have no ColumnName or TypeRef, unlike the table
        ' properties above, so this schema ties them to no table column. Each one defaults to 0.
        Dim pi_DRATATIXAdditionalGuestPasses_DRATATIXTotalAvailableGuestPasses As New IntegerValuePropertyInfo
        With pi_DRATATIXAdditionalGuestPasses_DRATATIXTotalAvailableGuestPasses

            .Name = "DRATATIXTotalAvailableGuestPasses"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Total Available Guest Passes"
            .IsValueType = True

            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0

        End With
        schema.Add(pi_DRATATIXAdditionalGuestPasses_DRATATIXTotalAvailableGuestPasses)
        Dim pi_DRATATIXAdditionalGuestPasses_DRATATIXTotalGuestPasses As New IntegerValuePropertyInfo
        With pi_DRATATIXAdditionalGuestPasses_DRATATIXTotalGuestPasses

            .Name = "DRATATIXTotalGuestPasses"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Total Guest Passes"
            .IsValueType = True

            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0

        End With
        schema.Add(pi_DRATATIXAdditionalGuestPasses_DRATATIXTotalGuestPasses)
        Dim pi_DRATATIXAdditionalGuestPasses_DRATATIXTotalUsedGuestPasses As New IntegerValuePropertyInfo
        With pi_DRATATIXAdditionalGuestPasses_DRATATIXTotalUsedGuestPasses

            .Name = "DRATATIXTotalUsedGuestPasses"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Total Used Guest Passes"
            .IsValueType = True

            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0

        End With
        schema.Add(pi_DRATATIXAdditionalGuestPasses_DRATATIXTotalUsedGuestPasses)
        ' Links each record to at most one customer (MinOccurs 0, MaxOccurs 1) as a Prerequisite
        ' relationship over the Customers collection.
        Dim pi_DRATATIXAdditionalGuestPasses_CustomerInfo As New ListPropertyInfo
        With pi_DRATATIXAdditionalGuestPasses_CustomerInfo
            .Name = "CustomerInfo"
            .Type = GetType(CustomerInfo.Customer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
            .Caption = "CustomerInfo"
            .IsValueType = False
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
            ' The relationship is keyed on MasterCustomerId and SubCustomerId, with the Copy
            ' propagation flag on both pairs.
            .Relationship.Add(New Milerel.API.Core.RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            .Relationship.Add(New Milerel.API.Core.RelationshipPair("SubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
        End With
        schema.Add(pi_DRATATIXAdditionalGuestPasses_CustomerInfo)
        ' The finished schema is appended to Schemas only after every property has been added.
        Me.Schemas.Add(schema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

#End Region
#Region " Object child Properties "

    ''' <summary>
    ''' Returns property descriptors for the concrete item type. It prefers that type's own public
    ''' static PropertyDescriptors method and otherwise uses TypeDescriptor.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(DRATATIXAdditionalGuestPass))
        ' FlattenHierarchy with Static and Public also finds a public static method declared on a
        ' base class of the item type. Overloads with this name would make GetMethod throw
        ' AmbiguousMatchException.
        Dim MI As MethodInfo = itemType.GetMethod("PropertyDescriptors", _
                                    BindingFlags.FlattenHierarchy Or _
                                    BindingFlags.Static Or _
                                    BindingFlags.Public)
        If Not MI Is Nothing Then
            ' The method is invoked with no instance and no arguments, so it must be static and
            ' take no parameters, and its result must be a PropertyDescriptorCollection.
            Return CType(MI.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If

        ' Fallback when no such method exists: the standard component-model properties of the
        ' concrete item type.
        Return TypeDescriptor.GetProperties(itemType)

    End Function
#End Region
End Class
End Namespace
