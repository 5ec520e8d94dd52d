Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Linq
Imports System.Data
Imports Microsoft.VisualBasic
Imports Milerel.API.Core

Namespace MeetingInfo
    ''' <summary>
    ''' Customization of this file is allowed and encouraged.
    ''' NOTE: Customizations in GENERATED APIs - while permitted - should be ONLY INCIDENTAL.
    ''' MeetingSessionProductTracks provides list management features for the BusinessObject Type MeetingSessionProductTrack.
    ''' </summary>
    <Serializable()> _
    <Description("MeetingSessionProductTracks")> _
    <ComponentModel.Bindable(True)> _
    <ComponentModel.ListBindable(True)> _
    Public Class MeetingSessionProductTracks
        Inherits BusinessObjectCollection

#Region " DEVELOPER TOOLS "
#Region "Logging Configuration"
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()
#End Region
#End Region
#Region " OBJECT INITIALIZATION "
        ''' <summary>
        ''' Initializes a new instance of a BusinessObjectList collection class
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Initializes a new instance of a BusinessObjectList collection class
        ''' </summary>
        ''' <param name="UserId">The user id for the BusinessObjectCollection item.</param>
        ''' <param name="OrgId">The organization id for the BusinessObjectCollection item.</param>
        ''' <param name="OrgUnitId">The organization unit id for the BusinessObjectCollection item.</param>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Initializes a new instance of a BusinessObjectList collection class - proper way
        ''' </summary>
        ''' <param name="Name">A unique identifying name for the collection instance</param>
        ''' <param name="ParentObject">A reference to the object creating the collection</param>
        Public Sub New(Name As String, ParentObject As BusinessObject)
            MyBase.New([Name], ParentObject)
        End Sub
        ''' <summary>
        ''' Initializes a new instance of a BusinessObjectList collection class
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
        ''' <summary>
        ''' Initializes class metadata
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced, so a name given through the Name and ParentObject
            ' constructor is kept.
            If Name.Length = 0 Then Name = "MeetingSessionProductTracks"
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MeetingInfo
            _List = GetType(MeetingSessionProductTracks)
            ' The type actually used is looked up from the application at run time and may differ
            ' from the declared class; _List keeps the declared one.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(MeetingSessionProductTrack)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        Default Public Overloads ReadOnly Property Item(nIndex As Integer) As MeetingSessionProductTrack
            Get
                ' Any index below zero, or equal to or past Count, yields Nothing instead of an
                ' exception, so callers must check the result.
                If nIndex >= 0 And nIndex < Count Then
                    Return DirectCast(MyBase.Item(nIndex), MeetingSessionProductTrack)
                Else
                    Return Nothing
                End If
            End Get
        End Property

#End Region
#Region " FIND/EXPAND METHODS "
        ''' <summary>
        ''' Searches an array or a portion of an array for an element that matches the conditions defined by the specified predicate, and returns that element. If a list is populated, the search is performed on the items of the list.  Otherwise it occurs after the data is fetched.  It is always case-sensitive.
        ''' </summary>
        ''' <param name="Match">The System.Predicate`1 delegate that defines the conditions of the element to search for. </param>
        ''' <returns>The System.Type.FullName of the element that matches the conditions defined by Match, if found; otherwise, the default value for type BusinessObject.</returns>
        Public Function Find(Match As Predicate(Of MeetingSessionProductTrack)) As MeetingSessionProductTrack
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MeetingSessionProductTrack))")
            ' The null check comes first so a missing predicate throws before any data is fetched.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Expand runs before the predicate, so the search always covers the full fetched data.
            ' When nothing matches, FirstOrDefault gives Nothing.
            Return Expand().Select(Function(obj) DirectCast(obj, MeetingSessionProductTrack)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function
        ''' <summary>
        ''' Retrieves a list of business objects
        ''' </summary>
        ''' <param name="Match">The System.Predicate`1 delegate that defines the conditions of the element to search for. </param>
        ''' <returns>A list of business objects that matches the condition defined by Match</returns>
        ''' <remarks>Inheritors of this class need to override this method with a more convenient implementation. See below.</remarks>
        Public Function FindAll(Match As Predicate(Of MeetingSessionProductTrack)) As List(Of MeetingSessionProductTrack)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingSessionProductTrack))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Unlike Find, no match gives an empty list, never Nothing.
            Return Expand().Select(Function(obj) DirectCast(obj, MeetingSessionProductTrack)).Where(Function(obj) Match(obj)).ToList
        End Function
        ''' <summary>
        ''' Fetches the full data for the Collection items using the current filter specified.
        ''' </summary>
        ''' <returns>Same as the Collection</returns>
        Public Overloads Function Expand() As MeetingSessionProductTracks
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return MyBase.Expand
        End Function
        ''' <summary>
        ''' Fetches the full data for the Collection items using the new filter specified.
        ''' </summary>
        ''' <param name="newFilter">Specifies a new filter to be used for expanding.</param>
        ''' <returns>Same as the Collection</returns>
        Public Overloads Function Expand(newFilter As Filter) As MeetingSessionProductTracks
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function
        ''' <summary>
        ''' Fetches the full data for the Collection items using the new filter specified.
        ''' </summary>
        ''' <param name="newFilter">Specifies a new filter to be used for expanding.</param>
        ''' <param name="append">True if we want to append the collection to the existing collection, or false if we want to create a new collection.</param>
        ''' <returns>Same as the Collection</returns>
        Public Overloads Function Expand(newFilter As Filter, append As Boolean) As MeetingSessionProductTracks
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function
        ''' <summary>
        ''' Parameterized Fill method which will clear the existing filter, add parameter values and call the overloaded Fill method. 
        ''' </summary>
        ''' <param name="ProductId">Product Id</param>
        ''' <param name="SessionTrackCode">Session Track Code</param>
        Public Overridable Overloads Sub Fill(ProductId As Int64, SessionTrackCode As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal SessionTrackCode As String)")
            ' Reset comes first so conditions from an earlier Fill or Expand don't combine with
            ' these two; the parameterless Fill then loads with only ProductId and
            ' SessionTrackCode.
            Filter.Reset()
            Filter.Add("ProductId", ProductId)
            Filter.Add("SessionTrackCode", SessionTrackCode)
            Fill()
        End Sub
#End Region
#Region " ADD/REMOVE METHODS "
        ''' <summary>
        ''' Adds a Item to the collection.
        ''' </summary>
        ''' <param name="Item">A reference object to be added to the collection.This object must be a descendant class of BusinessObject class.</param>
        ''' <remarks>If the collection doesn’t identify a primary key, the new item is added to the end of the collection. Otherwise, the new item is placed in sorted order with other items having the same primary key.</remarks>
        Public Overridable Overloads Function Add(Item As MeetingSessionProductTrack) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingSessionProductTrack)")
            MyBase.Add(Item)
            Return Count - 1
        End Function
        ''' <summary>
        ''' Adds an out of the box Item to the collection.
        ''' </summary>
        Public Overloads Overridable Function Add() As MeetingSessionProductTrack
            _logger.Debug(BusinessContext, "Executing Add()")
            Return MyBase.Add
        End Function
        ''' <summary>
        ''' Removes a reference to a Item from the collection.
        ''' </summary>
        ''' <param name="Item">A reference to the Item object to be removed from the collection.</param>
        Public Overridable Overloads Sub Remove(Item As MeetingSessionProductTrack)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingSessionProductTrack)")
            MyBase.Remove(Item)
        End Sub
#End Region
#Region " INITIALIZE SCHEMA "
        ''' <summary>
        ''' Initializes class schema info used by Milerel Life to describe class properties before  persisting these property values into the database.
        ''' </summary>
        ''' <remarks>Generated code: Add additional code as needed</remarks>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim newSchema As New Schema()
            ' Empty or omitted arguments fall back to the list type's full name and a fixed
            ' caption.
            If Not String.IsNullOrEmpty(strFullName) Then
                newSchema.Name = strFullName
            Else
                newSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                newSchema.ItemCaption = strItemCaption
            Else
                newSchema.ItemCaption = "Meeting Session Product Track"
            End If
            newSchema.TableName = "MTG_SESSION_PRODUCT_TRACK"
            newSchema.UsePrimarySearchGroup = True
            newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            Dim piStringAddedBy As New StringValuePropertyInfo()
            With piStringAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Stored as non-Unicode text of at most 20 characters; the minimum of zero lets an
                ' empty string through the length check.
                .MinLength = 0
                .MaxLength = 20
            End With
            newSchema.Add(piStringAddedBy)
            Dim piDateAddedOn As New DateValuePropertyInfo()
            With piDateAddedOn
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
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Date.Today already has no time part. This default is taken once, when the schema
                ' is built, not at the moment each row is added.
                .DefaultValue = Date.Today.Date
            End With
            newSchema.Add(piDateAddedOn)
            ' ChangedBy and ChangedOn, unlike AddedBy and AddedOn, are not marked required.
            Dim piStringChangedBy As New StringValuePropertyInfo()
            With piStringChangedBy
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
            End With
            newSchema.Add(piStringChangedBy)
            Dim piDateChangedOn As New DateValuePropertyInfo()
            With piDateChangedOn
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
            newSchema.Add(piDateChangedOn)
            Dim piLongConcurrencyId As New LongValuePropertyInfo()
            With piLongConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The range is twelve nines either way, well inside Int64, so this bound, not the
                ' type, limits the value.
                .MinValue = CType(-999999999999, Int64)  'Min:-999999999999
                .MaxValue = CType(999999999999, Int64)   'Max:999999999999 
            End With
            newSchema.Add(piLongConcurrencyId)
            Dim piLongParentProductId As New LongValuePropertyInfo()
            With piLongParentProductId
                .Name = "ParentProductId"
                .ColumnName = "PARENT_PRODUCT_ID"
                .Type = GetType(Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Parent Product ID"
                .IsValueType = True
                .IsRequired = True
                ' The parent product is set when the row is inserted and cannot change on update.
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = CType(0, Int64)     'Min:0
                .MaxValue = CType(999999999999, Int64)   'Max:999999999999 
            End With
            newSchema.Add(piLongParentProductId)
            Dim piLongProductId As New LongValuePropertyInfo()
            With piLongProductId
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                ' The product number is generated before the row is inserted rather than on
                ' insert, so a new item carries its key as soon as it is numbered.
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = CType(0, Int64)     'Min:0
                .MaxValue = CType(999999999999, Int64)   'Max:999999999999 
            End With
            newSchema.Add(piLongProductId)
            Dim piCodeSessionTrackCode As New CodePropertyInfo()
            With piCodeSessionTrackCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "SessionTrackCode"
                .ColumnName = "SESSION_TRACK_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Session Track Code"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' SessionTrackCode is the second key part after ProductId, so a row is identified
                ' by the pair of product and track code. Both parts are read-only on update, so
                ' moving a product to another track means removing the row and adding a new one.
                .KeyPosition = 2
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The lookup only offers codes whose subsystem is MTG and whose type is
                ' SESSION_TRACK.
                .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
                .Parameters.Add(New CodeParameter("Type", "SESSION_TRACK", False))
            End With
            newSchema.Add(piCodeSessionTrackCode)
            ' The schema is registered only after every property has been added to it.
            Schemas.Add(newSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region
#Region " PROPERTY DESCRIPTORS "
        ''' <summary>
        ''' Builds a list of Property Descriptor objects for the Business Object Class
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim miCustom As System.Reflection.MethodInfo
            ' Descriptors are built for the resolved type, not for MeetingSessionProductTrack
            ' directly.
            Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(MeetingSessionProductTrack))
            ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class
            ' of t be found as well.
            miCustom = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            If miCustom Is Nothing Then
                ' With no such method, descriptors come from the standard TypeDescriptor for t.
                Return System.ComponentModel.TypeDescriptor.GetProperties(t)
            Else
                ' The method is invoked as static, with no instance and no arguments.
                Return DirectCast(miCustom.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
#End Region
    End Class


End Namespace
