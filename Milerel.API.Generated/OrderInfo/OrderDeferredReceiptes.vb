' Typed collection of OrderDeferredReceipts items mapped to the ORDER_DEFERRED_RECEIPTS table,
' layered over BusinessObjectCollection. InitializeClass records the list and item types and
' resolves their implementation types through [Global].App, and InitializeSchema describes the
' columns, with four of them forming the key. Fill loads rows by setting filter criteria on those
' four key columns and then calling the base Fill. Find and FindAll call Expand first and then
' apply the predicate to its result, while the indexer, Add, Remove and the Expand overloads
' mostly cast base results to the typed item or list. PropertyDescriptors asks the item's
' implementation type for its descriptors through reflection.
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace OrderInfo
  <Serializable(),Description("OrderDeferredReceiptes"),Bindable(True),ComponentModel.ListBindable(True)> _
  Public Class OrderDeferredReceiptes
      Inherits Milerel.API.Core.BusinessObjectCollection
  
    ''' <summary>
    ''' One shared logger for the class, so the Debug calls in every instance write through the same
    ''' logger.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    Sub New()
      MyBase.New()
    End Sub
  
    ''' <summary>
    ''' This constructor and the three others only forward to the matching base constructor and add
    ''' no state of their own.
    ''' </summary>
    Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
      MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
  
    Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
      MyBase.New(Name, ParentObject)
    End Sub
  
    ''' <summary>
    ''' Has the signature that .NET serialization calls to rebuild an object from SerializationInfo;
    ''' it hands the data straight to the base.
    ''' </summary>
    Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
       MyBase.New(info, context)
    End Sub
    
    Protected Overrides Sub InitializeClass
      _logger.Debug("Entering InitializeClass()")
      ' The default name is applied only when the base name is still empty, so a name already
      ' present, such as one passed to the (Name, ParentObject) constructor, is kept.
      If MyBase.Name.Length = 0 Then Me.Name = "OrderDeferredReceiptes"
      Me.MilerelNamespace = 19
      Me._List = GetType(OrderDeferredReceiptes)
      ' _List must be assigned before this line because the implementation list type is looked up
      ' from it; _ItemType depends on _Item in the same way.
      Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
      Me._Item = GetType(OrderDeferredReceipts)
      Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
      _logger.Debug("Exiting InitializeClass()")
    End Sub
    
    Public Default Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderDeferredReceipts
      Get
        ' An out-of-range index returns Nothing instead of throwing. With Count = 3, an index of 3
        ' or -1 gives Nothing, so callers must check the result.
        If nIndex >= 0 And nIndex < Me.Count Then
          Return CType(MyBase.Item(nIndex), OrderDeferredReceipts)
        Else
          Return Nothing
        End If
      End Get
    End Property
  
    Public Overloads Function Find(ByVal Match As Predicate(Of OrderDeferredReceipts)) As OrderDeferredReceipts
      _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderDeferredReceipts))")
      ' A missing predicate is rejected before Expand runs, so no expansion work is done for a bad
      ' call.
      If Match Is Nothing Then
        Throw New ArgumentNullException("Match")
      End If
  
      Dim list As OrderDeferredReceiptes = Me.Expand()
      ' Each element is cast to OrderDeferredReceipts before the predicate sees it. FirstOrDefault
      ' stops at the first match in list order and returns Nothing when nothing matches or the
      ' expanded list is empty.
      Return list.Select(Function(obj As BusinessObject) CType(obj, OrderDeferredReceipts)).Where(Function(obj As OrderDeferredReceipts) Match(obj)).FirstOrDefault()
    End Function
  
    Public Overloads Function FindAll(ByVal Match As Predicate(Of OrderDeferredReceipts)) As List(Of OrderDeferredReceipts)
      _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDeferredReceipts))")
      If Match Is Nothing Then
        Throw New ArgumentNullException("Match")
      End If
                  
      Dim list As OrderDeferredReceiptes = Me.Expand()
      ' ToList gives a new list of the matches, which is empty rather than Nothing when nothing
      ' matches; later changes to that list do not change this collection.
      Return list.Select(Function(obj As BusinessObject) CType(obj, OrderDeferredReceipts)).Where(Function(obj As OrderDeferredReceipts) Match(obj)).ToList()
    End Function
  
    Public Overloads Function Expand() As OrderDeferredReceiptes
      _logger.Debug(Me.BusinessContext, "Executing Expand()")
      ' CType throws InvalidCastException if the base returns an object that is not an
      ' OrderDeferredReceiptes; the two overloads below rely on the same cast.
      Return CType(MyBase.Expand, OrderDeferredReceiptes)
    End Function
    
    Public Overloads Function Expand(ByVal newFilter As Filter) As OrderDeferredReceiptes
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
      Return CType(MyBase.Expand(newFilter), OrderDeferredReceiptes)
    End Function
    
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderDeferredReceiptes
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      Return CType(MyBase.Expand(newFilter, append), OrderDeferredReceiptes)
    End Function
    
    Public Overridable Overloads Sub Fill(ByVal DeferredAuthReference As String, ByVal OrderNumber As String, ByVal OrderLineNumber As Integer, ByVal DeferredReceiptNumber As Long)
      _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal DeferredAuthReference As String,ByVal OrderNumber As String,ByVal OrderLineNumber As Integer,ByVal DeferredReceiptNumber As Long)") 
      ' Reset comes before the four Add calls so that criteria from an earlier call do not carry
      ' over into this load.
      Me.Filter.Reset()
      ' The four filter names match the property names that have KeyPosition 1 to 4 in
      ' InitializeSchema, so each call supplies a full key.
      Me.Filter.Add("DeferredAuthReference", DeferredAuthReference)   
      Me.Filter.Add("OrderNumber", OrderNumber)   
      Me.Filter.Add("OrderLineNumber", CStr(OrderLineNumber))   
      Me.Filter.Add("DeferredReceiptNumber", CStr(DeferredReceiptNumber))   
      ' The parameterless Fill runs with the filter that was just built.
      Me.Fill    
    End Sub
  
    Public Overridable Overloads Function Add(ByVal Item As OrderInfo.OrderDeferredReceipts) As Integer
      _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDeferredReceipts)") 
      MyBase.Add(Item)
      ' Count - 1 is the new item's index only when the base Add puts the item at the end. For
      ' example, if Count is 4 after the add, the method returns 3.
      Return MyBase.Count - 1
    End Function
    
    Public Overridable Overloads Function Add() As OrderDeferredReceipts
      _logger.Debug(Me.BusinessContext, "Executing Add()") 
      ' The base Add creates the new element, and this overload only casts it to the typed item.
      Return CType(MyBase.Add, OrderDeferredReceipts)
    End Function
    
    Public Overridable Overloads Sub Remove(ByVal Item As OrderInfo.OrderDeferredReceipts)
      _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDeferredReceipts)") 
      MyBase.Remove(Item)
    End Sub
  
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema") 
      Dim objSchema As New Milerel.API.Core.Schema
      ' Nothing and "" both fall back to _List.FullName, which is set only in InitializeClass, so
      ' that method must already have run.
      If Not String.IsNullOrEmpty(strFullName) Then
        objSchema.Name = strFullName
      Else
        objSchema.Name = _List.FullName
      End If
      If Not String.IsNullOrEmpty(strItemCaption) Then
        objSchema.ItemCaption = strItemCaption
      Else
        ' The item caption defaults to this text unless a caller passes a non-empty
        ' strItemCaption.
        objSchema.ItemCaption = "Order Deferred Receipts"
      End If
      objSchema.TableName = "ORDER_DEFERRED_RECEIPTS" 
      objSchema.UsePrimarySearchGroup = True
      objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
      ' AddedBy and AddedOn are marked required, while ChangedBy and ChangedOn below are not.
      Dim objAddedBy As New Milerel.API.Core.StringValuePropertyInfo
      With objAddedBy
        .Name = "AddedBy"
        .ColumnName = "ADDOPER"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Added By"
        .IsValueType = true
        .IsRequired = true
        .IsNumberGeneratedUpfront = false
        .Unicode = false
        .TypeRef = "USER_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 20
      End With
      objSchema.Add(objAddedBy)
      Dim objAddedOn As New Milerel.API.Core.DateValuePropertyInfo
      With objAddedOn
        .Name = "AddedOn"
        .ColumnName = "ADDDATE"
        .Type = GetType(DateTime)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Added On"
        .IsValueType = true
        .IsRequired = true
        .IsNumberGeneratedUpfront = false
        .Unicode = false
        .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        ' Today.Date is evaluated when InitializeSchema runs, so the default is that day at
        ' midnight, not the moment a row is created.
        .DefaultValue = Today.Date
      End With
      objSchema.Add(objAddedOn)
      Dim objChangedBy As New Milerel.API.Core.StringValuePropertyInfo
      With objChangedBy
        .Name = "ChangedBy"
        .ColumnName = "MODOPER"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Changed By"
        .IsValueType = true
        .IsNumberGeneratedUpfront = false
        .Unicode = false
        .TypeRef = "USER_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 20
      End With
      objSchema.Add(objChangedBy)
      Dim objChangedOn As New Milerel.API.Core.DateValuePropertyInfo
      With objChangedOn
        .Name = "ChangedOn"
        .ColumnName = "MODDATE"
        .Type = GetType(DateTime)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Changed On"
        .IsValueType = true
        .IsNumberGeneratedUpfront = false
        .Unicode = false
        .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(objChangedOn)
      Dim objConcurrencyId As New Milerel.API.Core.StringValuePropertyInfo
      With objConcurrencyId
        .Name = "ConcurrencyId"
        .ColumnName = "CONCURRENCY_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Concurrency Id"
        .IsValueType = true
        .IsRequired = true
        .IsNumberGeneratedUpfront = false
        .Unicode = false
        .TypeRef = "CONCURRENCY_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        ' The concurrency value is held as a string that defaults to "0", with a MaxLength of 9.
        .DefaultValue = "0"
        .MinLength = 0
        .MaxLength = 9
      End With
      objSchema.Add(objConcurrencyId)
      Dim objCustomerCreditCardProfileId As New Milerel.API.Core.LongValuePropertyInfo
      With objCustomerCreditCardProfileId
        .Name = "CustomerCreditCardProfileId"
        .ColumnName = "CUS_CREDIT_CARD_PROFILE_ID"
        .Type = GetType(Long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Customer Credit Card Profile Id"
        .IsValueType = true
        .IsRequired = true
        .IsNumberGeneratedUpfront = false
        .Unicode = false
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(objCustomerCreditCardProfileId)
      Dim objDeferredAuthReference As New Milerel.API.Core.StringValuePropertyInfo
      With objDeferredAuthReference
        .Name = "DeferredAuthReference"
        .ColumnName = "DEFERRED_AUTH_REFERENCE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Deferred Auth Reference"
        .IsValueType = true
        .IsRequired = true
        ' The key order is DeferredAuthReference (1), OrderNumber (2), OrderLineNumber (3) and
        ' DeferredReceiptNumber (4), which differs from the order in which the properties are
        ' added here.
        .KeyPosition = 1
        .IsNumberGeneratedUpfront = false
        .Unicode = false
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 30
      End With
      objSchema.Add(objDeferredAuthReference)
      Dim objDeferredCCAuthExpDate As New Milerel.API.Core.DateValuePropertyInfo
      With objDeferredCCAuthExpDate
        .Name = "DeferredCCAuthExpDate"
        .ColumnName = "DEFERRED_CC_AUTH_EXP_DATE"
        .Type = GetType(DateTime)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Deferred CC Auth Exp Date"
        .IsValueType = true
        .IsNumberGeneratedUpfront = false
        .Unicode = false
        .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(objDeferredCCAuthExpDate)
      Dim objDeferredReceiptNumber As New Milerel.API.Core.LongValuePropertyInfo
      With objDeferredReceiptNumber
        .Name = "DeferredReceiptNumber"
        .ColumnName = "DEFERRED_RECEIPT_NO"
        .Type = GetType(Long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Deferred Receipt Number"
        .IsValueType = true
        .IsRequired = true
        ' DeferredReceiptNumber is a Long key, and IsNumberGeneratedUpfront is false.
        .KeyPosition = 4
        .IsNumberGeneratedUpfront = false
        .Unicode = false
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(objDeferredReceiptNumber)
      Dim objOrderLineNumber As New Milerel.API.Core.IntegerValuePropertyInfo
      With objOrderLineNumber
        .Name = "OrderLineNumber"
        .ColumnName = "ORDER_LINE_NO"
        .Type = GetType(Integer)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Order Line Number"
        .IsValueType = true
        .IsRequired = true
        ' OrderLineNumber is the only key held as an Integer, which matches the Integer parameter
        ' of Fill.
        .KeyPosition = 3
        .IsNumberGeneratedUpfront = false
        .Unicode = false
        .TypeRef = "SUB_SEQUENCE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(objOrderLineNumber)
      Dim objOrderNumber As New Milerel.API.Core.StringValuePropertyInfo
      With objOrderNumber
        .Name = "OrderNumber"
        .ColumnName = "ORDER_NO"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Order Number"
        .IsValueType = true
        .IsRequired = true
        .KeyPosition = 2
        .IsNumberGeneratedUpfront = false
        .Unicode = false
        .TypeRef = "ORDER_NO"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 10
      End With
      objSchema.Add(objOrderNumber)
      ' The schema is registered only after every property has been added to it.
      Me.Schemas.Add(objSchema)
      
      _logger.Debug("Exiting InitializeSchema")
    End Sub
    
    Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
      ' This resolves the implementation type for the item interface, the same lookup
      ' InitializeClass uses for _ItemType.
      Dim implType As Type = [Global].App.GetAPITypeForInterface(GetType(OrderDeferredReceipts))
      ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class of the
      ' implementation type be found. If more than one public static overload has that name,
      ' GetMethod throws AmbiguousMatchException.
      Dim mi As System.Reflection.MethodInfo = implType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)

      If mi Is Nothing Then 
        ' When no such method exists, the properties that TypeDescriptor reports for the
        ' implementation type are used instead.
        Return TypeDescriptor.GetProperties(implType)
      Else
        ' The method is static, so the target is Nothing, and passing Nothing for the arguments
        ' expects a parameterless method.
        Return CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
      End If
    End Function
    
  End Class
End Namespace
