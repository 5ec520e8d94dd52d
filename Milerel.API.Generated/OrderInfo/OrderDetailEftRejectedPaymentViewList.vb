' Holds a typed list of rejected EFT payment view rows on top of the base business-object
' collection, adding typed access, lookup and loading. InitializeClass records the namespace and
' the list and item types, and InitializeSchema maps each item property to a column of a database
' view whose key is OrderDetailEftRejectedPymtId. Fill by id replaces the current filter with that
' key and then calls the base Fill. Find and FindAll evaluate a predicate over the list returned
' by Expand(). The Add, Remove and indexer members wrap base calls and cast the results to the
' item type.
Imports Milerel.API.Core
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace OrderInfo
    ''' <summary>
    ''' Serializable is paired with the SerializationInfo constructor below, and Bindable and
    ''' ListBindable let the list act as a data-binding source.
    ''' </summary>
    <DescriptionAttribute("OrderDetailEftRejectedPaymentViewList"),
    Bindable(True),
    ListBindable(True),
    Serializable()>
    Public Class OrderDetailEftRejectedPaymentViewList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance; each member writes a debug trace to it when it
        ''' runs.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        #Region "Constructor Methods"

        ''' <summary>
        ''' Passive Constructor
        ''' </summary>
        Public Sub New()
            ' Creates the collection with no user or organization context; the base constructor
            ' handles setup.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Active Constructor
        ''' </summary>
        ''' <param name="UserId">User making the data request</param>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' Passes the requesting user, organization and organization unit to the base so that
            ' later data requests run in that context.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection as a named child of an existing business object, which the base
        ''' stores as its parent.
        ''' </summary>
        Public Sub New(ByVal Name As String,
                       ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Lets the serialization infrastructure rebuild the collection from a SerializationInfo;
        ''' the base reads the stored state.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo,
                       ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the collection's identity: a default Name when none was given, then the namespace
        ''' and the list and item types.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            'Explicitly initialize the BusinessObject.Name property
            If Name.Length = 0 Then Name = "OrderDetailEftRejectedPaymentViewList"

            ' _List and _Item hold the declared types, while _ListType and _ItemType hold the
            ' types that App.GetAPITypeForInterface resolves for them. InitializeSchema uses
            ' _List.FullName as its default schema name, so that default depends on _List being
            ' set here.
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
            _List = GetType(OrderDetailEftRejectedPaymentViewList)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderDetailEftRejectedPaymentView)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        #End Region

        #Region "Indexer Methods"

        ''' <summary>
        ''' Out-of-range indexes return Nothing instead of throwing. With Count = 3, index 3 and
        ''' index -1 both give Nothing, and index 2 gives the last item. DirectCast throws
        ''' InvalidCastException if a stored element is not an OrderDetailEftRejectedPaymentView.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetailEftRejectedPaymentView
            Get
                'Range Check
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return DirectCast(MyBase.Item(nIndex), OrderDetailEftRejectedPaymentView)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item in the list from Expand() for which Match is true. It returns
        ''' Nothing when that list is empty or nothing matches. A null Match is rejected before any
        ''' item is read.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of OrderDetailEftRejectedPaymentView)) As OrderDetailEftRejectedPaymentView
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailEftRejectedPaymentView))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' CType converts each element to the item type before the predicate sees it, so a
            ' mismatched element throws instead of being skipped.
            Return (From obj In Me.Expand()
                    Let itemObj = CType(obj, OrderDetailEftRejectedPaymentView)
                    Where Match(itemObj)
                    Select itemObj).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Works like Find but gathers every match into a new List. When nothing matches it returns
        ''' an empty list, not Nothing.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of OrderDetailEftRejectedPaymentView)) As List(Of OrderDetailEftRejectedPaymentView)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailEftRejectedPaymentView))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' ToList runs the query at once, so the returned list keeps its contents if this
            ' collection changes later.
            Return (From obj In Me.Expand()
                    Let itemObj = CType(obj, OrderDetailEftRejectedPaymentView)
                    Where Match(itemObj)
                    Select itemObj).ToList()
        End Function

        #End Region

        #Region "Expand Methods"

        ''' <summary>
        ''' Typed wrapper over the base Expand. DirectCast requires the base to return an instance
        ''' of this class, otherwise it throws InvalidCastException.
        ''' </summary>
        Public Overloads Function Expand() As OrderDetailEftRejectedPaymentViewList
            _logger.Debug(BusinessContext, "Executing Expand()")

            Return DirectCast(MyBase.Expand(), OrderDetailEftRejectedPaymentViewList)
        End Function

        ''' <summary>
        ''' Hands newFilter to the base Expand unchanged and casts the result to this list type.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter) As OrderDetailEftRejectedPaymentViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

            Return DirectCast(MyBase.Expand(newFilter), OrderDetailEftRejectedPaymentViewList)
        End Function

        ''' <summary>
        ''' Hands newFilter and append to the base Expand unchanged; append's effect belongs to the
        ''' base.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderDetailEftRejectedPaymentViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Return DirectCast(MyBase.Expand(newFilter, append), OrderDetailEftRejectedPaymentViewList)
        End Function

        #End Region

        ''' <summary>
        ''' Loads the rows for one rejected-payment id. Filter.Reset comes first so conditions from
        ''' earlier calls do not narrow the result. The id is passed as text, so 42 becomes "42".
        ''' The filter still holds this condition after the call returns.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrderDetailEftRejectedPymtId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderDetailEftRejectedPymtId As Long)")

            Filter.Reset()
            Filter.Add("OrderDetailEftRejectedPymtId", CStr(OrderDetailEftRejectedPymtId))
            Fill()
        End Sub

        ''' <summary>
        ''' Shadows hides the base Add so callers get a typed signature. The result is Count - 1
        ''' taken after the base call, which is the new item's position when the base appends at the
        ''' end. For example, adding to a list of 2 items returns 2.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As OrderDetailEftRejectedPaymentView) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailEftRejectedPaymentView)")

            MyBase.Add(Item)
            Return (MyBase.Count - 1)
        End Function

        ''' <summary>
        ''' Asks the base to create and add a new item, then casts it to the item type. DirectCast
        ''' throws if the base creates some other type.
        ''' </summary>
        Public Overridable Shadows Function Add() As OrderDetailEftRejectedPaymentView
            _logger.Debug(BusinessContext, "Executing Add()")

            Return DirectCast(MyBase.Add(), OrderDetailEftRejectedPaymentView)
        End Function

        ''' <summary>
        ''' Typed wrapper that passes the item to the base Remove.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As OrderDetailEftRejectedPaymentView)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailEftRejectedPaymentView)")

            MyBase.Remove(Item)
        End Sub

        #Region "Schema Methods"

        ''' <summary>
        ''' Builds the schema for the list: name, item caption, the source view, and one
        ''' property-info entry per item property. Each entry sets the property name, column, CLR
        ''' type, caption, required flag and length or value limits, and the entries are added in
        ''' order. A null or empty strFullName or strItemCaption falls back to the defaults below.
        ''' </summary>
        Protected Overloads Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "",
                                                           Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim listSchema As Schema = New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                listSchema.Name = strFullName
            Else
                listSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                listSchema.ItemCaption = strItemCaption
            Else
                listSchema.ItemCaption = "Order Detail Eft Rejected Pymt View"
            End If

            ' The source is a database view, not a table, as DatabaseObjectType records below.
            listSchema.TableName = "ORDER_DETAIL_EFT_REJECTED_PYMT_VW"
            listSchema.UsePrimarySearchGroup = True
            listSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View

            ' AccountDescription is required text of up to 50 characters.
            Dim pi_AccountDescription As StringValuePropertyInfo

            pi_AccountDescription = New StringValuePropertyInfo()
            With pi_AccountDescription
                .Name = "AccountDescription"
                .ColumnName = "ACCOUNT_DESCR"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Account Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
            End With
            listSchema.Add(pi_AccountDescription)

            Dim pi_BillMasterCustomerId As StringValuePropertyInfo

            pi_BillMasterCustomerId = New StringValuePropertyInfo()
            With pi_BillMasterCustomerId
                .Name = "BillMasterCustomerId"
                .ColumnName = "BILL_MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Bill Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' This length limit is not fixed. It is read when the schema is built, from the
                ' cached application parameter CUS / CUSTOMER_ID_LENGTH, using a new
                ' BusinessContext. CType throws InvalidCastException if the parameter value is not
                ' numeric.
                .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
            listSchema.Add(pi_BillMasterCustomerId)

            Dim pi_BillSubCustomerId As IntegerValuePropertyInfo

            pi_BillSubCustomerId = New IntegerValuePropertyInfo()
            With pi_BillSubCustomerId
                .Name = "BillSubCustomerId"
                .ColumnName = "BILL_SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Bill Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' The sub-customer id must fall between 0 and 999.
                .MaxValue = 999
            End With
            listSchema.Add(pi_BillSubCustomerId)

            ' Collected sets no IsRequired, unlike most properties here, so it keeps whatever
            ' default the property-info class has.
            Dim pi_Collected As StringValuePropertyInfo

            pi_Collected = New StringValuePropertyInfo()
            With pi_Collected
                .Name = "Collected"
                .ColumnName = "COLLECTED"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Collected"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
            End With
            listSchema.Add(pi_Collected)

            ' Description allows up to 500 characters, the longest text limit in this schema.
            Dim pi_Description As StringValuePropertyInfo

            pi_Description = New StringValuePropertyInfo()
            With pi_Description
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 500
            End With
            listSchema.Add(pi_Description)

            ' DueAmount is declared as a String limited to 9 characters, so length checks apply to
            ' its text, not a numeric range.
            Dim pi_DueAmount As StringValuePropertyInfo

            pi_DueAmount = New StringValuePropertyInfo()
            With pi_DueAmount
                .Name = "DueAmount"
                .ColumnName = "DUE_AMOUNT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Due Amount"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 9
            End With
            listSchema.Add(pi_DueAmount)

            ' DueDate is a DateTime with no length or value limits.
            Dim pi_DueDate As DateValuePropertyInfo

            pi_DueDate = New DateValuePropertyInfo()
            With pi_DueDate
                .Name = "DueDate"
                .ColumnName = "DUE_DATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Due Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            listSchema.Add(pi_DueDate)

            Dim pi_OrderDetailEftRejectedPymtId As LongValuePropertyInfo

            pi_OrderDetailEftRejectedPymtId = New LongValuePropertyInfo()
            With pi_OrderDetailEftRejectedPymtId
                .Name = "OrderDetailEftRejectedPymtId"
                .ColumnName = "ORDER_DETAIL_EFT_REJECTED_PYMT_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Detail Eft Rejected Pymt Id"
                .IsValueType = True
                .IsRequired = True
                ' KeyPosition 1 makes this the only key property in the schema. It is the same
                ' field that Fill(Long) filters on.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' The upper bound 999999999999 has twelve digits, which fits in a Long but not in
                ' an Integer.
                .MaxValue = 999999999999
            End With
            listSchema.Add(pi_OrderDetailEftRejectedPymtId)

            ' OrderLineNumber shares the SUB_SEQUENCE type ref and the 0–999 range with
            ' BillSubCustomerId.
            Dim pi_OrderLineNumber As IntegerValuePropertyInfo

            pi_OrderLineNumber = New IntegerValuePropertyInfo()
            With pi_OrderLineNumber
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Line Number"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            listSchema.Add(pi_OrderLineNumber)

            Dim pi_OrderNumber As StringValuePropertyInfo

            pi_OrderNumber = New StringValuePropertyInfo()
            With pi_OrderNumber
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
            End With
            listSchema.Add(pi_OrderNumber)

            ' The collection-attempt counter is limited to 0–99999.
            Dim pi_RejectedPymtCollectionAttempts As IntegerValuePropertyInfo

            pi_RejectedPymtCollectionAttempts = New IntegerValuePropertyInfo()
            With pi_RejectedPymtCollectionAttempts
                .Name = "RejectedPymtCollectionAttempts"
                .ColumnName = "REJECTED_PYMT_COLLECTION_ATTEMPTS"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Rejected Pymt Collection Attempts"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SORT_ORDER"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 99999
            End With
            listSchema.Add(pi_RejectedPymtCollectionAttempts)

            ' Subsystem is a required code of at most 4 characters.
            Dim pi_Subsystem As StringValuePropertyInfo

            pi_Subsystem = New StringValuePropertyInfo()
            With pi_Subsystem
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Subsystem"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUBSYSTEM_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 4
            End With
            listSchema.Add(pi_Subsystem)

            ' CustomerEftInfoId sets no IsRequired and uses the same 0–999999999999 range as the
            ' key.
            Dim pi_CustomerEftInfoId As LongValuePropertyInfo

            pi_CustomerEftInfoId = New LongValuePropertyInfo()
            With pi_CustomerEftInfoId
                .Name = "CustomerEftInfoId"
                .ColumnName = "CUS_EFT_INFO_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Customer Eft Info Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            listSchema.Add(pi_CustomerEftInfoId)

            ' The schema takes effect only once it is added to Schemas, after all its properties
            ' are in place.
            Schemas.Add(listSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Returns the property descriptors for the item type, for use in data binding. It resolves
        ''' the item's API type, then looks for a public static PropertyDescriptors method on it or
        ''' inherited by it (FlattenHierarchy). If one is found it is invoked with no arguments.
        ''' Otherwise the standard TypeDescriptor.GetProperties result is used. If that name has
        ''' several overloads, GetMethod throws AmbiguousMatchException.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim itemType As Type
            itemType = App.GetAPITypeForInterface(GetType(OrderDetailEftRejectedPaymentView))
            Dim mi = itemType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            If mi Is Nothing Then
                Return TypeDescriptor.GetProperties(itemType)
            Else
                Return CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

        #End Region
    End Class
End Namespace
