' Holds a typed, serializable, data-bindable collection of OrderMembershipAssociate items stored
' in the ORDER_MBR_ASSOCIATE table, built on BusinessObjectCollection. InitializeClass records the
' collection and item types. InitializeSchema then describes the columns, the four-part key, the
' code lookups and the links to customer and order-detail collections. Its schema name falls back
' to the type recorded by InitializeClass, so that routine has to run first. Fill sets a filter on
' the four key columns and loads through the base Fill, while Find and FindAll search the result
' of Expand with a caller's predicate. The remaining members wrap base calls with debug logging
' and return this collection's item type.
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Common.Core

Namespace OrderInfo
''' <summary>
''' Serializable works together with the SerializationInfo constructor below, and ListBindable(True)
''' lets data binding treat the collection as a list source.
''' </summary>
<Serializable()>
<System.ComponentModel.Description("OrderMembershipAssociates")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class OrderMembershipAssociates

    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by every instance; InitializeClass and InitializeSchema log without a
    ''' business context, while the other members that log pass BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

#Region " Constructors"
    ' A constructor taking no arguments.
    Public Sub New()
    End Sub

    ' A constructor taking only string arguments only.
    ' Initializes this object and any configured children with the passed string.
    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        ' UserId, OrgId and OrgUnitId go unchanged to the base constructor; no further set-up
        ' happens here.
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ' A constructor taking a string name and an object of type BusinessObject.
    ' Initializates this object, using the parent object to surface the appropriate connection.
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ' A constructor taking a Serialization Info object and a Streaming Context object
    ' Used for Web Serialization
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Deserialization comes through this constructor, and all state is restored by the base.
        MyBase.New(info, context)
    End Sub

#End Region

    ''' <summary>Primary Initialization Routine for this object.  All internal property set up should happen here.</summary>
	''' <remarks>This section of code is distinct from the rest of the code in this file.  Any changes made in this file to this method
    ''' or to the InitalizeSchema procedure (which is also present in this file) will be over-written by Framework generations.
    '''  </remarks>
    Protected Overrides Sub InitializeClass()

		_logger.Debug("Entering InitializeClass()")

        ' A non-empty Name is kept; only an empty one is replaced by the type name.
        If (Me.Name.Length = 0) Then
            Me.Name = "OrderMembershipAssociates"
        End If
        Me.MilerelNamespace = NamespaceEnum.OrderInfo
        ' _List and _Item hold the declared collection and item types, and _ListType and _ItemType
        ' hold the types App.GetAPITypeForInterface returns for them; InitializeSchema later uses
        ' _List.FullName as its default schema name.
        _List = GetType(OrderMembershipAssociates)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(OrderMembershipAssociate)
        _ItemType = App.GetAPITypeForInterface(_Item)

		_logger.Debug("Exiting InitializeClass()")

    End Sub

    Default Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderMembershipAssociate
        Get
            ' Out-of-range indexes return Nothing instead of throwing: with three items, 0 to 2
            ' return items while 3 or -1 return Nothing. And evaluates both comparisons, which
            ' does no harm here since neither has side effects.
            If (nIndex >= 0 And nIndex < Me.Count) Then
                Return MyBase.Item(nIndex)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overloads Function Find(ByVal Match As Predicate(Of OrderMembershipAssociate)) As OrderMembershipAssociate
        Dim obj As OrderMembershipAssociates = CType(Me, OrderMembershipAssociates)

		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderMembershipAssociate))")

        ' The predicate is checked before Expand runs, so a Nothing Match throws
        ' ArgumentNullException without expanding anything.
        If (Match Is Nothing) Then Throw (New ArgumentNullException("Match"))

        ' The search runs over the collection Expand returns, not over Me as it stands.
        obj = obj.Expand()

        ' Each element is cast to OrderMembershipAssociate before the predicate sees it;
        ' FirstOrDefault stops at the first match and yields Nothing when no element matches.
        Return obj.Select(Function(bo) CType(bo, OrderMembershipAssociate)).Where(Function(bo) Match(bo)).FirstOrDefault
    End Function

    Public Overloads Function FindAll(ByVal Match As Predicate(Of OrderMembershipAssociate)) As List(Of OrderMembershipAssociate)
        Dim obj As OrderMembershipAssociates = CType(Me, OrderMembershipAssociates)

		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderMembershipAssociate))")

        If (Match Is Nothing) Then Throw (New ArgumentNullException("Match"))

        obj = obj.Expand()

        ' Same pipeline as Find, but every match is collected into a new List; no match gives an
        ' empty list, not Nothing.
        Return obj.Select(Function(bo) CType(bo, OrderMembershipAssociate)).Where(Function(bo) Match(bo)).ToList
    End Function

    ''' <summary>
    ''' Narrows the base result to this collection type so Find and FindAll can keep using typed
    ''' members; the logging is the only added behaviour.
    ''' </summary>
    Public Overloads Function Expand() As OrderMembershipAssociates

		_logger.Debug(BusinessContext, "Executing Expand()")

		Return MyBase.Expand()

    End Function

    Public Overloads Function Expand(ByVal newFilter As Filter) As OrderMembershipAssociates

		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

		Return MyBase.Expand(newFilter)

    End Function

    ''' <summary>
    ''' append is passed through untouched, and the base Expand decides how newFilter combines with
    ''' the existing filter.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderMembershipAssociates

		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

		Return MyBase.Expand(newFilter, append)

    End Function

    Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Integer, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer)

		_logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Integer,ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")


        ' Reset comes first so the four criteria below are not added on top of ones left by an
        ' earlier call.
        Me.Filter.Reset()
        Me.Filter.Add("OrderNumber", OrderNumber)
        Me.Filter.Add("OrderLineNumber", OrderLineNumber)
        Me.Filter.Add("MasterCustomerId", MasterCustomerId)
        Me.Filter.Add("SubCustomerId", SubCustomerId)

        ' The parameterless base Fill does the loading once the filter is in place; because this
        ' overload is Overridable, a derived collection can replace the keyed load.
        Me.Fill()

    End Sub

    Public Overridable Overloads Function Add(ByVal Item As OrderMembershipAssociate) As Integer

        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderMembershipAssociate)")

        MyBase.Add(Item)
        ' Returns Count minus one after the base add, e.g. 2 when the collection held two items;
        ' that equals the new item's index when the base appends at the end.
        Return Me.Count - 1
    End Function

    Public Overridable Overloads Function Add() As OrderMembershipAssociate

		_logger.Debug(BusinessContext, "Executing Add()")

        Return MyBase.Add()
    End Function

    Public Overridable Overloads Sub Remove(ByVal Item As OrderMembershipAssociate)

		_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderMembershipAssociate)")

        MyBase.Remove(Item)
    End Sub

    ''' <summary>Primary Schema Creation Routine for this object.  All internal property definitions should happen here.</summary>
    ''' <param name="strFullName">Optional.  Passed when an object inherits from another object.  The strFullName is used to create a new
    ''' instance of Simple Schema for this object.  This name would typically match the business object class name, e.g. "CustomerType".  However,
    ''' depending on the inheritance hierarchy of objects, it could be the name of any inherited object from which this object is derived.</param>
    ''' <param name="strItemCaption">Optional.  Passed when an object inherits from another object.  Used to initialize the ItemCaption of the Simple
    ''' Schema for this object.</param>
	''' <remarks>This section of code is distinct from the rest of the code in this file.  Any changes made in this file to this method
    ''' or to the InitalizeClass procedure (which is also present in this file) will be over-written by Framework generations.
    '''  </remarks>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

        _logger.Debug("Entering InitializeSchema")

        Dim _mySchema As Schema = New Schema
        ' When strFullName or strItemCaption is empty or Nothing, the name falls back to
        ' _List.FullName set in InitializeClass and the caption to the fixed text below.
        If Not String.IsNullOrEmpty(strFullName) Then
            _mySchema.Name = strFullName
        Else
            _mySchema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            _mySchema.ItemCaption = strItemCaption
        Else
            _mySchema.ItemCaption = "Order Membership Associate"
        End If

        ' The storage is a database table named ORDER_MBR_ASSOCIATE, with UsePrimarySearchGroup
        ' enabled.
        _mySchema.TableName = "ORDER_MBR_ASSOCIATE"
        _mySchema.UsePrimarySearchGroup = True
        _mySchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        ' The audit pairs AddedBy/AddedOn and ChangedBy/ChangedOn map to ADDOPER, ADDDATE, MODOPER
        ' and MODDATE. Of these, only AddedBy is required, and both user columns allow 20
        ' characters.
        Dim _AddedByProp As StringValuePropertyInfo = New StringValuePropertyInfo
        With _AddedByProp
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added by"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Private
			.MaxLength = 20
		End With
		_mySchema.Add(_AddedByProp)

        Dim _AddedOnProp As DateValuePropertyInfo = New DateValuePropertyInfo
        With _AddedOnProp
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added on"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Private
		End With
		_mySchema.Add(_AddedOnProp)

        Dim _AssociateStatusDateProp As DateValuePropertyInfo = New DateValuePropertyInfo
        With _AssociateStatusDateProp
			.Name = "AssociateStatusDate"
			.ColumnName = "ASSOCIATE_STATUS_DATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Associate Status Date"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Private
			' The default is the date part of App.ServerDateTime, read once when this schema is
			' built. A server time of 14:30 therefore gives midnight of that day, and that stored
			' default stays fixed rather than following the time a row is added.
			.DefaultValue = App.ServerDateTime.Date
		End With
		_mySchema.Add(_AssociateStatusDateProp)

        Dim _ChangedByProp As StringValuePropertyInfo = New StringValuePropertyInfo
        With _ChangedByProp
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Modified by"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Private
			.MaxLength = 20
		End With
		_mySchema.Add(_ChangedByProp)

        Dim _ChangedOnProp As DateValuePropertyInfo = New DateValuePropertyInfo
        With _ChangedOnProp
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Modified on"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Private
		End With
		_mySchema.Add(_ChangedOnProp)

        Dim _ConcurrencyIdProp As LongValuePropertyInfo = New LongValuePropertyInfo
        With _ConcurrencyIdProp
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency ID"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = AccessModifiers.Private
			' ConcurrencyId is limited to 0 through 999999999999, a twelve-digit range that an
			' Int64 holds.
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		_mySchema.Add(_ConcurrencyIdProp)

        Dim _MasterCustomerIdProp As StringValuePropertyInfo = New StringValuePropertyInfo
        With _MasterCustomerIdProp
			.Name = "MasterCustomerId"
			.ColumnName = "MASTER_CUSTOMER_ID"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Associate ID"
			.IsValueType = True
			.IsRequired = True
			' KeyPosition orders the four key columns: OrderNumber 1, OrderLineNumber 2,
			' MasterCustomerId 3 and SubCustomerId 4; Fill filters on exactly these.
			.KeyPosition = 3
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = AccessModifiers.Private
			' MaxLength comes from the cached CUS application parameter CUSTOMER_ID_LENGTH, read
			' under a new BusinessContext each time the schema is built. CInt throws if the stored
			' value isn't numeric, which stops schema creation.
			.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)

		End With
		_mySchema.Add(_MasterCustomerIdProp)

        Dim _OrderLineNumberProp As IntegerValuePropertyInfo = New IntegerValuePropertyInfo

        With _OrderLineNumberProp
			.Name = "OrderLineNumber"
			.ColumnName = "ORDER_LINE_NO"
			.Type = GetType(System.Int32)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Line"
			.IsValueType = True
			.IsRequired = True
			.KeyPosition = 2
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "numeric"
			.AccessModifier = AccessModifiers.Private
			' Line numbers may be negative: the accepted range is -999 to 999, while SubCustomerId
			' below runs only from 0 to 999.
			.MinValue = -999
			.MaxValue = 999
		End With
		_mySchema.Add(_OrderLineNumberProp)

        Dim _OrderNumberProp As StringValuePropertyInfo = New StringValuePropertyInfo
        With _OrderNumberProp
			.Name = "OrderNumber"
			.ColumnName = "ORDER_NO"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Number"
			.IsValueType = True
			.IsRequired = True
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORDER_NO"
			.AccessModifier = AccessModifiers.Private
			.MaxLength = 10
		End With
		_mySchema.Add(_OrderNumberProp)

        Dim _SubCustomerIdProp As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
        With _SubCustomerIdProp
			.Name = "SubCustomerId"
			.ColumnName = "SUB_CUSTOMER_ID"
			.Type = GetType(System.Int32)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Sub ID"
			.IsValueType = True
			.IsRequired = True
			.KeyPosition = 4
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Private
			.MinValue = 0
			.MaxValue = 999
		End With
		_mySchema.Add(_SubCustomerIdProp)

		Dim _UsrCycleEndDateProp As DateValuePropertyInfo = New DateValuePropertyInfo
		With _UsrCycleEndDateProp
			' Callers use the property name DRATATIXCycleEndDate. The column is USR_CYCLE_END_DATE.
			.Name = "DRATATIXCycleEndDate"
			.ColumnName = "USR_CYCLE_END_DATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Cmt Cycle End Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Private
		End With
		_mySchema.Add(_UsrCycleEndDateProp)

		' Both code properties are resolved through AppCodeLookup with Subsystem MBR, differing
		' only in Type (ASSOCIATE_CLASS here, ASSOCIATE_STATUS below); only the status code is
		' required.
		Dim _AssociateClassCodeProp As CodePropertyInfo = New CodePropertyInfo
		With _AssociateClassCodeProp
			.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
			.LookupName = "AppCodeLookup"
			.Name = "AssociateClassCode"
			.ColumnName = "ASSOCIATE_CLASS_CODE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Classification"
			.IsValueType = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Private
			.Parameters.Add(New CodeParameter("Subsystem", "MBR", False))
			.Parameters.Add(New CodeParameter("Type", "ASSOCIATE_CLASS", False))
		End With
		_mySchema.Add(_AssociateClassCodeProp)

		Dim _AssociateStatusCodeProp As CodePropertyInfo = New CodePropertyInfo
		With _AssociateStatusCodeProp
			.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
			.LookupName = "AppCodeLookup"
			.Name = "AssociateStatusCode"
			.ColumnName = "ASSOCIATE_STATUS_CODE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Associate Status"
			.IsValueType = True
			.IsRequired = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Private
			.Parameters.Add(New CodeParameter("Subsystem", "MBR", False))
			.Parameters.Add(New CodeParameter("Type", "ASSOCIATE_STATUS", False))
		End With
		_mySchema.Add(_AssociateStatusCodeProp)

		' Age, AssociateJobTitle, AssociateName, FacilityCardNo and Relationship set no ColumnName
		' or TypeRef, unlike the table properties above, and AssociateName is the only one of them
		' given a Caption.
		Dim _AgeProp As StringValuePropertyInfo = New StringValuePropertyInfo
		With _AgeProp
			.Name = "Age"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.IsValueType = True
			.AccessModifier = AccessModifiers.Private
		End With
		_mySchema.Add(_AgeProp)

		Dim _AssociateJobTitleProp As StringValuePropertyInfo = New StringValuePropertyInfo
		With _AssociateJobTitleProp
			.Name = "AssociateJobTitle"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.IsValueType = True
			.AccessModifier = AccessModifiers.Private
		End With
		_mySchema.Add(_AssociateJobTitleProp)

		Dim _AssociateNameProp As StringValuePropertyInfo = New StringValuePropertyInfo
		With _AssociateNameProp
			.Name = "AssociateName"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "AssociateName"
			.IsValueType = True
			.AccessModifier = AccessModifiers.Private
		End With
		_mySchema.Add(_AssociateNameProp)

		Dim _FacilityCardNoProp As StringValuePropertyInfo = New StringValuePropertyInfo
		With _FacilityCardNoProp
			.Name = "FacilityCardNo"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.IsValueType = True
			.AccessModifier = AccessModifiers.Private
		End With
		_mySchema.Add(_FacilityCardNoProp)

		Dim _RelationshipProp As StringValuePropertyInfo = New StringValuePropertyInfo
		With _RelationshipProp
			.Name = "Relationship"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.IsValueType = True
			.AccessModifier = AccessModifiers.Private
		End With
		_mySchema.Add(_RelationshipProp)

        ' Each associate links to at most one Customer (MinOccurs 0, MaxOccurs 1) by matching
        ' MasterCustomerId and SubCustomerId on both sides, and the link is marked as a
        ' prerequisite relationship.
        Dim _CustomerListProp As ListPropertyInfo = New ListPropertyInfo()
        With _CustomerListProp
            .Name = "Customer"
            .Type = GetType(CustomerInfo.Customer)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Associate Member Customer"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
            .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId"))
            .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId"))

        End With
        _mySchema.Add(_CustomerListProp)

		' Same shape as the Customer link, but it matches OrderNumber and OrderLineNumber, the
		' first two key columns, against OrderDetails.
		Dim _OrderDetailListProp As ListPropertyInfo = New ListPropertyInfo()
		With _OrderDetailListProp
			.Name = "OrderDetail"
			.Type = GetType(OrderDetail)
			.PropertyType = PropertyTypeEnum.List
			.Caption = "OrderDetail"
			.IsValueType = False
			.AccessModifier = AccessModifiers.Private
			.Relationship.TargetCollectionInterface = GetType(OrderDetails)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
			.Relationship.Add(New RelationshipPair("OrderNumber", "OrderNumber"))
			.Relationship.Add(New RelationshipPair("OrderLineNumber", "OrderLineNumber"))
		End With
		_mySchema.Add(_OrderDetailListProp)

		' Each call appends a new Schema to Schemas; nothing here removes an earlier one.
		Me.Schemas.Add(_mySchema)

        _logger.Debug("Exiting InitializeSchema")

    End Sub

    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Resolves the concrete type for the item interface, then looks for a public static
        ' PropertyDescriptors method on it; FlattenHierarchy lets an inherited static method
        ' count.
        Dim itemType As System.Type = App.GetAPITypeForInterface(GetType(OrderMembershipAssociate))
        Dim descriptorsMethod As System.Reflection.MethodInfo = itemType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        ' Without such a method, the descriptors come from TypeDescriptor.GetProperties on the
        ' resolved type. Otherwise the method is invoked with no instance and no arguments, and
        ' its result is cast to PropertyDescriptorCollection.
        If descriptorsMethod Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
        Else
            Return CType(descriptorsMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

End Class
End Namespace
