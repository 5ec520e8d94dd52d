Imports Milerel.API.Core
Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.Contract
Imports TIMSS.Enumerations

Namespace FundRaisingInfo

    <Serializable()> _
    <Description("FundRaisingTeams")> _
    <Bindable(True)> _
    <ListBindable(True)> _
    Public Class FundRaisingTeams
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' A single logger is shared by every instance of this collection.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region " CTOR: Default, ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String, ByVal Name As String, ByVal ParentObject As BusinessObject "

        ''' <summary>
        ''' Default constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="FundRaisingTeams">FundRaisingTeams</see> collectionclass.
        ''' </summary>
        ''' <param name="UserId">The user ID of the user that will consume the API.</param>
        ''' <param name="OrgId">The organization ID that will be used to partition data and deliver knowledge.  Patterns of organizations drive default data scoping.</param>
        ''' <param name="OrgUnitId">The organization unit ID that is used to partition data and deliver knowledge.  Patterns of organizations drive default data scoping.</param>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary> 
        ''' Initializes a new instance of the FundRaisingTeams collection class.
        ''' </summary> 
        ''' <param name="Name">The name of the instance.</param> <remarks></remarks>
        Public Sub New(ByVal Name As String, _
                       ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Deserialization calls this signature. It passes straight to the base so the base
        ''' restores its own state.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region
#Region " InitializeClass, InitializeSchema, ItemsToArray "
        ''' <summary>
        ''' Initializes this instance of the Class.
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")       ' entering InitializeClass()
            ' Only an empty name is replaced; any other value, including whitespace, is kept.
            If Name.Length = 0 Then Name = "FundRaisingTeams" ' Provide default when none is specified.
            MilerelNamespace = NamespaceEnum.FundRaisingInfo              ' Associate this class with its appropriate base entity.
            ' The item and list types set here drive the casts in Add() and Expand().
            _List = GetType(FundRaisingTeams)                   ' Identify the type of this list.
            _ListType = App.GetAPITypeForInterface(_List)       ' Ensure the list type being instantiated is implemented as an Interface Provider
            _Item = GetType(FundRaisingTeam)                         ' Identify the type of this item
            _ItemType = App.GetAPITypeForInterface(_Item)       ' Ensure the list type being instantiated is implemented as an Interface Provider
            _logger.Debug("Exiting InitializeClass()")        ' exiting InitializeClass()
        End Sub

        ''' <summary> 
        ''' Initializes the Schema of the Teams collection.
        ''' </summary> 
        ''' <remarks></remarks> 
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

            _logger.Debug("Entering InitializeSchema")
            ' Create the schema (if it doesn't exist) and add the PropertyInfo for new instance.
            Dim objSchema As Schema = New Schema
            ' Null or empty falls back to the list type's full name.
            objSchema.Name = If(String.IsNullOrEmpty(strFullName), _List.FullName(), strFullName)
            ' Null or empty falls back to "Fundraising Team".
            objSchema.ItemCaption = If(String.IsNullOrEmpty(strItemCaption), "Fundraising Team", strItemCaption)
            objSchema.TableName = "FND_TEAM"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


            ' Schema Property: ActiveFlag (T:System.Boolean)
            Dim objPropActiveFlag As New BooleanValuePropertyInfo
            With objPropActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objPropActiveFlag)

            ' Schema Property: AddedBy (T:System.String)
            Dim objPropAddedBy As New StringValuePropertyInfo
            With objPropAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' The creating user is required, while ChangedBy is optional until the first
                ' change.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            objSchema.Add(objPropAddedBy)

            ' Schema Property: AddedOn (T:System.DateTime)
            Dim objPropAddedOn As New DateValuePropertyInfo
            With objPropAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objPropAddedOn)

            ' Schema Property: BeginDate (T:System.DateTime)
            Dim objPropBeginDate As New DateValuePropertyInfo
            With objPropBeginDate
                .Name = "BeginDate"
                .ColumnName = "BEGIN_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' The default is evaluated once, when the schema is built, not per new item.
                ' Date() drops the time, so 14:35 on the server becomes midnight of that day.
                .DefaultValue = App.ServerDateTime.Date()
            End With
            objSchema.Add(objPropBeginDate)

            ' Schema Property: ChangedBy (T:System.String)
            Dim objPropChangedBy As New StringValuePropertyInfo
            With objPropChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            objSchema.Add(objPropChangedBy)

            ' Schema Property: ChangedOn (T:System.DateTime)
            Dim objPropChangedOn As New DateValuePropertyInfo
            With objPropChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objPropChangedOn)

            ' Schema Property: ConcurrencyId (T:System.Int64)
            Dim objPropConcurrencyId As New LongValuePropertyInfo
            With objPropConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' Range is 0 to 999,999,999,999 (twelve nines), well inside Int64.
                .MaxValue = 999999999999
            End With
            objSchema.Add(objPropConcurrencyId)

            ' Schema Property: Description (T:System.String)
            Dim objPropDescription As New StringValuePropertyInfo
            With objPropDescription
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                ' Required and capped at 50 characters.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 50
            End With
            objSchema.Add(objPropDescription)

            ' Schema Property: EndDate (T:System.DateTime)
            Dim objPropEndDate As New DateValuePropertyInfo
            With objPropEndDate
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objPropEndDate)

            ' Schema Property: OrganizationId (T:System.String)
            Dim objPropOrganizationId As New StringValuePropertyInfo
            With objPropOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                ' Key columns are read-only on update. Changing an organization means removing the
                ' team and adding a new one.
                .IsReadOnly.OnUpdate = True
                ' KeyPosition fixes key order. Fill adds its filters in this same order.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            objSchema.Add(objPropOrganizationId)

            ' Schema Property: OrganizationUnitId (T:System.String)
            Dim objPropOrganizationUnitId As New StringValuePropertyInfo
            With objPropOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' Second key. It shares the ORG type and 8-character limit with OrganizationId.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            objSchema.Add(objPropOrganizationUnitId)

            ' Schema Property: Team (T:System.String)
            Dim objPropTeam As New StringValuePropertyInfo
            With objPropTeam
                .Name = "Team"
                .ColumnName = "TEAM"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Team"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' Third and last key. A team code is unique only within its organization and unit.
                .KeyPosition = 3
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "TEAM_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
                ' Allows 1 to 24 word characters (letters, digits, underscore) and matches
                ' MaxLength. "SPRING_2" passes; "Team A" and "TEAM-1" fail.
                .ValidationExpression = "^([\w]{1,24})$"
            End With
            objSchema.Add(objPropTeam)

            ' Schema Property: TeamClassCode (T:System.String)
            Dim objPropTeamClassCode As New CodePropertyInfo
            With objPropTeamClassCode
                ' Values come from the application code lookup, not free text, so only configured
                ' team classes pass.
                .LookupType = Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "TeamClassCode"
                .ColumnName = "TEAM_CLASS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Team Class"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' Limits valid codes to the FND subsystem's lookup entries.
                .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
                ' Together with Subsystem, restricts values to the TEAM_CLASS code type.
                .Parameters.Add(New CodeParameter("Type", "TEAM_CLASS", False))
            End With
            objSchema.Add(objPropTeamClassCode)

            ' Add this schema to the Schemas collection.
            Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema") ' exiting InitializeSchema
        End Sub
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Uses the implementation type registered for the item interface, so descriptors
            ' reflect the substituted type.
            Dim t As Type = App.GetAPITypeForInterface(GetType(FundRaisingTeam))
            ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class
            ' of the item type be found. GetMethod throws AmbiguousMatchException if more than one
            ' overload has this name.
            Dim propDescMethod As MethodInfo = t.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
            If propDescMethod Is Nothing Then
                ' Falls back to reflection over the item type's own properties when no static
                ' provider method exists.
                Return TypeDescriptor.GetProperties(t)
            Else
                ' Invoked as a static method with no arguments. A method that takes parameters
                ' would throw here.
                Return DirectCast(propDescMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
#End Region

#Region " Property: Item(Integer) "
        ''' <summary>
        ''' Shadows hides the base indexer only for callers typed as FundRaisingTeams. Through a
        ''' base-class reference the untyped base indexer is used.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingTeam
            Get
                ' Any index outside 0 to Count-1, including a negative one, yields Nothing instead
                ' of throwing. Both comparisons are evaluated, which has no side effect here.
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    Return DirectCast(MyBase.Item(nIndex), FundRaisingTeam)
                End If

                Return Nothing
            End Get
        End Property
#End Region

#Region " Method: Find(Predicate(Of FundRaisingTeam)) As FundRaisingTeam "
        ''' <summary>
        ''' Finds the first <see cref="FundRaisingTeam">FundRaisingTeam</see> that matches the predicate
        ''' </summary>
        ''' <param name="Match">The predicate against which to test corresponding <see cref="FundRaisingTeam">FundRaisingTeam</see></param>
        ''' <returns>A <see cref="FundRaisingTeam">FundRaisingTeam</see> instance if the predicate matches a value; otherwise, NOTHING.</returns>
        ''' <remarks></remarks>
        Public Shadows Function Find(ByVal Match As Predicate(Of FundRaisingTeam)) As FundRaisingTeam
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingTeam))") ' executing Find({0})
            ' Checked before Expand(), so a missing predicate never causes a load.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The predicate runs over the collection returned by Expand(), not only the items held
            ' before the call.
            Dim items As FundRaisingTeams = Me.Expand()
            ' Returns Nothing when no item matches, including when the expanded collection is
            ' empty.
            Return (From [obj] As FundRaisingTeam In items Where Match([obj])).FirstOrDefault()
        End Function
#End Region

#Region " Method: FindAll(Predicate(Of FundRaisingTeam)) As List(Of FundRaisingTeam) "
        ''' <summary>
        ''' Finds all <see cref="FundRaisingTeam">FundRaisingTeam</see> that match the predicate
        ''' </summary>
        ''' <param name="Match">The predicate against which to test corresponding <see cref="FundRaisingTeam">FundRaisingTeam</see></param>
        ''' <returns>A list of the <see cref="FundRaisingTeam">FundRaisingTeam</see> instances that match the predicate.</returns>
        ''' <remarks></remarks>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of FundRaisingTeam)) As List(Of FundRaisingTeam)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingTeam))") ' executing FindAll({0})
            ' Checked before Expand(), so a missing predicate never causes a load.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim items As FundRaisingTeams = Me.Expand()
            ' Returns an empty list, never Nothing, when nothing matches.
            Return (From [obj] As FundRaisingTeam In items Where Match([obj])).ToList()
        End Function
#End Region

#Region " Method: Expand() As FundRaisingTeams "
        ''' <summary> 
        ''' Expand the "Teams" of the current collection instance.
        ''' </summary>
        ''' <returns>And instance of Team.</returns>
        ''' <remarks></remarks> 
        Public Shadows Function Expand() As FundRaisingTeams
            _logger.Debug(BusinessContext, "Executing Expand()") ' executing Expand()
            ' Assumes the base returns this collection's own type, which InitializeClass
            ' registers. Any other type throws InvalidCastException.
            Return DirectCast(MyBase.Expand(), FundRaisingTeams)
        End Function
#End Region

#Region " Method: Expand(Filter) As FundRaisingTeams "
        ''' <summary> 
        ''' Expand the "Teams" of the current collection instance.
        ''' </summary>
        ''' <param name="newFilter">Filter to apply to the collection before populating.</param>
        ''' <returns>And instance of Team.</returns>
        ''' <remarks></remarks> 
        Public Shadows Function Expand(ByVal newFilter As Filter) As FundRaisingTeams
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)") ' executing Expand(newFilter As Filter)
            ' Same cast rule as Expand(): the base result must be a FundRaisingTeams.
            Return DirectCast(MyBase.Expand(newFilter), FundRaisingTeams)
        End Function

        ''' <summary> 
        ''' Expand the "Teams" of the current collection instance.
        ''' </summary>
        ''' <param name="newFilter">Filter to apply to the collection before populating.</param>
        ''' <param name="append">Flag to control if the result will be appended or if existing instances in the collection will be cleared.</param>
        ''' <returns>And instance of Team.</returns>
        ''' <remarks></remarks> 
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As FundRaisingTeams
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)") ' executing Expand(newFilter As Filter, ByVal append As Boolean)
            ' Same cast rule as Expand(). With append False, existing instances are cleared before
            ' the result is loaded.
            Return DirectCast(MyBase.Expand(newFilter, append), FundRaisingTeams)
        End Function
#End Region


#Region " Method: Fill([ parameters as defined by Primary Keys defined for the schema ]) "
        ''' <summary>
        ''' Load properties of the <see cref="FundRaisingTeam">FundRaisingTeam</see> class into the collection based on PrimaryKey Search Schema or primary keys. 
        ''' </summary>
        ''' <exception cref="System.ApplicationException">The Fill operation failed.</exception>
        ''' <param name="OrganizationId"></param>
        ''' <param name="OrganizationUnitId"></param>
        ''' <param name="Team">This team Id.</param>
        ''' <remarks></remarks>
        Public Overridable Overloads Sub Fill(
                                 ByVal OrganizationId As String,
                                 ByVal OrganizationUnitId As String,
                                 ByVal Team As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal Team As String)")

            ' Reseting filters to allow for multiple property access without cumulative filters when calling Fill
            Me.Filter.Reset()

            ' Filter names must match the schema property Names exactly. They follow KeyPosition 1
            ' to 3: organization, unit, then team.
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Filter.Add("Team", Team)
            ' The parameterless Fill loads using only the filter entries set just above.
            Me.Fill()
        End Sub
#End Region

#Region " Method: Add(FundRaisingTeam) As Integer "
        ''' <summary> 
        ''' Add a new FundRaisingTeam to the collection and return its index.
        ''' </summary> 
        ''' <param name="Item">The FundRaisingTeam object to add to the collection.</param> 
        ''' <returns>The index where the item has been inserted in the collection.</returns> 
        ''' <remarks></remarks> 
        Public Overridable Overloads Function Add(ByVal Item As FundRaisingTeam) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingTeam)") ' executing Add(ItemType As Milerel.API.Item({0}))
            ' The cast reaches the plain list Add, which appends to the end without checking for
            ' Nothing or duplicates. Calling Add(Item) on Me here would resolve back to this
            ' overload and recurse.
            DirectCast(Me, List(Of BusinessObject)).Add(Item)
            ' Valid only because the list Add appends at the end. For example, adding to a
            ' collection of 3 items makes Count 4 and returns index 3.
            Return MyBase.Count - 1
        End Function
#End Region

#Region " Method: Add() As FundRaisingTeam "
        ''' <summary> 
        ''' Adds a new FundRaisingTeam to the collection.
        ''' </summary> 
        ''' <returns>An instance of FundRaisingTeam.</returns> 
        ''' <remarks></remarks> 
        Public Overridable Overloads Function Add() As FundRaisingTeam
            _logger.Debug(BusinessContext, "Executing Add()") ' executing Add()
            ' The base creates the item using the item type set in InitializeClass. The cast
            ' throws InvalidCastException if that type is not a FundRaisingTeam.
            Return DirectCast(MyBase.Add(), FundRaisingTeam)
        End Function
#End Region

#Region " Method: Remove(FundRaisingTeam) "
        ''' <summary> 
        ''' Remove the selected FundRaisingTeam from the collection.
        ''' </summary> 
        ''' <param name="Item">The FundRaisingTeam to remove.</param> 
        ''' <remarks></remarks> 
        Public Overridable Overloads Sub Remove(ByVal Item As FundRaisingTeam)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingTeam)") ' executing Remove(Item As Milerel.API.Item({0}))
            MyBase.Remove(Item)
        End Sub
#End Region

    End Class
End Namespace
