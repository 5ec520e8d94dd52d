' Provides a typed, bindable collection of OrderDetailDistributionSummaryView items read from the
' ORD_DETAIL_DISTRIBUTION_SUMMARY_VW database view, built on BusinessObjectCollection.
' InitializeClass records the declared and API list and item types, and InitializeSchema describes
' the view's columns with a four-part key: order number, order line number, company number and
' account. Fill with those four values resets the shared Filter, adds one entry per key column and
' then runs the base Fill. Find and FindAll call Expand before testing items against a predicate,
' and the typed Item, Add, Remove and Expand members cast base results to this collection's types.
Imports System
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports TIMSS.Enumerations
Namespace OrderInfo
    ''' <summary>
    ''' The Serializable attribute goes with the SerializationInfo constructor below, which hands
    ''' the stored state straight to the base class to rebuild the instance.
    ''' </summary>
    <Serializable()> 
    <Description("OrderDetailDistributionSummaryViewList")> 
    <Bindable(True)> 
    <ListBindable(True)> 
    Public Class OrderDetailDistributionSummaryViewList
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' This is one shared logger for the class; the members write entry or execution traces to
        ''' it, passing BusinessContext where they have one.
        ''' </summary>
        Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
        Public Sub New()
            MyBase.new()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' If Name is already non-empty when InitializeClass runs, it is kept and is not replaced
        ''' by the class name.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.new(info, context)
        End Sub
#End Region

        ''' <summary>
        ''' InitializeSchema falls back to _list.FullName for the schema name, so it relies on _list
        ''' having been set here first.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            If Name.Length = 0 Then Name = "OrderDetailDistributionSummaryViewList"

            MilerelNamespace = NamespaceEnum.OrderInfo

            ' Initialize the Class property (see BusinessObjectCollection.vb).
            ' This sets up the generic object references with the items
            ' corresponding to this list
            _list = GetType(OrderDetailDistributionSummaryViewList)
            ' _list and _item keep the declared types, while _listType and _itemType hold whatever
            ' App.GetAPITypeForInterface returns for each of them.
            _listType = App.GetAPITypeForInterface(_list)
            _item = GetType(OrderDetailDistributionSummaryView)
            _itemType = App.GetAPITypeForInterface(_item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' An out-of-range index returns Nothing instead of throwing. For example, with Count = 3,
        ''' index 3 or -1 gives Nothing, and index 2 returns the third item cast to the view type.
        ''' Shadows hides the base indexer only for callers typed as this class.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetailDistributionSummaryView
            Get
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), OrderDetailDistributionSummaryView)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' A Nothing predicate is rejected before any expansion happens, so a bad call never
        ''' triggers a load.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of OrderDetailDistributionSummaryView)) As OrderDetailDistributionSummaryView
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailDistributionSummaryView))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            'Expand the list if necessary.
            Dim self As OrderDetailDistributionSummaryViewList = Expand()

            ' FirstOrDefault stops at the first item, in list order, for which Match returns True,
            ' and it yields Nothing when no item matches.
            Return (From obj As OrderDetailDistributionSummaryView In self Where Match(obj)).FirstOrDefault()
        End Function

        Public Function FindAll(ByVal Match As Predicate(Of OrderDetailDistributionSummaryView)) As List(Of OrderDetailDistributionSummaryView)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailDistributionSummaryView))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            'Expand the list if necessary.
            Dim self As OrderDetailDistributionSummaryViewList = Expand()

            ' This always returns a new List, which is empty rather than Nothing when nothing
            ' matches.
            Return (From obj As OrderDetailDistributionSummaryView In self Where Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Each Expand overload logs the call and then casts the base result with CType, which
        ''' throws InvalidCastException if the base returns an object of another type.
        ''' </summary>
        Public Shadows Function Expand() As OrderDetailDistributionSummaryViewList
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), OrderDetailDistributionSummaryViewList)
        End Function
        Public Shadows Function Expand(ByVal newFilter As Filter) As OrderDetailDistributionSummaryViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), OrderDetailDistributionSummaryViewList)
        End Function
        ''' <summary>
        ''' The append flag is passed through unchanged; how it combines with the existing contents
        ''' is decided by the base Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderDetailDistributionSummaryViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), OrderDetailDistributionSummaryViewList)
        End Function

        ''' <summary>
        ''' Parameters arrive in key order, matching KeyPositions 1 to 4 in InitializeSchema.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Decimal, ByVal CompanyNumber As String, ByVal Account As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal,ByVal CompanyNumber As String,ByVal Account As String)")

            ' Fill by Primary Search Group
            Filter.Reset()
            ' Filter.Reset runs first so that criteria from an earlier Fill call do not build up
            ' across calls.
            Filter.Add("OrderNumber", OrderNumber)
            ' The decimal line number is turned into text for the filter; for example, 3D becomes
            ' "3".
            Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
            Filter.Add("CompanyNumber", CompanyNumber)
            Filter.Add("Account", Account)

            ' The parameterless Fill runs with the four-entry filter built above.
            Fill()
        End Sub

        ''' <summary>
        ''' The index returned is MyBase.Count - 1 after the add. For example, adding to a list of
        ''' two items makes Count 3 and returns 2.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As OrderDetailDistributionSummaryView) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailDistributionSummaryView)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' The base Add creates the new item, and its result is cast to the view type.
        ''' </summary>
        Public Overridable Shadows Function Add() As OrderDetailDistributionSummaryView
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), OrderDetailDistributionSummaryView)
        End Function

        Public Overridable Shadows Sub Remove(ByVal Item As OrderDetailDistributionSummaryView)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailDistributionSummaryView)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Empty or Nothing arguments fall back to the list type's full name and the fixed caption.
        ''' UsePrimarySearchGroup marks the keyed columns as the group that Fill filters on.
        ''' </summary>
        Protected Overloads Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim newSchema As Schema = CType(New Milerel.API.Core.Schema, Milerel.API.Core.Schema)

            If Not String.IsNullOrEmpty(strFullName) Then
                newSchema.Name = strFullName
            Else
                newSchema.Name = _list.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                newSchema.ItemCaption = strItemCaption
            Else
                newSchema.ItemCaption = "Order Detail Distribution Summary View"
            End If
            newSchema.TableName = "ORD_DETAIL_DISTRIBUTION_SUMMARY_VW"
            newSchema.UsePrimarySearchGroup = True
            newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View

            ' Account is the fourth key column. It is required, non-Unicode and at most 32
            ' characters.
            Dim propAccount As New StringValuePropertyInfo
            With propAccount
                .Name = "Account"
                .ColumnName = "account"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Account"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 32
            End With
            newSchema.Add(propAccount)
            ' Amount has no KeyPosition, so it is not part of the key. It defaults to 0 and is
            ' limited to plus or minus 9999999999999.99, which allows 13 integer digits and 2
            ' decimals.
            Dim propAmount As New DecimalValuePropertyInfo
            With propAmount
                .Name = "Amount"
                .ColumnName = "amount"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Amount"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D
            End With
            newSchema.Add(propAmount)
            ' CompanyNumber is the third key column and holds at most 5 non-Unicode characters.
            Dim propCompanyNumber As New StringValuePropertyInfo
            With propCompanyNumber
                .Name = "CompanyNumber"
                .ColumnName = "company_number"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Company Number"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMPANY_NUMBER"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 5
            End With
            newSchema.Add(propCompanyNumber)
            ' Description is required but is not a key column, and it is capped at 50 characters.
            Dim propDescription As New StringValuePropertyInfo
            With propDescription
                .Name = "Description"
                .ColumnName = "description"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
            End With
            newSchema.Add(propDescription)
            ' OrderLineNumber is the second key column, stored as a Decimal within -999 to 999,
            ' which matches the Decimal parameter of Fill.
            Dim propOrderLineNumber As New DecimalValuePropertyInfo
            With propOrderLineNumber
                .Name = "OrderLineNumber"
                .ColumnName = "order_line_no"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Line Number"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999
                .MaxValue = 999
            End With
            newSchema.Add(propOrderLineNumber)
            ' OrderNumber is the first key column and holds at most 10 characters.
            Dim propOrderNumber As New StringValuePropertyInfo
            With propOrderNumber
                .Name = "OrderNumber"
                .ColumnName = "order_no"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
            End With
            newSchema.Add(propOrderNumber)

            ' Each call appends a new schema to Schemas rather than replacing an existing one.
            Schemas.Add(newSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Binding descriptors come from the item's API type: a public static PropertyDescriptors
        ''' method is preferred, and inherited static ones count because of FlattenHierarchy.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim oType As Type = App.GetAPITypeForInterface(GetType(OrderDetailDistributionSummaryView))
            Dim method As MethodInfo = oType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            ' If no such method exists, TypeDescriptor.GetProperties reflects over the API type's
            ' own properties instead.
            If method Is Nothing Then
                Return TypeDescriptor.GetProperties(oType)
            End If
            ' The method is static, so it is invoked with no target and no arguments, and its
            ' result is cast to the collection type.
            Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End Function
    End Class
End Namespace
