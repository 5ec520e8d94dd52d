' Provides a typed collection of DRATATIXGuidesTribeInfo business objects on top of
' BusinessObjectCollection. It registers its list and item types, builds a schema that maps item
' properties to columns of USR_VW_Y_GUIDES_TRIBE_INFO, and narrows base members such as the
' indexer, Expand and Add to typed results by casting what the base returns. The four-id Fill
' resets the filter, adds the key values and then calls the parameterless Fill, so the criteria
' are in place before loading. Find and FindAll run their predicate over the result of Expand
' rather than over the list as it stands.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace CommunityInfo
<Serializable()> _
<System.ComponentModel.Description("DRATATIXGuidesTribeInfoList")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class DRATATIXGuidesTribeInfoList
    Inherits BusinessObjectCollection
    ''' <summary>
    ''' One shared logger serves every instance and every member, which only write debug trace lines
    ''' through it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
    Public Sub New
        MyBase.New
    End Sub
    ''' <summary>
    ''' Passes the user, organization and organization-unit ids straight to the base constructor.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub
    ''' <summary>
    ''' Serialization constructor that pairs with the Serializable attribute and hands the stored
    ''' state to the base for deserialization.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Only an empty Name is replaced, so a name supplied through the (Name, ParentObject)
        ' constructor is kept.
        If Me.Name.Length = 0 Then
            Me.Name = "DRATATIXGuidesTribeInfoList"
        End If
        Me.MilerelNamespace = NamespaceEnum.CommunityInfo
        ' _List and _Item hold the declared types, and _ListType and _ItemType hold whatever
        ' concrete API types [Global].App maps them to. InitializeSchema later falls back to
        ' _List.FullName, so it relies on _List having been set here.
        _List = GetType(DRATATIXGuidesTribeInfoList)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(DRATATIXGuidesTribeInfo)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub
    ''' <summary>
    ''' Shadows, not Overrides, so this range check and cast apply only when the list is referenced
    ''' as DRATATIXGuidesTribeInfoList.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXGuidesTribeInfo
        Get
            ' An out-of-range index returns Nothing instead of throwing. For example, with Count
            ' 3, both index 3 and index -1 give Nothing, while index 2 gives the last item cast to
            ' DRATATIXGuidesTribeInfo.
            If ((nIndex >= 0) _
                        And (nIndex < Me.Count)) Then
                Return CType(MyBase.Item(nIndex),DRATATIXGuidesTribeInfo)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Overloads Public Function Find(ByVal Match As Predicate(Of DRATATIXGuidesTribeInfo)) As DRATATIXGuidesTribeInfo
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXGuidesTribeInfo))")
        ' A null predicate is rejected before any expansion work is done.
        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        End If
        ' The search runs over the expanded list, not just over the items currently held in this
        ' instance.
        Dim colCandidates As DRATATIXGuidesTribeInfoList = Expand
        ' Each element is cast to DRATATIXGuidesTribeInfo and the Predicate is adapted to a Func
        ' for Where. The first match is returned, or Nothing when none match.
        Return colCandidates.Select(Function(obj) CType(obj, DRATATIXGuidesTribeInfo)).Where(New Func(Of DRATATIXGuidesTribeInfo, Boolean)(AddressOf Match.Invoke)).FirstOrDefault
    End Function
    Overloads Public Function FindAll(ByVal Match As Predicate(Of DRATATIXGuidesTribeInfo)) As List(Of DRATATIXGuidesTribeInfo)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXGuidesTribeInfo))")
        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        End If
        Dim colCandidates As DRATATIXGuidesTribeInfoList = Expand
        ' Returns a new List built from the matches, which is empty rather than Nothing when no
        ' item satisfies the predicate.
        Return colCandidates.Select(Function(obj) CType(obj, DRATATIXGuidesTribeInfo)).Where(New Func(Of DRATATIXGuidesTribeInfo, Boolean)(AddressOf Match.Invoke)).ToList
    End Function
    ''' <summary>
    ''' These Expand overloads shadow the base versions and only cast the base result, so a caller
    ''' holding a base-typed reference gets the untyped base member.
    ''' </summary>
    Public Shadows Function Expand() As DRATATIXGuidesTribeInfoList
        _logger.Debug(BusinessContext,"Executing Expand()")
        Return CType(MyBase.Expand,DRATATIXGuidesTribeInfoList)
    End Function
    Public Shadows Function Expand(ByVal newFilter As Filter) As DRATATIXGuidesTribeInfoList
        _logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter),DRATATIXGuidesTribeInfoList)
    End Function
    ''' <summary>
    ''' The append flag is passed through unchanged to the base Expand.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXGuidesTribeInfoList
        _logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append),DRATATIXGuidesTribeInfoList)
    End Function
    Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, _
                ByVal ChildId As String, ByVal ChildSubId As Integer)
        _logger.Debug(BusinessContext,"Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal ChildId As String,ByVal ChildSubId As Integer)")
        ' Resetting first keeps criteria from an earlier Fill from combining with the new ones.
        ' For example, Fill("A", 0, "B", 1) leaves exactly four criteria, with values "A", "0",
        ' "B" and "1".
        Me.Filter.Reset
        Me.Filter.Add("MasterCustomerId", MasterCustomerId)
        Me.Filter.Add("SubCustomerId", CStr(SubCustomerId))
        Me.Filter.Add("ChildId", ChildId)
        Me.Filter.Add("ChildSubId", CStr(ChildSubId))
        ' The parameterless Fill then loads using the filter just built.
        Me.Fill
    End Sub
    Public Overridable Overloads Function Add(ByVal Item As CommunityInfo.DRATATIXGuidesTribeInfo) As Integer
        _logger.Debug(BusinessContext,"Execuint Add(ByVal Item As CommunityInfo.DRATATIXGuidesTribeInfo)")
        ' The returned index is computed as Count - 1 after the add, which is the new item's
        ' position only when the base appends it at the end.
        MyBase.Add(Item)
        Return (MyBase.Count - 1)
    End Function
    Public Overridable Overloads Function Add() As DRATATIXGuidesTribeInfo
        _logger.Debug(BusinessContext,"Executing Add()")
        ' Lets the base create and add a new item, then casts that item to the typed result.
        Return CType(MyBase.Add,DRATATIXGuidesTribeInfo)
    End Function
    Public Overridable Overloads Sub Remove(ByVal Item As CommunityInfo.DRATATIXGuidesTribeInfo)
        _logger.Debug(BusinessContext,"Executing Remove(ByVal Item As CommunityInfo.DRATATIXGuidesTribeInfo)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' A non-empty argument overrides the default schema name or caption, and an empty or missing
    ''' one falls back to _List.FullName or the fixed caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", _
                Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim colSchema As Schema = New Schema()
        If Not String.IsNullOrEmpty(strFullName) Then
            colSchema.Name = strFullName
        Else
            colSchema.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            colSchema.ItemCaption = strItemCaption
        Else
            colSchema.ItemCaption = "DRATATIX Guides Tribe Info"
        End If
        colSchema.TableName = "USR_VW_Y_GUIDES_TRIBE_INFO"
        ' The schema is described as a table object with the primary search group enabled.
        colSchema.UsePrimarySearchGroup = True
        colSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
        ' KeyPosition values 1 to 4 make MasterCustomerId, SubCustomerId, ChildId and ChildSubId a
        ' composite key in that order, the same four values the keyed Fill filters on.
        Dim pi_MasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi_MasterCustomerId
            .Name = "MasterCustomerId"
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Master Customer Id"
            .IsValueType = true
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' The maximum length is read from the cached application parameter CUS /
            ' CUSTOMER_ID_LENGTH on each schema build and converted with CType, which throws if
            ' the stored value is not convertible to Integer.
            .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            .Capitalization = CapitalizationRuleEnum.NoChange
        End With
        colSchema.Add(pi_MasterCustomerId)
        Dim pi_SubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
        With pi_SubCustomerId
            .Name = "SubCustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub Customer Id"
            .IsValueType = true
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public
            ' Sub ids are limited to 0 through 999.
            .MinValue = 0
            .MaxValue = 999
        End With
        colSchema.Add(pi_SubCustomerId)
        Dim pi_ChildId As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi_ChildId
            .Name = "ChildId"
            .ColumnName = "CHILD_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Child Id"
            .IsValueType = true
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' ChildId reads the same CUSTOMER_ID_LENGTH parameter as MasterCustomerId, so the two
            ' id columns always share one length limit.
            .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            .Capitalization = CapitalizationRuleEnum.NoChange
        End With
        colSchema.Add(pi_ChildId)
        Dim pi_ChildSubId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
        With pi_ChildSubId
            .Name = "ChildSubId"
            .ColumnName = "CHILD_SUB_ID"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Child Sub Id"
            .IsValueType = true
            .KeyPosition = 4
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public
            ' ChildSubId uses the same 0 to 999 range as SubCustomerId.
            .MinValue = 0
            .MaxValue = 999
        End With
        colSchema.Add(pi_ChildSubId)
        ' The columns from here on set no KeyPosition, so they are plain value columns outside the
        ' key, limited to 80 characters.
        Dim pi_Child As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi_Child
            .Name = "Child"
            .ColumnName = "CHILD"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Child"
            .IsValueType = true
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 80
        End With
        colSchema.Add(pi_Child)
        Dim pi_Tribe As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi_Tribe
            .Name = "Tribe"
            .ColumnName = "TRIBE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Tribe"
            .IsValueType = true
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 80
        End With
        colSchema.Add(pi_Tribe)
        Dim pi_Dad As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi_Dad
            .Name = "Dad"
            .ColumnName = "DAD"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Dad"
            .IsValueType = true
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 80
        End With
        colSchema.Add(pi_Dad)
        Dim pi_Dadsposition As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi_Dadsposition
            .Name = "Dadsposition"
            .ColumnName = "DADSPOSITION"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Dadsposition"
            .IsValueType = true
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' Dadsposition allows 50 characters, unlike the 80-character varchar columns before
            ' it.
            .MaxLength = 50
        End With
        colSchema.Add(pi_Dadsposition)
        ' The built schema takes effect only once it is added to Schemas, after all property infos
        ' are attached.
        Me.Schemas.Add(colSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Descriptors come from the concrete item type that [Global].App resolves for the
        ' interface, not from the interface itself.
        Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(DRATATIXGuidesTribeInfo))
        ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class of
        ' the item type be found too.
        Dim method As MethodInfo = itemType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
        If method Is Nothing Then
            ' If no such method exists, standard reflection-based TypeDescriptor properties of the
            ' concrete type are returned instead.
            Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
        Else
            ' The static method is invoked with no target and no arguments, and its result is cast
            ' directly, so a different return type throws InvalidCastException.
            Return DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
End Class
End Namespace
