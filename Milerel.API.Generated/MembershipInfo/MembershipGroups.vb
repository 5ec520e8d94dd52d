' A bindable, serializable collection of membership group business objects built on the core
' BusinessObjectCollection. It adds typed indexing, Add and Remove, predicate searches, a
' key-based Fill and the schema that maps its items to the MBR_GROUP table. InitializeClass
' records the list and item types that the typed members cast to, and InitializeSchema declares
' the columns, a three-part key (organization, org unit, member group) and the one-to-many Details
' relationship built on that key. Fill builds the shared Filter from the three key values before
' loading. Find and FindAll search the collection returned by Expand rather than this instance's
' own items.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Namespace MembershipInfo
    <Serializable(), DescriptionAttribute("MembershipGroups")>
    <Bindable(True)> <ComponentModel.ListBindable(True)>
    Public Class MembershipGroups
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' One shared logger for every instance of the class; each public member writes a debug
        ''' trace on entry, and most pass BusinessContext along with the message.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Passes the user, organization and organization unit context straight to the base
        ''' collection; nothing is stored in this class.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Builds the collection as a named member of a parent business object; a non-empty Name
        ''' passed here is kept by InitializeClass instead of the "MembershipGroups" default.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' The deserialization constructor that goes with the Serializable attribute; all restored
        ''' state is handled by the base constructor.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
        ''' <summary>
        ''' Sets the identity of the collection: its default name, its namespace, and the list and
        ''' item types together with the types App.GetAPITypeForInterface resolves for them.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' The default name is only applied when Name is empty, so a name given through the
            ' (Name, ParentObject) constructor survives.
            If Name.Length = 0 Then
                Name = "MembershipGroups"
            End If
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MembershipInfo
            ' InitializeSchema falls back to _List.FullName for the schema name, so _List must
            ' already be set when the schema is built.
            _List = GetType(MembershipGroups)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(MembershipGroup)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
        ''' <summary>
        ''' Typed indexer that shadows the base one. An index outside 0 to Count - 1 returns Nothing
        ''' rather than throwing, so with Count = 3 both index 3 and index -1 give Nothing. An index
        ''' in range is cast to MembershipGroup.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As MembershipGroup
            Get
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), MembershipGroup)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        ''' <summary>
        ''' Returns the first item matching the predicate, or Nothing when no item matches. A
        ''' Nothing predicate throws ArgumentNullException before Expand is called.
        ''' </summary>
        Public Function Find(ByVal Match As System.Predicate(Of MembershipGroup)) As MembershipGroup
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MembershipGroup))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over the collection returned by Expand(), each element cast to
            ' MembershipGroup, not over Me directly.
            Dim tmp As MembershipGroups = Expand()
            ' FirstOrDefault stops at the first match in the order Expand returns, so with several
            ' matches the earliest one wins.
            Return tmp.Select(Function(obj As Milerel.API.Core.BusinessObject) CType(obj, MembershipGroup)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function
        ''' <summary>
        ''' Same search as Find, but it collects every match into a new List. The result is an empty
        ''' list, not Nothing, when no item matches, and the list is separate from this collection.
        ''' </summary>
        Public Function FindAll(ByVal Match As System.Predicate(Of MembershipGroup)) As System.Collections.Generic.List(Of MembershipGroup)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MembershipGroup))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim tmp As MembershipGroups = Expand()
            Return tmp.Select(Function(obj As Milerel.API.Core.BusinessObject) CType(obj, MembershipGroup)).Where(Function(obj) Match(obj)).ToList()
        End Function
        ''' <summary>
        ''' Shadows the base Expand only to give a typed result. The base result is cast with CType,
        ''' which throws InvalidCastException if the base returns a collection that is not a
        ''' MembershipGroups.
        ''' </summary>
        Public Shadows Function Expand() As MembershipGroups
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), MembershipGroups)
        End Function
        ''' <summary>
        ''' Typed wrapper around the base Expand that takes a filter; it adds nothing beyond logging
        ''' and the cast to MembershipGroups.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As MembershipGroups
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), MembershipGroups)
        End Function
        ''' <summary>
        ''' Typed wrapper around the base Expand with a filter and an append switch; both arguments
        ''' go straight to the base method, and the result is cast to MembershipGroups.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As MembershipGroups
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), MembershipGroups)
        End Function
        ''' <summary>
        ''' Loads the groups for one organization, org unit and member group code. The three filter
        ''' names match the schema's key properties at positions 1, 2 and 3.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal MemberGroup As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal MemberGroup As String)")
            ' The reset clears earlier criteria, so a second call does not add to the filter from
            ' a previous call.
            Filter.Reset()
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("MemberGroup", MemberGroup)
            ' The parameterless Fill is called only after the filter is fully built, so it runs
            ' with exactly these three conditions.
            Fill()
        End Sub
        ''' <summary>
        ''' Adds an existing item and returns Count - 1 after the add, which assumes the base
        ''' appends at the end. For example, adding to a collection of 2 items makes Count 3 and
        ''' returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As MembershipInfo.MembershipGroup) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MembershipInfo.MembershipGroup)")
            MyBase.Add(CType(Item, Milerel.API.Core.BusinessObject))
            Return MyBase.Count - 1
        End Function
        ''' <summary>
        ''' Lets the base collection create and add a new item, then returns it cast to
        ''' MembershipGroup.
        ''' </summary>
        Public Overridable Overloads Function Add() As MembershipGroup
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), MembershipGroup)
        End Function
        ''' <summary>
        ''' Typed pass-through that widens the item to BusinessObject for the base Remove.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As MembershipInfo.MembershipGroup)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MembershipInfo.MembershipGroup)")
            MyBase.Remove(CType(Item, Milerel.API.Core.BusinessObject))
        End Sub
        ''' <summary>
        ''' Builds the single schema for this collection and registers it in Schemas. Empty or
        ''' Nothing arguments fall back to the list type's full name and to the caption "Membership
        ''' Group".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As New Milerel.API.Core.Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Membership Group"
            End If
            ' Every column below belongs to this table, and the schema marks it as a table rather
            ' than another kind of database object.
            objSchema.TableName = "MBR_GROUP"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
            ' Yes/no flag that defaults to True. Of the six flags in this schema, ActiveFlag,
            ' DefaultProrateAmountFlag, EndDateChngFlag and StartDateChngFlag default to True,
            ' while IncludeInMemberCountsFlag and PrimaryFlag set no default.
            Dim objActiveFlag As New BooleanValuePropertyInfo
            With objActiveFlag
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
                .DefaultValue = True
            End With
            objSchema.Add(objActiveFlag)
            ' Required audit column limited to 20 characters; ChangedBy uses the same USER_ID type
            ' and length but is not marked required.
            Dim objAddedBy As New StringValuePropertyInfo
            With objAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            objSchema.Add(objAddedBy)
            ' Audit timestamps AddedOn and ChangedOn use the plain datetime type reference and set
            ' no default.
            Dim objAddedOn As New DateValuePropertyInfo
            With objAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objAddedOn)
            Dim objChangedBy As New StringValuePropertyInfo
            With objChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            objSchema.Add(objChangedBy)
            Dim objChangedOn As New DateValuePropertyInfo
            With objChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objChangedOn)
            ' Declared as Long because the upper bound of 999999999999 (twelve nines) is greater
            ' than the Integer maximum of 2147483647.
            Dim objConcurrencyId As New LongValuePropertyInfo
            With objConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(objConcurrencyId)
            ' Whole number of grace months, limited to 0 through 99 and defaulting to 0.
            Dim objDefaultGraceMonths As New IntegerValuePropertyInfo
            With objDefaultGraceMonths
                .Name = "DefaultGraceMonths"
                .ColumnName = "DEFAULT_GRACE_MONTHS"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Grace Months"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99
            End With
            objSchema.Add(objDefaultGraceMonths)
            Dim objDefaultProrateAmountFlag As New BooleanValuePropertyInfo
            With objDefaultProrateAmountFlag
                .Name = "DefaultProrateAmountFlag"
                .ColumnName = "DEFAULT_PRORATE_AMOUNT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Prorate Amount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = True
            End With
            objSchema.Add(objDefaultProrateAmountFlag)
            ' Required text column limited to 50 characters.
            Dim objDescription As New StringValuePropertyInfo
            With objDescription
                .Name = "Description"
                .ColumnName = "DESCR"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 50
            End With
            objSchema.Add(objDescription)
            Dim objEndDateChngFlag As New BooleanValuePropertyInfo
            With objEndDateChngFlag
                .Name = "EndDateChngFlag"
                .ColumnName = "END_DATE_CHNG_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Can Change End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = True
            End With
            objSchema.Add(objEndDateChngFlag)
            Dim objIncludeInMemberCountsFlag As New BooleanValuePropertyInfo
            With objIncludeInMemberCountsFlag
                .Name = "IncludeInMemberCountsFlag"
                .ColumnName = "INCLUDE_IN_MEMBER_COUNTS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Include in Member Counts"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objIncludeInMemberCountsFlag)
            ' Third part of the key after OrganizationId (1) and OrganizationUnitId (2). It is
            ' required, up to 24 characters, and its MinLength of 0 sets no lower limit on length.
            Dim objMemberGroup As New StringValuePropertyInfo
            With objMemberGroup
                .Name = "MemberGroup"
                .ColumnName = "MEMBER_GROUP"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Member Group"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            objSchema.Add(objMemberGroup)
            ' First key part. OrganizationId and OrganizationUnitId are both required, limited to
            ' 8 characters and share the ORG type reference.
            Dim objOrganizationId As New StringValuePropertyInfo
            With objOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationId)
            Dim objOrganizationUnitId As New StringValuePropertyInfo
            With objOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationUnitId)
            Dim objPrimaryFlag As New BooleanValuePropertyInfo
            With objPrimaryFlag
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
            End With
            objSchema.Add(objPrimaryFlag)
            Dim objStartDateChngFlag As New BooleanValuePropertyInfo
            With objStartDateChngFlag
                .Name = "StartDateChngFlag"
                .ColumnName = "START_DATE_CHNG_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Can Change Start Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = True
            End With
            objSchema.Add(objStartDateChngFlag)
            ' Required code value checked against the application code lookup with Subsystem MBR
            ' and Type DEF_END_MASK. DefaultStartMask below follows the same pattern with
            ' DEF_START_MASK.
            Dim objDefaultEndMask As New CodePropertyInfo
            With objDefaultEndMask
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "DefaultEndMask"
                .ColumnName = "DEFAULT_END_MASK"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "End Mask"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "MBR", False))
                .Parameters.Add(New CodeParameter("Type", "DEF_END_MASK", False))
            End With
            objSchema.Add(objDefaultEndMask)
            Dim objDefaultStartMask As New CodePropertyInfo
            With objDefaultStartMask
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "DefaultStartMask"
                .ColumnName = "DEFAULT_START_MASK"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Start Mask"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "MBR", False))
                .Parameters.Add(New CodeParameter("Type", "DEF_START_MASK", False))
            End With
            objSchema.Add(objDefaultStartMask)
            ' Unlike the two mask codes, this code is not required, and it is the only property
            ' here marked for advanced search; it uses the lookup Type PRORATION_INTERVAL.
            Dim objProrationIntervalCode As New CodePropertyInfo
            With objProrationIntervalCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "ProrationIntervalCode"
                .ColumnName = "PRORATION_INTERVAL_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Proration Interval"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "MBR", False))
                .Parameters.Add(New CodeParameter("Type", "PRORATION_INTERVAL", False))
            End With
            objSchema.Add(objProrationIntervalCode)
            ' Child list with no column of its own. It links each group to a
            ' MembershipGroupDetails collection one-to-many through the same three key properties,
            ' each pair set with the Copy propagation flag.
            Dim objDetails As New ListPropertyInfo
            With objDetails
                .Name = "Details"
                .Type = GetType(MembershipGroupDetails)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Details"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(MembershipGroupDetails)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
                ' The pairs map parent to child property by the same name, in key order:
                ' organization, org unit, member group.
                .Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("MemberGroup", "MemberGroup", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            objSchema.Add(objDetails)
            ' The schema is built in full before it is registered, so no one sees a partly built
            ' schema through Schemas.
            Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        ''' <summary>
        ''' Gives property descriptors for the item type so bound lists can describe their columns
        ''' without an instance. It resolves the concrete MembershipGroup type, then looks for a
        ''' public static PropertyDescriptors method on it or inherited through FlattenHierarchy.
        ''' </summary>
        Public Shadows Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim objActualType As Type = App.GetAPITypeForInterface(GetType(MembershipGroup))
            Dim objPropertyDescriptors As Reflection.MethodInfo
            objPropertyDescriptors = objActualType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            ' When the resolved type has no such method, standard TypeDescriptor reflection over
            ' that type supplies the descriptors.
            If objPropertyDescriptors Is Nothing Then
                Return TypeDescriptor.GetProperties(objActualType)
            Else
                ' The method is static, so it is invoked with no target and no arguments, and its
                ' result is cast back to PropertyDescriptorCollection.
                Return CType(objPropertyDescriptors.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
    End Class
End Namespace
