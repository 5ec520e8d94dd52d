' Provides a typed collection of advertising contract sales rep records, mapped to the
' ADV_CONTRACT_SALES_REP table, on top of a generic business-object collection base.
' InitializeClass records the declared list and item types and resolves the concrete types behind
' them. InitializeSchema uses those types to build the column metadata, covering the key,
' organization fields, customer references, dates, audit fields and concurrency, plus two
' navigation relationships, and then registers the schema. The typed members (indexer, Find,
' FindAll, Expand, Add, Remove, Fill) forward to the base and cast results to the item or
' collection type. Find and FindAll search the collection that Expand returns, not the current
' contents directly.
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace AdvertisingInfo
    ''' <summary>
    ''' The attributes make the collection serializable and mark it for data binding as both a
    ''' bindable object and a bindable list. The Description text matches the default Name set in
    ''' InitializeClass.
    ''' </summary>
    <Serializable(), System.ComponentModel.Description("AdvertisingContractSalesReps"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)>
    Public Class AdvertisingContractSalesReps
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' A single logger is shared by every instance of this class and is used only for Debug
        ''' traces.
        ''' </summary>
        Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Does no setup of its own, although the base parameterless constructor still runs
        ''' implicitly before this empty body.
        ''' </summary>
        Public Sub New()
            'do nothing
        End Sub

        ''' <summary>
        ''' Hands the user, organization and organization unit identifiers to the base constructor
        ''' unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Takes a name and a parent business object and passes both to the base constructor
        ''' unchanged.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor for the Serializable pattern; all restoring of state is left
        ''' to the base.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Fills the four type fields that the rest of this class reads, and InitializeSchema
        ''' depends on _List for its default schema name. Name is defaulted only when it is empty,
        ''' so a name that was already assigned is kept. If Name is Nothing, .Length throws
        ''' NullReferenceException.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If Me.Name.Length = 0 Then Me.Name = "AdvertisingContractSalesReps"
            Me.MilerelNamespace = NamespaceEnum.AdvertisingInfo
            ' _List and _Item hold the declared types, while _ListType and _ItemType hold what the
            ' application resolves for them.
            Me._List = GetType(AdvertisingContractSalesReps)
            Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
            Me._Item = GetType(AdvertisingContractSalesRep)
            Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item) ' actual object type based on defaultimplementation specified by interface
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Hides the base indexer so callers get the item type directly and need no cast.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisingContractSalesRep
            Get
                ' Returns a strongly-typed object from the collection
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    ' DirectCast throws InvalidCastException if the stored element is not an
                    ' AdvertisingContractSalesRep.
                    Return DirectCast(MyBase.Item(nIndex), AdvertisingContractSalesRep)
                Else
                    ' An out-of-range index returns Nothing instead of throwing. With Count = 3,
                    ' indexes 0 to 2 return items, while -1 and 3 both return Nothing, so callers
                    ' must check the result.
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Match is checked before Expand is called, so a null predicate fails before any expansion
        ''' happens. The search runs over the collection Expand returns, casting each element in
        ''' turn. FirstOrDefault pulls elements lazily, so Match stops at the first hit, and when
        ''' nothing matches the result is Nothing.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of AdvertisingContractSalesRep)) As AdvertisingContractSalesRep
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingContractSalesRep))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim oNewCollection As AdvertisingContractSalesReps = Expand()
            Return (From obj As Core.BusinessObject In oNewCollection _
                Select rep = DirectCast(obj, AdvertisingContractSalesRep) _
                Where Match(rep)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Uses the same null check and the same Expand source as Find. ToList, however, runs Match
        ''' on every element and returns a new List, so no match gives an empty list, never Nothing.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of AdvertisingContractSalesRep)) As List(Of AdvertisingContractSalesRep)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingContractSalesRep))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim oNewCollection As AdvertisingContractSalesReps = Expand()
            Return (From obj As Core.BusinessObject In oNewCollection _
                Select rep = DirectCast(obj, AdvertisingContractSalesRep) _
                Where Match(rep)).ToList
        End Function

        ''' <summary>
        ''' Each Expand overload only logs, delegates to the matching base Expand and casts the
        ''' result back to this collection type. The cast throws InvalidCastException for any other
        ''' collection type and passes Nothing through unchanged.
        ''' </summary>
        Public Shadows Function Expand() As AdvertisingContractSalesReps
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), AdvertisingContractSalesReps)
        End Function

        ''' <summary>
        ''' The filter argument goes to the base untouched.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Core.Filter) As AdvertisingContractSalesReps
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), AdvertisingContractSalesReps)
        End Function

        ''' <summary>
        ''' The append flag is passed straight through, and what it does is decided by the base.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Core.Filter, append As Boolean) As AdvertisingContractSalesReps
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), AdvertisingContractSalesReps)
        End Function

        ''' <summary>
        ''' Reset must come first: without it, criteria left in Filter from an earlier call would
        ''' still be present next to the id. After the reset the filter holds only the criterion on
        ''' the key-position-1 property defined in InitializeSchema. That criterion stays in Filter
        ''' after this method returns.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal AdvertisingContractSalesRepId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal AdvertisingContractSalesRepId As Long)")
            Me.Filter.Reset()
            Me.Filter.Add("AdvertisingContractSalesRepId", AdvertisingContractSalesRepId)
            Me.Fill()
        End Sub

        ''' <summary>
        ''' Returns MyBase.Count - 1, read after the base Add. With two items before the call and
        ''' one added, the result is 2, which is the new item's position when the base appends at
        ''' the end.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As AdvertisingContractSalesRep) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingContractSalesRep)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Creation of the new element is left to the base, and the result is cast to the item
        ''' type. The cast throws InvalidCastException if the base creates any other type.
        ''' </summary>
        Public Shadows Overridable Function Add() As AdvertisingContractSalesRep
            _logger.Debug(BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), AdvertisingContractSalesRep)
        End Function

        ''' <summary>
        ''' Forwards straight to the base Remove, adding only the log entry.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As AdvertisingContractSalesRep)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingContractSalesRep)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Empty or Nothing arguments fall back to defaults. The default name is _List.FullName, so
        ''' InitializeClass must have set _List first, or this line throws NullReferenceException.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim oSchema As New Core.Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                oSchema.Name = Me._List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Advertising Contract Sales Rep"
            End If

            ' Binds the schema to a database table rather than to another database object type,
            ' and turns on the primary search group.
            oSchema.TableName = "ADV_CONTRACT_SALES_REP"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Table

            Dim oDataObjectPropertyInfo As Core.LongValuePropertyInfo
            Dim oAlternateKeyPropertyInfo As Core.StringValuePropertyInfo
            Dim oskipPropertyInfo As Core.StringValuePropertyInfo
            Dim idPropertyInfo As Core.LongValuePropertyInfo
            Dim oentityIdPropertyInfo As Core.LongValuePropertyInfo
            Dim objectTypePropertyInfo As Core.StringValuePropertyInfo
            Dim sourceObjIdPropertyInfo As Core.IntegerValuePropertyInfo
            Dim missionPropertyInfo As Core.DateValuePropertyInfo
            Dim startDatePropertyInfo As Core.DateValuePropertyInfo
            Dim endDatePropertyInfo As Core.StringValuePropertyInfo
            Dim httpLinkPropertyInfo As Core.StringValuePropertyInfo
            Dim addDatePropertyInfo As Core.DateValuePropertyInfo
            Dim objEntityTypePropertyInfo As Core.StringValuePropertyInfo
            Dim objEntityIdPropertyInfo As Core.DateValuePropertyInfo
            Dim addOperPropertyInfo As Core.LongValuePropertyInfo

            ' The primary key is key position 1. It is auto-numbered with the number generated
            ' upfront, required, and read-only on update, so an existing row keeps its id.
            oDataObjectPropertyInfo = New Core.LongValuePropertyInfo
            With oDataObjectPropertyInfo
                .Name = "AdvertisingContractSalesRepId"
                .ColumnName = "ADV_CONTRACT_SALES_REP_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Advertising Contract Sales Rep Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                ' The range of plus or minus 999,999,999,999,999,999 (18 nines) fits inside a
                ' Long, whose maximum is about 9.22 × 10^18, and DefaultValue 0 lies within it.
                .MinValue = -999999999999999999
                .MaxValue = 999999999999999999
            End With
            oSchema.Add(oDataObjectPropertyInfo)

            ' OrganizationId is limited to 8 characters and uppercased. OrganizationUnitId below
            ' follows the same length, capitalization and TypeRef rules.
            oAlternateKeyPropertyInfo = New Core.StringValuePropertyInfo
            With oAlternateKeyPropertyInfo
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            oSchema.Add(oAlternateKeyPropertyInfo)

            oskipPropertyInfo = New Core.StringValuePropertyInfo
            With oskipPropertyInfo
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            oSchema.Add(oskipPropertyInfo)

            ' ContractId has no default and is not marked required. It is the value paired with
            ' the AdvertisingContract navigation further down.
            idPropertyInfo = New Core.LongValuePropertyInfo
            With idPropertyInfo
                .Name = "ContractId"
                .ColumnName = "CONTRACT_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Contract Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = -999999999999999999
                .MaxValue = 999999999999999999
            End With
            oSchema.Add(idPropertyInfo)

            ' Like the primary key, this id is required and read-only on update, but unlike it, it
            ' is not auto-numbered.
            oentityIdPropertyInfo = New Core.LongValuePropertyInfo
            With oentityIdPropertyInfo
                .Name = "OrderSalesRepCustomerId"
                .ColumnName = "ORD_SALES_REP_CUSTOMER_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Sales Rep Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = -999999999999999999
                .MaxValue = 999999999999999999
            End With
            oSchema.Add(oentityIdPropertyInfo)

            objectTypePropertyInfo = New Core.StringValuePropertyInfo
            With objectTypePropertyInfo
                .Name = "SalesRepMasterCustomerId"
                .ColumnName = "SALES_REP_MAST_CUST_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sales Rep Master Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                ' The maximum length comes from a cached application parameter, read each time the
                ' schema is built using a new BusinessContext. CInt turns a value of "10" into 10
                ' but throws InvalidCastException for text that is not numeric.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            oSchema.Add(objectTypePropertyInfo)

            ' An Int32 limited to 0 through 999. Together with SalesRepMasterCustomerId, it forms
            ' the customer pair that is mapped to OrderSalesRepCustomers.
            sourceObjIdPropertyInfo = New Core.IntegerValuePropertyInfo
            With sourceObjIdPropertyInfo
                .Name = "SalesRepSubCustomerId"
                .ColumnName = "SALES_REP_SUB_CUST_ID"
                .Type = GetType(Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sales Rep Sub Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999
            End With
            oSchema.Add(sourceObjIdPropertyInfo)

            missionPropertyInfo = New Core.DateValuePropertyInfo
            With missionPropertyInfo
                .Name = "BeginDate"
                .ColumnName = "BEGIN_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' The default is evaluated once, when InitializeSchema runs, and .Date drops the
                ' time part, so any server time gives midnight of that same day.
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            oSchema.Add(missionPropertyInfo)

            ' EndDate has no DefaultValue, unlike BeginDate.
            startDatePropertyInfo = New Core.DateValuePropertyInfo
            With startDatePropertyInfo
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            oSchema.Add(startDatePropertyInfo)

            endDatePropertyInfo = New Core.StringValuePropertyInfo
            With endDatePropertyInfo
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                ' Comments may hold up to 255 characters and are subject to the uppercase
                ' capitalization rule.
                .MaxLength = 255
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            oSchema.Add(endDatePropertyInfo)

            ' AddedBy and ChangedBy share the USER_ID type, a 20-character limit and uppercasing.
            httpLinkPropertyInfo = New Core.StringValuePropertyInfo
            With httpLinkPropertyInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            oSchema.Add(httpLinkPropertyInfo)

            addDatePropertyInfo = New Core.DateValuePropertyInfo
            With addDatePropertyInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' Like BeginDate, the default is captured once at schema build time, with the time
                ' part dropped.
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            oSchema.Add(addDatePropertyInfo)

            objEntityTypePropertyInfo = New Core.StringValuePropertyInfo
            With objEntityTypePropertyInfo
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            oSchema.Add(objEntityTypePropertyInfo)

            ' ChangedOn has no default, unlike AddedOn.
            objEntityIdPropertyInfo = New Core.DateValuePropertyInfo
            With objEntityIdPropertyInfo
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            oSchema.Add(objEntityIdPropertyInfo)

            ' ConcurrencyId starts at 0 and is limited to 0 through 999,999,999,999 (12 nines), a
            ' narrower range than the id columns use.
            addOperPropertyInfo = New Core.LongValuePropertyInfo
            With addOperPropertyInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oSchema.Add(addOperPropertyInfo)

            ' Object navigation properties from the relationships
            Dim oRelatedAdvertisingContractPropertyInfo As Core.ListPropertyInfo
            Dim nRelationshipPair As Core.RelationshipPair
            Dim oRelatedOrderSalesRepCustomersPropertyInfo As Core.ListPropertyInfo
            'navigationpropertyinfo
            oRelatedAdvertisingContractPropertyInfo = New Core.ListPropertyInfo()
            ' Declares an optional link to a single AdvertisingContract, with MinOccurs 0 and
            ' MaxOccurs 1, reached through the AdvertisingContracts collection type.
            With oRelatedAdvertisingContractPropertyInfo
                .Name = "AdvertisingContract"
                .Type = GetType(AdvertisingInfo.AdvertisingContract)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Advertising Contract"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private

                .Relationship.TargetCollectionInterface = GetType(AdvertisingInfo.AdvertisingContracts)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading

                ' When an AdvertisingContractSalesRep instantiates a AdvertisingContract, the ContractId value should be supplied to the 
                '  corresponding ContractId key property in the AdvertisingContract object.
                nRelationshipPair = New Core.RelationshipPair("ContractId", "ContractId", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy)
                ' This pair uses DoNotCopy, whereas the four OrderSalesRepCustomers pairs below
                ' use Copy. The third argument is True on all five pairs.
                .Relationship.Add(nRelationshipPair)

            End With
            'adds the navigation property to the schema property collection
            oSchema.Add(oRelatedAdvertisingContractPropertyInfo)

            ' The OrderSalesRepCustomers link matches on four fields. The two organization fields
            ' keep their names, while SalesRepMasterCustomerId and SalesRepSubCustomerId map to
            ' MasterCustomerId and SubCustomerId, so the target type must expose those names.
            oRelatedOrderSalesRepCustomersPropertyInfo = New Core.ListPropertyInfo()
            With oRelatedOrderSalesRepCustomersPropertyInfo
                .Name = "OrderSalesRepCustomers"
                .Type = GetType(OrderInfo.OrderSalesRepCustomers)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Order Sales Rep Customers"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private

                .Relationship.TargetCollectionInterface = GetType(OrderInfo.OrderSalesRepCustomers)
                .Relationship.MinOccurs = 0
                ' MaxOccurs here is 0, unlike the 1 used for AdvertisingContract; both
                ' relationships are Cascading.
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading

                ' When an AdvertisingContractSalesRep instantiates a OrderSalesRepCustomers, the OrganizationId value should be supplied to the 
                '  corresponding OrganizationId key property in the OrderSalesRepCustomers object.
                nRelationshipPair = New Core.RelationshipPair("OrganizationId", "OrganizationId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy)
                .Relationship.Add(nRelationshipPair)

                ' When an AdvertisingContractSalesRep instantiates a OrderSalesRepCustomers, the OrganizationUnitId value should be supplied to the 
                '  corresponding OrganizationUnitId key property in the OrderSalesRepCustomers object.
                nRelationshipPair = New Core.RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy)
                .Relationship.Add(nRelationshipPair)

                ' When an AdvertisingContractSalesRep instantiates a OrderSalesRepCustomers, the SalesRepMasterCustomerId value should be supplied to the 
                '  corresponding MasterCustomerId key property in the OrderSalesRepCustomers object.
                nRelationshipPair = New Core.RelationshipPair("SalesRepMasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy)
                .Relationship.Add(nRelationshipPair)

                ' When an AdvertisingContractSalesRep instantiates a OrderSalesRepCustomers, the SalesRepSubCustomerId value should be supplied to the 
                '  corresponding SubCustomerId key property in the OrderSalesRepCustomers object.
                nRelationshipPair = New Core.RelationshipPair("SalesRepSubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy)
                .Relationship.Add(nRelationshipPair)

            End With
            'adds the navigation property to the schema property collection
            oSchema.Add(oRelatedOrderSalesRepCustomersPropertyInfo)

            ' The schema is registered only after every column and navigation entry has been added
            ' to it.
            Me.Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Returns binding descriptors for the concrete item type, not for this collection.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim obj As Type = [Global].App.GetAPITypeForInterface(GetType(AdvertisingContractSalesRep))
            ' FlattenHierarchy lets an inherited public static method match. GetMethod throws
            ' AmbiguousMatchException if more than one public static overload has this name.
            Dim oMethodInfo As System.Reflection.MethodInfo = obj.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If oMethodInfo Is Nothing Then
                ' With no such method, the descriptors come from the standard TypeDescriptor view
                ' of the resolved item type.
                Return System.ComponentModel.TypeDescriptor.GetProperties(obj)
            Else
                ' Invoke passes Nothing as the target because the method is static, and Nothing as
                ' the arguments, so a method that needs parameters throws
                ' TargetParameterCountException. A result that is not a
                ' PropertyDescriptorCollection fails the cast.
                Return DirectCast(oMethodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class
End Namespace
