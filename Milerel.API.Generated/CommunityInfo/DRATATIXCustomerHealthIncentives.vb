' A typed collection of DRATATIXCustomerHealthIncentive items over BusinessObjectCollection,
' backed by the table USR_Y_CUS_HEALTH_INCENTIVE. InitializeClass records the list and item
' interface types and the concrete API types that App resolves for them. InitializeSchema reads
' the list type's name and builds the one Schema that maps each item property to a column, key
' position, range and lookup. Fill narrows the shared Filter to one customer before loading. Find
' and FindAll run a predicate over the items that Expand returns.
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.Logging

Namespace CommunityInfo

    ''' <summary>
    ''' Serializable needs the constructor taking SerializationInfo and StreamingContext below, and
    ''' the two binding attributes mark the class and its list as bindable for data binding.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.Description("DRATATIXCustomerHealthIncentives")>
    <System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)>
    Public Class DRATATIXCustomerHealthIncentives
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' A single shared logger serves every instance, and each member uses it only to write
        ''' Debug trace messages on entry or exit.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        '************************************
        ' Class Constructors
        '************************************
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization-unit identifiers to the base unchanged,
        ''' with no check here.
        ''' </summary>
        Public Sub New(ByVal UserId As String,
                       ByVal OrgId As String,
                       ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' ParentObject is declared ByRef, so the caller's variable is passed by reference to this
        ''' constructor, and it goes on to the base constructor unchanged.
        ''' </summary>
        Public Sub New(ByVal Name As String,
                       ByRef ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the deserialization constructor, so the base rebuilds the collection state from
        ''' info; removing it would break deserializing this Serializable type.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,
                       ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        '************************************
        ' Class Properities
        '************************************
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXCustomerHealthIncentive
            Get
                ' An out-of-range index returns Nothing instead of throwing, so with Count = 3
                ' both index 3 and index -1 give Nothing. Callers must check for Nothing. And
                ' evaluates both comparisons, which costs nothing here.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' Shadows hides the base indexer so callers get the typed item, and CType
                    ' throws InvalidCastException if the stored element is of another type.
                    Return CType(MyBase.Item(nIndex), DRATATIXCustomerHealthIncentive)
                Else
                    Return Nothing
                End If
            End Get
        End Property


        '************************************
        ' Class Methods
        '************************************
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' The default name is assigned only when Name is empty, so a name that is already set
            ' is kept.
            If MyBase.Name.Length = 0 Then MyBase.Name = "DRATATIXCustomerHealthIncentives"
            MyBase.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommunityInfo
            ' _List holds this collection's type, and InitializeSchema falls back to
            ' _List.FullName for the schema name. When no name is passed, this assignment must
            ' happen before InitializeSchema runs.
            _List = GetType(DRATATIXCustomerHealthIncentives)
            ' The concrete API type comes from App.GetAPITypeForInterface, the same lookup that
            ' PropertyDescriptors uses for the item type.
            _ListType = App.GetAPITypeForInterface(_List)
            ' _Item and _ItemType do for each element what _List and _ListType do for the
            ' collection.
            _Item = GetType(DRATATIXCustomerHealthIncentive)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        Public Shadows Function Find(ByVal Match As Predicate(Of DRATATIXCustomerHealthIncentive)) As DRATATIXCustomerHealthIncentive
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXCustomerHealthIncentive))")
            ' A null predicate is rejected before Expand is called, so no loading or expansion
            ' happens for a bad argument.
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
            ' The predicate is tested on each item from Expand() in order, and the first match is
            ' returned, or Nothing if no item matches. Each item is cast with CType, so an element
            ' of another type throws.
            Return Expand().Select(Of DRATATIXCustomerHealthIncentive)(Function(obj) CType(obj, DRATATIXCustomerHealthIncentive)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        Public Shadows Function FindAll(ByVal Match As Predicate(Of DRATATIXCustomerHealthIncentive)) As List(Of DRATATIXCustomerHealthIncentive)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXCustomerHealthIncentive))")
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
            ' ToList builds a new list, which is empty when nothing matches, so adding to or
            ' removing from it does not change this collection.
            Return Expand().Select(Of DRATATIXCustomerHealthIncentive)(Function(obj) CType(obj, DRATATIXCustomerHealthIncentive)).Where(Function(obj) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' These three Expand overloads shadow the base ones only to give back the typed
        ''' collection, converting the base result on return.
        ''' </summary>
        Public Shadows Function Expand() As DRATATIXCustomerHealthIncentives
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As DRATATIXCustomerHealthIncentives
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' The append flag goes to the base unchanged, and this class does not read it.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXCustomerHealthIncentives
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function

        Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")
            ' Reset clears any earlier criteria first. Without it, conditions from a previous Fill
            ' or caller would remain and could further narrow or skew the load.
            Me.Filter.Reset()
            ' The filter keys match the schema property names MasterCustomerId and SubCustomerId,
            ' which are key positions 1 and 2. For example, Fill("000123", 0) adds those two
            ' conditions and then calls the parameterless Fill.
            Me.Filter.Add("MasterCustomerId", MasterCustomerId)
            Me.Filter.Add("SubCustomerId", SubCustomerId)
            Fill()
        End Sub

        Public Overridable Function Add(ByVal Item As CommunityInfo.DRATATIXCustomerHealthIncentive) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXCustomerHealthIncentive)")
            ' The returned index is taken as Count - 1 after the base Add, so adding to an empty
            ' collection returns 0 and adding to one of 4 items returns 4.
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        Public Overridable Function Add() As CommunityInfo.DRATATIXCustomerHealthIncentive
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' DirectCast throws InvalidCastException if the base creates an item that is not a
            ' DRATATIXCustomerHealthIncentive.
            Return DirectCast(MyBase.Add(), CommunityInfo.DRATATIXCustomerHealthIncentive)
        End Function

        Public Overridable Sub Remove(ByVal Item As CommunityInfo.DRATATIXCustomerHealthIncentive)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXCustomerHealthIncentive)")
            ' Removal is passed straight to the base, and nothing more is done here.
            MyBase.Remove(Item)
        End Sub


        '************************************
        ' Class Methods
        '************************************
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' The optional arguments override the schema name and item caption. Otherwise the list
            ' type's full name and a fixed caption are used, and the finished schema is registered
            ' on the base.
            _logger.Debug("Entering InitializeSchema")
            Dim newSchema As New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                newSchema.Name = strFullName
            Else
                ' _List is set in InitializeClass, so this fallback depends on that method having
                ' run first.
                newSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                newSchema.ItemCaption = strItemCaption
            Else
                newSchema.ItemCaption = "Cmt Y Customer Health Incentive"
            End If

            ' Table access goes through USR_Y_CUS_HEALTH_INCENTIVE as a plain table, with
            ' UsePrimarySearchGroup switched on.
            newSchema.TableName = "USR_Y_CUS_HEALTH_INCENTIVE"
            newSchema.UsePrimarySearchGroup = True
            newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            With newSchema
                Dim pi As New LongValuePropertyInfo
                With pi
                    ' The identity property is auto-numbered and generated up front, defaults to
                    ' 0, and is limited to 0..999999999999, the largest 12-digit value.
                    .Name = "DRATATIXCustomerHealthIncentiveId"
                    .ColumnName = "USR_Y_CUS_HEALTH_INCENTIVE_ID"
                    .Type = GetType(Long)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Cmt Y Customer Health Incentive Id"
                    .IsAutoNumbered = True
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = True
                    .Unicode = False
                    .TypeRef = "NUMERIC_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .DefaultValue = 0
                    .MinValue = 0
                    .MaxValue = 999999999999
                End With
                .Add(pi)

                Dim vpiMasterCustomerId As New StringValuePropertyInfo
                With vpiMasterCustomerId
                    .Name = "MasterCustomerId"
                    .ColumnName = "MASTER_CUSTOMER_ID"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Master Customer Id"
                    .IsValueType = True
                    ' KeyPosition 1 here and 2 on SubCustomerId make these two properties the
                    ' ordered key, matching the two conditions that Fill adds.
                    .KeyPosition = 1
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "CUSTOMER_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    ' The maximum length is read from the cached CUS / CUSTOMER_ID_LENGTH
                    ' application parameter, using a new BusinessContext, each time the schema is
                    ' built. CInt throws if that value is not numeric.
                    .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
                    ' Customer ids are upper-cased by the capitalization rule, as are the AddedBy
                    ' and ChangedBy user ids.
                    .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
                End With
                .Add(vpiMasterCustomerId)

                Dim vpiSubCustomerId As New IntegerValuePropertyInfo
                With vpiSubCustomerId
                    .Name = "SubCustomerId"
                    .ColumnName = "SUB_CUSTOMER_ID"
                    .Type = GetType(Integer)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Sub Customer Id"
                    .IsValueType = True
                    .KeyPosition = 2
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "SUB_SEQUENCE"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinValue = 0
                    ' SubCustomerId is limited to 0..999.
                    .MaxValue = 999
                End With
                .Add(vpiSubCustomerId)

                Dim vpiDRATATIXHlthincentGroup As New StringValuePropertyInfo
                With vpiDRATATIXHlthincentGroup
                    .Name = "DRATATIXHlthincentGroup"
                    .ColumnName = "USR_Y_HLTHINCENT_GROUP"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Group Number"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "varchar"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    ' The group, insurance id and membership id properties are each varchar, from
                    ' 0 to 50 characters.
                    .MaxLength = 50
                End With
                .Add(vpiDRATATIXHlthincentGroup)

                Dim vpiDRATATIXHlthincentInsId As New StringValuePropertyInfo
                With vpiDRATATIXHlthincentInsId
                    .Name = "DRATATIXHlthincentInsId"
                    .ColumnName = "USR_Y_HLTHINCENT_INS_ID"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Insurance ID"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "varchar"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    .MaxLength = 50
                End With
                .Add(vpiDRATATIXHlthincentInsId)

                Dim vpiDRATATIXHlthincentMembershipId As New StringValuePropertyInfo
                With vpiDRATATIXHlthincentMembershipId
                    .Name = "DRATATIXHlthincentMembershipId"
                    .ColumnName = "USR_Y_HLTHINCENT_MBR_ID"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    ' The caption "Group Number Sub ID" is the label shown for the
                    ' DRATATIXHlthincentMembershipId property, stored in USR_Y_HLTHINCENT_MBR_ID.
                    .Caption = "Group Number Sub ID"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "varchar"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    .MaxLength = 50
                End With
                .Add(vpiDRATATIXHlthincentMembershipId)

                Dim vpiDRATATIXHlthincentSignupDate As New DateValuePropertyInfo
                With vpiDRATATIXHlthincentSignupDate
                    .Name = "DRATATIXHlthincentSignupDate"
                    .ColumnName = "USR_Y_HLTHINCENT_SIGNUP_DATE"
                    .Type = GetType(DateTime)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Sign Up Date"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    ' The sign-up date has TypeRef date, unlike the AddedOn and ChangedOn audit
                    ' stamps, which use datetime.
                    .TypeRef = "date"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                End With
                .Add(vpiDRATATIXHlthincentSignupDate)

                Dim vpiAddedOn As New DateValuePropertyInfo
                With vpiAddedOn
                    .Name = "AddedOn"
                    .ColumnName = "ADDDATE"
                    .Type = GetType(DateTime)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Added On"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "datetime"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    ' The default is App.ServerDateTime.Date, evaluated once when the schema is
                    ' built. It keeps only the date part, at midnight, so new items get that date
                    ' until the schema is built again.
                    .DefaultValue = App.ServerDateTime.Date
                End With
                .Add(vpiAddedOn)

                Dim vpiAddedBy As New StringValuePropertyInfo
                With vpiAddedBy
                    .Name = "AddedBy"
                    .ColumnName = "ADDOPER"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Added By"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "USER_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    ' AddedBy and ChangedBy use TypeRef USER_ID, from 0 to 20 characters,
                    ' upper-cased.
                    .MaxLength = 20
                    .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
                End With
                .Add(vpiAddedBy)

                Dim vpiChangedOn As New DateValuePropertyInfo
                With vpiChangedOn
                    .Name = "ChangedOn"
                    .ColumnName = "MODDATE"
                    .Type = GetType(DateTime)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Changed On"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "datetime"
                    ' ChangedOn has no default value, unlike AddedOn.
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                End With
                .Add(vpiChangedOn)

                Dim vpiChangedBy As New StringValuePropertyInfo
                With vpiChangedBy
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
                    .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
                End With
                .Add(vpiChangedBy)

                Dim vpiConcurrencyId As New LongValuePropertyInfo
                With vpiConcurrencyId
                    .Name = "ConcurrencyId"
                    .ColumnName = "CONCURRENCY_ID"
                    .Type = GetType(Long)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Concurrency Id"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "CONCURRENCY_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .DefaultValue = 0
                    .MinValue = 0
                    ' ConcurrencyId defaults to 0 with the same 0..999999999999 range as the
                    ' identity property.
                    .MaxValue = 999999999999
                End With
                .Add(vpiConcurrencyId)

                Dim vpiDRATATIXHlthincentInsCo As New CodePropertyInfo
                With vpiDRATATIXHlthincentInsCo
                    ' The insurance carrier is a code property resolved through AppCodeLookup,
                    ' filtered by the Subsystem USR and Type Y_INSURANCE_CARRIER parameters.
                    .LookupType = LookupConfigType.Code
                    .LookupName = "AppCodeLookup"
                    .Name = "DRATATIXHlthincentInsCo"
                    .ColumnName = "USR_Y_HLTHINCENT_INS_CO"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                    .Caption = "Insurance Carrier"
                    .IsValueType = True
                    .Unicode = False
                    .TypeRef = "CODE_CODE"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    ' Unlike the branch lookup below, these parameters pass fixed values with the
                    ' third argument False.
                    .Parameters.Add(New CodeParameter("Subsystem", "USR", False))
                    .Parameters.Add(New CodeParameter("Type", "Y_INSURANCE_CARRIER", False))
                End With
                .Add(vpiDRATATIXHlthincentInsCo)

                Dim vpiDRATATIXHlthincentSignupBranch As New CodePropertyInfo
                With vpiDRATATIXHlthincentSignupBranch
                    ' The sign-up branch uses BranchLookup, so its valid codes depend on the
                    ' organization values named in its parameters.
                    .LookupType = LookupConfigType.Branch
                    .LookupName = "BranchLookup"
                    .Name = "DRATATIXHlthincentSignupBranch"
                    .ColumnName = "USR_Y_HLTHINCENT_SIGNUP_BRANCH"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                    .Caption = "Sign Up Branch"
                    .IsValueType = True
                    .Unicode = False
                    .TypeRef = "CODE_CODE"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    ' These values are the names of the DRATATIXOrgId and DRATATIXOrgUnitId properties
                    ' added below, so renaming either property means changing the matching string
                    ' here.
                    .Parameters.Add(New CodeParameter("ORG_ID", "DRATATIXOrgId", True))
                    .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "DRATATIXOrgUnitId", True))
                End With
                .Add(vpiDRATATIXHlthincentSignupBranch)

                Dim vpiDRATATIXOrgId As New StringValuePropertyInfo
                With vpiDRATATIXOrgId
                    ' DRATATIXOrgId and DRATATIXOrgUnitId set no ColumnName, TypeRef or Caption.
                    ' Their names are the ones the branch lookup parameters refer to.
                    .Name = "DRATATIXOrgId"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .IsValueType = True
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                End With
                .Add(vpiDRATATIXOrgId)

                Dim vpiDRATATIXOrgUnitId As New StringValuePropertyInfo
                With vpiDRATATIXOrgUnitId
                    .Name = "DRATATIXOrgUnitId"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .IsValueType = True
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                End With
                .Add(vpiDRATATIXOrgUnitId)

            End With
            ' The schema is only registered after every property has been added.
            MyBase.Schemas.Add(newSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' The concrete item type is resolved through App, so a type registered for the
            ' interface supplies the descriptors.
            Dim objType As Type = App.GetAPITypeForInterface(GetType(DRATATIXCustomerHealthIncentive))
            ' The lookup covers public static methods, including inherited ones through
            ' FlattenHierarchy. If the name is overloaded, GetMethod throws
            ' AmbiguousMatchException.
            Dim objMI As Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors",
                                                                    Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If objMI Is Nothing Then
                ' If the type has no such method, TypeDescriptor reflects the type's own
                ' properties instead.
                Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
            Else
                ' The method is invoked with no arguments, so one that needs parameters would
                ' throw. DirectCast throws if the returned object is not a
                ' PropertyDescriptorCollection.
                Return DirectCast(objMI.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace
