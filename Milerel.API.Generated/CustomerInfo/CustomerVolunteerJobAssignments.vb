#Region "Imports statements"
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.Logging
Imports TIMSS.Enumerations
#End Region

#Region "Namespace declaration"
Namespace CustomerInfo
#End Region
    <Serializable(), ComponentModel.Description("CustomerVolunteerJobAssignments"), ComponentModel.Bindable(True), ComponentModel.ListBindable(True)>
    Public Class CustomerVolunteerJobAssignments
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger shared by all instances of this collection.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        Public Sub New(Name As String, ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Serialization constructor. It is needed because the class is marked Serializable, and
        ''' deserialization calls it to rebuild state held by the base.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region "InitializeClass"
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name passed to the (Name, ParentObject) constructor is kept. Only an empty name
            ' falls back to the class name.
            If Name.Length = 0 Then Name = "CustomerVolunteerJobAssignments"
            MilerelNamespace = NamespaceEnum.CustomerInfo
            ' InitializeSchema reads _List.FullName for the default schema name, so _List must be
            ' set before the schema is built.
            _List = GetType(CustomerVolunteerJobAssignments)
            ' The concrete list and item types are resolved through [Global].App from these types.
            ' They may be a different class than the one named here, so code should not rely on
            ' GetType equality with this class.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerVolunteerJobAssignment)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region

#Region "Item Property"
        ''' <summary>
        ''' Returns the item at the specified index, or null (Nothing) if the index is out of range.
        ''' </summary>
        ''' <param name="nIndex">The zero-based index of the item.</param>
        Default Public Shadows ReadOnly Property Item(nIndex As Integer) As CustomerVolunteerJobAssignment
            Get
                ' Uses And rather than AndAlso, so both comparisons always run. Any negative
                ' index, or one at or past Count, returns Nothing instead of throwing. For
                ' example, with 3 items, index 3 gives Nothing.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return DirectCast(MyBase.Item(nIndex), CustomerVolunteerJobAssignment)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region

#Region " Methods "

#Region "Find Method"

        ''' <summary>
        ''' Returns the 1st item that the Match expression evaluates to True
        ''' in the business object collection.
        ''' </summary>
        ''' <param name="Match">The matching expression</param>
        ''' <returns>The matched CustomerVolunteerJobAssignment object item or null (Nothing) if not found.</returns>
        Public Shadows Function Find(Match As Predicate(Of CustomerVolunteerJobAssignment)) As CustomerVolunteerJobAssignment
            ' Logged with BusinessContext so entries can be tied to the calling context.
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerVolunteerJobAssignment))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' Match is checked for null before Expand() runs, so a null predicate throws without
            ' any retrieval. The predicate runs over what Expand() returns with the current
            ' Filter, not over the items already held. Filter settings therefore decide what can
            ' be found.
            Return (From obj As CustomerVolunteerJobAssignment In Expand() Where Match.Invoke(obj)).FirstOrDefault()
        End Function

#End Region

#Region "FindAll Method"
        ''' <summary>
        ''' Searches the entire business object collection for elements that match
        ''' the conditions defined by the specified 'Match' expression.
        ''' </summary>
        ''' <remarks>Always returns a list of items even if it's empty.</remarks>
        Public Shadows Function FindAll(Match As Predicate(Of CustomerVolunteerJobAssignment)) As List(Of CustomerVolunteerJobAssignment)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerVolunteerJobAssignment))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' ToList always yields a new list, which is empty when nothing matches, so callers
            ' need no Nothing check. Like Find, it searches the Expand() result under the current
            ' Filter.
            Return (From obj As CustomerVolunteerJobAssignment In Expand() Where Match.Invoke(obj)).ToList()
        End Function
#End Region

        ''' <summary>
        ''' Retrieves the list of objects that meet the current filter criteria
        ''' and replaces the current list with these items.
        ''' </summary>
        ''' <returns>The list of all objects that meet the filter criteria. In other
        ''' words, the items that are retrieved by executing the Expand() method with
        ''' the current filter criteria, replace the current list.</returns>
        Public Shadows Function Expand() As CustomerVolunteerJobAssignments
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' DirectCast throws InvalidCastException if the base returns anything other than this
            ' collection type or a subclass.
            Return DirectCast(MyBase.Expand, CustomerVolunteerJobAssignments)
        End Function

        ''' <summary>
        ''' Retrieves the list of objects that meet the specified filter criteria 
        ''' and replaces the current list contents with this list.
        ''' </summary>
        ''' <param name="newFilter">A Filter object to replace the current filter criteria for this business object collection(list).</param>
        ''' <returns>The list of all objects that meet the filter criteria. In other
        ''' words, the items that are retrieved by executing the Expand() method with
        ''' the new filter criteria, replace the current list.</returns>
        Public Shadows Function Expand(newFilter As Filter) As CustomerVolunteerJobAssignments
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), CustomerVolunteerJobAssignments)
        End Function

        ''' <summary>
        ''' Retrieves the list of objects that meet the specified filter criteria 
        ''' and replaces or appends(adds) this list to the current list contents.
        ''' </summary>
        ''' <param name="newFilter">A Filter object to replace the current filter criteria for 
        ''' this object.</param>
        ''' <param name="append">If True, the list will be retrieved and appended
        ''' (added to) to the current items in the list. If False, the new list will replace
        ''' the current list contents.</param>
        ''' <returns>The list of all objects that meet the filter criteria. In other
        ''' words, the items that are retrieved by executing the Expand() method with
        ''' the new filter criteria, replace the current list.</returns>
        Public Shadows Function Expand(newFilter As Filter, append As Boolean) As CustomerVolunteerJobAssignments
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), CustomerVolunteerJobAssignments)
        End Function

        ''' <summary>
        ''' Clears the current list contents and fills the list with items that meet the
        ''' specified Id properties.
        ''' </summary>
        ''' <param name="VolCustomerJobAssignmentId">A  value that is used as a filter criteria.</param>
        Public Overridable Overloads Sub Fill(VolCustomerJobAssignmentId As Int64)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal VolCustomerJobAssignmentId As Long)")
            ' Reset must come before Add. Otherwise criteria left from an earlier fill or search
            ' would also narrow the result, and the key lookup could return nothing.
            Filter.Reset()
            Filter.Add("VolCustomerJobAssignmentId", VolCustomerJobAssignmentId)
            ' The no-argument Fill() loads using the Filter built just above. The key is the only
            ' criterion, so at most the rows carrying that key come back.
            Fill()
        End Sub

#Region "Add Methods"

        ''' <summary>
        ''' Unlike the no parameters Add() method, this Add method expects a pre-instantiated object
        ''' and adds it to the end of the list.
        ''' </summary>
        ''' <returns>The index of the newly added/appended item.</returns>
        Public Overridable Shadows Function Add(Item As CustomerVolunteerJobAssignment) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerVolunteerJobAssignment)")
            MyBase.Add(Item)
            ' Assumes MyBase.Add appends at the end, so the new index is Count - 1. For example,
            ' adding to a 3-item list returns 3.
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' Creates a new CustomerVolunteerJobAssignment and adds it to the end of the current list.
        ''' </summary>
        ''' <returns>The newly created CustomerVolunteerJobAssignment object.</returns>
        Public Overridable Shadows Function Add() As CustomerVolunteerJobAssignment
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates the new item. DirectCast throws if that object is not a
            ' CustomerVolunteerJobAssignment or a subclass.
            Return DirectCast(MyBase.Add, CustomerVolunteerJobAssignment)
        End Function
#End Region

#Region "Remove Method"
        ''' <summary>
        ''' Removes the item from the list only.
        ''' </summary>
        ''' <param name="Item">The item to remove</param>
        Public Overridable Overloads Sub Remove(Item As CustomerVolunteerJobAssignment)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerVolunteerJobAssignment)")
            MyBase.Remove(Item)
        End Sub


#End Region

        ''' <summary>
        ''' Initializes the schema for the CustomerVolunteerJobAssignment business object.
        ''' </summary>
        ''' <param name="strFullName">An optional override for the schema name</param>
        ''' <param name="strItemCaption">An optional override for the schema item caption</param>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            ' Every property is built and added to this schema first. The schema is registered in
            ' Schemas only at the end of the method.
            Dim newSchema As New Schema
            ' Set main table attributes.
            ' Schema Name by default is the same as the namespace + interface name.
            If Not String.IsNullOrEmpty(strFullName) Then
                newSchema.Name = strFullName
            Else
                ' With no override, the schema name is the full type name of this collection,
                ' namespace included.
                newSchema.Name = _List.FullName
            End If
            ' Set Item Caption.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                newSchema.ItemCaption = strItemCaption
            Else
                newSchema.ItemCaption = "Customer Volunteer Job Assignment"
            End If
            ' All Persistent properties below map to columns of this table.
            newSchema.TableName = "CUS_VOLUNTEER_JOB_ASSIGNMENT"
            ' Set Primary Search Group flag to True to have a basic filter automatically created.
            newSchema.UsePrimarySearchGroup = True
            newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

#Region "VolCustomerJobAssignmentId"
            ' Primary key. It is the only property with KeyPosition 1, and the only one numbered
            ' upfront and auto-numbered. Fill(Int64) filters on this property.
            Dim volCustomerJobAssignmentId As New LongValuePropertyInfo
            With volCustomerJobAssignmentId
                .Name = "VolCustomerJobAssignmentId" ' a.k.a VolCustomerJobAssignmentId
                .ColumnName = "VOL_CUSTOMER_JOB_ASSIGNMENT_ID" ' a.k.a. VolCustomerJobAssignmentId
                .Type = GetType(System.Int64) ' a.k.a Int64 (long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Vol Customer Job Assignment Id" ' ID is a reserved word and is spaced in caption. If additional ID occurs at end of string it will not be spaced
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True ' PK
                .KeyPosition = 1
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                ' The range -999999999999 to 999999999999 allows at most 12 digits, which is well
                ' inside Int64.
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            newSchema.Add(volCustomerJobAssignmentId)
#End Region
#Region "OrganizationId"
            Dim organizationId As New StringValuePropertyInfo
            With organizationId
                .Name = "OrganizationId" ' a.k.a OrganizationId
                .ColumnName = "ORG_ID" ' a.k.a. OrganizationId
                .Type = GetType(System.String) ' a.k.a String (string)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Id" ' ID is a reserved word and is spaced in caption. If additional ID occurs at end of string it will not be spaced
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                ' Organization and unit ids are required yet allow a zero MinLength, so an empty
                ' string meets the length rule. They allow at most 8 characters.
                .MinLength = 0
                .MaxLength = 8
            End With
            newSchema.Add(organizationId)
#End Region
#Region "OrganizationUnitId"
            Dim organizationUnitId As New StringValuePropertyInfo
            With organizationUnitId
                .Name = "OrganizationUnitId" ' a.k.a OrganizationUnitId
                .ColumnName = "ORG_UNIT_ID" ' a.k.a. OrganizationUnitId
                .Type = GetType(System.String) ' a.k.a String (string)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id" ' ID is a reserved word and is spaced in caption. If additional ID occurs at end of string it will not be spaced
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            newSchema.Add(organizationUnitId)
#End Region
#Region "VolEventId"
            Dim volEventId As New LongValuePropertyInfo
            With volEventId
                .Name = "VolEventId" ' a.k.a VolEventId
                .ColumnName = "VOL_EVENT_ID" ' a.k.a. VolEventId
                .Type = GetType(System.Int64) ' a.k.a Int64 (long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Vol Event Id" ' ID is a reserved word and is spaced in caption. If additional ID occurs at end of string it will not be spaced
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            newSchema.Add(volEventId)
#End Region
#Region "JobCode"
            Dim jobCode As New StringValuePropertyInfo
            With jobCode
                .Name = "JobCode" ' a.k.a JobCode
                .ColumnName = "JOB_CODE" ' a.k.a. JobCode
                .Type = GetType(System.String) ' a.k.a String (string)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Job"
                .IsValueType = True
                .IsRequired = True
                ' JobCode can be set when a record is inserted but is read-only on update. To
                ' change a job, the assignment has to be replaced.
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            newSchema.Add(jobCode)
#End Region
#Region "MasterCustomerId"
            Dim masterCustomerId As New StringValuePropertyInfo
            With masterCustomerId
                .Name = "MasterCustomerId" ' a.k.a MasterCustomerId
                .ColumnName = "MASTER_CUSTOMER_ID" ' a.k.a. MasterCustomerId
                .Type = GetType(System.String) ' a.k.a String (string)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Master Customer Id" ' ID is a reserved word and is spaced in caption. If additional ID occurs at end of string it will not be spaced
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' The maximum length is not fixed. It is read from the CUS application parameter
                ' CUSTOMER_ID_LENGTH each time the schema is built. That parameter must be
                ' available then, and its value must convert to an integer.
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            newSchema.Add(masterCustomerId)
#End Region
#Region "SubCustomerId"
            Dim subCustomerId As New IntegerValuePropertyInfo
            With subCustomerId
                .Name = "SubCustomerId" ' a.k.a SubCustomerId
                .ColumnName = "SUB_CUSTOMER_ID" ' a.k.a. SubCustomerId
                .Type = GetType(System.Int32) ' a.k.a Int32 (Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub Customer Id" ' ID is a reserved word and is spaced in caption. If additional ID occurs at end of string it will not be spaced
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                ' SubCustomerId is limited to three digits either way, -999 to 999. It pairs with
                ' MasterCustomerId to identify the customer, as the CustomerInfo relationship
                ' shows.
                .MinValue = -999
                .MaxValue = 999
            End With
            newSchema.Add(subCustomerId)
#End Region
#Region "AssignmentStatusDate"
            Dim assignmentStatusDate As New DateValuePropertyInfo
            With assignmentStatusDate
                .Name = "AssignmentStatusDate" ' a.k.a AssignmentStatusDate
                .ColumnName = "ASSIGNMENT_STATUS_DATE" ' a.k.a. AssignmentStatusDate
                .Type = GetType(System.DateTime) ' a.k.a DateTime (DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Assignment Status Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            newSchema.Add(assignmentStatusDate)
#End Region
#Region "FulfillingJobPercentage"
            Dim fulfillingJobPercentage As New DecimalValuePropertyInfo
            With fulfillingJobPercentage
                .Name = "FulfillingJobPercentage" ' a.k.a FulfillingJobPercentage
                .ColumnName = "FULFILLING_JOB_PERCENTAGE" ' a.k.a. FulfillingJobPercentage
                .Type = GetType(System.Decimal) ' a.k.a Decimal (decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Job Fulfillment"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE"
                .AccessModifier = AccessModifiers.Public
                ' The default of 100 lies inside the 0 to 100 range, so a new assignment counts as
                ' fully fulfilling the job unless changed.
                .DefaultValue = 100
                .MinValue = 0
                .MaxValue = 100
            End With
            newSchema.Add(fulfillingJobPercentage)
#End Region
#Region "JobScheduleId"
            Dim jobScheduleId As New LongValuePropertyInfo
            With jobScheduleId
                .Name = "JobScheduleId" ' a.k.a JobScheduleId
                .ColumnName = "JOB_SCHEDULE_ID" ' a.k.a. JobScheduleId
                .Type = GetType(System.Int64) ' a.k.a Int64 (long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Job Schedule Id" ' ID is a reserved word and is spaced in caption. If additional ID occurs at end of string it will not be spaced
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            newSchema.Add(jobScheduleId)
#End Region
#Region "JobAssignmentComments"
            Dim jobAssignmentComments As New StringValuePropertyInfo
            With jobAssignmentComments
                .Name = "JobAssignmentComments" ' a.k.a JobAssignmentComments
                .ColumnName = "JOB_ASSIGNMENT_COMMENTS" ' a.k.a. JobAssignmentComments
                .Type = GetType(System.String) ' a.k.a String (string)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Job Assignment Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' Both comment fields allow up to 255 characters and may be empty.
                .MaxLength = 255
            End With
            newSchema.Add(jobAssignmentComments)
#End Region
#Region "EvaluationComments"
            Dim evaluationComments As New StringValuePropertyInfo
            With evaluationComments
                .Name = "EvaluationComments" ' a.k.a EvaluationComments
                .ColumnName = "EVALUATION_COMMENTS" ' a.k.a. EvaluationComments
                .Type = GetType(System.String) ' a.k.a String (string)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Evaluation Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
            End With
            newSchema.Add(evaluationComments)
#End Region
#Region "MondayFlag"
            Dim mondayFlag As New BooleanValuePropertyInfo
            With mondayFlag
                .Name = "MondayFlag" ' a.k.a MondayFlag
                .ColumnName = "MONDAY_FLAG" ' a.k.a. MondayFlag
                .Type = GetType(System.Boolean) ' a.k.a Boolean (bool)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Mon"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                ' All seven weekday flags default to False, so a new assignment marks no available
                ' day until one is set.
                .DefaultValue = False
            End With
            newSchema.Add(mondayFlag)
#End Region
#Region "TuesdayFlag"
            Dim tuesdayFlag As New BooleanValuePropertyInfo
            With tuesdayFlag
                .Name = "TuesdayFlag" ' a.k.a TuesdayFlag
                .ColumnName = "TUESDAY_FLAG" ' a.k.a. TuesdayFlag
                .Type = GetType(System.Boolean) ' a.k.a Boolean (bool)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Tue"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            newSchema.Add(tuesdayFlag)
#End Region
#Region "WednesdayFlag"
            Dim wednesdayFlag As New BooleanValuePropertyInfo
            With wednesdayFlag
                .Name = "WednesdayFlag" ' a.k.a WednesdayFlag
                .ColumnName = "WEDNESDAY_FLAG" ' a.k.a. WednesdayFlag
                .Type = GetType(System.Boolean) ' a.k.a Boolean (bool)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Wed"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            newSchema.Add(wednesdayFlag)
#End Region
#Region "ThursdayFlag"
            Dim thursdayFlag As New BooleanValuePropertyInfo
            With thursdayFlag
                .Name = "ThursdayFlag" ' a.k.a ThursdayFlag
                .ColumnName = "THURSDAY_FLAG" ' a.k.a. ThursdayFlag
                .Type = GetType(System.Boolean) ' a.k.a Boolean (bool)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Thu"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            newSchema.Add(thursdayFlag)
#End Region
#Region "FridayFlag"
            Dim fridayFlag As New BooleanValuePropertyInfo
            With fridayFlag
                .Name = "FridayFlag" ' a.k.a FridayFlag
                .ColumnName = "FRIDAY_FLAG" ' a.k.a. FridayFlag
                .Type = GetType(System.Boolean) ' a.k.a Boolean (bool)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fri"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            newSchema.Add(fridayFlag)
#End Region
#Region "SaturdayFlag"
            Dim saturdayFlag As New BooleanValuePropertyInfo
            With saturdayFlag
                .Name = "SaturdayFlag" ' a.k.a SaturdayFlag
                .ColumnName = "SATURDAY_FLAG" ' a.k.a. SaturdayFlag
                .Type = GetType(System.Boolean) ' a.k.a Boolean (bool)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sat"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            newSchema.Add(saturdayFlag)
#End Region
#Region "SundayFlag"
            Dim sundayFlag As New BooleanValuePropertyInfo
            With sundayFlag
                .Name = "SundayFlag" ' a.k.a SundayFlag
                .ColumnName = "SUNDAY_FLAG" ' a.k.a. SundayFlag
                .Type = GetType(System.Boolean) ' a.k.a Boolean (bool)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sun"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            newSchema.Add(sundayFlag)
#End Region
#Region "AddedBy"
            Dim addedBy As New StringValuePropertyInfo
            With addedBy
                .Name = "AddedBy" ' a.k.a AddedBy
                .ColumnName = "ADDOPER" ' a.k.a. AddedBy
                .Type = GetType(System.String) ' a.k.a String (string)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' Audit user ids allow up to 20 characters. AddedBy is required; ChangedBy is not.
                .MaxLength = 20
            End With
            newSchema.Add(addedBy)
#End Region
#Region "AddedOn"
            Dim addedOn As New DateValuePropertyInfo
            With addedOn
                .Name = "AddedOn" ' a.k.a AddedOn
                .ColumnName = "ADDDATE" ' a.k.a. AddedOn
                .Type = GetType(System.DateTime) ' a.k.a DateTime (DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' ServerDateTime is read once, when this line runs during schema build. The
                ' default is therefore the server time at that moment, not at each record's
                ' creation, unless the value is set elsewhere.
                .DefaultValue = [Global].App.ServerDateTime
            End With
            newSchema.Add(addedOn)
#End Region
#Region "ChangedBy"
            Dim changedBy As New StringValuePropertyInfo
            With changedBy
                .Name = "ChangedBy" ' a.k.a ChangedBy
                .ColumnName = "MODOPER" ' a.k.a. ChangedBy
                .Type = GetType(System.String) ' a.k.a String (string)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            newSchema.Add(changedBy)
#End Region
#Region "ChangedOn"
            Dim changedOn As New DateValuePropertyInfo
            With changedOn
                .Name = "ChangedOn" ' a.k.a ChangedOn
                .ColumnName = "MODDATE" ' a.k.a. ChangedOn
                .Type = GetType(System.DateTime) ' a.k.a DateTime (DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            newSchema.Add(changedOn)
#End Region
#Region "ConcurrencyId"
            Dim concurrencyId As New LongValuePropertyInfo
            With concurrencyId
                .Name = "ConcurrencyId" ' a.k.a ConcurrencyId
                .ColumnName = "CONCURRENCY_ID" ' a.k.a. ConcurrencyId
                .Type = GetType(System.Int64) ' a.k.a Int64 (long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                ' ConcurrencyId is required and starts at 0, and it is checked against the same
                ' 12-digit range as the ids.
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            newSchema.Add(concurrencyId)
#End Region
#Region "VolunteerEventJobId"
            Dim volunteerEventJobId As New LongValuePropertyInfo
            With volunteerEventJobId
                .Name = "VolunteerEventJobId" ' a.k.a VolunteerEventJobId
                .ColumnName = "VOL_EVENT_JOB_ID" ' a.k.a. VolunteerEventJobId
                .Type = GetType(System.Int64) ' a.k.a Int64 (long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Volunteer Event Job Id" ' ID is a reserved word and is spaced in caption. If additional ID occurs at end of string it will not be spaced
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                ' Unlike the other numeric ids, VolunteerEventJobId sets no MinValue or MaxValue.
                .AccessModifier = AccessModifiers.Public
            End With
            newSchema.Add(volunteerEventJobId)
#End Region
#Region "EmployerMasterCustomerId"
            Dim employerMasterCustomerId As New StringValuePropertyInfo
            With employerMasterCustomerId
                .Name = "EmployerMasterCustomerId" ' a.k.a EmployerMasterCustomerId
                .ColumnName = "EMPLOYER_MASTER_CUSTOMER_ID" ' a.k.a. EmployerMasterCustomerId
                .Type = GetType(System.String) ' a.k.a String (string)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Employer Master Customer Id" ' ID is a reserved word and is spaced in caption. If additional ID occurs at end of string it will not be spaced
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                ' The employer customer id is optional and takes its maximum length from the same
                ' CUSTOMER_ID_LENGTH parameter as MasterCustomerId.
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            newSchema.Add(employerMasterCustomerId)
#End Region
#Region "EmployerSubCustomerId"
            Dim employerSubCustomerId As New IntegerValuePropertyInfo
            With employerSubCustomerId
                .Name = "EmployerSubCustomerId" ' a.k.a EmployerSubCustomerId
                .ColumnName = "EMPLOYER_SUB_CUSTOMER_ID" ' a.k.a. EmployerSubCustomerId
                .Type = GetType(System.Int32) ' a.k.a Int32 (Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Employer Sub Customer Id" ' ID is a reserved word and is spaced in caption. If additional ID occurs at end of string it will not be spaced
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                ' Only an upper bound of 999 is set for the employer sub id.
                .MaxValue = 999
            End With
            newSchema.Add(employerSubCustomerId)
#End Region
#Region "AssignmentStatusCode"
            ' A code property, so values are taken from the global AppCodeLookup. They are
            ' narrowed by the parameters added below.
            Dim assignmentStatusCode As New CodePropertyInfo
            With assignmentStatusCode
                .LookupType = LookupConfigType.Global
                .LookupName = "AppCodeLookup"
                .Name = "AssignmentStatusCode" ' a.k.a AssignmentStatusCode
                .ColumnName = "ASSIGNMENT_STATUS_CODE" ' a.k.a. AssignmentStatusCode
                .Type = GetType(System.String) ' a.k.a String (string)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Assignment Status"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' The status code is narrowed by both Subsystem VOL and Type ASSIGNMENT_STATUS. It
                ' is also the only required code of the three.
                .Parameters.Add(New CodeParameter("Subsystem", "VOL", False))
                .Parameters.Add(New CodeParameter("Type", "ASSIGNMENT_STATUS", False))
            End With
            newSchema.Add(assignmentStatusCode)
#End Region
#Region "AttendanceScoreCode"
            Dim attendanceScoreCode As New CodePropertyInfo
            With attendanceScoreCode
                .LookupType = LookupConfigType.Global
                .LookupName = "AppCodeLookup"
                .Name = "AttendanceScoreCode" ' a.k.a AttendanceScoreCode
                .ColumnName = "ATTENDANCE_SCORE_CODE" ' a.k.a. AttendanceScoreCode
                .Type = GetType(System.String) ' a.k.a String (string)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Attendance Score Code" ' Code is a reserved word and is spaced in caption. If additional Code occurs at end of string it will not be spaced
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' The score lookups are narrowed by Type only, with no Subsystem parameter.
                .Parameters.Add(New CodeParameter("Type", "ATTENDANCE_SCORE", False))
            End With
            newSchema.Add(attendanceScoreCode)
#End Region
#Region "JobPerformanceScoreCode"
            Dim jobPerformanceScoreCode As New CodePropertyInfo
            With jobPerformanceScoreCode
                .LookupType = LookupConfigType.Global
                .LookupName = "AppCodeLookup"
                .Name = "JobPerformanceScoreCode" ' a.k.a JobPerformanceScoreCode
                .ColumnName = "JOB_PERFORMANCE_SCORE_CODE" ' a.k.a. JobPerformanceScoreCode
                .Type = GetType(System.String) ' a.k.a String (string)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Job Performance Score Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Type", "JOB_PERFORMANCE_SCORE", False))
            End With
            newSchema.Add(jobPerformanceScoreCode)
#End Region
#Region "AssignmentStatusDateString"
            Dim assignmentStatusDateString As New StringValuePropertyInfo
            With assignmentStatusDateString
                ' Has no ColumnName, so no column is mapped for it. It is a display string kept
                ' next to the AssignmentStatusDate column.
                .Name = "AssignmentStatusDateString" ' a.k.a AssignmentStatusDateString
                'The property name and column name cannot be identical for Dynamic Property.
                .Type = GetType(System.String) ' a.k.a String (string)
                'For Dynamic Property, the property type will always be 0; and, the property ColumnName is always null.
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Assignment Status Date"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            newSchema.Add(assignmentStatusDateString)
#End Region
#Region "CustomerLabelName"
            Dim customerLabelName As New StringValuePropertyInfo
            With customerLabelName
                ' Also has no ColumnName. The label is not stored in this table.
                .Name = "CustomerLabelName" ' a.k.a CustomerLabelName
                'The property name and column name cannot be identical for Dynamic Property.
                .Type = GetType(System.String) ' a.k.a String (string)
                'For Dynamic Property, the property type will always be 0; and, the property ColumnName is always null.
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer Label Name"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            newSchema.Add(customerLabelName)
#End Region

#Region "CustomerInfo"
            ' Association to at most one Customer (MinOccurs 0, MaxOccurs 1). An assignment may
            ' therefore have no loaded customer, and CustomerInfo can be empty.
            Dim customerInfoProperty As New ListPropertyInfo
            With customerInfoProperty
                .Name = "CustomerInfo" ' a.k.a CustomerInfo
                .Type = GetType(Customer) ' a.k.a Customer (BusinessObject)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Customer Information"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                ' The customer is matched on both SubCustomerId and MasterCustomerId. Both pairs
                ' use the same propagation flag value, so the two keys are handled alike. Changing
                ' one pair without the other would break the match.
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, CType(4, ValuePropogationFlags)))
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, CType(4, ValuePropogationFlags)))
            End With
            newSchema.Add(customerInfoProperty)
#End Region
            ' Adds the finished schema to Schemas, once all properties are in place.
            Me.Schemas.Add(newSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            ' Descriptors come from the resolved item type, which may differ from
            ' CustomerVolunteerJobAssignment itself.
            Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerVolunteerJobAssignment))
            ' FlattenHierarchy also finds a public static PropertyDescriptors declared on a base
            ' class. GetMethod by name throws AmbiguousMatchException if that type has more than
            ' one overload of this name.
            Dim mInfo As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If mInfo Is Nothing Then
                ' When no such static method exists, the public properties found by TypeDescriptor
                ' are returned instead.
                Return ComponentModel.TypeDescriptor.GetProperties(objType)
            Else
                ' Invoke passes no target, which is valid only for a static method. It also passes
                ' no arguments, so the found method must take none or Invoke throws. The Object
                ' result is converted to PropertyDescriptorCollection on return.
                Return mInfo.Invoke(Nothing, Nothing)
            End If
        End Function
#End Region
    End Class
#Region "Namespace closing"
End Namespace
#End Region
