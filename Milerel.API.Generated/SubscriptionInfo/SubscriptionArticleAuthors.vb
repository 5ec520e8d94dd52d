' Exposes a typed, bindable collection of SubscriptionArticleAuthor business objects on top of
' BusinessObjectCollection, and describes how their properties map to columns of the
' SUB_ARTICLE_AUTHOR table. InitializeClass records the list and item interface types and the
' concrete types App resolves for them. InitializeSchema later reads _List to name the schema, so
' it depends on that setup. Find, FindAll and the Expand overloads all go through the base Expand
' and cast the result back to this collection type. Fill(Long) replaces the shared Filter with a
' single key criterion before it calls the base Fill.
Option Strict Off
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports TIMSS.Enumerations
Imports Milerel.API.Generated.GlobalDataCacheInfo

Imports Milerel.Logging

Namespace SubscriptionInfo
    ''' <summary>
    ''' Serializable works with the SerializationInfo constructor below to let the collection be
    ''' serialized, and the Bindable and ListBindable attributes let UI data binding treat it as a
    ''' list.
    ''' </summary>
    <Serializable()> <Description("SubscriptionArticleAuthors")> <Bindable(True)> <ListBindableAttribute(True)> _
    Public Class SubscriptionArticleAuthors

        Inherits BusinessObjectCollection

#Region " Code to support class logging "
        ''' <summary>
        ''' A single shared logger for every instance; each public method writes a Debug entry to it
        ''' on entry.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region " Constructors "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The constructors only pass their arguments to the base class, and the collection keeps
        ''' no state of its own beyond the fields set in InitializeClass.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' The deserialization constructor hands the serialized state to the base so it can rebuild
        ''' the collection.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region " Methods / Implementation "

        ''' <summary>
        ''' The default name is applied only when the name is still empty, so a name given through
        ''' the (Name, ParentObject) constructor is kept. _List and _Item hold the interface types,
        ''' and _ListType and _ItemType hold the concrete types App maps them to.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If Me.Name.Length = 0 Then
                Me.Name = "SubscriptionArticleAuthors"
            End If

            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.SubscriptionInfo
            _List = GetType(SubscriptionArticleAuthors)
            _ListType = App.GetAPITypeForInterface(_List)

            _Item = GetType(SubscriptionArticleAuthor)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Shadows hides the base indexer only when the variable is typed as this class. An
        ''' out-of-range index returns Nothing instead of throwing: with Count = 3, indexes -1 and 3
        ''' both give Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As SubscriptionArticleAuthor
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return (CType(MyBase.Item(nIndex), SubscriptionArticleAuthor))
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Find a SubscriptionArticleAuthor based on the match predicate
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of SubscriptionArticleAuthor)) As SubscriptionArticleAuthor
            ' A null predicate throws before any expansion work begins. The search runs over the
            ' collection returned by Expand, not over Me directly, and returns the first match or
            ' Nothing when no item matches.
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionArticleAuthor))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim col As SubscriptionArticleAuthors = Me.Expand
            Return (From obj As SubscriptionArticleAuthor In col Where Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Find all SubscriptionArticleAuthors based on the match predicate
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of SubscriptionArticleAuthor)) As List(Of SubscriptionArticleAuthor)
            ' FindAll also searches the Expand result. It returns a new List, which is empty when
            ' nothing matches, so adding to or removing from that list does not change this
            ' collection.
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionArticleAuthor))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim col As SubscriptionArticleAuthors = Me.Expand

            Return (From obj As SubscriptionArticleAuthor In col Where Match(obj)).ToList
        End Function

        Public Shadows Function Expand() As SubscriptionArticleAuthors
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' Each Expand overload only logs, delegates to the matching base overload and casts
            ' the result. The cast fails if the base returns an object that is not a
            ' SubscriptionArticleAuthors.
            Return CType(MyBase.Expand(), SubscriptionArticleAuthors)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As SubscriptionArticleAuthors
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), SubscriptionArticleAuthors)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As SubscriptionArticleAuthors
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed to the base unchanged.
            Return CType(MyBase.Expand(newFilter, append), SubscriptionArticleAuthors)
        End Function

        Public Overridable Overloads Sub Fill(ByVal SubArticleAuthorId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal SubArticleAuthorId As Long)")
            ' The filter is reset first so that criteria left from an earlier Fill or Expand do
            ' not combine with the new key. The key is sent as text, so 42 becomes "42".
            Filter.Reset()
            Filter.Add("SubArticleAuthorId", CStr(SubArticleAuthorId))
            Fill()
        End Sub

        Public Overridable Shadows Function Add(ByVal Item As SubscriptionInfo.SubscriptionArticleAuthor) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionArticleAuthor)")
            ' This goes straight to the List(Of BusinessObject) Add rather than through a base Add
            ' overload. The return value is the new item's index: in an empty collection it is 0.
            DirectCast(Me, List(Of BusinessObject)).Add(Item)
            Return Me.Count - 1
        End Function

        Public Overridable Shadows Function Add() As SubscriptionArticleAuthor
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The parameterless Add lets the base create the new item and casts it to the item
            ' type.
            Return CType(MyBase.Add(), SubscriptionArticleAuthor)
        End Function

        Public Overridable Shadows Sub Remove(ByVal Item As SubscriptionInfo.SubscriptionArticleAuthor)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionArticleAuthor)")
            ' Removal is left entirely to the base.
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Both optional arguments override defaults only when they are non-empty. Otherwise the
        ''' name falls back to _List.FullName, which InitializeClass must already have set.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim Schema As New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                Schema.Name = strFullName
            Else
                Schema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                Schema.ItemCaption = strItemCaption
            Else
                Schema.ItemCaption = "Subscription Article Author"
            End If
            ' Each PropertyInfo added below binds one property Name to one ColumnName of this
            ' table.
            Schema.TableName = "SUB_ARTICLE_AUTHOR"
            Schema.UsePrimarySearchGroup = True
            Schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.DatabaseTable

            ' pi is reused for every property. Each block casts it to its concrete PropertyInfo
            ' subtype to set type-specific members such as MaxLength or MinValue, and then adds it
            ' to the schema.
            Dim pi As PropertyInfo
            pi = New StringValuePropertyInfo
            With CType(pi, StringValuePropertyInfo)
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' AddedBy is marked required, while AddedOn, ChangedBy and ChangedOn are not.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Protected
                .MaxLength = 20
            End With
            Schema.Add(pi)
            pi = New Milerel.API.Core.DateValuePropertyInfo
            With CType(pi, DateValuePropertyInfo)
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Protected
            End With
            Schema.Add(pi)
            pi = New StringValuePropertyInfo
            With CType(pi, StringValuePropertyInfo)
                .Name = "AuthorMasterCustomer"
                .ColumnName = "AUTHOR_MAST_CUST"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Author ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Protected
                ' The author ID length is not fixed. It is read while the schema is built, from
                ' the cached CUS / CUSTOMER_ID_LENGTH application parameter, using a fresh
                ' BusinessContext. CInt throws if that parameter value is not numeric.
                .MaxLength = CInt(CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            Schema.Add(pi)
            pi = New StringValuePropertyInfo
            With CType(pi, StringValuePropertyInfo)
                .Name = "AuthorName"
                .ColumnName = "AUTHOR_NAME"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Author"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Protected
                .MaxLength = 80
            End With
            Schema.Add(pi)
            pi = New IntegerValuePropertyInfo
            With CType(pi, IntegerValuePropertyInfo)
                .Name = "AuthorSubCustomer"
                .ColumnName = "AUTHOR_SUB_CUST"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Protected
                ' AuthorSubCustomer defaults to 0 and is limited to the range 0 to 999.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999
            End With
            Schema.Add(pi)
            pi = New StringValuePropertyInfo
            With CType(pi, StringValuePropertyInfo)
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Protected
                .MaxLength = 20
            End With
            Schema.Add(pi)
            pi = New DateValuePropertyInfo
            With CType(pi, DateValuePropertyInfo)
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Protected
            End With
            Schema.Add(pi)
            pi = New LongValuePropertyInfo
            With CType(pi, LongValuePropertyInfo)
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Protected
                .MinValue = 0
                ' ConcurrencyId shares the 0 to 999999999999 range used by the two ID columns
                ' below.
                .MaxValue = 999999999999
            End With
            Schema.Add(pi)
            pi = New LongValuePropertyInfo
            With CType(pi, LongValuePropertyInfo)
                .Name = "SubArticleAuthorId"
                .ColumnName = "SUB_ARTICLE_AUTHOR_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub Article Author ID"
                ' SubArticleAuthorId is auto-numbered and is the only property given a
                ' KeyPosition, and Fill(Long) filters on this same name.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Protected
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            Schema.Add(pi)
            pi = New LongValuePropertyInfo
            With CType(pi, LongValuePropertyInfo)
                .Name = "SubArticleId"
                .ColumnName = "SUB_ARTICLE_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Article ID"
                .IsValueType = True
                ' SubArticleId is required, so every author row has to point at an article.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Protected
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            Schema.Add(pi)
            pi = New CodePropertyInfo
            With CType(pi, CodePropertyInfo)
                ' The participation code is checked against AppCodeLookup, limited by the
                ' Subsystem "SUB" and Type "AUTHOR_PARTICIPATION" parameters.
                .LookupType = LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "AuthorParticipationCode"
                .ColumnName = "AUTHOR_PARTICIPATION_CODE"
                .Type = GetType(System.String)
                ' This is the only property whose PropertyType is Code rather than Value.
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Participation"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Protected
                .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New CodeParameter("Type", "AUTHOR_PARTICIPATION", False))
            End With
            Schema.Add(pi)
            ' The schema is registered only after all of its properties have been added.
            Me.Schemas.Add(Schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Descriptors come from the concrete item type that App resolves, not from the
            ' SubscriptionArticleAuthor interface itself.
            Dim classType As Type = App.GetAPITypeForInterface(GetType(SubscriptionArticleAuthor))
            ' FlattenHierarchy makes public static PropertyDescriptors methods inherited from base
            ' classes visible to this lookup.
            Dim method As System.Reflection.MethodInfo = classType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            If method Is Nothing Then
                ' If the item type defines no such method, the standard TypeDescriptor properties
                ' of the concrete type are returned instead.
                Return TypeDescriptor.GetProperties(classType)
            Else
                ' The static method is invoked with no target and no arguments, so it must take no
                ' parameters.
                Return DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
#End Region
    End Class
End Namespace
