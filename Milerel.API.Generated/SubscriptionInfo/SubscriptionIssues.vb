' Holds and queries the subscription issue rows for a product, declares how each row maps to the
' SUB_ISSUE table, and wraps the untyped collection base in typed members. InitializeClass records
' the collection and item types. InitializeSchema then builds one Schema of column properties plus
' a Product relationship and registers it in Schemas. Fill narrows the shared Filter to three key
' values and calls the base Fill, while Find and FindAll first Expand under the current Filter and
' then test each item with a caller's predicate. The typed Add, Remove, Item and Expand members
' cast to and from BusinessObject, and every CreateIssue, CreateSupplement and CreateVolume
' overload here only throws NotImplementedException.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.Reflection
Imports PropertyInfo = Milerel.API.Core.PropertyInfo
Imports TIMSS.Enumerations
Imports TIMSS.Enumerations.IssueEnumerations
Imports TIMSS.Enumerations.ProductInfo

Namespace SubscriptionInfo
    ''' <summary>
    ''' Typed collection of SubscriptionIssue objects. Bindable and ListBindable let data binding
    ''' treat it as a list, and Serializable pairs with the SerializationInfo constructor below.
    ''' </summary>
    <Serializable(), System.ComponentModel.Description("SubscriptionIssues"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> _
    Public Class SubscriptionIssues
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared by all instances. InitializeClass and InitializeSchema log without a
        ''' BusinessContext, while the query and edit members pass BusinessContext so their Debug
        ''' entries carry it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

        ''' <summary>
        ''' Default constructor
        ''' </summary>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811")> _
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214")> _
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Constructor to initialize object with Current User ,OrgId and OrgUnitId used to get the right BusinessContext
        ''' </summary>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811")> _
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214")> _
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' This constructor is used to build object trees.  It is used by system code only.  
        ''' DO NOT CALL this constructor from user code.
        ''' </summary>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811")> _
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214")> _
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Deserialization constructor that goes with the Serializable attribute; the runtime calls
        ''' it with the stored state, which is handed to the base unchanged.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub


#End Region

#Region "Methods"

        ''' <summary>
        ''' This is an internal method called from the constructor to initialize some parameters associated with the
        ''' class.
        ''' </summary>
        ''' <remarks>
        ''' Do not call this method from external code.  It may not function correctly.
        ''' </remarks>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' An existing non-empty Name is kept, for example one given through the (Name,
            ' ParentObject) constructor's base call; only a zero-length Name is replaced with the
            ' class name.
            If Me.Name.Length = 0 Then
                Me.Name = "SubscriptionIssues"
            End If
            ' Tags the collection with the SubscriptionInfo namespace value, matching the
            ' Namespace block this class is declared in.
            MilerelNamespace = NamespaceEnum.SubscriptionInfo
            ' _List and _Item hold the types named in code, and _ListType and _ItemType hold the
            ' API types that App.GetAPITypeForInterface resolves for them. InitializeSchema uses
            ' _List.FullName as the schema name when none is passed, so it relies on this
            ' assignment.
            _List = GetType(SubscriptionIssues)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(SubscriptionIssue)
            ' PropertyDescriptors below performs the same lookup for the item type, so both places
            ' resolve SubscriptionIssue through one mapping.
            _ItemType = App.GetAPITypeForInterface(_Item)


            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' The Item property returns the indexed item from the collection.
        ''' 
        ''' It also checks to see if the underlying item exists in the list and returns null if not
        ''' </summary>
        ''' <param name="nIndex">The index in the collection of the object that is being returned</param>
        ''' <returns>The value at nIndex if it exists, null if not</returns>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214")> _
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As SubscriptionIssue
            Get
                ' Out-of-range indexes give Nothing instead of an exception. With Count = 3,
                ' indexes 0 to 2 return items, while -1 and 3 both return Nothing. And evaluates
                ' both comparisons, which does no harm because neither has side effects.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' Shadows hides the base indexer only for callers typed as SubscriptionIssues.
                    ' DirectCast throws InvalidCastException if the stored object is not a
                    ' SubscriptionIssue.
                    Return DirectCast(MyBase.Item(nIndex), SubscriptionIssue)
                Else
                    Return Nothing
                End If
            End Get
        End Property


        ''' <summary>
        ''' The Find method returns the first object that matches the predicate.
        ''' 
        ''' It expands the collection based on the current filter criteria and then searches the expanded
        ''' collection with the predicate.
        ''' 
        ''' Exactly one object is returned.  If more than one object is found only the first object is returned and the
        ''' rest are discarded.  If no object is found then a null is returned.
        ''' </summary>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214")> _
        Public Function Find(ByVal Match As Predicate(Of SubscriptionIssue)) As SubscriptionIssue

            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionIssue))")

            ' A null predicate is rejected before Expand runs, so no data is loaded for an invalid
            ' call.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' The search runs over the collection that Expand returns, so the result depends on
            ' the Filter's state when Find is called. A Fill call made just before, which rebuilds
            ' the Filter, therefore changes what is searched.
            Dim TheseIssues As SubscriptionIssues = Expand()

            ' Each element is cast to SubscriptionIssue before the predicate sees it.
            ' FirstOrDefault stops at the first match, so later items are never tested, and it
            ' yields Nothing when nothing matches or the expanded collection is empty.
            Return (From obj As BusinessObject In TheseIssues Select issue = CType(obj, SubscriptionIssue) Where Match(issue)).FirstOrDefault

        End Function
        ''' <summary>
        ''' This function works a lot like the Find function above except it returns all objects that match
        ''' the predicate as opposed to just the first object.
        ''' </summary>
        ''' <param name="Match">A predicate that the returned objects satisfy.</param>
        ''' <returns>A generic List(of T) of the matching objects.</returns>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214")> _
        Public Function FindAll(ByVal Match As Predicate(Of SubscriptionIssue)) As List(Of SubscriptionIssue)

            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionIssue))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' Expands under the same current Filter that Find uses, so for a given filter state
            ' FindAll's first element is the object Find would return.
            Dim TheseIssues As SubscriptionIssues = Expand()

            ' ToList runs the predicate over every element and returns an empty List, never
            ' Nothing, when nothing matches. The list is a new object, so adding to or removing
            ' from it leaves this collection unchanged, although its items are the same objects.
            Return (From obj As BusinessObject In TheseIssues Select issue = CType(obj, SubscriptionIssue) Where Match(issue)).ToList

        End Function

        ''' <summary>
        ''' Each Expand overload forwards its arguments to the base version and casts the result
        ''' back. If the base returns anything other than a SubscriptionIssues, CType throws
        ''' InvalidCastException.
        ''' </summary>
        Public Shadows Function Expand() As SubscriptionIssues
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand, SubscriptionIssues)
        End Function
        ''' <summary>
        ''' newFilter goes to the base as given; this layer neither checks nor copies it.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As SubscriptionIssues
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), SubscriptionIssues)
        End Function
        ''' <summary>
        ''' append is likewise passed through untouched; its effect on the items already held is
        ''' decided by the base Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As SubscriptionIssues
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), SubscriptionIssues)
        End Function
        ''' <summary>
        ''' Use this method to fill the IssueCollection based on the productid, issueSeq, supplementSeq.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal IssueSeq As Long, ByVal SupplementSeq As Long)

            _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal IssueSeq As Long,ByVal SupplementSeq As Long)")

            ' Reset is called before the Add calls, so each Fill starts from the Filter's reset
            ' state rather than adding onto criteria from an earlier call.
            Filter.Reset()
            ' Values go in as strings through CStr. For example, Fill(1001, 3, 0) sets ProductId
            ' to "1001", IssueSeq to "3" and SupplementSeq to "0". These are the three properties
            ' that InitializeSchema gives KeyPosition 1, 2 and 3.
            Filter.Add("ProductId", CStr(ProductId))
            Filter.Add("IssueSeq", CStr(IssueSeq))
            Filter.Add("SupplementSeq", CStr(SupplementSeq))


            ' The parameterless base Fill then loads using the Filter just built. Overloads keeps
            ' that base overload reachable alongside this three-argument one.
            Fill()
        End Sub

        Public Overridable Overloads Function Add(ByVal Item As SubscriptionInfo.SubscriptionIssue) As Integer

            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionIssue)")

            ' The DirectCast to BusinessObject makes overload resolution pick the base
            ' Add(BusinessObject). Passing Item uncast would bind back to this same method and
            ' recurse until the stack overflows.
            Me.Add(DirectCast(Item, BusinessObject))
            ' Returns Count minus one, the last position. After adding to a collection of 4 items,
            ' Count is 5 and the result is 4.
            Return Me.Count - 1
        End Function


        Public Overridable Overloads Function Add() As SubscriptionIssue

            _logger.Debug(BusinessContext, "Executing Add()")

            ' The parameterless base Add supplies the new item, and this overload only casts it to
            ' SubscriptionIssue; the cast throws if the base returns another type.
            Return CType(MyBase.Add, SubscriptionIssue)
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As SubscriptionInfo.SubscriptionIssue)

            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionIssue)")

            ' Uses the same cast as Add, routing to the base Remove(BusinessObject); calling
            ' Remove(Item) uncast would bind back to this method.
            Remove(DirectCast(Item, BusinessObject))

        End Sub
#End Region

#Region "Schema Creation"

        ''' <summary>
        ''' InitilaizeSchema is called internally by the framework to setup the relationships between business objects.
        ''' </summary>

        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214")> _
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "",
    Optional ByVal strItemCaption As String = "")

            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As Schema

            ' A new Schema is built on each call and is registered through Schemas.Add only at the
            ' very end, after every property has been attached.
            objSchema = New Schema
            ' A non-empty strFullName overrides the default name. With both optional arguments
            ' left empty, the name is _List.FullName and the caption is "Subscription Issue".
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Subscription Issue"
            End If
            ' Each value property below names a column of this table through ColumnName.
            ' IssueEndDate and the Product relationship at the end set no ColumnName.
            objSchema.TableName = "SUB_ISSUE"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' One variable per property-info kind is reused. Each block assigns a New instance
            ' before configuring it, so every schema entry is a separate object even though the
            ' variable name repeats.
            Dim objProperty As StringValuePropertyInfo
            Dim objPropertyDate As DateValuePropertyInfo
            Dim objPropertyInteger As IntegerValuePropertyInfo
            Dim objPropertyLong As LongValuePropertyInfo


            ' AddedBy and ChangedBy are both 20-character non-Unicode USER_ID strings, but only
            ' AddedBy is marked required.
            objProperty = New StringValuePropertyInfo
            With objProperty
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            ' The cast targets the PropertyInfo alias imported at the top. That alias resolves to
            ' the core library's PropertyInfo rather than the System.Reflection one, since both
            ' namespaces are imported.
            objSchema.Add(CType(objProperty, PropertyInfo))

            ' AddedOn and ChangedOn carry no IsRequired, DefaultValue or range. The date
            ' properties in this schema differ only in name, column and caption, plus flags such
            ' as IsRequired or IsReadOnly on a few of them.
            objPropertyDate = New DateValuePropertyInfo
            With objPropertyDate
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(CType(objPropertyDate, PropertyInfo))


            objPropertyDate = New DateValuePropertyInfo
            With objPropertyDate
                .Name = "AdSpaceCloseDate"
                .ColumnName = "AD_SPACE_CLOSE_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Ad Space Close Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(CType(objPropertyDate, PropertyInfo))

            ' All three advertising page counts share the numeric TypeRef, a default of 0 and a
            ' range of 0 to 99999. Pages and StartPage further down use the same settings.
            objPropertyInteger = New IntegerValuePropertyInfo
            With objPropertyInteger
                .Name = "AdvertisingClassifiedAdPages"
                .ColumnName = "ADV_CLASSIFIED_AD_PAGES"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Classified Ad Pages"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With
            objSchema.Add(CType(objPropertyInteger, PropertyInfo))

            objPropertyInteger = New IntegerValuePropertyInfo
            With objPropertyInteger
                .Name = "AdvertisingDisplayAdPages"
                .ColumnName = "ADV_DISPLAY_AD_PAGES"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Display Ad Pages"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With
            objSchema.Add(CType(objPropertyInteger, PropertyInfo))

            objPropertyInteger = New IntegerValuePropertyInfo
            With objPropertyInteger
                .Name = "AdvertisingPages"
                .ColumnName = "ADV_PAGES"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With
            objSchema.Add(CType(objPropertyInteger, PropertyInfo))

            objPropertyDate = New DateValuePropertyInfo
            With objPropertyDate
                .Name = "ArtDueDate"
                .ColumnName = "ART_DUE_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Art Due Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(CType(objPropertyDate, PropertyInfo))

            ' The QUANTITY-typed properties are required Longs that default to 0. Most allow 0 to
            ' 9999999999; ReplacementQTY is capped at 9999999.
            objPropertyLong = New LongValuePropertyInfo
            With objPropertyLong
                .Name = "AvailableQuantity"
                .ColumnName = "AVAILABLE_QTY"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Available Quantity"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                ' 9999999999 is above Integer.MaxValue (2147483647), so this bound only fits
                ' because these are Long properties.
                .MaxValue = 9999999999
            End With
            objSchema.Add(CType(objPropertyLong, PropertyInfo))

            objPropertyLong = New LongValuePropertyInfo
            With objPropertyLong
                .Name = "BackIssuesQuantity"
                .ColumnName = "BACK_ISSUES_QTY"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Back Issues Quantity"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999
            End With
            objSchema.Add(CType(objPropertyLong, PropertyInfo))

            objPropertyDate = New DateValuePropertyInfo
            With objPropertyDate
                .Name = "CameraReadyDueDate"
                .ColumnName = "CAMERA_READY_DUE_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Camera Ready Due Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(CType(objPropertyDate, PropertyInfo))

            objProperty = New StringValuePropertyInfo
            With objProperty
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
            objSchema.Add(CType(objProperty, PropertyInfo))

            objPropertyDate = New DateValuePropertyInfo
            With objPropertyDate
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(CType(objPropertyDate, PropertyInfo))

            ' ConcurrencyId has a 0 to 999999999999 range but, unlike the quantities, has neither
            ' a DefaultValue nor the IsRequired flag.
            objPropertyLong = New LongValuePropertyInfo
            With objPropertyLong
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
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(CType(objPropertyLong, PropertyInfo))

            objPropertyDate = New DateValuePropertyInfo
            With objPropertyDate
                .Name = "CopyDueDate"
                .ColumnName = "COPY_DUE_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Copy Due Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(CType(objPropertyDate, PropertyInfo))

            objPropertyLong = New LongValuePropertyInfo
            With objPropertyLong
                .Name = "DamagedQuantity"
                .ColumnName = "DAMAGED_QTY"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Damaged Quantity"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999
            End With
            objSchema.Add(CType(objPropertyLong, PropertyInfo))

            ' Description is required and capped at 50 characters, the widest string in this
            ' schema.
            objProperty = New StringValuePropertyInfo
            With objProperty
                .Name = "Description"
                .ColumnName = "DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 50
            End With
            objSchema.Add(CType(objProperty, PropertyInfo))

            objPropertyDate = New DateValuePropertyInfo
            With objPropertyDate
                .Name = "DigitalFileDueDate"
                .ColumnName = "DIGITAL_FILE_DUE_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Digital File Due Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(CType(objPropertyDate, PropertyInfo))

            objPropertyDate = New DateValuePropertyInfo
            With objPropertyDate
                .Name = "FulfillDate"
                .ColumnName = "FULFILL_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fulfill Date"
                .IsValueType = True
                ' FulfillDate is the only property here marked read-only on insert as well as on
                ' update.
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(CType(objPropertyDate, PropertyInfo))

            objPropertyLong = New LongValuePropertyInfo
            With objPropertyLong
                .Name = "FulfilledQuantity"
                .ColumnName = "FULFILLED_QTY"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fulfilled Quantity"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999
            End With
            objSchema.Add(CType(objPropertyLong, PropertyInfo))

            ' Issue is a required string capped at 12 characters. Its TypeRef is the plain
            ' "varchar" instead of a named type such as USER_ID or MEDIUM_DESCRIPTION.
            objProperty = New StringValuePropertyInfo
            With objProperty
                .Name = "Issue"
                .ColumnName = "ISSUE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Issue"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 12
            End With
            objSchema.Add(CType(objProperty, PropertyInfo))

            objPropertyDate = New DateValuePropertyInfo
            With objPropertyDate
                .Name = "IssueDate"
                .ColumnName = "ISSUE_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Issue Date"
                .IsValueType = True
                .IsRequired = True
                ' IssueDate is the only column property flagged IsAvailableforAdvancedSearch.
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(CType(objPropertyDate, PropertyInfo))

            objPropertyLong = New LongValuePropertyInfo
            With objPropertyLong
                .Name = "IssueSeq"
                .ColumnName = "ISSUE_SEQ"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Issue Sequence"
                .IsValueType = True
                .IsRequired = True
                ' IssueSeq is part two of the three-part key (ProductId 1, IssueSeq 2,
                ' SupplementSeq 3) and is read-only on update. ProductId, key part one, carries no
                ' read-only flag.
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(CType(objPropertyLong, PropertyInfo))

            objPropertyDate = New DateValuePropertyInfo
            With objPropertyDate
                .Name = "MailDate"
                .ColumnName = "MAIL_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Mail Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(CType(objPropertyDate, PropertyInfo))

            ' OrderedQuantity's caption is just "Quantity", so anything that labels fields by
            ' caption shows that text for ORDERED_QTY.
            objPropertyLong = New LongValuePropertyInfo
            With objPropertyLong
                .Name = "OrderedQuantity"
                .ColumnName = "ORDERED_QTY"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Quantity"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999
            End With
            objSchema.Add(CType(objPropertyLong, PropertyInfo))

            objPropertyInteger = New IntegerValuePropertyInfo
            With objPropertyInteger
                .Name = "Pages"
                .ColumnName = "PAGES"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total Pages"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With
            objSchema.Add(CType(objPropertyInteger, PropertyInfo))

            objPropertyLong = New LongValuePropertyInfo
            With objPropertyLong
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsValueType = True
                .IsRequired = True
                ' KeyPosition 1. Both Fill's first criterion and the Product relationship's
                ' RelationshipPair refer to this property name.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(CType(objPropertyLong, PropertyInfo))

            objPropertyLong = New LongValuePropertyInfo
            With objPropertyLong
                .Name = "ReplacementQTY"
                .ColumnName = "REPLACEMENT_QTY"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Replacement Quantity"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                ' The range here is 0 to 9999999, seven digits, narrower than the ten-digit bound
                ' on the other QUANTITY properties.
                .MaxValue = 9999999
            End With
            objSchema.Add(CType(objPropertyLong, PropertyInfo))

            objPropertyLong = New LongValuePropertyInfo
            With objPropertyLong
                .Name = "SingleCopyQuantity"
                .ColumnName = "SINGLE_COPY_QTY"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Single Copy Quantity"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999
            End With
            objSchema.Add(CType(objPropertyLong, PropertyInfo))

            objPropertyInteger = New IntegerValuePropertyInfo
            With objPropertyInteger
                .Name = "StartPage"
                .ColumnName = "START_PAGE"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Start Page"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With
            objSchema.Add(CType(objPropertyInteger, PropertyInfo))

            objPropertyLong = New LongValuePropertyInfo
            With objPropertyLong
                .Name = "SupplementSeq"
                .ColumnName = "SUPPLEMENT_SEQ"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Supp Sequence"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' SupplementSeq is the only key part with a DefaultValue, which is 0; ProductId
                ' and IssueSeq have none.
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(CType(objPropertyLong, PropertyInfo))

            objPropertyInteger = New IntegerValuePropertyInfo
            With objPropertyInteger
                .Name = "Volume"
                .ColumnName = "VOLUME"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Volume"
                .IsValueType = True
                .IsRequired = True
                ' Volume is required, is read-only on update and shares the NUMERIC_ID TypeRef of
                ' the key columns. Even so, it has no KeyPosition and is held as an Integer with a
                ' five-digit range.
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With
            objSchema.Add(CType(objPropertyInteger, PropertyInfo))

            '-- Added the missing properties for Advanced Search purpose
            Dim iEndDatePropertyInfo As ObjectValuePropertyInfo
            ' IssueEndDate is an ObjectValuePropertyInfo of type Date with no ColumnName or
            ' TypeRef. That makes it the only value property here not tied to a SUB_ISSUE column.
            iEndDatePropertyInfo = New ObjectValuePropertyInfo
            With iEndDatePropertyInfo
                .Name = "IssueEndDate"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Issue End Date"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(CType(iEndDatePropertyInfo, PropertyInfo))


            'Add the missing Product relationship between the two objects
            Dim iProductReference As ListPropertyInfo
            Dim iProductRef As RelationshipPair
            ' The Product entry is a list-type property that points at the Products collection,
            ' with MinOccurs 0 and MaxOccurs 1. An issue therefore refers to at most one product
            ' and may refer to none.
            iProductReference = New ListPropertyInfo

            With iProductReference
                .Name = "Product"
                .Type = GetType(Milerel.API.Generated.ProductInfo.Product)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Product"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                ' The pair joins this schema's ProductId to the Product's ProductId.
                ' ValuePropogationFlags.DoNotCopy is passed, so no copying of the value across the
                ' link is requested.
                iProductRef = New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.DoNotCopy)
                .Relationship.Add(iProductRef)
            End With
            objSchema.Add(CType(iProductReference, PropertyInfo))


            ' Registering the schema as the last step means Schemas only ever receives the fully
            ' populated object.
            Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region

#Region "PropertyDescriptor"
        ''' <summary>
        ''' This is the routine that gets called by the VS.NET IDE to feed the Property grid
        ''' </summary>
        ''' <returns>Propertydescriptor that feeds the IDE property grid</returns>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim pdc As System.ComponentModel.PropertyDescriptorCollection
            Dim objType As System.Type
            Dim objMethod As MethodInfo

            ' Descriptors come from the API type that App.GetAPITypeForInterface maps
            ' SubscriptionIssue to, not from the SubscriptionIssue type itself.
            objType = App.GetAPITypeForInterface(GetType(SubscriptionIssue))
            ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base of that
            ' type be found as well. GetMethod throws AmbiguousMatchException if more than one
            ' method by that name matches.
            objMethod = objType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)

            ' When no such method exists, TypeDescriptor.GetProperties supplies the type's
            ' ordinary properties instead.
            If objMethod Is Nothing Then
                pdc = System.ComponentModel.TypeDescriptor.GetProperties(objType)
            Else
                ' Invoke passes Nothing as the target and no arguments, which only works for a
                ' static method without parameters; a found method that takes parameters makes
                ' Invoke throw.
                pdc = CType(objMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
            Return pdc

        End Function

#End Region

#Region "Custom Methods"

        ''' <summary>
        ''' Each CreateIssue overload here throws NotImplementedException whatever its arguments, so
        ''' these calls only do work on a type that overrides them; all of them are Overridable.
        ''' </summary>
        Public Overridable Function CreateIssue(ByVal IssueStartDate As Date, _
                                    ByVal StartIssue As Integer, _
                                    ByVal MailOffsetDays As Integer, _
                                    ByVal IssueDescription As String) As SubscriptionIssue
            Throw New NotImplementedException(" CreateIssue is not implemeted in the generated layer.  Please use the base layer method.")
        End Function


        Public Overridable Function CreateIssue() As SubscriptionIssue
            Throw New NotImplementedException(" CreateIssue is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function CreateIssue(ByVal IssueStartDate As Date, ByVal StartIssue As Integer) As SubscriptionIssue
            Throw New NotImplementedException(" CreateIssue is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function CreateIssue(ByVal IssueStartDate As Date) As SubscriptionIssue
            Throw New NotImplementedException(" CreateIssue is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function CreateIssue(ByVal IssueStartDate As Date, ByVal StartIssue As Integer, ByVal MailOffsetDays As Integer) As SubscriptionIssue
            Throw New NotImplementedException(" CreateIssue is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' CreateSupplement follows the same pattern and throws before reading either argument.
        ''' </summary>
        Public Overridable Function CreateSupplement(ByVal SupplementForIssueNumber As Integer, ByVal SupplementIssuesDate As Date) As SubscriptionIssue
            Throw New NotImplementedException(" CreateSupplement is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Both CreateVolume overloads are Subs that throw in the same way; IssueInterval is typed
        ''' by the ProductInfo enumerations imported at the top.
        ''' </summary>
        Public Overridable Sub CreateVolume(ByVal VolumeNumber As Integer, ByVal IssuesPerVolume As Integer, ByVal IssueInterval As TIMSS.Enumerations.ProductInfo.ProductInfoEnumerations.IssueInterval, ByVal VolumeStartDate As Date, ByVal NoOfVolumes As Integer)
            Throw New NotImplementedException(" CreateVolume is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        Public Overridable Sub CreateVolume(ByVal VolumeNumber As Integer, ByVal IssuesPerVolume As Integer, ByVal IssueInterval As TIMSS.Enumerations.ProductInfo.ProductInfoEnumerations.IssueInterval, ByVal VolumeStartDate As Date, ByVal NoOfVolumes As Integer, ByVal MailOffsetDays As Integer)
            Throw New NotImplementedException(" CreateVolume is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

#End Region

    End Class
End Namespace
