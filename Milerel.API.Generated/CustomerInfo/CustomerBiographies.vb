' Defines a typed collection of customer biography business objects that is mapped to the
' CUS_BIOGRAPHY table. The base collection calls InitializeClass to set the default name, the
' namespace, and the list and item types. InitializeSchema describes each column and registers
' that description in Schemas. Fill(master, sub) narrows the collection's Filter to one customer
' key and then runs the ordinary load. Find, FindAll and the Expand overloads work on the typed
' collection that Expand returns, and PropertyDescriptors reflects on whatever concrete item type
' the application resolves.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.Common.Core

Namespace CustomerInfo
    ''' <summary>
    ''' Serializable works together with the deserialization constructor below, and the two binding
    ''' attributes expose the class and its list to data binding.
    ''' </summary>
    <Serializable()> _
    <Description("CustomerBiographies")> _
    <Bindable(True)>
    <ListBindable(True)>
    Public Class CustomerBiographies
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' A single shared logger serves every instance, and each method writes a Debug entry
        ''' through it as it runs.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region "constructors"
        ''' <summary>
        ''' Default Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New
        End Sub
        ''' <summary>
        ''' Passes the user, organization and organization unit straight to the base collection and
        ''' adds no work of its own.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Contextual Constructor
        ''' </summary>
        ''' <remarks>Used to create instances as a child of another business object</remarks>
        Public Sub New(Name As String, ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Deserialization Constructor
        ''' </summary>
        ''' <remarks>Should be called only by the .NET serialization/deserialization processes.</remarks>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region
        ''' <summary>
        ''' Called by the base collection as an override. It replaces the name only when it is
        ''' empty, so a name that was already set, for example through the contextual constructor,
        ''' is kept.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If Me.Name.Length = 0 Then
                Me.Name = "CustomerBiographies"
            End If
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
            ' _List and _Item hold the types declared here. _ListType and _ItemType hold whatever
            ' concrete types App.GetAPITypeForInterface resolves for them. InitializeSchema later
            ' reads _List.FullName as the default schema name.
            _List = GetType(CustomerBiographies)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerBiography)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
        ''' <summary>
        ''' Out-of-range indexes return Nothing instead of throwing. With Count = 3, index 2 returns
        ''' the last element, while index 3 or -1 returns Nothing. Because And does not
        ''' short-circuit, both comparisons are always evaluated, which is harmless here.
        ''' </summary>
        Default Public ReadOnly Property Item(nIndex As Integer) As CustomerBiography
            Get
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    ' The base element is converted to CustomerBiography on return, so an element
                    ' of another type would fail with an InvalidCastException.
                    Return MyBase.Item(nIndex)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' The argument is checked before Expand runs, so a null predicate fails with no expansion.
        ''' Every element is cast with CType before the predicate sees it. The result is the first
        ''' match in collection order, or Nothing when the list is empty or nothing matches.
        ''' </summary>
        Public Function Find(Match As Predicate(Of CustomerBiography)) As CustomerBiography
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerBiography))")
            If Match Is Nothing Then Throw New System.ArgumentNullException(NameOf(Match))
            Dim incomingList As CustomerBiographies = Me.Expand()
            Return (From obj As BusinessObject In incomingList Select CType(obj, CustomerBiography)).Where(Function(obj As CustomerBiography) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Follows the same path as Find but collects every match, in collection order, into a new
        ''' List. When nothing matches, the result is an empty list, not Nothing.
        ''' </summary>
        Public Function FindAll(Match As Predicate(Of CustomerBiography)) As List(Of CustomerBiography)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerBiography))")
            If Match Is Nothing Then Throw New System.ArgumentNullException(NameOf(Match))
            Dim incomingList As CustomerBiographies = Me.Expand()
            Return (From obj As BusinessObject In incomingList Select CType(obj, CustomerBiography)).Where(Function(obj As CustomerBiography) Match(obj)).ToList
        End Function
        ''' <summary>
        ''' Shadows hides the base Expand overloads only for callers holding this type, so they
        ''' receive a typed collection. A call through a BusinessObjectCollection reference still
        ''' reaches the base versions directly.
        ''' </summary>
        Public Shadows Function Expand() As CustomerInfo.CustomerBiographies
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function
        Public Shadows Function Expand(newFilter As Core.Filter) As CustomerInfo.CustomerBiographies
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function
        ''' <summary>
        ''' The append flag is passed to the base unchanged, so its meaning is whatever the base
        ''' Expand gives it.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Core.Filter, ByVal append As Boolean) As CustomerInfo.CustomerBiographies
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function
        ''' <summary>
        ''' Fills the biography list with the rows of the given master customer and subcustomer
        ''' </summary>
        ''' <param name="MasterCustomerId"></param>
        ''' <param name="SubCustomerId"></param>
        ''' <remarks></remarks>
        Public Overridable Overloads Sub Fill(MasterCustomerId As String, SubCustomerId As Integer)
            ' Resetting first discards criteria left over from earlier calls, so they cannot
            ' narrow this load. The two key criteria are added next, and only then does the
            ' parameterless Fill run with that filter. Fill("000123", 0) therefore loads the rows
            ' whose MasterCustomerId is "000123" and whose SubCustomerId is 0.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")
            'Create a filter, assign it to the list and call the normal fill.
            Me.Filter.Reset()
            Me.Filter.Add("MasterCustomerId", MasterCustomerId)
            Me.Filter.Add("SubCustomerId", SubCustomerId)
            Me.Fill()

        End Sub
        ''' <summary>
        ''' Returns the new item's position as Count - 1 after the base Add. On an empty list, Count
        ''' becomes 1 and the method returns 0.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As CustomerInfo.CustomerBiography) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerBiography)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function
        ''' <summary>
        ''' Lets the base collection create the new element and returns it typed as a
        ''' CustomerBiography.
        ''' </summary>
        Public Overridable Overloads Function Add() As CustomerInfo.CustomerBiography
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return MyBase.Add()
        End Function
        ''' <summary>
        ''' Passes the item to the base Remove with no checks of its own.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As CustomerInfo.CustomerBiography)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerBiography)")
            MyBase.Remove(Item)
        End Sub
        ''' <summary>
        ''' Both optional arguments fall back to a default when they are Nothing or empty: the name
        ''' becomes _List.FullName and the caption becomes "Customer Biography". The schema is built
        ''' in full and registered in Schemas only at the end, so a failure partway through leaves
        ''' nothing added.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim schema As New Core.Schema
            If String.IsNullOrEmpty(strFullName) Then
                schema.Name = _List.FullName
            Else
                schema.Name = strFullName
            End If
            If String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = "Customer Biography"
            Else
                schema.ItemCaption = strItemCaption
            End If
            schema.TableName = "CUS_BIOGRAPHY"
            schema.UsePrimarySearchGroup = True


            schema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Table
            ' Each property info maps a property Name to its ColumnName, type, caption and limits,
            ' and is added to the schema in the order it is built.
            Dim AddedByProperty As New StringValuePropertyInfo
            With AddedByProperty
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
            schema.Add(AddedByProperty)
            Dim AddedOnProperty As New DateValuePropertyInfo
            With AddedOnProperty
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
                ' The default date is evaluated once, when the schema is built, not each time a
                ' row is created. Date.Today already carries no time of day.
                .DefaultValue = Date.Today.Date
            End With
            schema.Add(AddedOnProperty)
            ' Unlike the audit columns, BiographyText is not marked required and sets no
            ' MaxLength, only a MinLength of 0.
            Dim BiographyTextProperty As New StringValuePropertyInfo
            With BiographyTextProperty
                .Name = "BiographyText"
                .ColumnName = "BIOGRAPHY_TEXT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Biography Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar(max)"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
            End With
            schema.Add(BiographyTextProperty)
            ' ChangedBy and ChangedOn are not marked required, while AddedBy and AddedOn are.
            Dim ChangedByProperty As New StringValuePropertyInfo
            With ChangedByProperty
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
            schema.Add(ChangedByProperty)
            Dim ChangedOnProperty As New DateValuePropertyInfo
            With ChangedOnProperty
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
            schema.Add(ChangedOnProperty)
            ' Starts at 0 and is limited to plus or minus 999999999999.
            Dim ConcurrencyIdProperty As New LongValuePropertyInfo
            With ConcurrencyIdProperty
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
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            schema.Add(ConcurrencyIdProperty)
            ' This id is auto-numbered, is not generated upfront and is the first property in
            ' sequence. Its range is 0 to 999999999999. It has no KeyPosition, so it is not part
            ' of the key that Fill filters on.
            Dim CustomerBiographyIdProperty As New LongValuePropertyInfo
            With CustomerBiographyIdProperty
                .Name = "CustomerBiographyId"
                .ColumnName = "CUS_BIOGRAPHY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Customer Biography Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .PropertySequenceNumber = 1
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schema.Add(CustomerBiographyIdProperty)
            Dim MasterCustomerIdProperty As New StringValuePropertyInfo
            With MasterCustomerIdProperty
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                ' KeyPosition 1 here and KeyPosition 2 on SubCustomerId form the two-part key that
                ' Fill filters on.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' The maximum length is read from a cached application parameter each time the
                ' schema is built, using a new BusinessContext, and its ParameterValue is
                ' converted to the property's type on assignment.
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            schema.Add(MasterCustomerIdProperty)
            Dim OrganizationIdProperty As New StringValuePropertyInfo
            With OrganizationIdProperty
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
                ' OrganizationId and OrganizationUnitId share the ORG type reference and the same
                ' 0 to 8 length limits.
                .MaxLength = 8
            End With
            schema.Add(OrganizationIdProperty)
            Dim OrganizationUnitIdProperty As New StringValuePropertyInfo
            With OrganizationUnitIdProperty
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
            schema.Add(OrganizationUnitIdProperty)
            ' No minimum or maximum value is set for SubCustomerId, unlike the Long id columns
            ' above.
            Dim SubCustomerIdProperty As New IntegerValuePropertyInfo
            With SubCustomerIdProperty
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(SubCustomerIdProperty)
            ' Registering the schema is the last step, so the collection sees only the finished
            ' column list.
            Me.Schemas.Add(schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        ''' <summary>
        ''' Resolves the concrete item type first. It then looks for a public static
        ''' PropertyDescriptors method, including inherited ones because of FlattenHierarchy. If
        ''' there is none, it falls back to TypeDescriptor.GetProperties for that type. Otherwise it
        ''' invokes the method with no target, since the method is static, and DirectCast throws if
        ''' the method returns a different type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim _type As Type = App.GetAPITypeForInterface(GetType(CustomerBiography))
            Dim _method = _type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static)
            If _method Is Nothing Then Return System.ComponentModel.TypeDescriptor.GetProperties(_type)
            Return DirectCast(_method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End Function
    End Class
End Namespace
