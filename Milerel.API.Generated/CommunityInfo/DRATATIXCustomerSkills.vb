' A typed, bindable collection of customer skill rows stored in table USR_Y_CUS_SKILL.
' InitializeClass names the collection and resolves its list and item types through
' [Global].App.GetAPITypeForInterface. InitializeSchema builds the single Schema that maps each
' property to its column, limits and code lookup. Find, FindAll, Expand, Fill, Add and Remove are
' thin typed wrappers: each writes a debug log entry, calls the base collection and casts the
' result back to the skill types. Fill(Long) works through the shared Filter, resetting it and
' adding an id condition before the base Fill runs.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports TIMSS.Enumerations

Namespace CommunityInfo
    ''' <summary>
    ''' Typed collection of DRATATIXCustomerSkill rows mapped to table USR_Y_CUS_SKILL. The list and
    ''' item types it uses are set in InitializeClass.
    ''' </summary>
    <Serializable()> _
    <DescriptionAttribute("DRATATIXCustomerSkills")> _
    <Bindable(True)> _
    <ListBindable(True)> _
    Public Class DRATATIXCustomerSkills
        Inherits API.Core.BusinessObjectCollection


        ' Use this static variable to log messages to the logging target.
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Deserialization constructor. It hands the stored SerializationInfo to the base so the
        ''' collection can be rebuilt from a serialized stream, which the Serializable attribute on
        ''' the class calls for.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

        ''' <summary>
        ''' Sets the identity and types the base collection works with. It replaces the name only
        ''' when it is empty, so a name passed to New(Name, ParentObject) is kept.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            If (Name.Length = 0) Then
                Name = "DRATATIXCustomerSkills"
            End If

            ' Places the collection in the CommunityInfo namespace of the API.
            MilerelNamespace = NamespaceEnum.CommunityInfo

            ' _List is this interface-level type and _ListType is the concrete API type registered
            ' for it. InitializeSchema reads _List.FullName when no name is passed to it, so _List
            ' must be set before that branch runs.
            _List = GetType(DRATATIXCustomerSkills)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            ' The item pair is resolved in the same way, so the base creates and holds instances
            ' of whatever concrete type is registered for DRATATIXCustomerSkill.
            _Item = GetType(DRATATIXCustomerSkill)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub


#Region "Item"
        ''' <summary>
        ''' Shadows the base default property so callers get DRATATIXCustomerSkill without a cast.
        ''' An index outside 0..Count-1 returns Nothing instead of throwing: with three items, index
        ''' 3 or -1 gives Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXCustomerSkill
            Get
                If (nIndex >= 0 And nIndex < Count) Then
                    Return DirectCast(MyBase.Item(nIndex), DRATATIXCustomerSkill)
                End If
                Return Nothing
            End Get
        End Property
#End Region

#Region "Find Methods"
        ''' <summary>
        ''' Returns the first item for which Match is True, or Nothing if no item matches. A Nothing
        ''' predicate throws ArgumentNullException before any search starts.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of DRATATIXCustomerSkill)) As DRATATIXCustomerSkill
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXCustomerSkill))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search runs over the collection returned by Expand, not over this instance's
            ' items as they stand. Any work the base Expand does happens on every call.
            Dim objs As DRATATIXCustomerSkills = Me.Expand()
            Return (From obj As DRATATIXCustomerSkill In objs Where Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Same checks as Find, but it collects every match into a new List. The result is empty,
        ''' not Nothing, when nothing matches. Adding to or removing from that list does not change
        ''' this collection.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of DRATATIXCustomerSkill)) As List(Of DRATATIXCustomerSkill)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXCustomerSkill))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim objs As DRATATIXCustomerSkills = Me.Expand()
            Return (From obj As DRATATIXCustomerSkill In objs Where Match(obj)).ToList()
        End Function
#End Region

#Region "Expand method"
        ''' <summary>
        ''' Each Expand overload forwards to the base and DirectCasts the result. An
        ''' InvalidCastException follows if the base ever returns something other than a
        ''' DRATATIXCustomerSkills.
        ''' </summary>
        Public Shadows Function Expand() As DRATATIXCustomerSkills
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), DRATATIXCustomerSkills)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As DRATATIXCustomerSkills
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), DRATATIXCustomerSkills)
        End Function

        ''' <summary>
        ''' The append flag is passed to the base unchanged, so its meaning is whatever the base
        ''' Expand gives it.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, append As Boolean) As DRATATIXCustomerSkills
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), DRATATIXCustomerSkills)
        End Function

        ''' <summary>
        ''' Loads rows by id through the shared Filter. Reset clears earlier conditions so that only
        ''' the id applies. The key is the schema property name, not the column USR_CUS_SKILL_ID.
        ''' CStr turns an id of 42 into "42". The filter keeps this condition after the call
        ''' returns.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal DRATATIXCustomerSkillId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal DRATATIXCustomerSkillId As Long)")
            Filter.Reset()
            Filter.Add("DRATATIXCustomerSkillId", CStr(DRATATIXCustomerSkillId))
            Me.Fill()
        End Sub
#End Region

#Region "Add/Remove Methods"

        ''' <summary>
        ''' Adds an existing item and returns Count - 1, the last index after the base Add. A
        ''' collection that held two items returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As API.Generated.CommunityInfo.DRATATIXCustomerSkill) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXCustomerSkill)")
            MyBase.Add(Item)
            Return Count - 1
        End Function

        Public Overridable Overloads Function Add() As DRATATIXCustomerSkill

            _logger.Debug(BusinessContext, "Executing Add()")
            ' Relies on the item type set in InitializeClass, since the base result is cast to
            ' DRATATIXCustomerSkill.
            Return DirectCast(MyBase.Add(), DRATATIXCustomerSkill)
        End Function

        ''' <summary>
        ''' Forwards to the base Remove. Nothing here checks that the item belongs to this
        ''' collection.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As API.Generated.CommunityInfo.DRATATIXCustomerSkill)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXCustomerSkill)")
            MyBase.Remove(Item)
        End Sub

#End Region

        ''' <summary>
        ''' Builds one Schema on each call and adds it to Schemas. A name or caption that is Nothing
        ''' or empty falls back to the defaults below.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            'create the basic object
            Dim schema = New Schema()

            'override the default names if passed
            If (Not String.IsNullOrEmpty(strFullName)) Then
                schema.Name = strFullName
            Else
                ' The default schema name is the full name of the list type set in
                ' InitializeClass.
                schema.Name = Me._List.FullName
            End If
            If (Not String.IsNullOrEmpty(strItemCaption)) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Cmt Y Customer Skill"
            End If

            ' Binds the schema to the USR_Y_CUS_SKILL table. The object type is Table, so the
            ' schema targets the table itself rather than another kind of database object.
            schema.TableName = "USR_Y_CUS_SKILL"
            schema.UsePrimarySearchGroup = True
            schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            '----Add New Property-------
            Dim prop_DRATATIXCustomerSkillId = New LongValuePropertyInfo()
            ' The primary key property. KeyPosition 1 makes it the first and only key part
            ' declared here. It is auto-numbered and not generated up front. Values are bounded to
            ' 0..999999999999, the largest twelve-digit number.
            With prop_DRATATIXCustomerSkillId
                .Name = "DRATATIXCustomerSkillId"
                .ColumnName = "USR_CUS_SKILL_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "DRATATIX Customer Skill Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schema.Add(prop_DRATATIXCustomerSkillId)

            '----Add New Property-------
            Dim prop_MasterCustomerId = New StringValuePropertyInfo()
            ' The customer reference stored in upper case.
            With prop_MasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "USR_MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                ' The maximum length is read from the cached application parameter CUS /
                ' CUSTOMER_ID_LENGTH each time the schema is built, using a fresh BusinessContext.
                ' CInt throws if that parameter value is not numeric.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            schema.Add(prop_MasterCustomerId)

            '----Add New Property-------
            Dim prop_SubCustomerId = New IntegerValuePropertyInfo()
            ' Sub customer number limited to 0..999, three digits.
            With prop_SubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "USR_SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999
            End With
            schema.Add(prop_SubCustomerId)

            '----Add New Property-------
            Dim prop_DRATATIXRecordedDate = New DateValuePropertyInfo()
            ' Recorded date is required. Apart from it, only the skill and skill level codes are
            ' marked required.
            With prop_DRATATIXRecordedDate
                .Name = "DRATATIXRecordedDate"
                .ColumnName = "USR_RECORDED_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Recorded Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
            End With
            schema.Add(prop_DRATATIXRecordedDate)


            '----Add New Property-------
            Dim prop_DRATATIXProductId = New LongValuePropertyInfo()
            ' Product reference with the same NUMERIC_ID type and 0..999999999999 range as the
            ' key, but neither auto-numbered nor part of the key.
            With prop_DRATATIXProductId
                .Name = "DRATATIXProductId"
                .ColumnName = "USR_PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "DRATATIX Product Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schema.Add(prop_DRATATIXProductId)


            '----Add New Property-------
            Dim prop_AddedOn = New DateValuePropertyInfo()
            ' Audit date of creation. Its default takes only the date part of the server time,
            ' with midnight as the time.
            With prop_AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
                ' The default is computed once, when this line runs during schema building. A
                ' schema kept past midnight still offers the earlier day as the default.
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            schema.Add(prop_AddedOn)

            '----Add New Property-------
            Dim prop_AddedBy = New StringValuePropertyInfo()
            ' Audit user fields hold at most 20 characters and are upper-cased, for both AddedBy
            ' here and ChangedBy below.
            With prop_AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            schema.Add(prop_AddedBy)

            '----Add New Property-------
            Dim prop_ChangedBy = New StringValuePropertyInfo()
            With prop_ChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            schema.Add(prop_ChangedBy)

            '----Add New Property-------
            Dim prop_ChangedOn = New DateValuePropertyInfo()
            ' Change date has no default, unlike AddedOn.
            With prop_ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
            End With
            schema.Add(prop_ChangedOn)

            '----Add New Property-------
            Dim prop_ConcurrencyId = New LongValuePropertyInfo()
            ' Concurrency counter defaulting to 0, with the same upper bound as the numeric ids.
            With prop_ConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schema.Add(prop_ConcurrencyId)

            ' ----Add New Property-------
            Dim prop_DRATATIXSkillCode = New CodePropertyInfo()
            ' The skill is a code value looked up through AppCodeLookup. Both of its parameters
            ' are fixed, flagged False: subsystem CUS and code type USR_SKILLS.
            With prop_DRATATIXSkillCode
                .LookupType = LookupEnums.LookupConfigType.GetCodes
                .LookupName = "AppCodeLookup"
                .Name = "DRATATIXSkillCode"
                .ColumnName = "USR_SKILL_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Skill Code"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "USR_SKILLS", False))
            End With
            schema.Add(prop_DRATATIXSkillCode)

            ' ----Add New Property-------
            Dim prop_DRATATIXSkillLevelCode = New CodePropertyInfo()
            ' The skill level uses AppSubcodeLookup, so its valid values come from subcodes rather
            ' than codes.
            With prop_DRATATIXSkillLevelCode
                .LookupType = LookupEnums.LookupConfigType.GetCodes
                .LookupName = "AppSubcodeLookup"
                .Name = "DRATATIXSkillLevelCode"
                .ColumnName = "USR_SKILL_LEVEL_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Skill Level Code"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Private
                ' Passes the name of the DRATATIXSkillCode property instead of a fixed value. It is
                ' the only parameter here flagged True, so the level list depends on the skill
                ' chosen and the skill code should be set before the level.
                .Parameters.Add(New CodeParameter("Code", "DRATATIXSkillCode", True))
                ' The fixed subsystem and type match those of the skill code, so the level list is
                ' drawn from the same USR_SKILLS code type.
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "USR_SKILLS", False))

            End With
            schema.Add(prop_DRATATIXSkillLevelCode)

            ' Registers the finished schema on the collection. Each call adds another schema
            ' rather than replacing an earlier one.
            Me.Schemas.Add(schema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shared, so callers can get descriptors without an instance. It resolves the concrete
        ''' item type and looks for a public static PropertyDescriptors, including one inherited
        ''' through FlattenHierarchy.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(DRATATIXCustomerSkill))
            Dim method As MethodInfo = objType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            'if we didn't find the overridden method, just get the default
            If method Is Nothing Then
                ' Without such a method, the descriptors come from TypeDescriptor.GetProperties on
                ' the concrete type.
                Return TypeDescriptor.GetProperties(objType)
            End If
            ' Invoked with no target and no arguments, so the method found must be static and
            ' parameterless. A result of another type makes DirectCast throw.
            Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End Function


    End Class
End Namespace
