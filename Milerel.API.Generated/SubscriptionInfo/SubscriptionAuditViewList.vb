' Defines a strongly typed list of SubscriptionAuditView items on top of BusinessObjectCollection,
' together with the schema that maps those items onto the database view SUB_AUDIT_VW.
' InitializeClass records the declared list and item types and resolves their concrete API types
' through [Global].App. InitializeSchema then builds one Schema whose property entries tie each
' item property to a view column, with its type, caption, length or value range and required flag.
' InitializeSchema needs _List from InitializeClass whenever no full name is passed. The typed
' members (indexer, Find, FindAll, Expand, Fill, Add, Remove) delegate to the base collection and
' cast what comes back, and the shared PropertyDescriptors function supplies binding metadata for
' the item type without an instance.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Base
Imports Milerel
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports TIMSS.Shared
Imports Milerel.API.Generated.SubscriptionInfo

Namespace SubscriptionInfo

      ''' <summary>
      ''' Serializable lets the list be serialized along with its base state, while Bindable and
      ''' ListBindable mark it as a data source for component-model binding; the Description text is
      ''' the name shown for it in designers.
      ''' </summary>
      <Serializable()> _
      <Bindable(True), _
      ListBindable(True), _
      Description("SubscriptionAuditViewList")> _
      Public Class SubscriptionAuditViewList : Inherits BusinessObjectCollection
         ''' <summary>
         ''' Shared, so a single logger serves every list of this type; most members below write a
         ''' Debug entry through it when they run.
         ''' </summary>
         Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors "
         'Default constructor
         Public Sub New()
            ' All setup is left to the base constructor; no user, organization or parent object is
            ' attached by this overload.
            MyBase.New
        End Sub
            
        'Contructor at the User level
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            ' The user, organization and organization-unit identifiers are handed to the base
            ' unchanged; this class does not validate them.
            MyBase.new(UserId, OrgId, OrgUnitId)
        End Sub
        
        'Contructor at the Namespace Level
        Public Sub New(Name As String, ByVal ParentObject As BusinessObject)
            ' Name and ParentObject go straight to the base; a non-empty Name given here survives
            ' InitializeClass, which only fills in a default when Name is empty.
            MyBase.new(Name, ParentObject)
        End Sub

        'Contructor with serialization parameters
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Serialization data is passed untouched to the base, which rebuilds the collection's
            ' state; this class adds no instance fields of its own to serialize, since its only
            ' field is shared.
            MyBase.new(info, context)
        End Sub

        ''' <summary>
        ''' Override hook that sets the list's name, namespace and types. It must run before
        ''' InitializeSchema whenever that method gets no full name, because the schema then takes
        ''' its name from _List.FullName.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name already set, for example through the namespace-level constructor, is kept;
            ' only an empty name gets the class name as default. Name must not be Nothing here,
            ' since Length is read directly.
            If Me.Name.Length = 0 Then
                Me.Name = "SubscriptionAuditViewList"
            End If

            ' Tags the list with the SubscriptionInfo value of NamespaceEnum.
            Me.MilerelNamespace = NamespaceEnum.SubscriptionInfo

            'Initialize List class type and Item type
            Me._List = GetType(SubscriptionAuditViewList)
            ' _List and _Item keep the declared types, while _ListType and _ItemType receive
            ' whatever types [Global].App resolves for them, which need not be the declared ones;
            ' PropertyDescriptors resolves the item type the same way.
            Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
            Me._Item = GetType(SubscriptionAuditView)
            Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
	#End Region

		
#Region " List-Level 'Get' Members "

''' <summary>
''' Out-of-range indexes return Nothing instead of throwing: with Count = 3, indexes 0 to 2 return
''' items while -1 or 3 return Nothing. Default makes list(i) reach this typed version, and the
''' DirectCast throws InvalidCastException if a stored element is not a SubscriptionAuditView.
''' </summary>
Default Public ReadOnly Property Item(ByVal nIndex As Integer) As SubscriptionAuditView
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                Return DirectCast(MyBase.Item(nIndex),SubscriptionAuditView) 
            Else
                Return Nothing
            End If
        End Get
    End Property
    
   ''' <summary>
   ''' Returns the first item for which Match yields True, or Nothing when nothing matches or there
   ''' are no items. The search runs over the list returned by Expand, not over the items currently
   ''' held in Me.
   ''' </summary>
   Public Function Find(ByVal Match As Predicate(Of SubscriptionAuditView)) As SubscriptionAuditView
		  _logger.Debug(Me.BusinessContext,"Executing Find(Match As Predicate(Of SubscriptionAuditView))")
		  ' The argument check comes before Expand, so a missing predicate fails fast without
		  ' doing the expansion work.
		  If Match Is Nothing Then Throw New ArgumentNullException("Match")
		  Dim oList As SubscriptionAuditViewList = Expand() 
		  ' Select casts each BusinessObject with DirectCast (an element of another type raises
		  ' InvalidCastException), Where applies the predicate, and FirstOrDefault stops at the
		  ' first hit; Match(obj)=True counts only True as a match.
		  Return oList.Select(Of SubscriptionAuditView)(Function(obj AS BusinessObject) DirectCast(obj,SubscriptionAuditView)).Where(Function(obj) (Match(obj)=True)).FirstOrDefault()
   End Function

   ''' <summary>
   ''' Same search as Find, but collects every match into a new List in the order the expanded list
   ''' yields them; when nothing matches the result is an empty List, not Nothing.
   ''' </summary>
   Public Function FindAll(ByVal Match As Predicate(Of SubscriptionAuditView)) as List(Of SubscriptionAuditView)
		  _logger.Debug(Me.BusinessContext,"Executing FindAll(Match As Predicate(Of SubscriptionAuditView))")
		  If Match Is Nothing Then Throw New ArgumentNullException("Match")
		  Dim oList As SubscriptionAuditViewList = Expand() 
		  Return oList.Select(Of SubscriptionAuditView)(Function(obj AS BusinessObject) DirectCast(obj,SubscriptionAuditView)).Where(Function(obj) (Match(obj)=True)).ToList()
   End Function

''' <summary>
''' Shadows hides the base Expand so callers get a typed list; a call made through a
''' BusinessObjectCollection reference still reaches the base version and gets the untyped result.
''' DirectCast passes Nothing through and throws InvalidCastException if the base returns a
''' collection of another type.
''' </summary>
Public Shadows Function Expand() As SubscriptionAuditViewList
        _logger.Debug(Me.BusinessContext,"Executing Expand()")
        Return DirectCast(MyBase.Expand, SubscriptionAuditViewList)
    End Function

    ''' <summary>
    ''' Filtered variant: newFilter is forwarded to the base as is, and the result is cast exactly
    ''' like the parameterless Expand.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As SubscriptionAuditViewList
        _logger.Debug(Me.BusinessContext,"Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), SubscriptionAuditViewList)
    End Function


    ''' <summary>
    ''' The append flag is forwarded untouched, so how appended results combine with existing ones
    ''' is decided entirely by the base.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As SubscriptionAuditViewList
        _logger.Debug(Me.BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), SubscriptionAuditViewList)
    End Function


	''' <summary>
	''' Resets Filter before the base fill, so criteria a caller placed on Filter beforehand are
	''' discarded by this call rather than applied to it.
	''' </summary>
	Public Overridable Overloads Sub Fill()
    	_logger.Debug(Me.BusinessContext,"Executing Fill()")
        Me.Filter.Reset()
        MyBase.Fill()
    End Sub

    ''' <summary>
    ''' Returns Count - 1 after the base add, which is the new item's index only when the base
    ''' appends at the end: a list holding 4 items returns 4.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As SubscriptionAuditView) As Integer
    		_logger.Debug(Me.BusinessContext,"Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionAuditView)")
        MyBase.Add(Item)
        Return (Me.Count - 1)
    End Function
    
    ''' <summary>
    ''' Lets the base create and add a new item, then casts it; an InvalidCastException here means
    ''' the base created an item of some other type.
    ''' </summary>
    Public Overridable Overloads Function Add() As SubscriptionAuditView
    		_logger.Debug(Me.BusinessContext,"Executing Add()")
        Return DirectCast(MyBase.Add(), SubscriptionAuditView)
    End Function

    ''' <summary>
    ''' Removal is delegated to the base; the typed parameter only keeps other kinds of objects out
    ''' of this overload.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As SubscriptionAuditView)
    		_logger.Debug(Me.BusinessContext,"Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionAuditView)")
        MyBase.Remove(Item)
    End Sub

#End Region

#Region " Schema "
    ''' <summary>
    ''' Builds the Schema describing how SubscriptionAuditView properties map to view columns and
    ''' registers it in Schemas at the end. Each optional argument falls back to a default when it
    ''' is Nothing or empty.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
    	_logger.Debug("Entering InitializeSchema")
			Dim oSchema As Schema = New Schema

			If Not String.IsNullOrEmpty(strFullName) Then
				oSchema.Name = strFullName
			Else
				' Falls back to the full name of the declared list type, so _List must already be
				' set by InitializeClass or this line throws NullReferenceException.
				oSchema.Name = _List.FullName
			End If

			If Not String.IsNullOrEmpty(strItemCaption) Then
				oSchema.ItemCaption = strItemCaption
			Else
				oSchema.ItemCaption = "Subscription Audit View"
			End If

			' Points the schema at SUB_AUDIT_VW and marks it as a database view rather than a
			' table.
			oSchema.TableName = "SUB_AUDIT_VW"
			oSchema.UsePrimarySearchGroup = True
			oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View

			' String entries share one pattern: Name is the item property, ColumnName the view
			' column, TypeRef the database type name, and MinLength and MaxLength bound the text;
			' the four address lines allow 0 to 80 characters.
			Dim oADDRESS_1 As New StringValuePropertyInfo
        With oADDRESS_1
            .Name = "Address1"
            .ColumnName = "ADDRESS_1"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Address 1"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ADDRESS_LINE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 80
        End With
        oSchema.Add(oADDRESS_1)

        Dim oADDRESS_2 As New StringValuePropertyInfo
        With oADDRESS_2
            .Name = "Address2"
            .ColumnName = "ADDRESS_2"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Address 2"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ADDRESS_LINE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 80
        End With
        oSchema.Add(oADDRESS_2)

        Dim oADDRESS_3 As New StringValuePropertyInfo
        With oADDRESS_3
            .Name = "Address3"
            .ColumnName = "ADDRESS_3"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Address 3"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ADDRESS_LINE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 80
        End With
        oSchema.Add(oADDRESS_3)

        Dim oADDRESS_4 As New StringValuePropertyInfo
        With oADDRESS_4
            .Name = "Address4"
            .ColumnName = "ADDRESS_4"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Address 4"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ADDRESS_LINE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 80
        End With
        oSchema.Add(oADDRESS_4)

        ' Date entries use DateValuePropertyInfo with TypeRef datetime and set no length or value
        ' bounds.
        Dim oAudited_Issue_Date As New DateValuePropertyInfo
        With oAudited_Issue_Date
            .Name = "AuditedIssueDate"
            .ColumnName = "Audited_Issue_Date"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Audited Issue Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oAudited_Issue_Date)

        ' Entries whose TypeRef is plain varchar get MaxLength 8000, while those with named types
        ' such as ADDRESS_LINE, ADDRESS_CITY or STATE_CODE get narrower limits of 80 or 40.
        Dim oAudited_Issue_Number As New StringValuePropertyInfo
        With oAudited_Issue_Number
            .Name = "AuditedIssueNumber"
            .ColumnName = "Audited_Issue_Number"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Audited Issue Number"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oAudited_Issue_Number)

        Dim oCITY As New StringValuePropertyInfo
        With oCITY
            .Name = "City"
            .ColumnName = "City"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "City"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ADDRESS_CITY"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 40
        End With
        oSchema.Add(oCITY)

        ' Copies is typed as String, not a number, so string comparisons on it are textual: "10"
        ' orders before "9".
        Dim oCOPIES As New StringValuePropertyInfo
        With oCOPIES
            .Name = "Copies"
            .ColumnName = "Copies"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Copies"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oCOPIES)

        Dim oCOUNTRY As New StringValuePropertyInfo
        With oCOUNTRY
            .Name = "Country"
            .ColumnName = "Country"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Country"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oCOUNTRY)

        Dim oCustomer_Name As New StringValuePropertyInfo
        With oCustomer_Name
            .Name = "CustomerName"
            .ColumnName = "Customer_Name"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Customer Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oCustomer_Name)

        Dim oCustomer_Type As New StringValuePropertyInfo
        With oCustomer_Type
            .Name = "CustomerType"
            .ColumnName = "Customer_Type"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Customer Type"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oCustomer_Type)

        Dim oJob_Title As New StringValuePropertyInfo
        With oJob_Title
            .Name = "JobTitle"
            .ColumnName = "Job_Title"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Job Title"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oJob_Title)

        ' Required entry; its maximum length is the only one in the schema taken from
        ' configuration rather than written as a literal.
        Dim oMaster_Customer_ID As New StringValuePropertyInfo
        With oMaster_Customer_ID
            .Name = "MasterCustomerId"
            .ColumnName = "Master_Customer_ID"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Master Customer Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' Read from the cached CUS application parameter CUSTOMER_ID_LENGTH with a fresh
            ' BusinessContext each time the schema is built; CInt turns text such as "12" into 12
            ' and throws InvalidCastException when the value is not numeric text.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        oSchema.Add(oMaster_Customer_ID)

        ' NoOfIssues is also text up to 8000 characters, so any arithmetic on it needs an explicit
        ' conversion by the caller.
        Dim oNO_OF_ISSUES As New StringValuePropertyInfo
        With oNO_OF_ISSUES
            .Name = "NoOfIssues"
            .ColumnName = "NO_OF_ISSUES"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "No Of Issues"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oNO_OF_ISSUES)

        Dim oOrder_End_Issue_Date As New DateValuePropertyInfo
        With oOrder_End_Issue_Date
            .Name = "OrderEndIssueDate"
            .ColumnName = "ORDER_END_ISSUE_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Order End Issue Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oOrder_End_Issue_Date)

        Dim oOrder_End_Issue_Number As New StringValuePropertyInfo
        With oOrder_End_Issue_Number
            .Name = "OrderEndIssueNumber"
            .ColumnName = "Order_End_Issue_Number"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Order End Issue Number"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oOrder_End_Issue_Number)

        ' Required decimal bounded by MinValue -999 and MaxValue 999, so a line number of 1000
        ' falls outside the declared range.
        Dim oOrderLineNumber As New DecimalValuePropertyInfo
        With oOrderLineNumber
            .Name = "OrderLineNumber"
            .ColumnName = "Order_Line_No"
            .Type = GetType(System.Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Order Line Number"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        oSchema.Add(oOrderLineNumber)

        ' Required order number, limited to 10 characters by its ORDER_NO type.
        Dim oOrderNumber As New StringValuePropertyInfo
        With oOrderNumber
            .Name = "OrderNumber"
            .ColumnName = "Order_No"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Order Number"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORDER_NO"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 10
        End With
        oSchema.Add(oOrderNumber)

        ' OrderPrice is kept as text up to 8000 characters rather than as a decimal, like
        ' NoOfIssues and Copies.
        Dim oOrderPrice As New StringValuePropertyInfo
        With oOrderPrice
            .Name = "OrderPrice"
            .ColumnName = "Order_Price"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Order Price"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oOrderPrice)

        Dim oOrder_Start_Issue_Date As New DateValuePropertyInfo
        With oOrder_Start_Issue_Date
            .Name = "OrderStartIssueDate"
            .ColumnName = "ORDER_START_ISSUE_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Order Start Issue Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oOrder_Start_Issue_Date)

        Dim oOrder_Start_Issue_Number As New StringValuePropertyInfo
        With oOrder_Start_Issue_Number
            .Name = "OrderStartIssueNumber"
            .ColumnName = "Order_Start_Issue_Number"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Order Start Issue Number"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oOrder_Start_Issue_Number)

        ' Boolean entry backed by a column whose TypeRef is YES_NO; like the date entries it sets
        ' no length or value bounds.
        Dim oPAID_FLAG As New BooleanValuePropertyInfo
        With oPAID_FLAG
            .Name = "PaidFlag"
            .ColumnName = "PAID_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Paid Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oPAID_FLAG)

        Dim oProcess_Date As New DateValuePropertyInfo
        With oProcess_Date
            .Name = "ProcessDate"
            .ColumnName = "Process_Date"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Process Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oProcess_Date)

        Dim oPublication As New StringValuePropertyInfo
        With oPublication
            .Name = "Publication"
            .ColumnName = "Publication"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Publication"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oPublication)

        Dim oQualification_Date As New DateValuePropertyInfo
        With oQualification_Date
            .Name = "QualificationDate"
            .ColumnName = "Qualification_Date"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Qualification Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oQualification_Date)

        Dim oQUALIFICATION_STATUS As New StringValuePropertyInfo
        With oQUALIFICATION_STATUS
            .Name = "QualificationStatus"
            .ColumnName = "QUALIFICATION_STATUS"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Qualification Status"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oQUALIFICATION_STATUS)

        Dim oQUALIFICATION_TYPE As New StringValuePropertyInfo
        With oQUALIFICATION_TYPE
            .Name = "QualificationType"
            .ColumnName = "QUALIFICATION_TYPE"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Qualification Type"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oQUALIFICATION_TYPE)

        Dim oSTATE As New StringValuePropertyInfo
        With oSTATE
            .Name = "State"
            .ColumnName = "State"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "State"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "STATE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 40
        End With
        oSchema.Add(oSTATE)

        ' Subcompsize, Subindustry, Subjobfun, Subqualmeth, Subsiccode and Sunjobtitle reuse their
        ' column names as property names and captions, each as varchar up to 8000.
        Dim oSUBCOMPSIZE As New StringValuePropertyInfo
        With oSUBCOMPSIZE
            .Name = "Subcompsize"
            .ColumnName = "SUBCOMPSIZE"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subcompsize"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oSUBCOMPSIZE)

        ' Required Int32 with the same -999 to 999 bounds as the decimal entries, under the
        ' SUB_SEQUENCE type.
        Dim oSub_Customer_ID As New IntegerValuePropertyInfo
        With oSub_Customer_ID
            .Name = "SubCustomerId"
            .ColumnName = "Sub_Customer_ID"
            .Type = GetType(System.Int32)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub Customer Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        oSchema.Add(oSub_Customer_ID)

        Dim oSUBINDUSTRY As New StringValuePropertyInfo
        With oSUBINDUSTRY
            .Name = "Subindustry"
            .ColumnName = "SUBINDUSTRY"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subindustry"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oSUBINDUSTRY)

        Dim oSUBJOBFUN As New StringValuePropertyInfo
        With oSUBJOBFUN
            .Name = "Subjobfun"
            .ColumnName = "SUBJOBFUN"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subjobfun"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oSUBJOBFUN)

        Dim oSUBQUALMETH As New StringValuePropertyInfo
        With oSUBQUALMETH
            .Name = "Subqualmeth"
            .ColumnName = "SUBQUALMETH"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subqualmeth"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oSUBQUALMETH)

        ' Required decimal sharing the -999 to 999 range used by OrderLineNumber.
        Dim oSUBSCRIPTION_LENGTH As New DecimalValuePropertyInfo
        With oSUBSCRIPTION_LENGTH
            .Name = "SubscriptionLength"
            .ColumnName = "SUBSCRIPTION_LENGTH"
            .Type = GetType(System.Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subscription Length"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        oSchema.Add(oSUBSCRIPTION_LENGTH)

        Dim oSUBSICCODE As New StringValuePropertyInfo
        With oSUBSICCODE
            .Name = "Subsiccode"
            .ColumnName = "SUBSICCODE"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subsiccode"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oSUBSICCODE)

        Dim oSUNJOBTITLE As New StringValuePropertyInfo
        With oSUNJOBTITLE
            .Name = "Sunjobtitle"
            .ColumnName = "SUNJOBTITLE"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sunjobtitle"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oSUNJOBTITLE)

        ' Zip is plain varchar up to 8000, not one of the named address types used for the address
        ' lines, city and state.
        Dim oZip As New StringValuePropertyInfo
        With oZip
            .Name = "Zip"
            .ColumnName = "Zip"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Zip"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oZip)

        ' The only code entry: a CodePropertyInfo with PropertyType Code and lookup settings
        ' instead of length bounds, and it sets no IsNumberGeneratedUpfront.
        Dim oAddress_Analysis_Code As New CodePropertyInfo
        With oAddress_Analysis_Code
            ' The lookup comes from the data cache under the name AppCodeLookup, and the two
            ' CodeParameter entries pass subsystem SUB and type Address_Analysis_Code to it.
            .LookupType = Core.LookupEnums.LookupConfigType.DataCache
            .LookupName = "AppCodeLookup"
            .Name = "AddressAnalysisCode"
            .ColumnName = "Address_Analysis_Code"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Address Analysis Code"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            .Parameters.Add(New CodeParameter("Type", "Address_Analysis_Code", False))
        End With
        oSchema.Add(oAddress_Analysis_Code)

		' The schema is registered only after every entry is added, so an exception from an
		' earlier step, such as the CInt conversion, leaves no schema registered by this call.
		Me.Schemas.Add(oSchema)
		_logger.Debug("Exiting InitializeSchema")
    End Sub
#End Region

#Region " Property Descriptors "
    ''' <summary>
    ''' Shared, so descriptors for the item type are available without a list instance. It resolves
    ''' the item type the same way InitializeClass does, prefers a public shared PropertyDescriptors
    ''' method on that type, inherited ones included through FlattenHierarchy, and otherwise falls
    ''' back to TypeDescriptor.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim MethodInfo As System.Reflection.MethodInfo
        Dim Type As Type = [Global].App.GetAPITypeForInterface(GetType(SubscriptionAuditView))

        ' GetMethod throws AmbiguousMatchException if the type exposes more than one matching
        ' PropertyDescriptors overload, and Invoke passes no instance and no arguments, so a
        ' method found here must be parameterless.
        MethodInfo = Type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        If (MethodInfo Is Nothing) Then
            ' Fallback when no such method exists: the component model describes the type's
            ' properties directly.
            Return TypeDescriptor.GetProperties(Type)
        Else : Return CType(MethodInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function


#End Region
    End Class
End Namespace
