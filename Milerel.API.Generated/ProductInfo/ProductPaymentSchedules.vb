' Defines a bindable, serializable collection of ProductPaymentSchedule objects mapped to the
' PRODUCT_PAYMENT_SCHEDULE table. InitializeClass records the declared list and item types and the
' types the application resolves for them. InitializeSchema then builds the column map, with a
' two-part key of product ID and due date, and registers it in Schemas. Fill narrows the shared
' Filter to one key pair before calling the base Fill, while Find and FindAll run predicates over
' the result of Expand. Typed wrappers cast base results back to this class and its item type, and
' PropertyDescriptors reads binding metadata from the item's API type by reflection.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace ProductInfo
    ''' <summary>
    ''' Collection class for BOs for TIMSS Class/object: INVENTORY.PRODUCT_PAYMENT_SCHEDULE
    ''' </summary>
    <ComponentModel.Description("ProductPaymentSchedules")> _
    <ComponentModel.Bindable(True)> _
    <ComponentModel.ListBindable(True)> _
    <Serializable()> _
    Public Class ProductPaymentSchedules
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One shared logger serves every instance; its Debug entries bracket initialization and
        ''' mark each public call, tagged with BusinessContext where available.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Public Constructors"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user and organization identifiers to the base collection unchanged, as the
        ''' other constructors do with their arguments.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor, which the Serializable attribute needs so the runtime can
        ''' rebuild the collection from SerializationInfo.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Private Class Initialization Methods"

        ''' <summary>
        ''' Initializes the class.
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A non-empty Name is kept, and only an empty one falls back to the class name.
            If Name.Length = 0 Then
                Name = "ProductPaymentSchedules"
            End If

            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
            ' InitializeSchema falls back to _List.FullName for the schema name, so _List must be
            ' set before the schema is built.
            _List = GetType(ProductPaymentSchedules)
            ' The underscore fields pair each declared type with the type GetAPITypeForInterface
            ' resolves for it, once for the list and once for the item.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(ProductPaymentSchedule)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region "Public Methods"

        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ProductPaymentSchedule
            Get
                ' Both bounds are checked, so with Count 3 the indexes 0 to 2 return items while 3
                ' or -1 return Nothing instead of throwing; And evaluates both sides, which is
                ' harmless here.
                If (nIndex >= 0) And (nIndex < Me.Count) Then
                    ' The cast expects every stored item to be a ProductPaymentSchedule; any other
                    ' object raises InvalidCastException.
                    Return CType(MyBase.Item(nIndex), ProductPaymentSchedule)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Shadows hides the base Find only when the call is made through this type; a call through
        ''' a base-typed reference reaches the base version.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of ProductPaymentSchedule)) As ProductPaymentSchedule
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductPaymentSchedule))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The predicate runs over what Expand returns rather than over this instance directly,
            ' and FirstOrDefault yields Nothing when nothing matches.
            Return (From obj As ProductPaymentSchedule In Expand()
                    Where Match(obj)
                    Select obj).FirstOrDefault()
        End Function

        Public Shadows Function FindAll(ByVal Match As Predicate(Of ProductPaymentSchedule)) As List(Of ProductPaymentSchedule)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductPaymentSchedule))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' ToList builds a new list that is empty when nothing matches; adding to or removing
            ' from it leaves this collection unchanged.
            Return (From obj As ProductPaymentSchedule In Expand()
                    Where Match(obj)
                    Select obj).ToList()
        End Function

        Public Shadows Function Expand() As ProductPaymentSchedules
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' Each Expand overload only casts the base result, so a base result of another type
            ' raises InvalidCastException.
            Return CType(MyBase.Expand(), ProductPaymentSchedules)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As ProductPaymentSchedules
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), ProductPaymentSchedules)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductPaymentSchedules
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed to the base unchanged.
            Return CType(MyBase.Expand(newFilter, append), ProductPaymentSchedules)
        End Function

#Region "Standard API"
        ''' <summary>
        ''' Fills the collection.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal DueDate As Date)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal DueDate As Date)")
            ' Resetting first keeps criteria from an earlier call out of this fill.
            Filter.Reset()
            Filter.Add("ProductId", CStr(ProductId))
            ' CStr formats the date with the current culture, and a date at midnight becomes
            ' date-only text, so the filter value depends on the thread culture.
            Filter.Add("DueDate", CStr(DueDate))
            ' The parameterless Fill runs with a filter on ProductId and DueDate, the two columns
            ' given key positions 1 and 2 in InitializeSchema.
            Fill()
        End Sub

        ''' <summary>
        ''' Adds a New item to the collection.
        ''' </summary>
        ''' <param name="Item">The new item.</param>
        ''' <returns>Index of the newly added item.</returns>
        Public Overridable Shadows Function Add(ByVal Item As ProductInfo.ProductPaymentSchedule) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductPaymentSchedule)")
            MyBase.Add(Item)
            ' The index is derived as Count - 1 after the base Add, which assumes the item went to
            ' the end; with two items already present, this returns 2.
            Return Count - 1
        End Function

        ''' <summary>
        ''' Adds a new item to the collection.
        ''' </summary>
        ''' <returns>The new item.</returns>
        ''' <remarks>Creates and adds a new empty item.</remarks>
        Public Overridable Shadows Function Add() As ProductPaymentSchedule
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates and adds the empty item; the cast returns it as the item type.
            Return CType(MyBase.Add(), ProductPaymentSchedule)
        End Function

        ''' <summary>
        ''' Removes an item if present in the collection.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As ProductInfo.ProductPaymentSchedule)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductPaymentSchedule)")
            MyBase.Remove(Item)
        End Sub
        ''' <summary>
        ''' Initializes the schema.
        ''' </summary>
        ''' <param name="strFullName">The full name of the schema.</param>
        ''' <param name="strItemCaption">The ItemCaption for the schema.</param>
        ''' <remarks></remarks>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim newSchema As New Schema()

            ' Empty or missing arguments fall back to the list type's full name and a fixed
            ' caption.
            If Not String.IsNullOrEmpty(strFullName) Then
                newSchema.Name = strFullName
            Else
                newSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                newSchema.ItemCaption = strItemCaption
            Else
                newSchema.ItemCaption = "Product Payment Schedule"
            End If

            newSchema.TableName = "PRODUCT_PAYMENT_SCHEDULE"
            newSchema.UsePrimarySearchGroup = True
            ' Binds the schema to a table rather than another kind of database object.
            newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' Add all properties here

            Dim _AddedBy As New StringValuePropertyInfo()
            ' Each block below maps a public property Name to its ColumnName, with a caption, a
            ' type reference and limits, then adds it to the schema.
            With _AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' AddedBy is required, while the matching ChangedBy below is not.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            newSchema.Add(_AddedBy)

            Dim _AddedOn As New DateValuePropertyInfo()
            With _AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            newSchema.Add(_AddedOn)

            Dim _ChangedBy As New StringValuePropertyInfo()
            With _ChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            newSchema.Add(_ChangedBy)

            Dim _ChangedOn As New DateValuePropertyInfo()
            With _ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            newSchema.Add(_ChangedOn)

            Dim _DRATATIXMinimumAmount As New DecimalValuePropertyInfo()
            With _DRATATIXMinimumAmount
                .Name = "DRATATIXMinimumAmount"
                .ColumnName = "USR_Y_MINIMUM_AMOUNT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Minimum Amount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRICE"
                .AccessModifier = AccessModifiers.Public
                ' Defaults to 0 and allows a symmetric range with two decimal places.
                .DefaultValue = 0
                .MinValue = -9999999999.99D
                .MaxValue = 9999999999.99D
            End With
            newSchema.Add(_DRATATIXMinimumAmount)

            Dim _ConcurrencyId As New LongValuePropertyInfo()
            With _ConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                ' Uses the same 0 to 999999999999 range as ProductId.
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            newSchema.Add(_ConcurrencyId)

            Dim _DueDate As New DateValuePropertyInfo()
            With _DueDate
                .Name = "DueDate"
                .ColumnName = "DUE_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Due Date"
                .IsValueType = True
                .IsRequired = True
                ' DueDate is the second key part and is marked read-only on update.
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            newSchema.Add(_DueDate)

            Dim _PercentageDue As New DecimalValuePropertyInfo()
            With _PercentageDue
                .Name = "PercentageDue"
                .ColumnName = "PERCENTAGE_DUE"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Percent Due"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0D
                ' The range is 0 to 999.999 with three decimals, so the schema accepts values
                ' above 100.
                .MaxValue = 999.999D
            End With
            newSchema.Add(_PercentageDue)

            Dim _ProductId As New LongValuePropertyInfo()
            With _ProductId
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' ProductId is the first key part and, like DueDate, is marked read-only on
                ' update.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            newSchema.Add(_ProductId)


            ' The schema is registered only after all of its properties are attached.
            Schemas.Add(newSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub


#End Region

        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Resolves the API type the application uses for the item.
            Dim basicType = [Global].App.GetAPITypeForInterface(GetType(ProductPaymentSchedule))
            ' FlattenHierarchy lets the lookup find a public Shared method declared on a base
            ' class of that type.
            Dim PropertyDescriptorsMethod = basicType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or
                System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)

            If PropertyDescriptorsMethod Is Nothing Then
                ' Without such a method, the descriptors come from TypeDescriptor for the resolved
                ' type.
                Return TypeDescriptor.GetProperties(basicType)
            Else
                ' Nothing is the target because the method is Shared, and Nothing is the argument
                ' list for a parameterless call.
                Return CType(PropertyDescriptorsMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

#End Region
    End Class

End Namespace
