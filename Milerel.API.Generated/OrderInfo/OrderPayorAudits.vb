' Holds a typed collection of OrderPayorAudit business objects backed by the ORD_PAYOR_AUDIT
' table, whose rows carry original and new payor customer ids and a receipt number.
' InitializeClass sets the collection's name and namespace and records the list and item types
' resolved through [Global].App. InitializeSchema reads _List for its default name, so it depends
' on InitializeClass having run first. Find and FindAll search the result of Expand rather than
' this list itself. Fill(Long) resets the base filter to a single audit id before loading, and the
' remaining members wrap base-class calls with logging and casts to the typed forms.
Imports Milerel.API.Core
Imports TIMSS.Enumerations

Namespace OrderInfo

    ''' -----------------------------------------------------------------------------
    ''' Project	 : Milerel.API
    ''' Class	 : OrderInfo.OrderPayorAudits
    ''' -----------------------------------------------------------------------------
    <System.Serializable()> _
    <System.ComponentModel.Description("OrderPayorAudits")> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.ListBindable(True)> Public Class OrderPayorAudits
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared by every instance, so all collections of this type log through the same logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Does nothing beyond the base constructor; none of these overloads add any state of their
        ''' own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization-unit ids straight to the base
        ''' constructor.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Passes a name and a parent business object straight through, for a collection that lives
        ''' under another object.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Has the (SerializationInfo, StreamingContext) signature that .NET deserialization looks
        ''' for on ISerializable types, and it only forwards to the base.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Keeps any name a caller already set and falls back to the class name only when the
            ' name is empty.
            If MyBase.Name.Length = 0 Then MyBase.Name = "OrderPayorAudits"
            MyBase.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo

            ' _List and _Item hold the declared collection and item types, while _ListType and
            ' _ItemType hold whatever GetAPITypeForInterface maps them to. PropertyDescriptors
            ' performs the same lookup for the item type.
            _List = GetType(OrderPayorAudits)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderPayorAudit)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")

        End Sub

        ''' <summary>
        ''' Strongly types the object returned by accessing the collection by index.
        ''' </summary>
        ''' <param name="nIndex">Zero-based index into the collection</param>
        ''' <value>The <see cref="OrderPayorAudit"/> element stored at the requested <paramref name="nIndex"/>.
        ''' </value>
        ''' <returns>A <see cref="OrderPayorAudit"/> instance from the specified
        ''' list position, or a <c>null</c> if the index is out of bounds.
        ''' </returns>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderPayorAudit
            Get
                ' Bounds are checked here instead of letting the base indexer run, so an
                ' out-of-range index returns Nothing. For example, with Count = 2, an index of 1
                ' returns the second item, while 2 or -1 returns Nothing.
                If (nIndex >= 0) And (nIndex < Me.Count) Then
                    ' DirectCast throws InvalidCastException if the stored element is not an
                    ' OrderPayorAudit.
                    Return (DirectCast(MyBase.Item(nIndex), OrderPayorAudit))
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Finds the first item that satisfies the given predicate, which is a
        ''' reference to a function that takes an object and returns a Boolean.
        ''' </summary>
        ''' <param name="Match">A reference to a Predicate(of OrderPayorAudit) that recieves an 
        ''' element of type OrderPayorAudit and returns true if expression is true, false if expression is false.</param>
        ''' <returns>An element of the list that caused match to return true, or
        '''          null if no such item was found.</returns>
        ''' <remarks>This function walks this list invoking match(item) on each item.
        ''' The function returns when match(item) evaluates true or there are no more
        ''' elements in the list.
        ''' </remarks>
        Public Overloads Function Find(ByVal Match As Predicate(Of OrderPayorAudit)) As OrderPayorAudit

            ' The predicate is checked before Expand is called, so a missing predicate fails fast
            ' without touching the expanded list.
            _logger.Debug(MyBase.BusinessContext, "Executing Find(Match As Predicate(Of OrderPayorAudit))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search runs over the collection returned by Expand, not over the items currently
            ' held in this instance.
            Dim exlist As OrderPayorAudits = Me.Expand
            ' Every element is cast before the predicate sees it, so a non-OrderPayorAudit element
            ' throws. FirstOrDefault stops at the first match, so later elements are never passed
            ' to Match, and the result is Nothing when nothing matches.
            Return exlist.Select(Function(obj) DirectCast(obj, OrderPayorAudit)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function


        ''' <summary>
        ''' Retrieves all the elements that match the conditions defined by the specified predicate.
        ''' </summary>
        ''' <param name="Match">A reference to a Predicate(of OrderPayorAudit) that recieves an 
        ''' element of type OrderPayorAudit and returns true if expression is true, false if expression is false.</param>
        ''' <returns>A List(of OrderPayorAudit) containing all the elements that match
        '''           the conditions defined by the specified predicate, if found; otherwise,
        '''           an empty List(Of OrderPayorAudit).</returns>
        ''' <remarks> This function walks this list invoking match(item) on each item.
        ''' The function returns all items where match(item) evaluates true.
        ''' </remarks>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of OrderPayorAudit)) As List(Of OrderPayorAudit)

            _logger.Debug(MyBase.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderPayorAudit))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' As in Find, the search runs over the expanded collection rather than this instance.
            Dim exlist As OrderPayorAudits = Me.Expand
            ' ToList builds a new list, so adding to or removing from the result does not change
            ' the collection. If nothing matches, the result is an empty list rather than Nothing.
            Return exlist.Select(Function(obj) DirectCast(obj, OrderPayorAudit)).Where(Function(obj) Match(obj)).ToList
        End Function

        Public Overloads Function Expand() As OrderPayorAudits
            _logger.Debug(MyBase.BusinessContext, "Executing Expand()")
            ' The base result is cast back to this type, so the base Expand must return an
            ' OrderPayorAudits or the cast throws.
            Return DirectCast(MyBase.Expand(), OrderPayorAudits)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter) As OrderPayorAudits
            _logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Same cast as the parameterless overload, with the given filter passed to the base
            ' Expand.
            Return DirectCast(MyBase.Expand(newFilter), OrderPayorAudits)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderPayorAudits
            _logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' Passes both the filter and the append flag to the base Expand and casts the result
            ' the same way.
            Return DirectCast(MyBase.Expand(newFilter, append), OrderPayorAudits)
        End Function

        Public Overridable Overloads Sub Fill(ByVal OrderPayorAuditId As Long)
            _logger.Debug(MyBase.BusinessContext, "Executing Fill(ByVal OrderPayorAuditId As Long)")
            ' Clearing the filter first stops conditions left by earlier calls from narrowing the
            ' load, so only the audit id below applies.
            MyBase.Filter.Reset()
            ' Filters on the property name "OrderPayorAuditId", which InitializeSchema maps to the
            ' ORD_PAYOR_AUDIT_ID key column.
            MyBase.Filter.Add("OrderPayorAuditId", OrderPayorAuditId)
            ' Calls the parameterless Fill, which loads using the filter just set.
            Me.Fill()
        End Sub

        Public Overridable Overloads Function Add(ByVal Item As OrderPayorAudit) As Integer
            _logger.Debug(MyBase.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderPayorAudit)")
            ' Calls List(Of BusinessObject).Add directly on this instance, so it goes around the
            ' base class's own Add overloads. The cast works only because the collection is a
            ' List(Of BusinessObject).
            DirectCast(Me, List(Of BusinessObject)).Add(Item)
            ' Returns the new item's position, since List.Add appends at the end. For example,
            ' with 3 items before the call, the item lands at index 3 and 3 is returned.
            Return Me.Count - 1
        End Function

        Public Overridable Overloads Function Add() As OrderPayorAudit
            _logger.Debug(MyBase.BusinessContext, "Executing Add()")
            ' The base Add returns a BusinessObject, which is cast to the item type here. A
            ' different object type would throw.
            Return (DirectCast(MyBase.Add(), OrderPayorAudit))
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As OrderPayorAudit)
            _logger.Debug(MyBase.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderPayorAudit)")
            ' Adds only logging to the base Remove, but it takes the typed item.
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Initializes the schema DOM for the purpose of refining the properties
        ''' implementation in the derived class by supplying information from the
        ''' business, user-interface or caching perspectives.
        ''' </summary>
        ''' <remarks>
        ''' This method has an optional <paramref name="strFullName">strFullName</paramref> parameter for customization purposes only.  
        ''' </remarks>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            '   Initializes the property schema to aid in data-binding
            '   all values should align with columns in the database.

            Dim oSchema As New Schema

            ' A non-empty strFullName overrides the default schema name, which is otherwise the
            ' full name of _List.
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                ' Needs _List to have been set by InitializeClass, because a Nothing here would
                ' make FullName throw.
                oSchema.Name = _List.FullName
            End If

            ' As with the name, an empty caption falls back to the fixed caption below.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Order Payor Audit"
            End If

            ' Names the database table that every ColumnName set below belongs to.
            oSchema.TableName = "ORD_PAYOR_AUDIT"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.BaseTable

            ' Each block below builds one property descriptor, mapping a property Name to a column
            ' in ORD_PAYOR_AUDIT with its type, caption and limits, and then adds it to the
            ' schema.
            With oSchema
                Dim strAddedBy As New StringValuePropertyInfo
                With strAddedBy
                    .Name = "AddedBy"
                    .ColumnName = "ADDOPER"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Value
                    .Caption = "Added By"
                    .IsValueType = True
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "USER_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    ' Allows up to 20 characters, with no lower bound beyond empty.
                    .MaxLength = 20
                End With
                .Add(strAddedBy)


                ' Date properties carry no length or value limits; only type and column are set.
                Dim dtmAddedOn As New DateValuePropertyInfo
                With dtmAddedOn
                    .Name = "AddedOn"
                    .ColumnName = "ADDDATE"
                    .Type = GetType(Date)
                    .PropertyType = PropertyTypeEnum.Value
                    .Caption = "Added On"
                    .IsValueType = True
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "datetime"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                End With
                .Add(dtmAddedOn)

                Dim strConcurrencyId As New StringValuePropertyInfo
                With strConcurrencyId
                    .Name = "ConcurrencyId"
                    .ColumnName = "CONCURRENCY_ID"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Value
                    .Caption = "Concurrency Id"
                    .IsValueType = True
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "CONCURRENCY_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    .MaxLength = 9
                End With
                .Add(strConcurrencyId)

                Dim strNewPayorMasterCustomerId As New StringValuePropertyInfo
                With strNewPayorMasterCustomerId
                    .Name = "NewPayorMasterCustomerId"
                    .ColumnName = "NEW_PAYOR_MASTER_CUSTOMER_ID"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Value
                    .Caption = "New Payor Customer Id"
                    .IsValueType = True
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "CUSTOMER_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    ' The maximum length is read at schema build time from the cached application
                    ' parameter CUS / CUSTOMER_ID_LENGTH, using a fresh BusinessContext. The
                    ' parameter value is implicitly converted to the length, so a non-numeric
                    ' value would throw.
                    .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
                End With
                .Add(strNewPayorMasterCustomerId)

                Dim strNewPayorSubCustomerId As New StringValuePropertyInfo
                With strNewPayorSubCustomerId
                    .Name = "NewPayorSubCustomerId"
                    .ColumnName = "NEW_PAYOR_SUB_CUSTOMER_ID"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Value
                    .Caption = "New Payor Sub Customer Id"
                    .IsValueType = True
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "SUB_SEQUENCE"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    ' Sub-customer ids are capped at 5 characters, a fixed limit, unlike the
                    ' master id length above.
                    .MaxLength = 5
                End With
                .Add(strNewPayorSubCustomerId)

                Dim lonOrderPayorAuditId As New LongValuePropertyInfo
                With lonOrderPayorAuditId
                    .Name = "OrderPayorAuditId"
                    .ColumnName = "ORD_PAYOR_AUDIT_ID"
                    .Type = GetType(Int64)
                    .PropertyType = PropertyTypeEnum.Value
                    .Caption = "Order Payor Audit Id"
                    ' As the only property with KeyPosition set, this is the key. It is
                    ' auto-numbered, and because IsNumberGeneratedUpfront is False, the number is
                    ' not assigned when the object is created. It is also read-only on update.
                    .IsAutoNumbered = True
                    .IsValueType = True
                    .IsRequired = True
                    .IsReadOnly.OnUpdate = True
                    .KeyPosition = 1
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "NUMERIC_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinValue = 0
                    ' Allows 0 up to 999999999999, the largest 12-digit value.
                    .MaxValue = 999999999999
                End With
                .Add(lonOrderPayorAuditId)

                Dim strOriginalPayorMasterCustomerId As New StringValuePropertyInfo
                With strOriginalPayorMasterCustomerId
                    .Name = "OriginalPayorMasterCustomerId"
                    .ColumnName = "ORIGINAL_PAYOR_MASTER_CUSTOMER_ID"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Value
                    .Caption = "Original Payor Customer Id"
                    .IsValueType = True
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "CUSTOMER_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    ' Uses the same cached customer-id length as NewPayorMasterCustomerId, so both
                    ' payor master ids share one limit.
                    .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
                End With
                .Add(strOriginalPayorMasterCustomerId)

                Dim strOriginalPayorSubCustomerId As New StringValuePropertyInfo
                With strOriginalPayorSubCustomerId
                    .Name = "OriginalPayorSubCustomerId"
                    .ColumnName = "ORIGINAL_PAYOR_SUB_CUSTOMER_ID"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Value
                    .Caption = "Original Payor Sub Customer Id"
                    .IsValueType = True
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "SUB_SEQUENCE"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    .MaxLength = 5
                End With
                .Add(strOriginalPayorSubCustomerId)

                Dim strReceiptNumber As New StringValuePropertyInfo
                With strReceiptNumber
                    .Name = "ReceiptNumber"
                    ' Typed as a String of at most 9 characters, even though its TypeRef is
                    ' NUMERIC_ID like the Long audit id.
                    .ColumnName = "RECEIPT_NO"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Value
                    .Caption = "Receipt Number"
                    .IsValueType = True
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "NUMERIC_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    .MaxLength = 9
                End With
                .Add(strReceiptNumber)
            End With
            ' Registers the finished schema only after all eight properties have been added.
            Me.Schemas.Add(oSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shared and Shadows, so it hides any base member of the same name and runs without an
        ''' instance.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            ' Resolves the concrete item type through the same [Global].App lookup that
            ' InitializeClass uses for _ItemType.
            Dim typ As Type = [Global].App.GetAPITypeForInterface(GetType(OrderPayorAudit))
            ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class
            ' of the resolved type be found too.
            Dim method = typ.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If method Is Nothing Then
                ' When the type has no such method, this falls back to the standard TypeDescriptor
                ' properties of the resolved type.
                Return System.ComponentModel.TypeDescriptor.GetProperties(typ)
            Else
                ' Invokes the static method with no instance and no arguments, and its Object
                ' result is implicitly converted to the return type.
                Return method.Invoke(Nothing, Nothing)
            End If
        End Function

    End Class

End Namespace
