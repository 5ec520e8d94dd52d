' Defines a typed, data-bound collection of OrderMembershipInfoHouseholdMemberView items over the
' ORD_MEMBERSHIP_INFO_HH_MEMBER_VW view, built on the generic BusinessObjectCollection.
' InitializeClass records the list and item types and resolves their concrete API types.
' InitializeSchema then maps each item property to a view column with its type, caption and
' limits. Callers load rows through Fill(OrderNumber, OrderLineNumber), which resets the shared
' Filter, adds both key values and calls the base Fill. Item, Find, FindAll, Expand, Add and
' Remove wrap the untyped base members and cast their results, so callers work with the item type
' instead of BusinessObject.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace OrderInfo
''' <summary>
''' The Serializable, Bindable and ListBindable attributes go with the serialization constructor
''' below and with PropertyDescriptors, which supplies column metadata to binding consumers;
''' removing them changes how designers and serializers treat the list.
''' </summary>
<Serializable()>
<Description("OrderMembershipInfoHouseholdMemberViewList")>
<Bindable(True)>
<ListBindable(True)>
Public Class OrderMembershipInfoHouseholdMemberViewList
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One shared logger serves every instance; the Debug calls that mark method entry and exit all
    ''' write through it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Instantiates a new OrderMembershipInfoHouseholdMemberViewList object.
    ''' </summary>
    Public Sub New()
        ' Passes straight to the base constructor; the name, types and schema are set later by
        ' InitializeClass and InitializeSchema.
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Instantiates a new OrderMembershipInfoHouseholdMemberViewList object.
    ''' </summary>
    ''' <param name="UserId">The context user id.</param>
    ''' <param name="OrgId">The default/current organization.</param>
    ''' <param name="OrgUnitId">The default/current organization unit.</param>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        ' Passes the user, organization and organization unit through unchanged; this class adds
        ' no setup of its own for this context.
        MyBase.new(UserId, OrgId, OrgUnitId)
    End Sub


    ''' <summary>
    ''' Creates the list as a named child of a parent business object; InitializeClass keeps a
    ''' non-empty Name given here and does not replace it.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Needed for deserialization of a Serializable type: the runtime calls this signature to
    ''' rebuild an instance, and removing it makes deserialization fail.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Records the collection and item types the base class works with; _ListType and _ItemType
    ''' hold whatever the App resolves for each type, which may be a registered implementation
    ''' rather than the type itself.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        ' Fills in the class name only when no name was given, so a name passed to the (Name,
        ' ParentObject) constructor survives; an empty Name becomes
        ' "OrderMembershipInfoHouseholdMemberViewList".
        If (Me.Name.Length = 0) Then Me.Name = "OrderMembershipInfoHouseholdMemberViewList"
        Me.MilerelNamespace = NamespaceEnum.OrderInfo
        ' _List is also the source of the default schema name in InitializeSchema
        ' (_List.FullName), so this assignment must run before the schema is built with no
        ' explicit name.
        Me._List = GetType(OrderMembershipInfoHouseholdMemberViewList)
        Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
        Me._Item = GetType([OrderMembershipInfoHouseholdMemberView])
        Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)

        _logger.Debug("Exiting InitializeClass()")

    End Sub

    ''' <summary>
    ''' Shadows hides the base indexer, so the typed, range-checked version applies only when the
    ''' list is used as this type; through a BusinessObjectCollection reference the base indexer
    ''' runs instead.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderMembershipInfoHouseholdMemberView
        Get
            ' Checks both ends: with Count = 3, indexes 0, 1 and 2 are read, while -1 or 3 fall to
            ' the Else branch.
            If (nIndex >= 0) And (nIndex < Me.Count) Then
                Return DirectCast(MyBase.Item(nIndex), OrderMembershipInfoHouseholdMemberView)
            Else
                ' An out-of-range index gives Nothing instead of an exception, so callers must
                ' check for Nothing rather than catch an error.
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the first item for which Match is True, or Nothing when no item matches or the list
    ''' is empty.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of OrderMembershipInfoHouseholdMemberView)) As OrderMembershipInfoHouseholdMemberView
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderMembershipInfoHouseholdMemberView))")
        ' The null check comes before Expand, so a missing predicate fails at once and no
        ' expansion work is done.
        If (Match Is Nothing) Then Throw New System.ArgumentNullException(NameOf(Match))

        ' The search runs over the list returned by Expand, not directly over Me, so it covers
        ' whatever Expand makes available.
        Dim list As OrderMembershipInfoHouseholdMemberViewList = Expand()
        ' Each element is cast to the item type before the predicate sees it; an element of
        ' another type raises InvalidCastException. FirstOrDefault stops at the first match.
        Return list.Select(Function(obj) DirectCast(obj, OrderMembershipInfoHouseholdMemberView)). _
                    Where(Function(castedObj) Match(castedObj)).FirstOrDefault
    End Function

    
    ''' <summary>
    ''' Returns a new List holding every matching item in list order, or an empty List when none
    ''' match. Changes to the returned List do not add or remove items in this collection.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of OrderMembershipInfoHouseholdMemberView)) As List(Of OrderMembershipInfoHouseholdMemberView)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderMembershipInfoHouseholdMemberView))")
        If (Match Is Nothing) Then Throw New System.ArgumentNullException(NameOf(Match))

        ' Expands first, as Find does, so Find and FindAll always search the same set of items.
        Dim list As OrderMembershipInfoHouseholdMemberViewList = Expand()
        Return list.Select(Function(obj) DirectCast(obj, OrderMembershipInfoHouseholdMemberView)). _
                    Where(Function(castedObj) Match(castedObj)).ToList
    End Function
    
    ''' <summary>
    ''' Each Expand overload casts the base result back to this list type. If the base returns an
    ''' object of another type, DirectCast throws InvalidCastException.
    ''' </summary>
    Public Shadows Function Expand() As OrderMembershipInfoHouseholdMemberViewList
        _logger.Debug(BusinessContext, "Executing Expand()")
        
        ' Find and FindAll depend on this overload, so a change to its behaviour changes what they
        ' search.
        Return DirectCast(MyBase.Expand(), OrderMembershipInfoHouseholdMemberViewList)
    End Function

    ''' <summary>
    ''' Forwards newFilter to the base unchanged; this class does not check or change it.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As OrderMembershipInfoHouseholdMemberViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        
        Return DirectCast(MyBase.Expand(newFilter), OrderMembershipInfoHouseholdMemberViewList)
    End Function

    ''' <summary>
    ''' Forwards both the filter and the append flag to the base, so whether results are appended or
    ''' replaced is decided there.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderMembershipInfoHouseholdMemberViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        
        Return DirectCast(MyBase.Expand(newFilter, append), OrderMembershipInfoHouseholdMemberViewList)
    End Function

    ''' <summary>
    ''' Loads the rows for one order line. OrderNumber and OrderLineNumber are the schema's key
    ''' positions 1 and 2.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Integer)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Integer)")
        ' The reset clears earlier conditions on the shared Filter, so a second call with another
        ' order replaces the first order's conditions instead of adding to them.
        Filter.Reset()
        ' The filter names must match the schema property names, "OrderNumber" and
        ' "OrderLineNumber", for the conditions to refer to the right columns.
        Filter.Add("OrderNumber", OrderNumber)                  
        ' The line number is passed as text: 5 becomes "5", and a negative line such as -2 becomes
        ' "-2", inside the declared range of -999 to 999.
        Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
        ' The parameterless base Fill runs after the filter is built, so it sees only these two
        ' conditions.
        Fill()
    End Sub
            
    
    ''' <summary>
    ''' Returns the index of the new item, computed from Count after the base Add; with 3 items
    ''' before the call, Count becomes 4 and 3 is returned.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As OrderMembershipInfoHouseholdMemberView) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderMembershipInfoHouseholdMemberView)")
        ' Widens the item to BusinessObject so the untyped base Add is called instead of this
        ' shadowing overload.
        MyBase.Add(CType(Item, BusinessObject))
        ' Count - 1 is the new item's index only when the base appends at the end.
        Return Count - 1
    End Function

    ''' <summary>
    ''' Asks the base to create and add a new item, then casts it to the item type; DirectCast
    ''' throws if the base creates an object of another type.
    ''' </summary>
    Public Overridable Shadows Function Add() As OrderMembershipInfoHouseholdMemberView
        _logger.Debug(BusinessContext, "Executing Add()")
        ' The item type the base creates presumably follows _Item and _ItemType from
        ' InitializeClass.
        Return DirectCast(MyBase.Add(), OrderMembershipInfoHouseholdMemberView)
    End Function

    
    ''' <summary>
    ''' Removes the given item through the untyped base Remove; handling of an item not in the list
    ''' is left to the base.
    ''' </summary>
    Public Overridable Shadows Sub Remove(ByVal Item As OrderMembershipInfoHouseholdMemberView)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderMembershipInfoHouseholdMemberView)")
        MyBase.Remove(CType(Item, BusinessObject))
    End Sub

    ''' <summary>
    ''' Builds the one Schema this collection adds to Schemas. Both parameters are optional, and an
    ''' empty string falls back to a default value.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")

        _logger.Debug("Entering InitializeSchema")
    
        ' Every property below is added to this one schema, which is registered only at the end of
        ' the method.
        Dim collection As New Schema

        ' IsNullOrEmpty treats Nothing and "" alike, so either one leads to the default name taken
        ' from _List.
        If (Not String.IsNullOrEmpty(strFullName)) Then
            collection.Name = strFullName
        Else
            collection.Name = _List.FullName
        End If

        ' Uses the same fallback rule as the name: Nothing or "" gives the fixed caption "Order
        ' Membership Info Household Member View".
        If (Not String.IsNullOrEmpty(strItemCaption)) Then
            collection.ItemCaption = strItemCaption
        Else
            collection.ItemCaption = "Order Membership Info Household Member View"
        End If

        ' The source is a database view, and every property below is declared with
        ' AccessModifiers.Public.
        collection.TableName = "ORD_MEMBERSHIP_INFO_HH_MEMBER_VW"  
        collection.UsePrimarySearchGroup = True
        ' The schema is declared as a view-backed source, in line with the table name above.
        collection.DatabaseObjectType = DatabaseObjectTypeEnum.View

        ' Each property that follows maps Name to ColumnName and sets a .NET Type, a database
        ' TypeRef and, where given, length or value limits; string limits use MinLength/MaxLength
        ' and numeric limits use MinValue/MaxValue.
        Dim prop_AssociateClassCode As New StringValuePropertyInfo
            With prop_AssociateClassCode
                .Name = "AssociateClassCode"
                .ColumnName = "ASSOCIATE_CLASS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Associate Class Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                ' A MinLength of 0 admits an empty string; MaxLength sets the upper bound in
                ' characters.
                .MinLength = 0 
                .MaxLength = 24  
            End With
        collection.Add(prop_AssociateClassCode)

        Dim prop_AssociateClassDescr As New StringValuePropertyInfo
            With prop_AssociateClassDescr
                .Name = "AssociateClassDescr"
                .ColumnName = "ASSOCIATE_CLASS_DESC"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Associate Class Descr"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 50  
            End With
        collection.Add(prop_AssociateClassDescr)

        ' Date properties set no length or range, so their only limits come from the Date type.
        Dim prop_AssociateStatusDate As New DateValuePropertyInfo
            With prop_AssociateStatusDate
                .Name = "AssociateStatusDate"
                .ColumnName = "ASSOCIATE_STATUS_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Associate Status Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
        collection.Add(prop_AssociateStatusDate)

        Dim prop_AssociateStatusDescr As New StringValuePropertyInfo
            With prop_AssociateStatusDescr
                .Name = "AssociateStatusDescr"
                .ColumnName = "ASSOCIATE_STATUS_DESC"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Associate Status Descr"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 50  
            End With
        collection.Add(prop_AssociateStatusDescr)

        ' At 8000 characters, this property has by far the longest declared MaxLength in the
        ' schema.
        Dim prop_Association As New StringValuePropertyInfo
            With prop_Association
                .Name = "Association"
                .ColumnName = "ASSOCIATION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Association"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 8000  
            End With
        collection.Add(prop_Association)

        Dim prop_CorpName As New StringValuePropertyInfo
            With prop_CorpName
                .Name = "CorpName"
                .ColumnName = "CORP_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Corp Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 80  
            End With
        collection.Add(prop_CorpName)

        ' The customer ID type is CUSTOMER_ID. Its maximum length is not fixed here; it is read
        ' from an application parameter at schema build time.
        Dim prop_CorporateMasterCustomerID As New StringValuePropertyInfo
            With prop_CorporateMasterCustomerID
                .Name = "CorporateMasterCustomerID"
                .ColumnName = "CORP_MAST_CUST_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Corporate Master Customer ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' Reads CUSTOMER_ID_LENGTH under "CUS" from the cached application parameters and
                ' converts it with CInt; a value that is not numeric throws during schema setup.
                ' Each read creates a new BusinessContext.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
        collection.Add(prop_CorporateMasterCustomerID)

        ' The sub customer ID is an integer from 0 to 999, while ShipSubCustomerId below allows
        ' -999 to 999.
        Dim prop_CorporateSubCustomerID As New IntegerValuePropertyInfo
            With prop_CorporateSubCustomerID
                .Name = "CorporateSubCustomerID"
                .ColumnName = "CORP_SUB_CUST_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Corporate Sub Customer ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
        collection.Add(prop_CorporateSubCustomerID)

        ' CurrencyCode sets neither MinLength nor MaxLength, unlike the other CODE_CODE
        ' properties, which declare 0 to 24.
        Dim prop_CurrencyCode As New StringValuePropertyInfo
            With prop_CurrencyCode
                .Name = "CurrencyCode"
                .ColumnName = "CURRENCY_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "CurrencyCode"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
        collection.Add(prop_CurrencyCode)

        ' A household ID is required and shares its length rule with the other CUSTOMER_ID
        ' properties through the same cached parameter.
        Dim prop_CustomerHouseholdId As New StringValuePropertyInfo
            With prop_CustomerHouseholdId
                .Name = "CustomerHouseholdId"
                .ColumnName = "CUS_HOUSEHOLD_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer Household Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                ' IsRequired is set only on some properties; properties that never set it keep the
                ' default of StringValuePropertyInfo.
                .IsRequired = True
                .MinLength = 0 
                ' Uses the same CUSTOMER_ID_LENGTH lookup as CorporateMasterCustomerID, so one
                ' parameter change moves all three customer ID limits together.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
        collection.Add(prop_CustomerHouseholdId)

        ' A Long property that is required but sets no MinValue or MaxValue, unlike ProductId,
        ' which has explicit bounds.
        Dim prop_CustomerHouseholdMemberId As New LongValuePropertyInfo
            With prop_CustomerHouseholdMemberId
                .Name = "CustomerHouseholdMemberId"
                .ColumnName = "CUS_HH_MEMBER_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer Household Member Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .IsRequired = True
            End With
        collection.Add(prop_CustomerHouseholdMemberId)

        Dim prop_CycleBeginDate As New DateValuePropertyInfo
            With prop_CycleBeginDate
                .Name = "CycleBeginDate"
                .ColumnName = "CYCLE_BEGIN_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
        collection.Add(prop_CycleBeginDate)

        Dim prop_CycleEndDate As New DateValuePropertyInfo
            With prop_CycleEndDate
                .Name = "CycleEndDate"
                .ColumnName = "CYCLE_END_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
        collection.Add(prop_CycleEndDate)

        ' Boolean properties use TypeRef "YES_NO" and declare no limits.
        Dim prop_DonationFlag As New BooleanValuePropertyInfo
            With prop_DonationFlag
                .Name = "DonationFlag"
                .ColumnName = "DONATION_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Donation"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
        collection.Add(prop_DonationFlag)

        Dim prop_FulfillStatusCode As New StringValuePropertyInfo
            With prop_FulfillStatusCode
                .Name = "FulfillStatusCode"
                .ColumnName = "FULFILL_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fulfill Status"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .IsRequired = True
                .MinLength = 0 
                .MaxLength = 24  
            End With
        collection.Add(prop_FulfillStatusCode)

        Dim prop_FulfillStatusDescr As New StringValuePropertyInfo
            With prop_FulfillStatusDescr
                .Name = "FulfillStatusDescr"
                .ColumnName = "FULFILL_STATUS_DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fulfill Status Descr"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 50  
            End With
        collection.Add(prop_FulfillStatusDescr)

        Dim prop_GraceDate As New DateValuePropertyInfo
            With prop_GraceDate
                .Name = "GraceDate"
                .ColumnName = "GRACE_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Grace Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
        collection.Add(prop_GraceDate)

        Dim prop_IncludeInMemberCountsFlag As New BooleanValuePropertyInfo
            With prop_IncludeInMemberCountsFlag
                .Name = "IncludeInMemberCountsFlag"
                .ColumnName = "INCLUDE_IN_MEMBER_COUNTS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Include In Member Counts Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
        collection.Add(prop_IncludeInMemberCountsFlag)

        Dim prop_InitialBeginDate As New DateValuePropertyInfo
            With prop_InitialBeginDate
                .Name = "InitialBeginDate"
                .ColumnName = "INITIAL_BEGIN_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Initial Begin Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
        collection.Add(prop_InitialBeginDate)

        Dim prop_IsAssociateFlag As New BooleanValuePropertyInfo
            With prop_IsAssociateFlag
                .Name = "IsAssociateFlag"
                .ColumnName = "IS_ASSOCIATE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Is Associate"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                ' Of all the properties, only IsAssociateFlag sets a DefaultValue, here False.
                .DefaultValue = False
            End With
        collection.Add(prop_IsAssociateFlag)

        Dim prop_LastFirstName As New StringValuePropertyInfo
            With prop_LastFirstName
                .Name = "LastFirstName"
                .ColumnName = "LAST_FIRST_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Last First Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 80  
            End With
        collection.Add(prop_LastFirstName)

        Dim prop_LineStatusCode As New StringValuePropertyInfo
            With prop_LineStatusCode
                .Name = "LineStatusCode"
                .ColumnName = "LINE_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Line Status"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .IsRequired = True
                .MinLength = 0 
                .MaxLength = 24  
            End With
        collection.Add(prop_LineStatusCode)

        Dim prop_LineStatusDescr As New StringValuePropertyInfo
            With prop_LineStatusDescr
                .Name = "LineStatusDescr"
                .ColumnName = "LINE_STATUS_DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Line Status Descr"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 50  
            End With
        collection.Add(prop_LineStatusDescr)

        ' Membership has a 500-character limit, far above the 24 to 80 characters of most text
        ' properties here.
        Dim prop_Membership As New StringValuePropertyInfo
            With prop_Membership
                .Name = "Membership"
                .ColumnName = "MEMBERSHIP"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Membership"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 500  
            End With
        collection.Add(prop_Membership)

        Dim prop_OrderDate As New DateValuePropertyInfo
            With prop_OrderDate
                .Name = "OrderDate"
                .ColumnName = "ORDER_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
        collection.Add(prop_OrderDate)

        ' OrderLineNumber holds key position 2 and accepts values from -999 to 999, including
        ' negative line numbers.
        Dim prop_OrderLineNumber As New IntegerValuePropertyInfo
            With prop_OrderLineNumber
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Line"
                .IsValueType = True
                ' Key position 2 follows OrderNumber at position 1; together they form the pair
                ' Fill filters on.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999 
                .MaxValue = 999
            End With
        collection.Add(prop_OrderLineNumber)

        ' OrderNumber holds key position 1 and is required, with a maximum of 10 characters.
        Dim prop_OrderNumber As New StringValuePropertyInfo
            With prop_OrderNumber
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = AccessModifiers.Public
                .IsRequired = True
                .MinLength = 0
                ' An order number of 11 or more characters exceeds this declared limit.
                .MaxLength = 10
            End With
        collection.Add(prop_OrderNumber)

        ' OrganizationId and OrganizationUnitId share TypeRef "ORG", are both required and both
        ' allow at most 8 characters.
        Dim prop_OrganizationId As New StringValuePropertyInfo
            With prop_OrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .IsRequired = True
                .MinLength = 0
                .MaxLength = 8
            End With
        collection.Add(prop_OrganizationId)

        Dim prop_OrganizationUnitId As New StringValuePropertyInfo
            With prop_OrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .IsRequired = True
                .MinLength = 0
                .MaxLength = 8
            End With
        collection.Add(prop_OrganizationUnitId)

        Dim prop_ParentProduct As New StringValuePropertyInfo
            With prop_ParentProduct
                .Name = "ParentProduct"
                .ColumnName = "PARENT_PRODUCT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Parent Product"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = AccessModifiers.Public
                .IsRequired = True
                .MinLength = 0 
                .MaxLength = 24  
            End With
        collection.Add(prop_ParentProduct)

        ' Name, column name and caption are written differently here ("Primaryassociationflag",
        ' "PRIMARYASSOCIATIONFLAG", "Primary Association Flag"); code that refers to this property
        ' must use the Name exactly as written.
        Dim prop_Primaryassociationflag As New BooleanValuePropertyInfo
            With prop_Primaryassociationflag
                .Name = "Primaryassociationflag"
                .ColumnName = "PRIMARYASSOCIATIONFLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Primary Association Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
        collection.Add(prop_Primaryassociationflag)

        Dim prop_PrimaryLevelFlag As New BooleanValuePropertyInfo
            With prop_PrimaryLevelFlag
                .Name = "PrimaryLevelFlag"
                .ColumnName = "PRIMARYLEVELFLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Primary Level Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
        collection.Add(prop_PrimaryLevelFlag)

        Dim prop_ProductCode As New StringValuePropertyInfo
            With prop_ProductCode
                .Name = "ProductCode"
                .ColumnName = "PRODUCT_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = AccessModifiers.Public
                .IsRequired = True
                .MinLength = 0 
                .MaxLength = 24  
            End With
        collection.Add(prop_ProductCode)

        ' ProductId is a required Long limited to 12 digits either side of zero.
        Dim prop_ProductId As New LongValuePropertyInfo
            With prop_ProductId
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .IsRequired = True
                ' The bounds ±999999999999 fit easily in a Long; a value of 1000000000000 falls
                ' outside MaxValue.
                .MinValue = -999999999999L 
                .MaxValue = 999999999999L 
            End With
        collection.Add(prop_ProductId)

        Dim prop_RecordTypeCode As New StringValuePropertyInfo
            With prop_RecordTypeCode
                .Name = "RecordTypeCode"
                .ColumnName = "RECORD_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Record Type"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .IsRequired = True
                .MinLength = 0 
                .MaxLength = 24  
            End With
        collection.Add(prop_RecordTypeCode)

        ' The ship-to customer ID is required and takes its maximum length from the third
        ' CUSTOMER_ID_LENGTH lookup.
        Dim prop_ShipMasterCustomerId As New StringValuePropertyInfo
            With prop_ShipMasterCustomerId
                .Name = "ShipMasterCustomerId"
                .ColumnName = "SHIP_MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Ship-To ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .IsRequired = True
                .MinLength = 0
                ' A fresh BusinessContext is created here too, so each of the three customer ID
                ' properties reads the cached parameter on its own.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
        collection.Add(prop_ShipMasterCustomerId)

        ' ShipSubCustomerId is required and, unlike CorporateSubCustomerID, allows negative values
        ' down to -999.
        Dim prop_ShipSubCustomerId As New IntegerValuePropertyInfo
            With prop_ShipSubCustomerId
                .Name = "ShipSubCustomerId"
                .ColumnName = "SHIP_SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .IsRequired = True
                .MinValue = -999
                .MaxValue = 999
            End With
        collection.Add(prop_ShipSubCustomerId)

        ' The schema is registered only after all properties are added, so an exception in a
        ' lookup above leaves nothing registered by this call.
        Me.Schemas.Add(collection)

        _logger.Debug("Exiting InitializeSchema")

    End Sub

    ''' <summary>
    ''' Shared and Shadows: returns property metadata for the resolved item type without needing a
    ''' list instance, hiding any base member of the same name.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Uses the resolved implementation type rather than the item type itself, so the
        ' descriptors describe the type the App supplies.
        Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(OrderMembershipInfoHouseholdMemberView))
        ' Searches for a public static PropertyDescriptors method, with FlattenHierarchy so that
        ' one inherited from a base class is also found; if several public static overloads share
        ' the name, GetMethod throws AmbiguousMatchException.
        Dim mi As System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)

        ' When the type has no such method, the standard TypeDescriptor properties of the type are
        ' returned instead.
        If (mi Is Nothing) Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(type)
        Else
            ' Invoke with Nothing for the target and no arguments fits only a static method with
            ' no parameters; a method with parameters makes Invoke throw, and a return value of
            ' another type makes DirectCast fail.
            Return DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

End Class
End Namespace
