' Typed collection of OrderDetailCCInfo items built on BusinessObjectCollection. InitializeClass
' records the list and item types. InitializeSchema describes how each item maps onto the
' ORDER_DETAIL_CC_INFO table: a composite key of OrderNumber and OrderLineNumber, audit columns,
' and a zero-or-one link to a CustomerCreditCardProfile. Fill(order, line) rewrites the shared
' Filter before calling the inherited Fill. Find and FindAll search the result of Expand rather
' than only the items already held. Option Strict Off lets base results be narrowed implicitly to
' this class and its item type.
Option Strict Off
Option Explicit On

Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.ComponentModel
Imports System.Collections.Generic
Imports Milerel.Logging
Imports System.Runtime.Serialization
Imports Milerel.API.Generated.CustomerInfo

Namespace OrderInfo

    <Serializable(), _
        Description("OrderDetailCCInfoList"), _
       Bindable(True), _
       ListBindable(True)>
    Public Class OrderDetailCCInfoList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance. The constructors do not log; only
        ''' InitializeClass, InitializeSchema and the public members do.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' Each constructor only forwards to the matching base constructor. This class adds no
        ''' state of its own.
        ''' </summary>
        Public Sub New()
            MyBase.New()

        End Sub
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)

        End Sub
        ''' <summary>
        ''' Creates the list under a given name for a parent object. InitializeClass keeps a
        ''' non-empty name instead of replacing it with the default.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor. The class is marked Serializable, so the base class
        ''' restores its state from the serialization info.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)

        End Sub


        ''' <summary>
        ''' Records the concrete list and item types and their API types. InitializeSchema later
        ''' falls back to _List.FullName, so _List must be set before a schema is built without an
        ''' explicit name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Only an empty name is replaced. A caller-supplied name such as "Cards" is kept.
            If Name.Length = 0 Then
                Name = "OrderDetailCCInfoList"
            End If
            ' The namespace value is cast from a plain integer and used as it stands.
            MilerelNamespace = CType(19, NamespaceEnum)
            _List = GetType(OrderDetailCCInfoList)
            _ListType = GetApiTypeForInterface(_List)
            _Item = GetType(OrderDetailCCInfo)
            _ItemType = GetApiTypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Shadows the base indexer, so only callers typed as OrderDetailCCInfoList reach this
        ''' bounds-checked version. Out-of-range indexes return Nothing instead of throwing. With
        ''' Count = 3, index 2 returns the third item, while 3 or -1 return Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetailCCInfo
            Get
                ' Because `And` is not short-circuiting, both comparisons always run. This does no
                ' harm here, since neither comparison has side effects.
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    Return MyBase.Item(nIndex)
                Else
                    Return Nothing
                End If

            End Get
        End Property

        ''' <summary>
        ''' Returns the first item after expansion that satisfies Match, or Nothing when no item
        ''' matches. The search covers whatever Expand yields, not just the current contents.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of OrderDetailCCInfo)) As OrderDetailCCInfo
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailCCInfo))")
            ' A null predicate is rejected before Expand is called, so no expansion work is done
            ' for an invalid call.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim expanded As OrderDetailCCInfoList = Me.Expand()
            ' DirectCast throws InvalidCastException if the expanded list holds an element that is
            ' not an OrderDetailCCInfo. FirstOrDefault stops at the first hit.
            Return expanded.Select(Function(obj As BusinessObject) DirectCast(obj, OrderDetailCCInfo)).Where(Function(obj) Match(obj)).FirstOrDefault

        End Function

        ''' <summary>
        ''' Like Find, but gathers every matching item into a new List. The result is empty, not
        ''' Nothing, when nothing matches.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of OrderDetailCCInfo)) As List(Of OrderDetailCCInfo)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailCCInfo))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim expanded As OrderDetailCCInfoList = Me.Expand()
            ' ToList materialises the matches at once, so later changes to the collection do not
            ' alter the returned list.
            Return expanded.Select(Function(obj As BusinessObject) DirectCast(obj, OrderDetailCCInfo)).Where(Function(obj) Match(obj)).ToList

        End Function
        ''' <summary>
        ''' Each Expand overload only logs and narrows the base result to OrderDetailCCInfoList.
        ''' That narrowing depends on Option Strict Off and fails at run time if the base returns a
        ''' different type.
        ''' </summary>
        Public Shadows Function Expand() As OrderDetailCCInfoList
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        ''' <summary>
        ''' Passes the new filter straight to the base expansion.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As OrderDetailCCInfoList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' Passes both the filter and the append flag straight to the base.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderDetailCCInfoList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function
        ''' <summary>
        ''' Loads the rows for one order line. Filter.Reset runs first so that conditions from an
        ''' earlier Fill do not build up. The keys "OrderNumber" and "OrderLineNumber" are the
        ''' property names defined in the schema below.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, _
                         ByVal OrderLineNumber As Integer)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Integer)")

            Filter.Reset()
            Filter.Add("OrderNumber", OrderNumber)
            Filter.Add("OrderLineNumber", CStr(OrderLineNumber))

            Fill()
        End Sub

        ''' <summary>
        ''' Casts Me to List(Of BusinessObject) to call the list's own Add, bypassing the base
        ''' class's Add overloads. It returns the new item's index, which is the last position.
        ''' Adding to an empty list returns 0, and adding to a list of 3 returns 3.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As OrderDetailCCInfo) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailCCInfo)")
            CType(Me, List(Of BusinessObject)).Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Delegates creation of a new item to the base. The result is converted to
        ''' OrderDetailCCInfo implicitly.
        ''' </summary>
        Public Overridable Overloads Function Add() As OrderDetailCCInfo
            _logger.Debug(BusinessContext, "Executing Add()")
            Return MyBase.Add()
        End Function

        ''' <summary>
        ''' Only logs and passes the item to the base Remove.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As OrderDetailCCInfo)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailCCInfo)")

            MyBase.Remove(Item)
        End Sub


        ''' <summary>
        ''' Builds a single Schema and appends it to Schemas. The optional arguments override the
        ''' schema name and item caption; when they are null or empty, the list type's full name and
        ''' a fixed caption are used instead.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim sch As New Schema

            If Not String.IsNullOrEmpty(strFullName) Then
                sch.Name = strFullName
            Else
                sch.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                sch.ItemCaption = strItemCaption
            Else
                sch.ItemCaption = "Order Detail CC Info"
            End If

            ' Items are read from and written to a table, not a view or procedure.
            sch.TableName = "ORDER_DETAIL_CC_INFO"
            sch.UsePrimarySearchGroup = True
            sch.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' AddedBy, AddedOn, ChangedBy and ChangedOn map to the audit columns. Only AddedBy is
            ' marked required. The two user-id columns are limited to 20 characters.
            Dim pi As New StringValuePropertyInfo With {.Name = "AddedBy", _
                                                               .ColumnName = "ADDOPER", _
                                                               .Type = GetType(String), _
                                                               .PropertyType = PropertyTypeEnum.Value, _
                                                               .Caption = "Added by", _
                                                               .IsValueType = True, _
                                                               .IsRequired = True, _
                                                               .IsNumberGeneratedUpfront = False, _
                                                               .Unicode = False, _
                                                               .TypeRef = "USER_ID", _
                                                               .AccessModifier = CType(1, AccessModifiers), _
                                                               .MaxLength = 20}
            sch.Add(pi)

            Dim pi2 As New DateValuePropertyInfo With {.Name = "AddedOn", _
                                                               .ColumnName = "ADDDATE", _
                                                               .Type = GetType(DateTime), _
                                                               .PropertyType = PropertyTypeEnum.Value, _
                                                               .Caption = "Added on", _
                                                               .IsValueType = True, _
                                                               .IsNumberGeneratedUpfront = False, _
                                                               .Unicode = False, _
                                                               .TypeRef = "datetime", _
                                                               .AccessModifier = CType(1, AccessModifiers)}
            sch.Add(pi2)

            Dim pi3 As New StringValuePropertyInfo With {.Name = "ChangedBy", _
                                                               .ColumnName = "MODOPER", _
                                                               .Type = GetType(String), _
                                                               .PropertyType = PropertyTypeEnum.Value, _
                                                               .Caption = "Modified by", _
                                                               .IsValueType = True, _
                                                               .IsNumberGeneratedUpfront = False, _
                                                               .Unicode = False, _
                                                               .TypeRef = "USER_ID", _
                                                               .AccessModifier = CType(1, AccessModifiers), _
                                                               .MaxLength = 20}
            sch.Add(pi3)

            Dim pi4 As New DateValuePropertyInfo With {.Name = "ChangedOn", _
                                                               .ColumnName = "MODDATE", _
                                                               .Type = GetType(DateTime), _
                                                               .PropertyType = PropertyTypeEnum.Value, _
                                                               .Caption = "Modified on", _
                                                               .IsValueType = True, _
                                                               .IsNumberGeneratedUpfront = False, _
                                                               .Unicode = False, _
                                                               .TypeRef = "datetime", _
                                                               .AccessModifier = CType(1, AccessModifiers)}
            sch.Add(pi4)

            ' ConcurrencyId is bounded from 0 to 999999999999. It is not required, unlike the key
            ' and profile columns.
            Dim pi5 As New LongValuePropertyInfo With {.Name = "ConcurrencyId", _
                                                               .ColumnName = "CONCURRENCY_ID", _
                                                               .Type = GetType(Long), _
                                                               .PropertyType = PropertyTypeEnum.Value, _
                                                               .Caption = "Concurrency ID", _
                                                               .IsValueType = True, _
                                                               .IsNumberGeneratedUpfront = False, _
                                                               .Unicode = False, _
                                                               .TypeRef = "CONCURRENCY_ID", _
                                                               .AccessModifier = CType(1, AccessModifiers), _
                                                               .MinValue = CLng(0), _
                                                               .MaxValue = 999999999999}
            sch.Add(pi5)

            ' The profile id is required. Like ReceiptTypeCode further down, it is flagged with
            ' IsReadOnly.OnUpdate. It is also the source value for the CustomerCreditCardProfile
            ' relationship defined at the end.
            Dim pi6 As New LongValuePropertyInfo With {.Name = "CustomerCreditCardProfileId", _
                                                               .ColumnName = "CUS_CREDIT_CARD_PROFILE_ID", _
                                                               .Type = GetType(Long), _
                                                               .PropertyType = PropertyTypeEnum.Value, _
                                                               .Caption = "Customer Credit Card Profile Id", _
                                                               .IsValueType = True, _
                                                               .IsRequired = True, _
                                                               .IsNumberGeneratedUpfront = False, _
                                                               .Unicode = False, _
                                                               .TypeRef = "NUMERIC_ID", _
                                                               .AccessModifier = CType(1, AccessModifiers)}
            pi6.IsReadOnly.OnUpdate = True
            sch.Add(pi6)


            ' OrderLineNumber is the second key column, accepting -999 through 999. Together with
            ' OrderNumber it forms the composite key that Fill filters on.
            Dim pi7 As New IntegerValuePropertyInfo With {.Name = "OrderLineNumber", _
                                                               .ColumnName = "ORDER_LINE_NO", _
                                                               .Type = GetType(Integer), _
                                                               .PropertyType = PropertyTypeEnum.Value, _
                                                               .Caption = "Line", _
                                                               .IsValueType = True, _
                                                               .IsRequired = True, _
                                                               .KeyPosition = 2, _
                                                               .IsNumberGeneratedUpfront = False, _
                                                               .Unicode = False, _
                                                               .TypeRef = "numeric", _
                                                               .AccessModifier = CType(1, AccessModifiers), _
                                                               .MinValue = CInt(-999), _
                                                               .MaxValue = 999}
            sch.Add(pi7)

            ' OrderNumber is the first key column and is limited to 10 characters.
            Dim pi8 As New StringValuePropertyInfo With {.Name = "OrderNumber", _
                                                               .ColumnName = "ORDER_NO", _
                                                               .Type = GetType(String), _
                                                               .PropertyType = PropertyTypeEnum.Value, _
                                                               .Caption = "Order Number", _
                                                               .IsValueType = True, _
                                                               .IsRequired = True, _
                                                               .KeyPosition = 1, _
                                                               .IsNumberGeneratedUpfront = False, _
                                                               .Unicode = False, _
                                                               .TypeRef = "ORDER_NO", _
                                                               .AccessModifier = CType(1, AccessModifiers), _
                                                               .MaxLength = 10}
            sch.Add(pi8)


            ' ReceiptTypeCode is required and has the same update-time read-only flag as the
            ' profile id.
            Dim pi9 As New StringValuePropertyInfo With {.Name = "ReceiptTypeCode", _
                                                              .ColumnName = "RECEIPT_TYPE_CODE", _
                                                              .Type = GetType(String), _
                                                              .PropertyType = PropertyTypeEnum.Value, _
                                                              .Caption = "Receipt Type", _
                                                              .IsValueType = True, _
                                                              .IsRequired = True, _
                                                              .IsNumberGeneratedUpfront = False, _
                                                              .Unicode = False, _
                                                              .TypeRef = "CODE_CODE", _
                                                              .AccessModifier = CType(1, AccessModifiers)}
            pi9.IsReadOnly.OnUpdate = True
            sch.Add(pi9)


            ' A navigation property rather than a column: it has no ColumnName and IsValueType is
            ' False. The property type, access modifier and relationship type are cast from
            ' integers and used as they stand.
            Dim pi10 As ListPropertyInfo = New ListPropertyInfo
            pi10.Name = "CustomerCreditCardProfile"
            pi10.Type = GetType(CustomerCreditCardProfile)
            pi10.PropertyType = CType(3, PropertyTypeEnum)
            pi10.Caption = "Customer Credit Card Profile"
            pi10.IsValueType = False
            pi10.AccessModifier = CType(1, AccessModifiers)
            pi10.Relationship.TargetCollectionInterface = GetType(CustomerCreditCardProfiles)
            ' MinOccurs 0 with MaxOccurs 1 allows at most one related profile per item, and also
            ' allows none.
            pi10.Relationship.MinOccurs = 0
            pi10.Relationship.MaxOccurs = 1
            pi10.Relationship.RelationshipType = CType(1, RelationshipTypeEnum)
            ' Joins this item's CustomerCreditCardProfileId to the profile's property of the same
            ' name. The propagation flag is a cast integer.
            pi10.Relationship.Add(New RelationshipPair("CustomerCreditCardProfileId", "CustomerCreditCardProfileId", True, CType(4, ValuePropogationFlags)))

            sch.Add(pi10)

            ' The schema is registered only after all ten properties are added, so it is never
            ' visible half-built.
            Schemas.Add(sch)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        ''' <summary>
        ''' Returns the property descriptors for the concrete item type. If that type exposes a
        ''' public static PropertyDescriptors method, including an inherited one through
        ''' FlattenHierarchy, that method is invoked with no instance and no arguments. Otherwise
        ''' TypeDescriptor.GetProperties reflects over the type directly.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim ObjType As Type = GetApiTypeForInterface(GetType(OrderDetailCCInfo))

            Dim mi As Reflection.MethodInfo = ObjType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If mi Is Nothing Then
                Return TypeDescriptor.GetProperties(ObjType)
            Else
                Return CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If

        End Function

    End Class


End Namespace
