' Holds a typed list of fundraising prospect moves plan comment items, backed by the
' FND_PROSPECT_MOVES_PLAN_COMMENT table, on top of BusinessObjectCollection. InitializeClass sets
' the collection name and namespace, and it resolves the concrete list and item types through
' [Global].App.GetAPITypeForInterface. InitializeSchema builds the column map and registers it in
' Schemas. Fill loads rows by the two-part key through the shared Filter, while Find and FindAll
' call Expand first and then match in memory. The typed Item, Add, Remove and Expand members wrap
' the base members, and each call is logged.
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Namespace FundRaisingInfo
<Serializable()>
<System.ComponentModel.Description("FundRaisingProspectMovesPlanComments")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class FundRaisingProspectMovesPlanComments
    Inherits BusinessObjectCollection
    ''' <summary>
    ''' One logger is shared by every instance; each member logs its entry through it, with the
    ''' business context where one is passed.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = LogManager.GetCurrentClassLogger()

    #Region " Constructors "
    ''' <summary>
    ''' Each constructor only forwards to the matching base constructor and sets no state of its
    ''' own.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Passes a collection name together with the parent business object it is created under.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor that goes with the Serializable attribute; the base restores the
    ''' state from info.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
    #End Region

    #Region "Add and Initialize Business Schema "

    ''' <summary>
    ''' Initialize Class level Stuff (Namespace, Schema etc.)
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' The class name is used as a fallback only when Name is empty, so a name passed through
        ' the Name/ParentObject constructor is kept.
        If (Name.Length = 0) Then Name = "FundRaisingProspectMovesPlanComments"
        Me.MilerelNamespace = CType(10, TIMSS.Enumerations.NamespaceEnum)
        _List = GetType(FundRaisingProspectMovesPlanComments)
        ' _ListType and _ItemType hold the concrete API types mapped from the list and item types;
        ' PropertyDescriptors below resolves the item type the same way.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(FundRaisingProspectMovesPlanComment)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    #End Region

    #Region "Properties"

    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingProspectMovesPlanComment
        Get
            ' An out-of-range index returns Nothing instead of throwing, so on an empty collection
            ' Item(0) and Item(-1) are both Nothing, and callers must check for it.
            If (nIndex >= 0) And (nIndex < MyBase.Count) Then
                ' CType on a reference throws InvalidCastException if the stored object is not a
                ' FundRaisingProspectMovesPlanComment.
                Return CType(MyBase.Item(nIndex), FundRaisingProspectMovesPlanComment)
            Else
                Return Nothing
            End If
        End Get
    End Property

    #End Region

    #Region "Methods"

#Region "Find/FindAll/Expand"

    ''' <summary>
    ''' Find the Object with the Search criteria provided by Match
    ''' </summary>
    ''' <param name="Match">Any linq compatible search condition</param>
    Public Overloads Function Find(ByVal Match As Predicate(Of FundRaisingProspectMovesPlanComment)) As FundRaisingProspectMovesPlanComment
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingProspectMovesPlanComment))")
        ' A null predicate is rejected before Expand runs, so no expansion work is done on bad
        ' input.
        If Match Is Nothing Then
            Throw (New ArgumentNullException("Match"))
        End If
        ' The search runs over the collection returned by Expand, not directly over the items
        ' already in Me.
        Dim exp As FundRaisingProspectMovesPlanComments = Me.Expand()
        ' FirstOrDefault returns the first match in enumeration order, or Nothing when nothing
        ' matches.
        Return (From obj As FundRaisingProspectMovesPlanComment In exp Where Match.Invoke(obj)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Find all Objects with the Search criteria provided by Match
    ''' </summary>
    ''' <param name="Match">Any linq compatible search condition</param>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of FundRaisingProspectMovesPlanComment)) As List(Of FundRaisingProspectMovesPlanComment)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingProspectMovesPlanComment))")
        If Match Is Nothing Then
            Throw (New ArgumentNullException("Match"))
        End If
        Dim exp As FundRaisingProspectMovesPlanComments = Me.Expand()
        ' ToList builds a new list, so callers get an empty list rather than Nothing when nothing
        ' matches, and changing that list does not change this collection.
        Return (From obj As FundRaisingProspectMovesPlanComment In exp Where Match.Invoke(obj)).ToList
    End Function

    ''' <summary>
    ''' These members use Shadows rather than Overrides, so a caller holding a base-typed reference
    ''' reaches the base Expand directly and skips this typed wrapper and its log line.
    ''' </summary>
    Public Shadows Function Expand() As FundRaisingProspectMovesPlanComments
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return MyBase.Expand()
    End Function

    Public Shadows Function Expand(ByVal newFilter As Filter) As FundRaisingProspectMovesPlanComments
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function

    ''' <summary>
    ''' The append flag is passed through unchanged; how it affects the result is decided by the
    ''' base Expand.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As FundRaisingProspectMovesPlanComments
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function

#End Region

#Region "Fill Collection based on Parameters"

    Public Overridable Overloads Sub Fill(ByVal FundRaisingProspectMovesPlanId As Long, ByVal CommentSeq As Long)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal FundRaisingProspectMovesPlanId As Long,ByVal CommentSeq As Long)")
        ' Earlier filter criteria are cleared first, so conditions from a previous Fill or Expand
        ' are not carried into this load.
        Filter.Reset()
        ' Both keys go into the filter as strings, so plan 1234 with sequence 5 gives the values
        ' "1234" and "5"; they match the schema's key positions 1 and 2.
        Filter.Add("FundRaisingProspectMovesPlanId", CStr(FundRaisingProspectMovesPlanId))
        Filter.Add("CommentSeq", CStr(CommentSeq))
        ' The parameterless base Fill runs the load using the Filter that was just set.
        Me.Fill()
    End Sub

#End Region

#Region "Add to the Collection"

    ''' <summary>
    ''' The returned index is Count - 1 after the add, so an item added to a collection of 3 returns
    ''' 3; it is the item's position only if the base appends at the end.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As FundRaisingProspectMovesPlanComment) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingProspectMovesPlanComment)")
        MyBase.Add(Item)
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' The base creates the new item and adds it to the collection, and the item is returned typed
    ''' for the caller to populate.
    ''' </summary>
    Public Overridable Shadows Function Add() As FundRaisingProspectMovesPlanComment
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        Return MyBase.Add
    End Function

    ''' <summary>
    ''' Removal is passed straight to the base; what happens for an item not in the collection is
    ''' decided there.
    ''' </summary>
    Public Overridable Sub Remove(ByVal Item As FundRaisingProspectMovesPlanComment)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingProspectMovesPlanComment)")
        MyBase.Remove(Item)
    End Sub

#End Region

    #End Region

    #Region "Schema Definition (Tablename, PropertyInfos etc.)"

    ''' Initial Schema Mappings
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim FundRaisingProspectMovesPlanCommentsSchema As Schema = New Schema()
        ' A caller-supplied full name overrides the default, which is the full name of the list
        ' type resolved in InitializeClass, so InitializeClass must already have set _List.
        If (Not String.IsNullOrEmpty(strFullName)) Then
            FundRaisingProspectMovesPlanCommentsSchema.Name = strFullName
        Else
            FundRaisingProspectMovesPlanCommentsSchema.Name = _List.FullName
        End If

        If (Not String.IsNullOrEmpty(strItemCaption)) Then
            FundRaisingProspectMovesPlanCommentsSchema.ItemCaption = strItemCaption
        Else
            ' Used when no caption is passed in.
            FundRaisingProspectMovesPlanCommentsSchema.ItemCaption = "Fundraising Prospect Moves Plan Comment"
        End If

        FundRaisingProspectMovesPlanCommentsSchema.TableName = "FND_PROSPECT_MOVES_PLAN_COMMENT"
        FundRaisingProspectMovesPlanCommentsSchema.UsePrimarySearchGroup = True
        FundRaisingProspectMovesPlanCommentsSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        ' Every property below is given AccessModifiers.Private, and each is added to the schema
        ' in the order written.
        Dim AddedByPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
        With AddedByPropertyInfo
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            ' AddedBy and AddedOn are marked required; the ChangedBy and ChangedOn pair further
            ' down is not.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Private
            .MinLength = 0
            ' MaxLength 20 bounds the user id text, and MinLength 0 allows an empty string.
            .MaxLength = 20
        End With
        FundRaisingProspectMovesPlanCommentsSchema.Add(AddedByPropertyInfo)

        Dim AddedOnPropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
        With AddedOnPropertyInfo
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Private
        End With
        FundRaisingProspectMovesPlanCommentsSchema.Add(AddedOnPropertyInfo)

        ' This property and ChangedOn leave IsRequired unset, so they can stay empty when a row
        ' has never been changed.
        Dim ChangedByPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
        With ChangedByPropertyInfo
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 20
        End With
        FundRaisingProspectMovesPlanCommentsSchema.Add(ChangedByPropertyInfo)

        Dim ChangedOnPropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
        With ChangedOnPropertyInfo
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Private
        End With
        FundRaisingProspectMovesPlanCommentsSchema.Add(ChangedOnPropertyInfo)

        Dim CommentDatePropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
        With CommentDatePropertyInfo
            .Name = "CommentDate"
            .ColumnName = "COMMENT_DATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Comment Date"
            .IsValueType = True
            ' CommentDate is required, separately from the AddedOn audit date.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Private
        End With
        FundRaisingProspectMovesPlanCommentsSchema.Add(CommentDatePropertyInfo)

        Dim CommentsPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
        With CommentsPropertyInfo
            .Name = "Comments"
            .ColumnName = "COMMENTS"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Comments"
            .IsValueType = True
            ' Comments is required but MinLength 0 still admits an empty string; text is limited
            ' to 2000 characters and marked non-Unicode.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMMENTS_LONG"
            .AccessModifier = AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 2000
        End With
        FundRaisingProspectMovesPlanCommentsSchema.Add(CommentsPropertyInfo)

        Dim CommentSeqPropertyInfo As LongValuePropertyInfo = New LongValuePropertyInfo()
        With CommentSeqPropertyInfo
            .Name = "CommentSeq"
            .ColumnName = "COMMENT_SEQ"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Comment Seq"
            .IsValueType = True
            .IsRequired = True
            ' KeyPosition 2 makes the sequence the second part of the composite key after the plan
            ' id; this is the same pair that Fill filters on.
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SORT_ORDER"
            .AccessModifier = AccessModifiers.Private
            .MinValue = 0
            ' The sequence is limited to 0 through 999, so a plan can hold at most 1000 distinct
            ' comment sequence values.
            .MaxValue = 999
        End With
        FundRaisingProspectMovesPlanCommentsSchema.Add(CommentSeqPropertyInfo)

        Dim ConcurrencyIdPropertyInfo As LongValuePropertyInfo = New LongValuePropertyInfo()
        With ConcurrencyIdPropertyInfo
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Private
            ' The concurrency id range is symmetric, plus or minus 999999999999.
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        FundRaisingProspectMovesPlanCommentsSchema.Add(ConcurrencyIdPropertyInfo)

        Dim FundRaisingProspectMovesPlanIdPropertyInfo As LongValuePropertyInfo = New LongValuePropertyInfo()
        With FundRaisingProspectMovesPlanIdPropertyInfo
            .Name = "FundRaisingProspectMovesPlanId"
            .ColumnName = "FND_PROSPECT_MOVES_PLAN_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Fund Raising Prospect Moves Plan Id"
            .IsValueType = True
            .IsRequired = True
            ' KeyPosition 1 makes the plan id the leading key column, with values from 0 up to
            ' 999999999999.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Private
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        FundRaisingProspectMovesPlanCommentsSchema.Add(FundRaisingProspectMovesPlanIdPropertyInfo)

        ' The schema takes effect only once it is added to Schemas; any property set up above but
        ' not added would be ignored.
        Schemas.Add(FundRaisingProspectMovesPlanCommentsSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Gets a collection of PropertyDescriptor objects used to generically access this type's public properties.
    ''' </summary>
    ''' <returns>
    ''' A collection of PropertyDescriptor objects. 
    ''' </returns>
    ''' <remarks>
    ''' The PropertyDescriptor is part of the reflection classes provided by the .NET framework.  It is used by many other components
    ''' within the .NET ecosystem to provide generic access to the properties of some object.  .NET components like the PropertyGrid 
    ''' utilize this method to determine binding information in a generic manner.  Since the static PropertyDescriptors method
    ''' cannot be included on an interface, the .NET framework utilizes the isstatic methods to find implementors of the method
    ''' rather than a vtable on the interface.  This means that static binding to this method is not possible thereby making the 
    ''' use of Reflection necessary to call this method.  
    ''' </remarks>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Looks up the concrete item type behind the interface, the same mapping InitializeClass
        ' uses for _ItemType.
        Dim theType As Type = [Global].App.GetAPITypeForInterface(GetType(FundRaisingProspectMovesPlanComment))
        ' FlattenHierarchy with Static also finds a public static PropertyDescriptors declared on
        ' a base class of the item type.
        Dim method As MethodInfo = theType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.FlattenHierarchy Or BindingFlags.Static)
        ' When the item type has no such method, the standard TypeDescriptor properties of the
        ' concrete type are returned instead.
        If (method Is Nothing) Then Return System.ComponentModel.TypeDescriptor.GetProperties(theType)
        ' The method is static, so it is invoked with no target and no arguments, and its Object
        ' result is returned as the descriptor collection.
        Return method.Invoke(Nothing, Nothing)
    End Function

    #End Region

End Class
End Namespace
