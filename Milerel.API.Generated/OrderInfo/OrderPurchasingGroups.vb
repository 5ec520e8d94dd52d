' Defines a typed collection of order purchasing group records on top of the generic
' BusinessObjectCollection base. InitializeClass sets the default name and namespace, and resolves
' the list and item types through [Global].App. InitializeSchema maps the ORD_PURCHASING_GROUP
' table column by column, with a three-part key. Fill writes those three key values into the
' shared Filter before loading. Find and FindAll run a predicate over the collection returned by
' Expand, and the Item, Add and Remove members wrap base members with casts to
' OrderPurchasingGroup.
Imports System.ComponentModel
Imports Milerel.Contract.Milerel.Enums.OrderInfo
Imports Milerel.Contract.Milerel.Interfaces
Imports Milerel.API.Core
Imports Milerel.Contract.Milerel.Replication


Namespace OrderInfo

    ''' <summary>
    ''' The Bindable and ListBindable attributes let data-binding designers treat the collection as
    ''' a bindable list. The Serializable attribute, together with the four-argument constructor
    ''' below, lets instances pass through .NET serialization.
    ''' </summary>
    <Serializable(), DescriptionAttribute("OrderPurchasingGroups"), Bindable(True), ListBindable(True)> Public Class OrderPurchasingGroups
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' The logger is shared by every instance, so each logged message comes from this class
        ''' whichever collection wrote it.
        ''' </summary>
        Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit straight to the base, which stores
        ''' this context for later loads.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection as a named child of ParentObject, leaving the parent handling to
        ''' the base.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the signature the serializer calls for types that handle their own
        ''' serialization. It hands the stored state to the base unchanged.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#Region "Initialization"

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name that is already set is kept, and only an empty one is replaced with the class
            ' name.
            If Name.Length = 0 Then
                Name = "OrderPurchasingGroups"
            End If
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
            _List = GetType(OrderPurchasingGroups)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderPurchasingGroup)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' An out-of-range index returns Nothing instead of throwing. With three items, index 3 or
        ''' index -1 gives Nothing, and index 2 gives the last item.
        ''' </summary>
        Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderPurchasingGroup
            Get
                ' The count is read through the List(Of BusinessObject) view of the collection.
                ' And evaluates both comparisons, but neither has side effects, so only the
                ' combined result matters.
                If (nIndex >= 0 And nIndex < DirectCast(Me, List(Of BusinessObject)).Count) Then
                    Return CType(MyBase.Item(nIndex), OrderPurchasingGroup)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the first match in collection order, or Nothing when no item matches. A missing
        ''' predicate throws before any expansion takes place.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of OrderPurchasingGroup)) As OrderPurchasingGroup
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderPurchasingGroup))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over the collection returned by Expand, not directly over Me. Each
            ' element is cast with CType, so an element that is not an OrderPurchasingGroup raises
            ' InvalidCastException before the predicate sees it.
            Dim objects As OrderPurchasingGroups = Expand()
            Return (From obj As BusinessObject In objects
                    Select CType(obj, OrderPurchasingGroup)).Where(Function(obj As OrderPurchasingGroup) Match(obj)).FirstOrDefault
        End Function


        ''' <summary>
        ''' Returns a new List that holds the same item objects, not copies of them. If nothing
        ''' matches, it returns an empty list, never Nothing.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of OrderPurchasingGroup)) As List(Of OrderPurchasingGroup)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderPurchasingGroup))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' Same expansion-then-cast path as Find, but ToList collects every match instead of
            ' stopping at the first.
            Dim objects As OrderPurchasingGroups = Expand()
            Return (From obj As BusinessObject In objects
                    Select CType(obj, OrderPurchasingGroup)).Where(Function(obj As OrderPurchasingGroup) Match(obj)).ToList
        End Function

        Public Overloads Function Expand() As OrderPurchasingGroups
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' The base result is cast back to this type. If the base ever returns another
            ' collection type, CType throws.
            Return CType(MyBase.Expand(), OrderPurchasingGroups)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter) As OrderPurchasingGroups
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), OrderPurchasingGroups)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderPurchasingGroups
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), OrderPurchasingGroups)
        End Function

        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal PurchasingGroup As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal PurchasingGroup As String)")
            ' The filter is reset first so that conditions left by an earlier Fill or query cannot
            ' narrow this load. Dropping this line would combine old and new criteria.
            Filter.Reset()
            ' The three filter fields are the schema key columns at KeyPosition 1 to 3. With all
            ' three values given, the load targets a single key.
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("PurchasingGroup", PurchasingGroup)
            Fill()
        End Sub

        Public Overridable Overloads Function Add(ByVal Item As OrderPurchasingGroup) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderPurchasingGroup)")
            ' The item goes straight into the underlying list, skipping MyBase.Add. List.Add does
            ' no duplicate check, so the same object can be added twice.
            DirectCast(Me, List(Of BusinessObject)).Add(Item)
            ' The new index is the count minus one. With two items already present, the added item
            ' is at index 2 and 2 is returned.
            Return DirectCast(Me, List(Of BusinessObject)).Count - 1
        End Function

        Public Overridable Overloads Function Add() As OrderPurchasingGroup
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates and appends a new item; this overload only casts it to
            ' OrderPurchasingGroup.
            Return CType(MyBase.Add(), OrderPurchasingGroup)
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As OrderPurchasingGroup)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderPurchasingGroup)")
            ' The item is widened to BusinessObject so that the base Remove overload is chosen
            ' instead of this one.
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub

#End Region

#Region "Protected Methods"

        ''' <summary>
        ''' Optional arguments override the schema name and item caption, and empty or missing
        ''' values fall back to the defaults. The finished schema is appended to Schemas at the end.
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
                Schema.ItemCaption = "Order Purchasing Group"
            End If
            ' Each PropertyInfo below maps one property Name to a ColumnName in this table, along
            ' with its type, caption and validation limits.
            Schema.TableName = "ORD_PURCHASING_GROUP"
            Schema.UsePrimarySearchGroup = True
            Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            'Property: AddedBy
            Dim objAddedBy As New StringValuePropertyInfo        'Create a new Schema PropertyInfo object for the property
            With objAddedBy 'Set its properties
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
                ' AddedBy is required, but ChangedBy further down is not, so a new record must
                ' carry its creator while its modifier can stay empty.
                .IsRequired = True
            End With
            Schema.Add(objAddedBy)               'Add it to the schema

            'Property: AddedOn
            Dim objAddedOn As New DateValuePropertyInfo            'Create a new Schema PropertyInfo object for the property
            With objAddedOn 'Set its properties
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
            Schema.Add(objAddedOn)               'Add it to the schema

            'Property: ChangedBy
            Dim objChangedBy As New StringValuePropertyInfo        'Create a new Schema PropertyInfo object for the property
            With objChangedBy 'Set its properties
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
            Schema.Add(objChangedBy)               'Add it to the schema

            'Property: ChangedOn
            Dim objChangedOn As New DateValuePropertyInfo            'Create a new Schema PropertyInfo object for the property
            With objChangedOn 'Set its properties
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
            Schema.Add(objChangedOn)               'Add it to the schema

            'Property: ConcurrencyId
            Dim objConcurrencyId As New LongValuePropertyInfo            'Create a new Schema PropertyInfo object for the property
            With objConcurrencyId 'Set its properties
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
                ' Twelve nines fit easily within Long, so the upper limit needs no special
                ' handling.
                .MaxValue = 999999999999
            End With
            Schema.Add(objConcurrencyId)               'Add it to the schema

            'Property: Description
            Dim objDescription As New StringValuePropertyInfo        'Create a new Schema PropertyInfo object for the property
            With objDescription 'Set its properties
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 50
                ' Description and PurchasingGroup are the only two properties here marked for
                ' advanced search.
                .IsAvailableforAdvancedSearch = True
                .IsRequired = True
            End With
            Schema.Add(objDescription)               'Add it to the schema

            'Property: OrganizationId
            Dim objOrganizationId As New StringValuePropertyInfo        'Create a new Schema PropertyInfo object for the property
            With objOrganizationId 'Set its properties
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
                ' OrganizationId, OrganizationUnitId and PurchasingGroup carry KeyPosition 1, 2
                ' and 3, which together form the record key in that order.
                .KeyPosition = 1
                .IsRequired = True
            End With
            Schema.Add(objOrganizationId)               'Add it to the schema

            'Property: OrganizationUnitId
            Dim objOrganizationUnitId As New StringValuePropertyInfo        'Create a new Schema PropertyInfo object for the property
            With objOrganizationUnitId 'Set its properties
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
                .KeyPosition = 2
                .IsRequired = True
            End With
            Schema.Add(objOrganizationUnitId)               'Add it to the schema

            'Property: PurchasingGroup
            Dim objPurchasingGroup As New StringValuePropertyInfo        'Create a new Schema PropertyInfo object for the property
            With objPurchasingGroup 'Set its properties
                .Name = "PurchasingGroup"
                .ColumnName = "PURCHASING_GROUP"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Purchasing Group"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' A minimum length of 0 allows an empty code at the length check, even though
                ' IsRequired is also set.
                .MinLength = 0
                .MaxLength = 24
                .KeyPosition = 3
                ' PurchasingGroup can be set when a record is created but is read-only on update,
                ' so this key part cannot change after insertion.
                .IsReadOnly.OnUpdate = True
                .IsAvailableforAdvancedSearch = True
                .IsRequired = True
            End With
            Schema.Add(objPurchasingGroup)               'Add it to the schema

            ' The schema only takes effect once it is added to Schemas; building it without this
            ' call would leave the collection without these column mappings.
            Schemas.Add(Schema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Resolves the concrete item type registered for OrderPurchasingGroup, not this collection
        ''' type. If that type exposes a public static PropertyDescriptors method, including one
        ''' inherited through FlattenHierarchy, it is called with no arguments. Otherwise
        ''' TypeDescriptor reflects the type's properties directly.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim TargetType As Type = [Global].App.GetAPITypeForInterface(GetType(OrderPurchasingGroup))
            Dim p As Reflection.MethodInfo = TargetType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If (p Is Nothing) Then
                Return TypeDescriptor.GetProperties(TargetType)
            Else
                ' Invoke receives Nothing as the target because the method is static, and Nothing
                ' as the arguments, so it calls a parameterless overload.
                Return CType(p.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

#End Region

    End Class

End Namespace
