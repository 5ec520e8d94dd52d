' Typed collection of order-detail award nomination view rows, built on the shared business-object
' collection base. InitializeClass records the list and item types, and InitializeSchema describes
' the four view columns, with OrderNumber and OrderLineNumber as the two-part key.
' Fill(OrderNumber, OrderLineNumber) replaces the filter with those two keys and loads through the
' base Fill. Find and FindAll expand the list before testing their predicate. The remaining
' members cast base results to the item or list type.
Option Explicit On
Option Strict On

Imports System.Collections.ObjectModel
Imports System.Xml.Serialization
Imports Milerel.Logging

Namespace OrderInfo

    <Serializable(), _
    System.ComponentModel.Description("OrderDetailAwardNominationViewList"), _
    System.ComponentModel.Bindable(True), _
    System.ComponentModel.ListBindable(True)> _
  Public Class OrderDetailAwardNominationViewList
    Inherits API.Core.BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by every instance of the list.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"
    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
      MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(ByVal Name As String, ByVal ParentObject As API.Core.BusinessObject)
      MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Passes serialization data to the base so the list can be rebuilt when it is deserialized.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    MyBase.New(info, context)
    End Sub
#End Region ' Constructors

#Region "Methods"
    Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")

      ' Set the item's name...this is used as a replacement for the class name and should not have spaces or special characters
      If Me.Name.Length = 0 Then Me.Name = "OrderDetailAwardNominationViewList"

      ' Ensure that the current namespace is set.  This is used as a default if no namespace is set on the session
      Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo

      ' Capture the type and item type for local use
      _List = GetType(OrderDetailAwardNominationViewList)
      ' The list and item types go through App.GetAPITypeForInterface, so the stored API types are
      ' whatever App maps them to, not necessarily these classes.
      _ListType = App.GetAPITypeForInterface(_List)
      _Item = GetType(OrderDetailAwardNominationView)
      _ItemType = App.GetAPITypeForInterface(_Item)

      _logger.Debug("Exiting InitializeClass()")
    End Sub

    ' Allows you to access a member of this collection by index
    Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetailAwardNominationView
      Get 
        ' An out-of-range index returns Nothing instead of throwing; with Count = 3, indexes 0 to
        ' 2 return items and 3 or -1 return Nothing.
        If nIndex >= 0 And nIndex < Count Then
          Item = CType(MyBase.Item(nIndex), OrderDetailAwardNominationView)
          Return Item
        End If 
         Return Nothing
      End Get
    End Property

    ' Allows you to search the collection for a specific member
    Public Shadows Function Find(ByVal Match As Predicate(Of OrderDetailAwardNominationView)) As OrderDetailAwardNominationView
      _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailAwardNominationView))")
      ' A null predicate is rejected before Expand runs, so a bad call does not trigger a load.
      If Match is Nothing Then Throw new ArgumentNullException("Match")
      ' Expanding first makes the predicate see filled-in items; the result is the first match in
      ' list order, or Nothing when none match.
      Dim retVal As OrderDetailAwardNominationViewList = Expand()
      return retVal.Select(function(obj) CType(obj, OrderDetailAwardNominationView)).Where(function(obj) match(obj)).FirstOrDefault()
    End Function

    ' Locates a set of items that meet the desired criteria
    Public Shadows Function FindAll(ByVal Match As Predicate(Of OrderDetailAwardNominationView)) As List(Of OrderDetailAwardNominationView)
      _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailAwardNominationView))")
      If Match is Nothing Then Throw new ArgumentNullException("Match")
      Dim retVal As OrderDetailAwardNominationViewList = Expand()
      ' Returns a new List holding the matching items, empty when nothing matches, so adding to or
      ' removing from it leaves this collection unchanged.
      return retVal.Select(function(obj) CType(obj, OrderDetailAwardNominationView)).Where(function(obj) match(obj)).ToList()
    End Function

    ' Ensures that all items in the list are filled in
    Public Shadows Function Expand() As OrderDetailAwardNominationViewList
      _logger.Debug(BusinessContext, "Executing Expand()")
      ' The cast assumes the base Expand returns an instance of this list type; anything else
      ' raises InvalidCastException.
      Return CType(MyBase.Expand, OrderDetailAwardNominationViewList)
    End Function

    ' Ensures that all items in the list are filled in
    Public Shadows Function Expand(ByVal newFilter As API.Core.Filter) As OrderDetailAwardNominationViewList
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
      Return CType(MyBase.Expand(newFilter), OrderDetailAwardNominationViewList)
    End Function

    ' Ensures that all items in the list are filled in
    Public Shadows Function Expand(ByVal newFilter As API.Core.Filter, ByVal append As Boolean) As OrderDetailAwardNominationViewList
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      ' The append flag is passed through unchanged to the base, which decides whether the
      ' filtered results add to or replace the current items.
      Return CType(MyBase.Expand(newFilter, append), OrderDetailAwardNominationViewList)
    End Function

    ' Configures the filter and fills the list
    Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Decimal) 
      _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal)")
      ' Clearing the filter first stops criteria from an earlier Fill or Expand from combining
      ' with the new keys.
      Me.Filter.Reset()
      Me.Filter.Add("OrderNumber", OrderNumber)
      ' The decimal key is turned into text with CStr, which uses the current culture; for
      ' example, 3D becomes "3".
      Me.Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
      ' Loads using only the two key filters set above.
      Me.Fill()
    End Sub


    ' Adds a new member to this collection
    Public Overridable Shadows Function Add(ByVal Item As OrderDetailAwardNominationView) As Integer
      _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailAwardNominationView)")
        MyBase.Add(CType(Item, API.Core.BusinessObject))
      ' The returned index is Count - 1, which assumes the base Add appends at the end; adding to
      ' a two-item list returns 2.
      return Me.Count - 1
    End Function
    
    ' Adds a new member to this collection
    Public Overridable  Shadows Function Add() As OrderDetailAwardNominationView
      _logger.Debug(BusinessContext, "Executing Add()")
      ' The base creates and adds the new item; the cast assumes that item is of the view type.
      Return CType(MyBase.Add(), OrderDetailAwardNominationView)
    End Function
    
    ' Removes a member from this collection
    Public Overridable Shadows Sub Remove(ByVal Item As OrderDetailAwardNominationView)
      _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailAwardNominationView)")
        MyBase.Remove(CType(Item, API.Core.BusinessObject))
    End Sub

    ' Initializes the schema table.
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")

      Dim objSchema As API.Core.Schema = New API.Core.Schema
      ' Without a supplied name, the full name of the type captured in InitializeClass is used.
      If Not String.IsNullOrEmpty(strFullName) Then objSchema.Name = strFullName Else objSchema.Name = _List.FullName
      If Not String.IsNullOrEmpty(strItemCaption) Then objSchema.ItemCaption = strItemCaption Else objSchema.ItemCaption = "Order Detail Award Nomination View"
      objSchema.TableName = "ORDER_DETAIL_AWARD_NOMINATION_VW"
      ' The schema is marked as mapping to a database view, not a table.
      objSchema.UsePrimarySearchGroup = True
      objSchema.DatabaseObjectType = API.Core.DatabaseObjectTypeEnum.View
      '' Property: AwardNomineeNominationId
      Dim _objAwardNomineeNominationId As API.Core.LongValuePropertyInfo = New API.Core.LongValuePropertyInfo

      ' The nomination id is required and limited to 0 through 99999999, but it has no key
      ' position, so it is not part of the row key.
      With _objAwardNomineeNominationId
        .Name = "AwardNomineeNominationId"
        .ColumnName = "AWARD_NOMINEE_NOMINATION_ID"
        .Type = GetType(Long)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
        .Caption = "Award Nominee Nomination Id"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        With _objAwardNomineeNominationId
          .MinValue = CType(0, Long)
          .MaxValue = CType(99999999, Long)
        End With
      End With
      objSchema.Add(_objAwardNomineeNominationId)
      '' Property: NomineeLastFirstName
      Dim _objNomineeLastFirstName As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo

      ' The nominee name is the only column here not marked required; it allows 0 to 80
      ' non-Unicode characters.
      With _objNomineeLastFirstName
        .Name = "NomineeLastFirstName"
        .ColumnName = "NOMINEE_LAST_FIRST_NAME"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
        .Caption = "Nominee Last First Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        With _objNomineeLastFirstName
          .MinLength = 0
          .MaxLength = 80
        End With
      End With
      objSchema.Add(_objNomineeLastFirstName)
      '' Property: OrderLineNumber
      Dim _objOrderLineNumber As API.Core.DecimalValuePropertyInfo = New API.Core.DecimalValuePropertyInfo

      ' Key position 2 makes the line number the second part of the key after OrderNumber,
      ' matching the second filter that Fill sets; its range is 0 through 999.
      With _objOrderLineNumber
        .Name = "OrderLineNumber"
        .ColumnName = "ORDER_LINE_NO"
        .Type = GetType(Decimal)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
        .Caption = "Order Line Number"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 2
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "numeric"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        With _objOrderLineNumber
          .MinValue = CType(0, Decimal)
          .MaxValue = CType(999, Decimal)
        End With
      End With
      objSchema.Add(_objOrderLineNumber)
      '' Property: OrderNumber
      Dim _objOrderNumber As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo

      ' Key position 1 makes the order number the first key part; it is limited to 10 non-Unicode
      ' characters, and Fill passes it to the filter without checking.
      With _objOrderNumber
        .Name = "OrderNumber"
        .ColumnName = "ORDER_NO"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
        .Caption = "Order Number"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 1
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORDER_NO"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        With _objOrderNumber
          .MinLength = 0
          .MaxLength = 10
        End With
      End With
      objSchema.Add(_objOrderNumber)

      'Add the generated schema to the base object API schema collection
      Schemas.Add(objSchema)
      _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Resolves the item's API type and, when it exposes a public static PropertyDescriptors method
    ''' (inherited ones included through FlattenHierarchy), uses that method's result; otherwise
    ''' falls back to the descriptors TypeDescriptor reports for the type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
    dim _type as Type = App.GetAPITypeForInterface(GetType(OrderDetailAwardNominationView))
    dim methodInfo = _type.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static or Reflection.BindingFlags.Public or Reflection.BindingFlags.FlattenHierarchy)
    if methodInfo Is Nothing then
        return System.ComponentModel.TypeDescriptor.GetProperties(_type)
    end if

    ' Invoked with no target and no arguments because the method is static; this assumes it takes
    ' no parameters and returns a PropertyDescriptorCollection.
    return CType(methodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
    End Function

#End Region ' Methods
  End Class 
End Namespace
