' Provides a strongly typed collection of MeetingParentProductTrack items on top of
' BusinessObjectCollection, described against the MTG_PARENT_PRODUCT_TRACK table. InitializeClass
' records the declared list and item types and the concrete types that [Global].App resolves for
' them. InitializeSchema then builds one schema from those types, covering the columns, the
' two-part key and the lookup parameters. Fill narrows the filter to both key columns before
' loading. Find and FindAll call Expand first and test the predicate against the expanded
' collection, and the remaining members cast base-class results to the typed forms.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Milerel.API.Core

Namespace MeetingInfo
<Serializable()> _
<Description("MeetingParentProductTracks")> _
<Bindable(True)> _
<ListBindable(True)> _
Public Class MeetingParentProductTracks
    Inherits BusinessObjectCollection
    ''' <summary>
    ''' One shared logger serves every instance of this collection; it is created once when the
    ''' class is first used.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    Public Sub New()
        Call MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes the user and organisation identifiers straight to the base collection.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        Call MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Passes the collection name and its owning business object to the base class.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        Call MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Has the signature the .NET runtime calls when deserializing an ISerializable type, so the
    ''' base class can restore its state from the stream.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A name given through a constructor is kept; only an empty name falls back to the class
        ' name.
        If Not Name.Length > 0 Then
            Name = "MeetingParentProductTracks"
        End If
        MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MeetingInfo
        ' _List and _Item hold the declared types, while _ListType and _ItemType hold the concrete
        ' types returned for them by GetAPITypeForInterface.
        _List = GetType(MeetingParentProductTracks)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(MeetingInfo.MeetingParentProductTrack)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Shadows hides the base indexer only for references typed as this class. Through a base-class
    ''' reference, the base indexer runs instead.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Int32) As MeetingParentProductTrack
        Get
            ' An out-of-range index returns Nothing instead of throwing. With three items, index 3
            ' or -1 both yield Nothing, and index 2 yields the last item.
            If nIndex >= 0 And nIndex < MyBase.Count() Then
                Return CType(MyBase.Item(nIndex), MeetingParentProductTrack)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Shadows Function Find(ByVal Match As Predicate(Of MeetingParentProductTrack)) As MeetingParentProductTrack
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MeetingParentProductTrack))")
        ' The null check runs before Expand, so a missing predicate never triggers any loading.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        Dim result = Expand()
        ' Returns the first expanded item the predicate accepts, or Nothing when none match.
        Return (From obj As MeetingParentProductTrack In result Where Match(obj)).FirstOrDefault
    End Function

    Public Shadows Function FindAll(ByVal Match As Predicate(Of MeetingParentProductTrack)) As List(Of MeetingParentProductTrack)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingParentProductTrack))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        Dim result = Expand()
        ' Always returns a new List, which is empty when nothing matches; adding to or removing
        ' from it leaves this collection unchanged.
        Return (From obj As MeetingParentProductTrack In result Where Match(obj)).ToList()
    End Function

    Public Shadows Function Expand() As MeetingParentProductTracks
        _logger.Debug(BusinessContext, "Executing Expand()")
        ' CType raises InvalidCastException if the base Expand returns an object that is not a
        ' MeetingParentProductTracks.
        Return CType(MyBase.Expand(), MeetingParentProductTracks)
    End Function

    Public Shadows Function Expand(ByVal newFilter As Filter) As MeetingParentProductTracks
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), MeetingParentProductTracks)
    End Function

    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MeetingParentProductTracks
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag goes to the base Expand unchanged; this wrapper only logs and casts.
        Return CType(MyBase.Expand(newFilter, append), MeetingParentProductTracks)
    End Function

    Public Overridable Overloads Sub Fill(ByVal ProductId As Int64, ByVal SessionTrackCode As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal SessionTrackCode As String)")
        ' Resetting first keeps conditions from an earlier Fill or caller from combining with the
        ' two key conditions below.
        Filter.Reset()
        ' The filter takes string values, so the numeric id is converted with CStr; 42 becomes
        ' "42".
        Filter.Add("ProductId", CStr(ProductId))
        Filter.Add("SessionTrackCode", SessionTrackCode)
        Fill()
    End Sub

    Public Overridable Overloads Function Add(ByVal Item As MeetingParentProductTrack) As Int32
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingParentProductTrack)")
        ' Widening to BusinessObject selects the base Add overload rather than recursing into this
        ' one.
        MyBase.Add(CType(Item, BusinessObject))
        ' Reports the new item's index as Count - 1, the last position. With two items before the
        ' call, it returns 2.
        Return (Me.Count() - 1)
    End Function
    Public Overridable Overloads Function Add() As MeetingParentProductTrack
        _logger.Debug(BusinessContext, "Executing Add()")
        ' Lets the base class create and attach the new item, then casts it to the typed item.
        Return CType(MyBase.Add(), MeetingParentProductTrack)
    End Function

    Public Overridable Overloads Sub Remove(ByVal Item As MeetingParentProductTrack)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingParentProductTrack)")
        ' Widening to BusinessObject selects the base Remove overload rather than calling this
        ' method again.
        Call MyBase.Remove(CType(Item, BusinessObject))
    End Sub

    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim objSchema As Schema = New Schema
        ' Nothing or an empty string for either argument falls back to a default. The name falls
        ' back to _List.FullName, which needs InitializeClass to have set _List first.
        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            objSchema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Meeting Parent Product Track"
        End If

        ' UsePrimarySearchGroup and the table object type are fixed here for every instance.
        objSchema.TableName = "MTG_PARENT_PRODUCT_TRACK"
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        ' AddedBy is required and holds 0 to 20 characters of the USER_ID type.
        Dim objAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo
        With objAddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        objSchema.Add(objAddedBy)

        Dim objAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo
        With objAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Date.Today.Date is evaluated when the schema is built, not when a row is added. A
            ' schema built just before midnight keeps that day's date as the default.
            .DefaultValue = Date.Today.Date
        End With
        objSchema.Add(objAddedOn)

        ' Unlike the Added pair, ChangedBy and ChangedOn set no IsRequired flag.
        Dim objChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo
        With objChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        objSchema.Add(objChangedBy)

        ' ChangedOn has no default value, unlike AddedOn.
        Dim objChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo
        With objChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objChangedOn)

        ' ConcurrencyId is required and limited to plus or minus 999999999999, twelve nines.
        Dim objConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo
        With objConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(System.Int64)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        objSchema.Add(objConcurrencyId)

        ' ProductId is the first key column and is auto-numbered with the number generated
        ' upfront. It cannot change on update and ranges from 0 to 999999999999.
        Dim objProductId As LongValuePropertyInfo = New LongValuePropertyInfo
        With objProductId
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(System.Int64)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product ID"
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = True
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        objSchema.Add(objProductId)

        ' SessionSummary is optional, non-Unicode text of up to 8000 characters.
        Dim objSessionSummary As StringValuePropertyInfo = New StringValuePropertyInfo
        With objSessionSummary
            .Name = "SessionSummary"
            .ColumnName = "SESSION_SUMMARY"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Session Summary"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        objSchema.Add(objSessionSummary)

        ' SessionTrackCode is the second key column and cannot change on update. The two
        ' parameters restrict its AppCode lookup to subsystem MTG and type SESSION_TRACK.
        Dim objSessionTrackCode As CodePropertyInfo = New CodePropertyInfo
        With objSessionTrackCode
            .LookupType = LookupEnums.LookupConfigType.AppCode
            .LookupName = "AppCodeLookup"
            .Name = "SessionTrackCode"
            .ColumnName = "SESSION_TRACK_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Session Track Code"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 2
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
            .Parameters.Add(New CodeParameter("Type", "SESSION_TRACK", False))
        End With
        objSchema.Add(objSessionTrackCode)

        ' The schema is registered only after all seven properties have been added to it.
        Schemas.Add(objSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Returns the property descriptors of the concrete item type that [Global].App resolves for
    ''' MeetingParentProductTrack.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim methodInfo As System.Reflection.MethodInfo

        Dim objType As System.Type = [Global].App.GetAPITypeForInterface(GetType(MeetingParentProductTrack))

        ' FlattenHierarchy with Static and Public also finds a public static PropertyDescriptors
        ' method declared on a base class of the concrete type.
        methodInfo = objType.GetMethod( _
                                "PropertyDescriptors", _
                                System.Reflection.BindingFlags.FlattenHierarchy Or _
                                System.Reflection.BindingFlags.Public Or _
                                System.Reflection.BindingFlags.Static)

        If methodInfo Is Nothing Then
            ' If no such method exists, the standard TypeDescriptor lookup on the concrete type
            ' supplies the descriptors.
            Return TypeDescriptor.GetProperties(objType)
        Else
            ' Invokes the static method with no target instance and no arguments, then casts its
            ' result to PropertyDescriptorCollection.
            Return CType(methodInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function

End Class
End Namespace
