' Holds a typed collection of customer special-need records and describes how they map onto the
' CUS_SPECIAL_NEED table. InitializeClass records the list and item interface types and the
' concrete types that [Global].App resolves for them, and InitializeSchema builds a Schema of
' column, key and code-lookup definitions. The typed wrappers for indexing, Expand, Find, FindAll,
' Add and Remove pass their calls to BusinessObjectCollection and cast the results to
' CustomerSpecialNeed(s). Fill sets a five-part key filter on the shared Filter and then loads
' through the base Fill.
Imports System
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace CustomerInfo

#Region "Class: CustomerSpecialNeeds"
     ''' <summary>
     ''' Serializable, bindable and list-bindable, so instances can be serialized and bound as a
     ''' list; every member below defers to BusinessObjectCollection for storage and loading.
     ''' </summary>
     <Serializable()> _
     <Description("CustomerSpecialNeeds")> _
     <Bindable(True)> _
     <ComponentModel.ListBindable(True)> _
     Public Class CustomerSpecialNeeds
     Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by all instances; it only traces method entry and exit at debug
        ''' level.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Passes the user and organisation identifiers to the base collection.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Creates a named collection attached to a parent business object; a name given here is
        ''' kept by InitializeClass.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
         ''' <summary>
         ''' Deserialization constructor; a type serialized through ISerializable must expose this
         ''' signature, so removing it breaks deserialization of this collection.
         ''' </summary>
         Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' The default name is set only when Name is empty, so a name already supplied through
            ' the constructor is not overwritten.
            If Not Me.Name.Length > 0 Then Me.Name = "CustomerSpecialNeeds"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
            Me._List = GetType(CustomerSpecialNeeds)
            ' _List and _Item hold the interface types, while _ListType and _ItemType hold
            ' whatever types [Global].App resolves for them.
            Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
            Me._Item = GetType(CustomerSpecialNeed)
            Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
#Region "Methods"
        ''' <summary>Returns an element of the collection that corresponds to the index passed.</summary>
        ''' <param name="nIndex">The index of the item you need returned</param><returns>The business object at the index passed.</returns>
        Default Public Shadows ReadOnly Property Item(nIndex As Integer) As CustomerSpecialNeed
            Get
                ' Out-of-range indexes return Nothing instead of throwing; with Count 3, indexes 0
                ' to 2 return items and -1 or 3 return Nothing.
                If ((nIndex >= 0) And (nIndex < MyBase.Count)) Then
                    ' DirectCast throws InvalidCastException if the base holds an element that is
                    ' not a CustomerSpecialNeed.
                    Return DirectCast(MyBase.Item(nIndex), CustomerSpecialNeed)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        Public Shadows Function Find(Match As Predicate(Of CustomerSpecialNeed)) As CustomerSpecialNeed
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerSpecialNeed))")
            ' A null predicate is rejected before Expand is called, so no expansion work is done
            ' for a bad call.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Searches the collection that Expand() returns rather than only the items directly in
            ' this instance.
            Dim InstancesToSearch = Me.Expand()
            ' Returns the first element the predicate accepts, in collection order, or Nothing
            ' when none match.
            Return InstancesToSearch.Select(Function(obj) DirectCast(obj, CustomerSpecialNeed)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function
        Public Shadows Function FindAll(Match As Predicate(Of CustomerSpecialNeed)) As List(Of CustomerSpecialNeed)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerSpecialNeed))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim InstancesToSearch = Me.Expand()
            ' Returns a new list of every match; it is empty rather than Nothing when nothing
            ' matches.
            Return InstancesToSearch.Select(Function(obj) DirectCast(obj, CustomerSpecialNeed)).Where(Function(obj) Match(obj)).ToList()
        End Function
        Public Shadows Function Expand() As CustomerSpecialNeeds
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' Each Expand overload delegates to the base and casts the result back to this
            ' collection type, so a base result of any other type throws.
            Return DirectCast(MyBase.Expand(), CustomerSpecialNeeds)
        End Function
        Public Shadows Function Expand(newFilter As Filter) As CustomerSpecialNeeds
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), CustomerSpecialNeeds)
        End Function
        Public Shadows Function Expand(newFilter As Filter, append As Boolean) As CustomerSpecialNeeds
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed unchanged to the base overload.
            Return DirectCast(MyBase.Expand(newFilter, append), CustomerSpecialNeeds)
        End Function
        Public Overridable Overloads Sub Fill(MasterCustomerId As String, SubCustomerId As Integer, Subsystem As String,
                                    NeedCode As String, NeedTypeCode As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal Subsystem As String,ByVal NeedCode As String,ByVal NeedTypeCode As String)")
            ' Reset clears earlier criteria so they are not combined with the five key values
            ' added below.
            Filter.Reset()
            Me.Filter.Add("MasterCustomerId", MasterCustomerId)
            ' SubCustomerId is stored in the filter as text, for example 0 becomes "0".
            Me.Filter.Add("SubCustomerId", CStr(SubCustomerId))
            Me.Filter.Add("Subsystem", Subsystem)
            Me.Filter.Add("NeedCode", NeedCode)
            Me.Filter.Add("NeedTypeCode", NeedTypeCode)
            ' The parameterless base Fill loads records using the filter just built.
            Me.Fill()
        End Sub
        Public Overridable Shadows Function Add(Item As CustomerSpecialNeed) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerSpecialNeed)")
            MyBase.Add(Item)
            ' Returns Count minus one, assuming the base appends at the end; after adding to a
            ' list of 3 items, Count is 4 and the returned index is 3.
            Return MyBase.Count - 1
        End Function
        Public Overridable Shadows Function Add() As CustomerSpecialNeed
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base creates the new element; the cast assumes it is a CustomerSpecialNeed,
            ' which matches the _Item type set in InitializeClass.
            Return DirectCast(MyBase.Add(), CustomerSpecialNeed)
        End Function
        Public Overridable Sub Remove(Item As CustomerSpecialNeed)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerSpecialNeed)")
            MyBase.Remove(Item)
        End Sub
#End Region
#Region "Schema"
        ''' <summary>
        ''' Optional arguments override the schema name and item caption; empty or missing values
        ''' fall back to the list type's full name and "Customer Special Need".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema = New Milerel.API.Core.Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = Me._List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Customer Special Need"
            End If
            objSchema.TableName = "CUS_SPECIAL_NEED"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
        ' Key positions 1 to 5 cover MasterCustomerId, SubCustomerId, Subsystem, NeedCode and
        ' NeedTypeCode, the same five values that Fill filters on.
        Dim propMasterCustomerId As New StringValuePropertyInfo
        With propMasterCustomerId
            .Name = "MasterCustomerId"
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Customer ID"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The maximum length is read from the cached CUS application parameter
            ' CUSTOMER_ID_LENGTH each time the schema is built, using a new BusinessContext.
            .MaxLength = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
        End With
        objSchema.Add(propMasterCustomerId)
        Dim propSubCustomerId As New IntegerValuePropertyInfo
        With propSubCustomerId
            .Name = "SubCustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Sub IDs are limited to the range 0 to 999.
            .MinValue = 0
            .MaxValue = 999
        End With
        objSchema.Add(propSubCustomerId)
    Dim propSubsystem As New StringValuePropertyInfo
    With propSubsystem
        .Name = "Subsystem"
        .ColumnName = "SUBSYSTEM"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Subsystem"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 3
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUBSYSTEM_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        ' Subsystem defaults to "CUS", which fits within its four-character limit.
        .DefaultValue = "CUS"
        .MaxLength = 4
    End With
    objSchema.Add(propSubsystem)
    Dim propDescription As New StringValuePropertyInfo
    With propDescription
        .Name = "Description"
        .ColumnName = "DESCR"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Description"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "MEDIUM_DESCRIPTION"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MaxLength = 50
    End With
    objSchema.Add(propDescription)
    Dim propComments As New StringValuePropertyInfo
    With propComments
        .Name = "Comments"
        .ColumnName = "COMMENTS"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Comments"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COMMENTS_LONG"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MaxLength = 2000
    End With
    objSchema.Add(propComments)
    Dim propAddedBy As New StringValuePropertyInfo
    With propAddedBy
        .Name = "AddedBy"
        .ColumnName = "ADDOPER"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Added by"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "USER_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MaxLength = 20
    End With
    objSchema.Add(propAddedBy)
    ' Unlike AddedBy, AddedOn is not marked required, and no IsRequired is set on either
    ' modification field.
    Dim propAddedOn As New DateValuePropertyInfo
    With propAddedOn
        .Name = "AddedOn"
        .ColumnName = "ADDDATE"
        .Type = GetType(Date)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Added on"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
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
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MaxLength = 20
    End With
    objSchema.Add(propChangedBy)
    Dim propChangedOn As New DateValuePropertyInfo
    With propChangedOn
        .Name = "ChangedOn"
        .ColumnName = "MODDATE"
        .Type = GetType(Date)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Modified on"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    objSchema.Add(propChangedOn)
    ' The upper bound 999999999999 exceeds the Integer range, which is why this property uses a
    ' Long type.
    Dim propConcurrencyId As New LongValuePropertyInfo
    With propConcurrencyId
        .Name = "ConcurrencyId"
        .ColumnName = "CONCURRENCY_ID"
        .Type = GetType(Long)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Concurrency ID"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CONCURRENCY_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinValue = 0
        .MaxValue = 999999999999
    End With
    objSchema.Add(propConcurrencyId)
    Dim propNeedCode As New CodePropertyInfo
    With propNeedCode
        ' Need codes come from AppSubcodeLookup, while the need type uses AppCodeLookup;
        ' PropertySequenceNumber 2 here follows the need type's 1.
        .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
        .LookupName = "AppSubcodeLookup"
        .Name = "NeedCode"
        .ColumnName = "NEED_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
        .Caption = "Need"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 4
        .PropertySequenceNumber = 2
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        ' Only this parameter takes its value from the NeedTypeCode property name with the flag
        ' True; the subsystem and type values below are fixed literals passed with False.
        .Parameters.Add(New CodeParameter("Code", "NeedTypeCode", True))
        .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
        .Parameters.Add(New CodeParameter("Type", "SPECIAL_NEEDS", False))
    End With
    objSchema.Add(propNeedCode)
    ' The need type lookup is limited to codes of subsystem CUS and type SPECIAL_NEEDS, the same
    ' fixed values the need-code lookup uses.
    Dim propNeedTypeCode As New CodePropertyInfo
    With propNeedTypeCode
        .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
        .LookupName = "AppCodeLookup"
        .Name = "NeedTypeCode"
        .ColumnName = "NEED_TYPE_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
        .Caption = "Need Type"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 5
        .PropertySequenceNumber = 1
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
        .Parameters.Add(New CodeParameter("Type", "SPECIAL_NEEDS", False))
    End With
    objSchema.Add(propNeedTypeCode)
    ' The schema is registered only after all properties have been added to it, in the order
    ' shown.
    Schemas.Add(objSchema)
    _logger.Debug("Exiting InitializeSchema")
    End Sub

#End Region
#Region "Public methods"
    ''' <summary>
    ''' Resolves the concrete item type, then looks for a public static PropertyDescriptors method
    ''' on it, including inherited ones through FlattenHierarchy.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim objtype As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerSpecialNeed))
        Dim method As System.Reflection.MethodInfo = objtype.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
        If method Is Nothing Then
            ' With no such method, falls back to the standard TypeDescriptor property list for the
            ' resolved type.
            Return System.ComponentModel.TypeDescriptor.GetProperties(objtype)
        Else
            ' The static method is invoked with no instance and no arguments, and its result is
            ' cast to PropertyDescriptorCollection.
            Return DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
#End Region
    End Class
#End Region
End Namespace
