' Holds a strongly typed list of order receipt rows read from a database view, adding typed
' indexing, searching, adding and removing on top of the untyped BusinessObjectCollection base.
' InitializeClass records the declared list and item types and asks
' [Global].App.GetAPITypeForInterface for the concrete types that implement them. InitializeSchema
' then builds the column description of the view, using the list type's full name as the default
' schema name, so it depends on InitializeClass having set _List first. Find and FindAll search
' whatever Expand() returns, and every Expand overload only casts the base result back to this
' list type. PropertyDescriptors supplies the item's bindable properties, using the item
' implementation's own static method when it has one.
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Logging
Imports TIMSS

Namespace OrderInfo
  ''' <summary>
  ''' These attributes let designers and data-binding code use the collection as a bindable list
  ''' source. Serializable also lets the runtime formatter process it, and the serialization
  ''' constructor below hands all of that state to the base.
  ''' </summary>
  <Serializable()> _
  <System.ComponentModel.Description("OrderReceiptInfoViewList")> _
  <System.ComponentModel.Bindable(True)> _
  <System.ComponentModel.ListBindable(True)> _
  Public Class OrderReceiptInfoViewList
    Inherits BusinessObjectCollection
    ''' <summary>
    ''' A single logger is shared by every instance. Because it is Shared, it is not part of any
    ''' instance's serialized state. The members below only write debug traces to it on entry and
    ''' exit.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"
    ''' <summary>
    ''' Each constructor only forwards to the matching base constructor. The class declares no
    ''' instance fields of its own, so its per-list setup is in the overridden InitializeClass and
    ''' InitializeSchema.
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub
    ''' <summary>
    ''' Passes the user, organization and organization unit identifiers straight to the base.
    ''' Nothing here checks or stores them.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
      MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    ''' <summary>
    ''' Builds a list with a name and a parent business object, both handed to the base unchanged.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
      MyBase.New(Name, ParentObject)
    End Sub
    ''' <summary>
    ''' This is the deserialization overload. The serialized state is read entirely by the base
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,
                     ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub
#End Region

    ''' <summary>
    ''' Sets up the type information the typed members rely on. _List and _Item hold the declared
    ''' list and item types, while _ListType and _ItemType hold the concrete types the application
    ''' maps them to. InitializeSchema falls back to _List.FullName for its schema name, so it needs
    ''' this method to have run first.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")
      ' Only an empty name is replaced, so a name already set on the list is kept. With an empty
      ' name the list ends up called OrderReceiptInfoViewList.
      If Me.Name.Length = 0 Then Me.Name = "OrderReceiptInfoViewList"
      Me.MilerelNamespace = Enumerations.NamespaceEnum.OrderInfo
      _List = GetType(OrderReceiptInfoViewList)
      ' The concrete list type is looked up through the application rather than assumed to be this
      ' class, so whatever implementation is registered for this type is recorded here.
      _ListType = [Global].App.GetAPITypeForInterface(_List)
      ' _Item is the same OrderReceiptInfoView type that the indexer, Find, FindAll and both Add
      ' overloads cast to.
      _Item = GetType(OrderReceiptInfoView)
      _ItemType = [Global].App.GetAPITypeForInterface(_Item)
      _logger.Debug("Exiting InitializeClass()")
    End Sub

#Region "Shared Methods"
#End Region 'Shared Methods

#Region "Properties"

    'Default Indexer for Classes with an Item
    Public Default ReadOnly Property Item(ByVal nIndex As Integer) As OrderReceiptInfoView
      Get
        ' An out-of-range index gives Nothing instead of an exception. With Count = 3, indexes 0
        ' to 2 return items, while -1 and 3 both return Nothing, so callers must check the result.
        ' And does not short-circuit, so both comparisons always run; neither has side effects.
        If nIndex >= 0 And nIndex < Me.Count Then
          ' DirectCast does no conversion. It throws InvalidCastException if the base holds an
          ' object that is not an OrderReceiptInfoView.
          Return DirectCast(MyBase.Item(nIndex), OrderReceiptInfoView)
        Else
          Return Nothing
        End If
      End Get
    End Property

#End Region 'Properties

#Region "Methods"
    ''' <summary>
    ''' Returns the first item of Expand() that satisfies Match, or Nothing when none does. Expand()
    ''' runs again on every call, so each search sees the list as Expand returns it at that moment.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of OrderReceiptInfoView)) As OrderReceiptInfoView
      _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderReceiptInfoView))")
      ' The check comes before Expand is called, so a null predicate fails with
      ' ArgumentNullException without touching the collection.
      If Match Is Nothing Then Throw New ArgumentNullException("Match")
      ' FirstOrDefault stops at the first match, so Match is not called for the items after it.
      ' For items A, B, C where only B matches, Match runs on A and B and B is returned. No match
      ' gives Nothing, because the item is a reference type.
      Return (From obj As OrderReceiptInfoView In Expand() Where Match(obj)).FirstOrDefault
    End Function
    ''' <summary>
    ''' Works like Find but collects every match instead of stopping at the first. An empty or
    ''' unmatched list yields an empty List, not Nothing.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of OrderReceiptInfoView)) As List(Of OrderReceiptInfoView)
      _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderReceiptInfoView))")
      If Match Is Nothing Then Throw New ArgumentNullException("Match")
      ' ToList runs the query at once, so the returned List is a separate list of references.
      ' Later adds or removes on the collection do not show up in it, but its entries are the same
      ' item objects, so changes to an item are visible through both.
      Return (From obj As OrderReceiptInfoView In Expand() Where Match(obj)).ToList()
    End Function
    ''' <summary>
    ''' In Visual Basic, Shadows hides every base member named Expand, so code holding this type
    ''' sees only these three overloads. Code holding a BusinessObjectCollection reference still
    ''' reaches the base versions.
    ''' </summary>
    Public Shadows Function Expand() As OrderReceiptInfoViewList
      _logger.Debug(BusinessContext, "Executing Expand()")
      ' DirectCast rather than TryCast means a base result of another collection type fails right
      ' away with InvalidCastException instead of becoming Nothing. A Nothing result passes
      ' through as Nothing.
      Return DirectCast(MyBase.Expand(), OrderReceiptInfoViewList)
    End Function
    ''' <summary>
    ''' Forwards the filter to the base Expand and narrows the result type. What the filter selects
    ''' is decided entirely by the base.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As OrderReceiptInfoViewList
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
      Return DirectCast(MyBase.Expand(newFilter), OrderReceiptInfoViewList)
    End Function
    ''' <summary>
    ''' append is passed through unchanged, and as in the other overloads the result is cast back to
    ''' OrderReceiptInfoViewList.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderReceiptInfoViewList
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      Return DirectCast(MyBase.Expand(newFilter, append), OrderReceiptInfoViewList)
    End Function
    ''' <summary>
    ''' Fill is Overridable, so a subclass can change how it fills. As written, it resets Filter
    ''' first and only then calls the base Fill, so the base runs with the reset filter rather than
    ''' with any criteria the filter held before. Swapping the two steps would let the earlier
    ''' filter state apply to this fill.
    ''' </summary>
    Public Overridable Sub Fill()
      _logger.Debug(BusinessContext, "Executing Fill()")
      Me.Filter.Reset()
      MyBase.Fill()
    End Sub
    ''' <summary>
    ''' Typed wrapper over the base Add that also reports a position. The value is MyBase.Count - 1
    ''' read after the add: if the list held 2 items, the new one reports 2. That equals the new
    ''' item's index only when the base appends at the end.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As OrderReceiptInfoView) As Integer
      _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderReceiptInfoView)")
      MyBase.Add(Item)
      Return MyBase.Count - 1
    End Function
    ''' <summary>
    ''' Asks the base to create and add a new item, then casts it. A base result that is not an
    ''' OrderReceiptInfoView makes DirectCast throw.
    ''' </summary>
    Public Overridable Shadows Function Add() As OrderReceiptInfoView
      _logger.Debug(BusinessContext, "Executing Add()")
      Return DirectCast(MyBase.Add(), OrderReceiptInfoView)
    End Function
    ''' <summary>
    ''' Typed front for the base Remove. Whatever the base does when Item is absent or Nothing
    ''' applies here unchanged.
    ''' </summary>
    Public Overridable Sub Remove(ByVal Item As OrderReceiptInfoView)
      _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderReceiptInfoView)")
      MyBase.Remove(Item)
    End Sub
#End Region 'Methods

#Region "Overridable"
    ''' <summary>
    ''' Builds the column description for the view and registers it in Schemas. Both parameters are
    ''' optional. InitializeSchema() uses _List.FullName as the name and "Order Receipt Info View"
    ''' as the item caption, while InitializeSchema("X") changes only the name to X.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")
      Dim objSchema As New Schema
      ' String.IsNullOrEmpty treats Nothing and an empty string alike, so either one selects the
      ' default. Evaluating _List.FullName needs _List, which InitializeClass sets.
      If Not String.IsNullOrEmpty(strFullName) Then objSchema.Name = strFullName Else objSchema.Name = _List.FullName
      If Not String.IsNullOrEmpty(strItemCaption) Then objSchema.ItemCaption = strItemCaption Else objSchema.ItemCaption = "Order Receipt Info View"
      ' Entries below are added in alphabetical order of Name, and on every entry Name and
      ' ColumnName are identical. Only the Caption, the display label, differs from the column
      ' name.
      objSchema.TableName = "ORD_RECEIPT_INFO_VW"
      objSchema.UsePrimarySearchGroup = True
      ' DatabaseObjectTypeEnum.DBView marks the source as a view rather than a table. Each entry's
      ' ColumnName names the view column it maps to.
      objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.DBView
      ' Every column follows the same pattern: create a typed property info, fill it in a With
      ' block, then add it to the schema. This first string entry sets no MinLength or MaxLength,
      ' unlike the other string entries, so its length limits are whatever StringValuePropertyInfo
      ' has by default.
      Dim objActualCurrencyCodePropertyInfo As New StringValuePropertyInfo
      With objActualCurrencyCodePropertyInfo
        .Name = "ActualCurrencyCode"
        .ColumnName = "ActualCurrencyCode"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Actual Currency"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(objActualCurrencyCodePropertyInfo)
      ' Amount columns like this one are string entries with a varchar type reference, so their
      ' values reach callers as text. Only PaymentAmount further down uses
      ' DecimalValuePropertyInfo, so any arithmetic on the other amounts needs a conversion by the
      ' caller.
      Dim objActualDeferredAmountPropertyInfo As New StringValuePropertyInfo
      With objActualDeferredAmountPropertyInfo
        .Name = "ActualDeferredAmount"
        .ColumnName = "ActualDeferredAmount"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Actual Deferred Amount"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        ' Every string entry with a varchar type reference gets the same 0 to 8000 length range.
        ' Application, Batch and Comments, whose type references are named instead, get tighter
        ' limits of 12, 10 and 100.
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objActualDeferredAmountPropertyInfo)
      Dim objActualDepositAmountPropertyInfo As New StringValuePropertyInfo
      With objActualDepositAmountPropertyInfo
        .Name = "ActualDepositAmount"
        .ColumnName = "ActualDepositAmount"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Actual Deposit Amount"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objActualDepositAmountPropertyInfo)
      Dim objApplicationPropertyInfo As New StringValuePropertyInfo
      With objApplicationPropertyInfo
        .Name = "Application"
        .ColumnName = "Application"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Application"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "APPLICATION_CODE"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 12
      End With
      objSchema.Add(objApplicationPropertyInfo)
      Dim objBaseAmountPropertyInfo As New StringValuePropertyInfo
      With objBaseAmountPropertyInfo
        .Name = "BaseAmount"
        .ColumnName = "BaseAmount"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Base Amount"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objBaseAmountPropertyInfo)
      Dim objBaseDeferredAmountPropertyInfo As New StringValuePropertyInfo
      With objBaseDeferredAmountPropertyInfo
        .Name = "BaseDeferredAmount"
        .ColumnName = "BaseDeferredAmount"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Base Deferred Amount"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objBaseDeferredAmountPropertyInfo)
      Dim objBaseDepositAmountPropertyInfo As New StringValuePropertyInfo
      With objBaseDepositAmountPropertyInfo
        .Name = "BaseDepositAmount"
        .ColumnName = "BaseDepositAmount"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Base Deposit Amount"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objBaseDepositAmountPropertyInfo)
      Dim objBatchPropertyInfo As New StringValuePropertyInfo
      With objBatchPropertyInfo
        .Name = "Batch"
        .ColumnName = "Batch"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Batch"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "BATCH_ID"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 10
      End With
      objSchema.Add(objBatchPropertyInfo)
      Dim objBillMasterCustomerPropertyInfo As New StringValuePropertyInfo
      With objBillMasterCustomerPropertyInfo
        .Name = "BillMasterCustomer"
        .ColumnName = "BillMasterCustomer"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        ' The display label here is Bill-To ID while the column is BillMasterCustomer. A caption
        ' change alters only what users see, never the mapping.
        .Caption = "Bill-To ID"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objBillMasterCustomerPropertyInfo)
      Dim objBillSubCustomerPropertyInfo As New StringValuePropertyInfo
      With objBillSubCustomerPropertyInfo
        .Name = "BillSubCustomer"
        .ColumnName = "BillSubCustomer"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        ' BillSubCustomer and ShipSubCustomer share the caption Sub ID, so captions are not unique
        ' in this schema. Code that must tell columns apart should use Name.
        .Caption = "Sub ID"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objBillSubCustomerPropertyInfo)
      Dim objCheckReferencePropertyInfo As New StringValuePropertyInfo
      With objCheckReferencePropertyInfo
        .Name = "CheckReference"
        .ColumnName = "CheckReference"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Check Number"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCheckReferencePropertyInfo)
      Dim objCommentsPropertyInfo As New StringValuePropertyInfo
      With objCommentsPropertyInfo
        .Name = "Comments"
        .ColumnName = "Comments"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Comments"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COMMENTS_SHORT"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 100
      End With
      objSchema.Add(objCommentsPropertyInfo)
      Dim objCreditCardAddress1PropertyInfo As New StringValuePropertyInfo
      With objCreditCardAddress1PropertyInfo
        .Name = "CreditCardAddress1"
        .ColumnName = "CreditCardAddress1"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Address"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCreditCardAddress1PropertyInfo)
      Dim objCreditCardAuthorizationPropertyInfo As New StringValuePropertyInfo
      With objCreditCardAuthorizationPropertyInfo
        .Name = "CreditCardAuthorization"
        .ColumnName = "CreditCardAuthorization"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Authorization"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCreditCardAuthorizationPropertyInfo)
      Dim objCreditCardBatchPropertyInfo As New StringValuePropertyInfo
      With objCreditCardBatchPropertyInfo
        .Name = "CreditCardBatch"
        .ColumnName = "CreditCardBatch"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "CC Batch"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCreditCardBatchPropertyInfo)
      Dim objCreditCardCityPropertyInfo As New StringValuePropertyInfo
      With objCreditCardCityPropertyInfo
        .Name = "CreditCardCity"
        .ColumnName = "CreditCardCity"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "City"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCreditCardCityPropertyInfo)
      Dim objCreditCardCountryCodePropertyInfo As New StringValuePropertyInfo
      With objCreditCardCountryCodePropertyInfo
        .Name = "CreditCardCountryCode"
        .ColumnName = "CreditCardCountryCode"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Country"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCreditCardCountryCodePropertyInfo)
      ' Date columns use DateValuePropertyInfo with Type Date and a datetime type reference, and
      ' set no length bounds. The view has five of them: CreditCardExpirationDate,
      ' CreditCardStartDate, DeferredCCAuthorizationExpiryDate, ExchangeRateDate and ReceiptDate.
      Dim objCreditCardExpirationDatePropertyInfo As New DateValuePropertyInfo
      With objCreditCardExpirationDatePropertyInfo
        .Name = "CreditCardExpirationDate"
        .ColumnName = "CreditCardExpirationDate"
        .Type = GetType(Date)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Expiration"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(objCreditCardExpirationDatePropertyInfo)
      Dim objCreditCardFlagPropertyInfo As New StringValuePropertyInfo
      With objCreditCardFlagPropertyInfo
        .Name = "CreditCardFlag"
        .ColumnName = "CreditCardFlag"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Credit Card"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCreditCardFlagPropertyInfo)
      Dim objCreditCardIssuerNumberPropertyInfo As New StringValuePropertyInfo
      With objCreditCardIssuerNumberPropertyInfo
        .Name = "CreditCardIssuerNumber"
        .ColumnName = "CreditCardIssuerNumber"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Issue Number"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCreditCardIssuerNumberPropertyInfo)
      Dim objCreditCardManualAuthorizationFlagPropertyInfo As New StringValuePropertyInfo
      With objCreditCardManualAuthorizationFlagPropertyInfo
        .Name = "CreditCardManualAuthorizationFlag"
        .ColumnName = "CreditCardManualAuthorizationFlag"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Manual Auth"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCreditCardManualAuthorizationFlagPropertyInfo)
      Dim objCreditCardNamePropertyInfo As New StringValuePropertyInfo
      With objCreditCardNamePropertyInfo
        .Name = "CreditCardName"
        .ColumnName = "CreditCardName"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCreditCardNamePropertyInfo)
      Dim objCreditCardPostalCodePropertyInfo As New StringValuePropertyInfo
      With objCreditCardPostalCodePropertyInfo
        .Name = "CreditCardPostalCode"
        .ColumnName = "CreditCardPostalCode"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Postal Code"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCreditCardPostalCodePropertyInfo)
      Dim objCreditCardReferencePropertyInfo As New StringValuePropertyInfo
      With objCreditCardReferencePropertyInfo
        .Name = "CreditCardReference"
        .ColumnName = "CreditCardReference"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Credit Card Number"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCreditCardReferencePropertyInfo)
      Dim objCreditCardRejectReasonPropertyInfo As New StringValuePropertyInfo
      With objCreditCardRejectReasonPropertyInfo
        .Name = "CreditCardRejectReason"
        .ColumnName = "CreditCardRejectReason"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Reject Reason"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCreditCardRejectReasonPropertyInfo)
      Dim objCreditCardSettlementNumberPropertyInfo As New StringValuePropertyInfo
      With objCreditCardSettlementNumberPropertyInfo
        .Name = "CreditCardSettlementNumber"
        .ColumnName = "CreditCardSettlementNumber"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Settlement Number"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCreditCardSettlementNumberPropertyInfo)
      Dim objCreditCardStartDatePropertyInfo As New DateValuePropertyInfo
      With objCreditCardStartDatePropertyInfo
        .Name = "CreditCardStartDate"
        .ColumnName = "CreditCardStartDate"
        .Type = GetType(Date)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Valid from"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(objCreditCardStartDatePropertyInfo)
      Dim objCreditCardStatePropertyInfo As New StringValuePropertyInfo
      With objCreditCardStatePropertyInfo
        .Name = "CreditCardState"
        .ColumnName = "CreditCardState"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "State"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCreditCardStatePropertyInfo)
      Dim objCreditCardTransactionIdPropertyInfo As New StringValuePropertyInfo
      With objCreditCardTransactionIdPropertyInfo
        .Name = "CreditCardTransactionId"
        .ColumnName = "CreditCardTransactionId"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Txn Number"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCreditCardTransactionIdPropertyInfo)
      Dim objCurrencyCodePropertyInfo As New StringValuePropertyInfo
      With objCurrencyCodePropertyInfo
        .Name = "CurrencyCode"
        .ColumnName = "CurrencyCode"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Currency"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objCurrencyCodePropertyInfo)
      Dim objDeferredCCAuthorizationExpiryDatePropertyInfo As New DateValuePropertyInfo
      With objDeferredCCAuthorizationExpiryDatePropertyInfo
        .Name = "DeferredCCAuthorizationExpiryDate"
        .ColumnName = "DeferredCCAuthorizationExpiryDate"
        .Type = GetType(Date)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Deferred Auth Exp Date"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(objDeferredCCAuthorizationExpiryDatePropertyInfo)
      ' ExchangeRate is also a string entry, while its companion ExchangeRateDate just below is a
      ' Date. Using the two together therefore means converting the rate text first.
      Dim objExchangeRatePropertyInfo As New StringValuePropertyInfo
      With objExchangeRatePropertyInfo
        .Name = "ExchangeRate"
        .ColumnName = "ExchangeRate"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Exchange Rate"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objExchangeRatePropertyInfo)
      Dim objExchangeRateDatePropertyInfo As New DateValuePropertyInfo
      With objExchangeRateDatePropertyInfo
        .Name = "ExchangeRateDate"
        .ColumnName = "ExchangeRateDate"
        .Type = GetType(Date)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Exchange Date"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(objExchangeRateDatePropertyInfo)
      Dim objOrderLineNumberPropertyInfo As New StringValuePropertyInfo
      With objOrderLineNumberPropertyInfo
        .Name = "OrderLineNumber"
        .ColumnName = "OrderLineNumber"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Line"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objOrderLineNumberPropertyInfo)
      Dim objOrderNumberPropertyInfo As New StringValuePropertyInfo
      With objOrderNumberPropertyInfo
        .Name = "OrderNumber"
        .ColumnName = "OrderNumber"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Order Number"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objOrderNumberPropertyInfo)
      Dim objOrganizationIdPropertyInfo As New StringValuePropertyInfo
      With objOrganizationIdPropertyInfo
        .Name = "OrganizationId"
        .ColumnName = "OrganizationId"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Organization"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objOrganizationIdPropertyInfo)
      Dim objOrganizationUnitIdPropertyInfo As New StringValuePropertyInfo
      With objOrganizationUnitIdPropertyInfo
        .Name = "OrganizationUnitId"
        .ColumnName = "OrganizationUnitId"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Org Unit"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objOrganizationUnitIdPropertyInfo)
      ' PaymentAmount is the one numeric column, using DecimalValuePropertyInfo with Type Decimal
      ' and type reference AMOUNT. Like the date entries, it sets no length bounds.
      Dim objPaymentAmountPropertyInfo As New DecimalValuePropertyInfo
      With objPaymentAmountPropertyInfo
        .Name = "PaymentAmount"
        .ColumnName = "PaymentAmount"
        .Type = GetType(Decimal)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Payment Amount"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "AMOUNT"
        .AccessModifier = Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(objPaymentAmountPropertyInfo)
      Dim objPostedFlagPropertyInfo As New StringValuePropertyInfo
      With objPostedFlagPropertyInfo
        .Name = "PostedFlag"
        .ColumnName = "PostedFlag"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Posted"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objPostedFlagPropertyInfo)
      Dim objPurchaseOrderReferencePropertyInfo As New StringValuePropertyInfo
      With objPurchaseOrderReferencePropertyInfo
        .Name = "PurchaseOrderReference"
        .ColumnName = "PurchaseOrderReference"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "PO Number"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objPurchaseOrderReferencePropertyInfo)
      Dim objReceiptDatePropertyInfo As New DateValuePropertyInfo
      With objReceiptDatePropertyInfo
        .Name = "ReceiptDate"
        .ColumnName = "ReceiptDate"
        .Type = GetType(Date)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Receipt Date"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(objReceiptDatePropertyInfo)
      Dim objReceiptNumberPropertyInfo As New StringValuePropertyInfo
      With objReceiptNumberPropertyInfo
        .Name = "ReceiptNumber"
        .ColumnName = "ReceiptNumber"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Receipt Number"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objReceiptNumberPropertyInfo)
      Dim objReceiptReferencePropertyInfo As New StringValuePropertyInfo
      With objReceiptReferencePropertyInfo
        .Name = "ReceiptReference"
        .ColumnName = "ReceiptReference"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Reference Number"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objReceiptReferencePropertyInfo)
      Dim objReceiptStatusCodePropertyInfo As New StringValuePropertyInfo
      With objReceiptStatusCodePropertyInfo
        .Name = "ReceiptStatusCode"
        .ColumnName = "ReceiptStatusCode"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Receipt Status"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objReceiptStatusCodePropertyInfo)
      Dim objReceiptTypeCodePropertyInfo As New StringValuePropertyInfo
      With objReceiptTypeCodePropertyInfo
        .Name = "ReceiptTypeCode"
        .ColumnName = "ReceiptTypeCode"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Receipt Type"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objReceiptTypeCodePropertyInfo)
      Dim objShipCustomerLabelNamePropertyInfo As New StringValuePropertyInfo
      With objShipCustomerLabelNamePropertyInfo
        .Name = "ShipCustomerLabelName"
        .ColumnName = "ShipCustomerLabelName"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Ship-To Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objShipCustomerLabelNamePropertyInfo)
      Dim objShipMasterCustomerPropertyInfo As New StringValuePropertyInfo
      With objShipMasterCustomerPropertyInfo
        .Name = "ShipMasterCustomer"
        .ColumnName = "ShipMasterCustomer"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Ship-To ID"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objShipMasterCustomerPropertyInfo)
      Dim objShipSubCustomerPropertyInfo As New StringValuePropertyInfo
      With objShipSubCustomerPropertyInfo
        .Name = "ShipSubCustomer"
        .ColumnName = "ShipSubCustomer"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        ' This is the second use of the Sub ID caption; the two columns are told apart only by
        ' Name.
        .Caption = "Sub ID"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objShipSubCustomerPropertyInfo)
      Dim objTransactionTypeCodePropertyInfo As New StringValuePropertyInfo
      With objTransactionTypeCodePropertyInfo
        .Name = "TransactionTypeCode"
        .ColumnName = "TransactionTypeCode"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Txn Type"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(objTransactionTypeCodePropertyInfo)
      ' The schema is registered only after every column has been added. An exception part way
      ' through therefore never adds a half-built schema for this list.
      Me.Schemas.Add(objSchema)
      _logger.Debug("Exiting InitializeSchema")
    End Sub
    ''' <summary>
    ''' Shared helper that gives property descriptors for binding without a list instance. It
    ''' prefers a public static PropertyDescriptors method on the concrete item type, including an
    ''' inherited one, and otherwise falls back to the standard component-model view of that type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
      ' Starts from the concrete type registered for the OrderReceiptInfoView contract, so the
      ' descriptors reflect the implementation in use rather than the declared item type.
      Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(OrderReceiptInfoView))
      ' FlattenHierarchy is what lets a static method declared on a base class be found. Looking
      ' up by name alone throws AmbiguousMatchException if the type has more than one public
      ' static overload with this name.
      Dim mi As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
      If mi Is Nothing Then
        ' Fallback: TypeDescriptor.GetProperties(t) describes the public properties of the
        ' concrete item type as the component model sees them.
        Return ComponentModel.TypeDescriptor.GetProperties(t)
      Else
        ' Invoked with no target because the method is static, and with no arguments, so the
        ' method must take no parameters or Invoke throws TargetParameterCountException.
        ' DirectCast then requires the returned object to be a PropertyDescriptorCollection.
        Return DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
      End If
    End Function
#End Region 'Overridable
  End Class 'OrderReceiptInfoViewList
End Namespace
