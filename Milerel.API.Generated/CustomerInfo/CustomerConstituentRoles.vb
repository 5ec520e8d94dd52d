' A collection of constituent-role records built on BusinessObjectCollection, with its indexer,
' search, expand, add and remove members narrowed to CustomerConstituentRole. InitializeClass sets
' the default name and namespace and stores the list and item types, each alongside the type
' App.GetAPITypeForInterface returns for it. InitializeSchema then builds one Schema that maps
' each property to a column of the CUS_CONSTITUENT_ROLE table, links each role to its customer,
' and adds the schema to the base's Schemas. Fill by id clears the shared Filter, adds a key
' condition and hands off to the parameterless Fill. Find and FindAll run the caller's predicate
' over the result of Expand, and the shared PropertyDescriptors asks the concrete item type for
' its property descriptors.
Option Explicit On
Option Strict On
Option Infer On

Imports System.ComponentModel
Imports System.Reflection

Imports Milerel.Logging

Imports TIMSS.Enumerations
Imports Milerel.API.Core

Namespace CustomerInfo

    ''' <summary>
    ''' The Serializable attribute pairs with the constructor that takes SerializationInfo and
    ''' StreamingContext, which hands both straight to the base. The binding attributes mark the
    ''' class as a bindable list.
    ''' </summary>
    <System.Serializable()> _
    <Description("CustomerConstituentRoles")> _
    <Bindable(True)> _
    <ListBindable(True)> _
    Public Class CustomerConstituentRoles
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared and Shadows give this class one logger of its own, used by every instance, in
        ''' place of any _logger the base declares.
        ''' </summary>
        Shared Shadows ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

        ''' <summary>
        ''' Each constructor passes its arguments unchanged to the matching base constructor and
        ''' adds no logic of its own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Takes the user, organization and organization unit identifiers as plain strings and
        ''' passes them to the base.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Takes a collection name and the owning business object and passes them to the base.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' The deserialization constructor, required by the Serializable pattern. Anything written
        ''' into info is restored by the base.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Overrides the base initialization hook. A Name that is already non-empty is kept; only
        ''' an empty one falls back to the class name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            If Name.Length = 0 Then
                Name = "CustomerConstituentRoles"
            End If

            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
            ' _List and _Item record the types named here, while _ListType and _ItemType hold
            ' whatever App.GetAPITypeForInterface returns for them. InitializeSchema falls back to
            ' _List.FullName, so _List has to be set before that schema is built without a name.
            _List = GetType(Global.Milerel.API.Generated.CustomerInfo.CustomerConstituentRoles)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(Global.Milerel.API.Generated.CustomerInfo.CustomerConstituentRole)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")

        End Sub

#End Region


        ''' <summary>
        ''' Shadows hides the base indexer only for callers holding this type. An index outside 0 to
        ''' Count-1 returns Nothing instead of throwing: with Count 3, indexes -1 and 3 both give
        ''' Nothing, while 2 gives the last item.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerConstituentRole
            Get
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), CustomerConstituentRole)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' The predicate is checked after logging, and a Nothing predicate raises
        ''' ArgumentNullException. The query runs over Expand() rather than over Me directly, and
        ''' returns the first element that matches or Nothing when none does. DirectCast throws
        ''' InvalidCastException if an expanded element is not a CustomerConstituentRole.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of CustomerConstituentRole)) As CustomerConstituentRole
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerConstituentRole))")
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
            Return (From obj In Expand() _
                Select DirectCast(obj, CustomerConstituentRole) _
                ).Where(Function(obj) Match(obj)) _
                .FirstOrDefault()
        End Function

        ''' <summary>
        ''' Works like Find but collects every match into a new List. When nothing matches, the list
        ''' is empty rather than Nothing.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of CustomerConstituentRole)) As List(Of CustomerConstituentRole)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerConstituentRole))")
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
            Return (From obj In Expand() _
                Select DirectCast(obj, CustomerConstituentRole) _
                ).Where(Function(obj) Match(obj)) _
                .ToList()
        End Function

        ''' <summary>
        ''' Each Expand overload forwards to the base overload with the same arguments and casts the
        ''' result back to this collection type. CType throws if the base returns some other type.
        ''' </summary>
        Public Shadows Function Expand() As CustomerConstituentRoles
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), CustomerConstituentRoles)
        End Function

        ''' <summary>
        ''' Passes the given filter through to the base Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerConstituentRoles
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), CustomerConstituentRoles)
        End Function

        ''' <summary>
        ''' Passes the filter and the append flag through unchanged; their meaning is decided by the
        ''' base Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerConstituentRoles
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), CustomerConstituentRoles)
        End Function

        ''' <summary>
        ''' Filter.Reset runs first so that conditions left from earlier calls do not narrow this
        ''' lookup. The id is then added as text, so 42 becomes "42" under
        ''' CustomerConstituentRoleId. The parameterless Fill loads the collection using that
        ''' Filter.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CustomerConstituentRoleId As Long)

            _logger.Debug(BusinessContext, "Executing Fill(ByVal CustomerConstituentRoleId As Long)")

            Filter.Reset()
            Filter.Add("CustomerConstituentRoleId", CStr(CustomerConstituentRoleId))

            Me.Fill()

        End Sub

        ''' <summary>
        ''' Adds the item through the BusinessObject overload and returns Count - 1, the position of
        ''' the last element after the add. Adding to a collection of two items returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As CustomerInfo.CustomerConstituentRole) As Integer

            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerConstituentRole)")

            Me.Add(DirectCast(Item, BusinessObject))
            Return Count - 1

        End Function

        ''' <summary>
        ''' Lets the base create and add a new element, then casts it to CustomerConstituentRole for
        ''' the caller.
        ''' </summary>
        Public Overridable Overloads Function Add() As CustomerConstituentRole

            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), CustomerConstituentRole)

        End Function

        ''' <summary>
        ''' Widens the item to BusinessObject so the base Remove overload handles it.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As CustomerInfo.CustomerConstituentRole)

            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerConstituentRole)")

            MyBase.Remove(DirectCast(Item, BusinessObject))

        End Sub

        ''' <summary>
        ''' A non-empty strFullName or strItemCaption overrides the default. An empty string or
        ''' Nothing falls back to _List.FullName and "Customer Constituent Role".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")

            _logger.Debug("Entering InitializeSchema")

            Dim s As New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                s.Name = strFullName
            Else
                s.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                s.ItemCaption = strItemCaption
            Else
                s.ItemCaption = "Customer Constituent Role"
            End If
            ' Every property below with a ColumnName maps to a column of this table.
            s.TableName = "CUS_CONSTITUENT_ROLE"
            s.UsePrimarySearchGroup = True
            s.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

            'Begin Property Initialization 
            Dim CustomerConstituentRoleId As New LongValuePropertyInfo()
            ' The only key column, at KeyPosition 1. It is auto-numbered and generated upfront,
            ' read-only on update, and limited to 1 through 999999999999, which is twelve nines.
            With CustomerConstituentRoleId
                .Name = "CustomerConstituentRoleId"
                .ColumnName = "CUS_CONSTITUENT_ROLE_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Customer Constituent Role Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 1
                .MaxValue = 999999999999

            End With
            s.Add(CustomerConstituentRoleId)

            ' OrgId and OrgUnitId share the ORG type reference and a limit of 8 characters.
            ' MinLength is 0 even though both are required.
            Dim OrgId As New StringValuePropertyInfo()
            With OrgId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8

            End With
            s.Add(OrgId)

            Dim OrgUnitId As New StringValuePropertyInfo()
            With OrgUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8

            End With
            s.Add(OrgUnitId)

            Dim MasterCustomerId As New StringValuePropertyInfo()
            With MasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' The maximum length comes from the cached CUS application parameter
                ' CUSTOMER_ID_LENGTH, read each time this schema is built, using a new
                ' BusinessContext. CInt throws InvalidCastException if that parameter value is not
                ' numeric.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)

            End With
            s.Add(MasterCustomerId)

            ' SubCustomerId runs from 0 to 999. Together with MasterCustomerId it forms the pair
            ' that the CustomerInfo relationship below joins on.
            Dim SubCustomerId As New IntegerValuePropertyInfo()
            With SubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999

            End With
            s.Add(SubCustomerId)

            ' DisplayOrder is required but has no MinValue or MaxValue set.
            Dim DisplayOrder As New IntegerValuePropertyInfo()
            With DisplayOrder
                .Name = "DisplayOrder"
                .ColumnName = "DISPLAY_ORDER"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Display Order"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SORT_ORDER"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            s.Add(DisplayOrder)

            ' PrimaryFlag is not marked required and starts as False.
            Dim PrimaryFlag As New BooleanValuePropertyInfo()
            With PrimaryFlag
                .Name = "PrimaryFlag"
                .ColumnName = "PRIMARY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False

            End With
            s.Add(PrimaryFlag)

            ' BeginDate is required, while EndDate below is not, so a role may have no end date.
            Dim BeginDate As New DateValuePropertyInfo()
            With BeginDate
                .Name = "BeginDate"
                .ColumnName = "BEGIN_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "date"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            s.Add(BeginDate)

            Dim EndDate As New DateValuePropertyInfo()
            With EndDate
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "date"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            s.Add(EndDate)

            Dim ActiveFlag As New BooleanValuePropertyInfo()
            With ActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            s.Add(ActiveFlag)

            Dim Comments As New StringValuePropertyInfo()
            With Comments
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255

            End With
            s.Add(Comments)

            Dim AddedBy As New StringValuePropertyInfo()
            With AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20

            End With
            s.Add(AddedBy)

            ' The default is App.ServerDateTime as read when this schema is built. That single
            ' value is stored, not re-read for each new row.
            Dim AddedOn As New DateValuePropertyInfo()
            With AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = App.ServerDateTime

            End With
            s.Add(AddedOn)

            Dim ChangedBy As New StringValuePropertyInfo()
            With ChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20

            End With
            s.Add(ChangedBy)

            Dim ChangedOn As New DateValuePropertyInfo()
            With ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            s.Add(ChangedOn)

            ' ConcurrencyId is required and starts at 0, with the same twelve-digit upper bound as
            ' the key.
            Dim ConcurrencyId As New LongValuePropertyInfo()
            With ConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999

            End With
            s.Add(ConcurrencyId)

            ' A code property rather than a plain value, resolved through
            ' ConstituentRoleCodeLookup. The lookup's SUBSYSTEM and TYPE parameters are fixed to
            ' CUS and CONSTITUENT_ROLE. Its OPTION_1 parameter names the RecordType property and
            ' is passed True as a third argument.
            Dim ConstituentRoleCode As New CodePropertyInfo()
            With ConstituentRoleCode
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "ConstituentRoleCodeLookup"
                .Name = "ConstituentRoleCode"
                .ColumnName = "CONSTITUENT_ROLE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Constituent Role"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("OPTION_1", "RecordType", True))
                .Parameters.Add(New CodeParameter("SUBSYSTEM", "CUS"))
                .Parameters.Add(New CodeParameter("TYPE", "CONSTITUENT_ROLE"))

            End With
            s.Add(ConstituentRoleCode)

            ' RecordType has no ColumnName, unlike the properties above, and ConstituentRoleCode
            ' names it as its OPTION_1 parameter.
            Dim RecordType As New StringValuePropertyInfo()
            With RecordType
                .Name = "RecordType"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            s.Add(RecordType)

            ' A cascading link to at most one Customer through the Customers collection. Each
            ' RelationshipPair names the same property on both sides, MasterCustomerId and
            ' SubCustomerId.
            Dim CustomerInfo As New ListPropertyInfo()
            With CustomerInfo
                .Name = "CustomerInfo"
                .Type = GetType(Customer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId"))
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId"))

            End With
            s.Add(CustomerInfo)

            ' The finished schema is added to the base's Schemas collection.
            MyBase.Schemas.Add(s)

            _logger.Debug("Exiting InitializeSchema")

        End Sub

        ''' <summary>
        ''' Shared, so it works without an instance. It resolves the concrete type for the
        ''' CustomerConstituentRole item and looks for a public static PropertyDescriptors method on
        ''' it, including inherited ones through FlattenHierarchy. If such a method exists, it is
        ''' invoked with no target and no arguments. Otherwise TypeDescriptor.GetProperties reads
        ''' the properties of the concrete type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

            Dim concreteType As Type = App.GetAPITypeForInterface(GetType(CustomerConstituentRole))
            Dim method As MethodInfo = concreteType.GetMethod(NameOf(PropertyDescriptors), BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)

            If (method Is Nothing) Then
                Return TypeDescriptor.GetProperties(concreteType)
            Else
                Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace
