' Typed collection of order distribution summary rows read from the
' ORD_ORDER_DISTRIBUTION_SUMMARY_VW database view, built on the core BusinessObjectCollection.
' InitializeClass records the list and item types, and InitializeSchema reads _List when it names
' the schema, so the types must be set before the schema is built. The schema marks OrderNumber,
' CompanyNumber and Account as key positions 1 to 3, and Fill(OrderNumber, CompanyNumber, Account)
' filters on exactly those three before loading. Find and FindAll search the collection returned
' by Expand() rather than this instance directly, and the typed Item, Add and Remove members cast
' to and from the base BusinessObject.
Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Data
Imports System.Collections.Generic
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports System.Linq


Namespace OrderInfo

''' <summary>
''' <p>
''' The Order Distribution Summary View displays one record per order/company/account/distribution charge.
'''  This view looks at all the order’s detail lines and summarizes by a given account number / distribution code. 
''' It then prorates the order header information against each of the accounts that need to get billed for that order. 
''' </p>
''' </summary>
<Serializable(), DescriptionAttribute("OrderDistributionSummaryViewList"), Bindable(True), ListBindable(True)> Public Class OrderDistributionSummaryViewList
    Inherits Milerel.API.Core.BusinessObjectCollection

    ''' <summary>
    ''' One shared logger for the class; the collection methods pass BusinessContext with each
    ''' message, but InitializeClass and InitializeSchema do not.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

	''' <summary>
	''' With no explicit MyBase.New call, Visual Basic calls the base class's parameterless
	''' constructor.
	''' </summary>
	Public Sub New()
    End Sub

    Public Sub New(ByVal UserId As String _
                   , ByVal OrgId As String _
                   , ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor for the Serializable attribute; it hands the SerializationInfo
    ''' straight to the base class.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region

#Region "Factory Methods"

    ''' <summary>
    ''' Sets a default name only when none is set yet, so a name already assigned is kept.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        If Me.Name.Length = 0 Then Me.Name = "OrderDistributionSummaryViewList"
        Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.OrderInfo
       
        ' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
        ' App.GetAPITypeForInterface resolves them to, which may differ from the declared types.
        _List = GetType(OrderDistributionSummaryViewList)
		_ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(OrderDistributionSummaryView)
		_ItemType = App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub

#End Region

#Region "Collection Properties"

    ''' <summary>
    ''' Shadows the base indexer and returns Nothing instead of throwing for an out-of-range index,
    ''' e.g. with Count = 3, an index of 3 or -1 gives Nothing.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderDistributionSummaryView
        Get
            If (nIndex >= 0 And nIndex < Me.Count) Then
                Return DirectCast(MyBase.Item(nIndex), OrderDistributionSummaryView)
            Else
                Return Nothing
            End If
        End Get
    End Property

#End Region
	
#Region "Collection Methods"

    ''' <summary>
    ''' Logs, rejects a null predicate, then casts each element of Expand() to the item type and
    ''' returns the first match, or Nothing when none matches or the collection is empty.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of OrderDistributionSummaryView)) As OrderDistributionSummaryView
        _logger.Debug(BusinessContext,"Executing Find(Match As Predicate(Of OrderDistributionSummaryView))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Dim filteredList As OrderDistributionSummaryViewList = Me.Expand()
        Return filteredList.Select(Function(obj) DirectCast(obj, OrderDistributionSummaryView)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Same search as Find, but collects every match into a new List, which is empty rather than
    ''' Nothing when nothing matches.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of OrderDistributionSummaryView)) As List(Of OrderDistributionSummaryView)
        _logger.Debug(BusinessContext,"Executing FindAll(Match As Predicate(Of OrderDistributionSummaryView))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Dim filteredList As OrderDistributionSummaryViewList = Me.Expand()
        Return filteredList.Select(Function(obj) DirectCast(obj, OrderDistributionSummaryView)).Where(Function(obj) Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' Each Expand overload forwards to the base Expand with the same arguments and DirectCasts the
    ''' result back to this list type.
    ''' </summary>
    Public Overloads Function Expand() As OrderDistributionSummaryViewList
        _logger.Debug(BusinessContext,"Executing Expand()")
        Return DirectCast(MyBase.Expand(), OrderDistributionSummaryViewList)
    End Function

    Public Overloads Function Expand(ByVal newFilter As Filter) As OrderDistributionSummaryViewList
        _logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), OrderDistributionSummaryViewList)
    End Function

    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderDistributionSummaryViewList
        _logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), OrderDistributionSummaryViewList)
    End Function

    ''' <summary>
    ''' Loads rows for one order, company and account, using the three columns the schema marks as
    ''' key positions 1 to 3.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrderNumber As String _
                              , ByVal CompanyNumber As String _
                              , ByVal Account As String)
		_logger.Debug(BusinessContext,"Executing Fill(ByVal OrderNumber As String,ByVal CompanyNumber As String,ByVal Account As String)")
        ' Clearing the filter first stops criteria from an earlier Fill being combined with the
        ' new ones.
        Me.Filter.Reset()
	
        Me.Filter.Add("OrderNumber", OrderNumber)

        Me.Filter.Add("CompanyNumber", CompanyNumber)

        Me.Filter.Add("Account", Account)

        ' Calls the parameterless Fill to load the collection using the filter just built.
        Fill()
    End Sub

#End Region

#Region "Collection Add/Remove Methods"

    ''' <summary>
    ''' Adds through the BusinessObject overload and reports Count - 1 as the new index, e.g. with 4
    ''' items before and one appended, it returns 4.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As OrderDistributionSummaryView) As Integer
        _logger.Debug(BusinessContext,"Execuint Add(ByVal Item As OrderInfo.OrderDistributionSummaryView)")
        Me.Add(CType(Item, BusinessObject))
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' The base Add creates the new element, and the result is cast to the item type for the
    ''' caller.
    ''' </summary>
    Public Overridable Overloads Function Add() As OrderDistributionSummaryView
        _logger.Debug(BusinessContext,"Executing Add()")
        Return DirectCast(MyBase.Add(), OrderDistributionSummaryView)
    End Function

    Public Overridable Overloads Sub Remove(ByVal Item As OrderDistributionSummaryView)
        _logger.Debug(BusinessContext,"Executing Remove(ByVal Item As OrderInfo.OrderDistributionSummaryView)")
        MyBase.Remove(CType(Item, BusinessObject))
    End Sub

#End Region	

#Region "Schema"

    ''' <summary>
    ''' Builds one Schema describing the view: the name is strFullName or else _List.FullName, and
    ''' the caption is strItemCaption or else a fixed text, then five column properties are added
    ''' before the schema is registered.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

		Dim objSchema As Schema = New Schema
        If Not String.IsNullOrEmpty(strFullName) Then
			objSchema.Name = strFullName
        Else
            objSchema.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
           objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Order Distribution Summary View"
        End If
		objSchema.TableName = "ORD_ORDER_DISTRIBUTION_SUMMARY_VW"
        objSchema.UsePrimarySearchGroup = True
		' Marks the database object as a view rather than a table.
		objSchema.DatabaseObjectType = Global.Milerel.API.Core.DatabaseObjectTypeEnum.View

		' Account is key position 3, a non-Unicode string of at most 32 characters.
		Dim prop As StringValuePropertyInfo = New StringValuePropertyInfo()
		
		With prop
            .Name = "Account"
            .ColumnName = "account"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Account"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
			.TypeRef = "ACCOUNT_NO"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 32
		End With
		CType(objSchema, PropertyInfoList).Add(prop)
		
		' Amount is not part of the key; it defaults to 0 and is bounded by plus or minus
		' 9999999999999.99, which gives 13 integer digits and 2 decimals.
		Dim propAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		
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
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
			.MinValue = -9999999999999.99D
			.MaxValue = 9999999999999.99D
		End With
		CType(objSchema, PropertyInfoList).Add(propAmount)
		
		' CompanyNumber is key position 2, at most 5 characters.
		Dim propCompanyNumber As StringValuePropertyInfo = New StringValuePropertyInfo()
		
		With propCompanyNumber
            .Name = "CompanyNumber"
            .ColumnName = "company_number"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Company Number"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
			.TypeRef = "COMPANY_NUMBER"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 5
		End With
		CType(objSchema, PropertyInfoList).Add(propCompanyNumber)
		
		' Description is a required non-key string of at most 50 characters.
		Dim propDescription As StringValuePropertyInfo = New StringValuePropertyInfo()
		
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
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 50
		End With
		CType(objSchema, PropertyInfoList).Add(propDescription)
		
		' OrderNumber is key position 1, at most 10 characters, mapped to the order_no column.
		Dim propOrderNumber As StringValuePropertyInfo = New StringValuePropertyInfo()
		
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
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 10
		End With
		CType(objSchema, PropertyInfoList).Add(propOrderNumber)
		
		Me.Schemas.Add(objSchema)
		_logger.Debug("Exiting InitializeSchema")
    End Sub

	
    ''' <summary>
    ''' Resolves the API type for the item interface and looks for a public static
    ''' PropertyDescriptors method on it, including inherited ones because of FlattenHierarchy; if
    ''' one exists it is invoked with no instance and no arguments, otherwise the standard
    ''' TypeDescriptor properties of that type are returned.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim interfaceType As System.Type = App.GetAPITypeForInterface(GetType(OrderDistributionSummaryView))
		'override get property descriptors.
		Dim mi As System.Reflection.MethodInfo
		mi = interfaceType.GetMethod("PropertyDescriptors", Global.System.Reflection.BindingFlags.FlattenHierarchy Or Global.System.Reflection.BindingFlags.Public Or Global.System.Reflection.BindingFlags.Static)
		If mi Is Nothing Then
			Return TypeDescriptor.GetProperties(interfaceType)
		Else
			Return CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End If
	End Function
#End Region

End Class 'OrderDistributionSummaryViewList

End Namespace
