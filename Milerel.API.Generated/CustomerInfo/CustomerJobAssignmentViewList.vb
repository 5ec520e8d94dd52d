' Defines a bindable, serializable collection of customer job assignment view records that are
' loaded from a database view and handed out as strongly typed items. InitializeClass records the
' list and item types and resolves their concrete implementations through the application.
' InitializeSchema builds the column map that describes the view. Typed wrappers around Item,
' Expand, Add and Remove narrow the general base results to this list or its item type. Find and
' FindAll call Expand before testing items, so a search can trigger a load, and the static
' PropertyDescriptors helper supplies binding metadata for data-bound controls.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports Milerel.Common.Core
Namespace CustomerInfo

    ''' <summary>
    ''' The attributes mark the collection as serializable and as a list that binding tools may bind
    ''' to; the constructor taking SerializationInfo is the one used when a serialized instance is
    ''' restored.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("CustomerJobAssignmentViewList")> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.ListBindable(True)> _
    Public Class CustomerJobAssignmentViewList
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' A single logger is shared by every instance; the Debug calls below trace each public
        ''' member and pass the business context wherever the instance has one.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

#Region " Constructors "

        ''' <summary>
        ''' Constructs a bindable list of CustomerJobAssignmentView objects.
        ''' </summary>
        Public Sub New()
            ' The parameterless form gives no name, so InitializeClass falls back to the class
            ' name as the list's Name.
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' The user and organization identifiers go straight to the base collection; nothing in
            ' this class stores its own copy of them.
            MyBase.New(UserId, OrgId, OrgUnitId)

        End Sub


        ''' <summary>
        ''' Constructs a list of CustomerJobAssignmentView objects under the given parent.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' InitializeClass replaces Name only when it is empty, so a non-empty name passed here
            ' is kept.
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Deserialization constructor; all restoring of state is left to the base collection.
            MyBase.New(info, context)
        End Sub

#End Region

#Region " InitializeClass "

        ''' <summary>
        ''' Sets the type information the base collection works from: the declared list and item
        ''' types, and the concrete types the application maps them to.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name set earlier is kept and only an empty one gets the default; Name must not be
            ' Nothing here, since reading Length on Nothing raises a NullReferenceException.
            If Me.Name.Length = 0 Then
                Me.Name = "CustomerJobAssignmentViewList"
            End If
            Me.MilerelNamespace = NamespaceEnum.CustomerInfo
            ' InitializeSchema reads _List.FullName as the default schema name, so building the
            ' schema without a full name relies on this assignment having been made.
            _List = GetType(CustomerJobAssignmentViewList)
            ' The concrete list type comes from the application's interface mapping rather than
            ' being fixed here; the item type is resolved the same way two lines below.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerJobAssignmentView)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region " Item Method "

        ''' <summary>
        ''' Shadows the base indexer so callers get a CustomerJobAssignmentView without casting; as
        ''' the Default property it also serves the list(i) form.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerJobAssignmentView
            Get
                ' Out-of-range indexes return Nothing instead of raising an exception: with Count
                ' = 3, indexes 0 to 2 return items, while -1 and 3 return Nothing. And evaluates
                ' both comparisons, which does no harm because neither has side effects.
                If (nIndex >= 0 And nIndex < Count) Then
                    ' DirectCast raises an InvalidCastException if the stored object is not a
                    ' CustomerJobAssignmentView.
                    Return DirectCast(MyBase.Item(nIndex), CustomerJobAssignmentView)
                Else
                    Return Nothing
                End If
            End Get
        End Property


#End Region

#Region " Find Method "

        ''' <summary>
        ''' Searches for an object in the list matching the specified predicate.  Only the first occurrence is returned.
        ''' </summary> 
        ''' <param name="Match">Predicate to use when searching the list.</param>
        ''' <returns><c>Nothing</c> if the object is not found.</returns>
        Public Function Find(ByVal Match As Predicate(Of CustomerJobAssignmentView)) As CustomerJobAssignmentView
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerJobAssignmentView))")
            ' A null predicate is rejected before Expand is called, so a bad call can never start
            ' a load.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Expand supplies the items, loading them first if needed, and each one is cast to the
            ' item type. FirstOrDefault stops at the first item the predicate accepts and gives
            ' Nothing when none does. For items A, B and C where only B and C match, B is returned
            ' and C is never tested.
            Return Expand.Select(Of CustomerJobAssignmentView)(Function(obj) DirectCast(obj, CustomerJobAssignmentView)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Searches for all objects in the list matching the specified predicate.
        ''' </summary> 
        ''' <param name="Match">Predicate to use when searching the list.</param>
        ''' <returns>An empty list if no objects are found.</returns>
        Public Function FindAll(ByVal Match As Predicate(Of CustomerJobAssignmentView)) As List(Of CustomerJobAssignmentView)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerJobAssignmentView))")
            ' The same null check as Find, placed ahead of the Expand call for the same reason.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The pipeline is the same as in Find, but ToList walks every item and copies the
            ' matches into a new List in list order. Adding to or removing from the returned List
            ' therefore leaves this collection's membership unchanged.
            Return Expand.Select(Of CustomerJobAssignmentView)(Function(obj) DirectCast(obj, CustomerJobAssignmentView)).Where(Function(obj) Match(obj)).ToList()
        End Function

#End Region

#Region " Expand Method "

        ''' <summary>
        ''' Expands the list to include all objects for the parent CustomerJobAssignmentViewList object.
        ''' </summary>
        ''' <returns>A list of CustomerJobAssignmentView objects.</returns>
        ''' <remarks>If the list is empty, data will be loaded from the database corresponding to the list's Filter property.</remarks>
        Public Shadows Function Expand() As CustomerJobAssignmentViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' The base returns its general collection type; DirectCast narrows it and raises an
            ' InvalidCastException if the object is not a CustomerJobAssignmentViewList.
            Return DirectCast(MyBase.Expand(), CustomerJobAssignmentViewList)
        End Function

        ''' <summary>
        ''' Expands the list to include all objects for the parent CustomerJobAssignmentViewList object.
        ''' </summary>
        ''' <param name="newFilter">Specific filter to use for loading objects.</param>
        ''' <returns>A list of CustomerJobAssignmentView objects.</returns>
        ''' <remarks>The newFilter parameter replaces the current filter on the list.</remarks>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As CustomerJobAssignmentViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The filter goes to the base unchanged, and the returned collection is narrowed the
            ' same way as in the parameterless overload.
            Return DirectCast(MyBase.Expand(newFilter), CustomerJobAssignmentViewList)
        End Function

        ''' <summary>
        ''' Expands the list to include all objects for the parent CustomerJobAssignmentViewList object.
        ''' </summary>
        ''' <param name="newFilter">Specific filter to use when loading objects.</param>
        ''' <param name="append">Specifies whether or not to append the results of the load to the existing results.</param>
        ''' <returns>A list of CustomerJobAssignmentView objects.</returns>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As CustomerJobAssignmentViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The base uses the append flag to decide whether loaded rows join the current items
            ' or replace them; this wrapper only logs, forwards both arguments and narrows the
            ' result.
            Return DirectCast(MyBase.Expand(newFilter, append), CustomerJobAssignmentViewList)
        End Function

#End Region

#Region " Fill Set "

        ''' <summary>
        ''' Loads the list from the database based on its current filter parameter.
        ''' </summary>
        Public Overridable Sub Fill()
            _logger.Debug(Me.BusinessContext, "Executing Fill()")
            ' Reset is called on the filter before every load, so each Fill starts from the filter
            ' as reset rather than from state left by an earlier call.
            Filter.Reset()
            ' Declared Overridable without Overrides, this Fill hides the base Fill by name: calls
            ' made through a base-typed reference reach the base Fill directly and skip the reset
            ' above.
            MyBase.Fill()
        End Sub

#End Region

#Region " Add / Remove "

        ''' <summary>
        ''' Adds the specified CustomerJobAssignmentView to the list without applying any type of business or validation rules to it.
        ''' </summary>
        ''' <param name="Item">The CustomerJobAssignmentView to add.</param>
        ''' <returns>The index of where the CustomerJobAssignmentView was added.</returns>
        Public Overridable Shadows Function Add(ByVal Item As CustomerJobAssignmentView) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerJobAssignmentView)")
            ' No business or validation rules run on the item here, so its state is entirely the
            ' caller's responsibility.
            MyBase.Add(Item)
            ' The index is computed from Count after the base add. It equals the new item's
            ' position when the base appends at the end: adding to a list of 2 items gives Count 3
            ' and returns 2.
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' Creates a new CustomerJobAssignmentView, adds it to the list, applies initial values, and returns it to the caller.
        ''' </summary>
        ''' <returns>The newly added CustomerJobAssignmentView.</returns>
        Public Overridable Shadows Function Add() As CustomerJobAssignmentView
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base Add produces the new item; DirectCast narrows it and raises an
            ' InvalidCastException if the base produces any other type.
            Return DirectCast(MyBase.Add, CustomerJobAssignmentView)
        End Function

        ''' <summary>
        ''' Removes the specified CustomerJobAssignmentView from the list.
        ''' </summary>
        ''' <param name="Item">The CustomerJobAssignmentView to remove.</param>
        Public Overridable Overloads Sub Remove(ByVal Item As CustomerJobAssignmentView)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerJobAssignmentView)")
            ' Overloads places this typed Remove beside the base overloads instead of hiding them,
            ' so a Remove call with a general business object still resolves to the base method.
            MyBase.Remove(Item)
        End Sub

#End Region

#Region "InitializeSchema"

        ''' <summary>
        ''' Builds the single schema for the database view the list reads. It holds one entry per
        ''' column, and each entry maps a property name to its column, .NET type, caption, type
        ''' reference and value bounds.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim schema As New Milerel.API.Core.Schema
            ' Set the base schema properties
            If Not String.IsNullOrEmpty(strFullName) Then
                schema.Name = strFullName
            Else
                schema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Customer Job Assignment View"
            End If
            schema.TableName = "CUS_JOB_ASSIGNMENT_VW"
            schema.UsePrimarySearchGroup = True
            ' DatabaseObjectType records that the name in TableName refers to a view, not a table.
            schema.DatabaseObjectType = DatabaseObjectTypeEnum.View


            ''### PropertyInfoList
            Dim pi0 = New DecimalValuePropertyInfo With {
                    .Name = "VolunteerCustomerJobAssignmentId",
                    .ColumnName = "VOL_CUSTOMER_JOB_ASSIGNMENT_ID",
                    .Type = GetType(Decimal),
                    .PropertyType = PropertyTypeEnum.Value,
                     .Caption = "Volunteer Customer Job Assignment Id",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                     .TypeRef = "NUMERIC_ID",
                      .AccessModifier = AccessModifiers.Private,
                    .MinValue = -999999999999999999D,
                    .MaxValue = 999999999999999999D
   }
            ' Each entry is fully built with an object initializer and then added. Entries go in
            ' declaration order from pi0 to pi26, 27 in all, and every Add happens before the
            ' schema is registered on the collection.
            schema.Add(pi0)
            ' String lengths run from 0 to MaxLength, so an empty value passes the length rule;
            ' job location allows up to 100 characters.
            Dim pi1 = New StringValuePropertyInfo With {
                .Name = "JobLocation",
                .ColumnName = "JOB_LOCATION",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Job Location",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "COMMENTS_SHORT",
                .AccessModifier = AccessModifiers.Private,
                .MinLength = 0,
                .MaxLength = 100
                }
            schema.Add(pi1)
            ' The status description allows up to 50 characters, half the job location limit.
            Dim pi2 = New StringValuePropertyInfo With {
                .Name = "AssignmentStatusDescription",
                .ColumnName = "ASSIGNMENT_STATUS_DESCR",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Assignment Status Description",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "MEDIUM_DESCRIPTION",
                .AccessModifier = AccessModifiers.Private,
                .MinLength = 0,
                .MaxLength = 50
                }
            schema.Add(pi2)
            ' Date entries carry no bounds, only the DateTime type and the datetime type
            ' reference; JobEndDate below is built the same way.
            Dim pi3 = New DateValuePropertyInfo With {
                .Name = "JobStartDate",
                .ColumnName = "JOB_START_DATE",
                .Type = GetType(DateTime),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Job Start Date",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Private
                }
            schema.Add(pi3)
            Dim pi4 = New DateValuePropertyInfo With {
                .Name = "JobEndDate",
                .ColumnName = "JOB_END_DATE",
                .Type = GetType(DateTime),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Job End Date",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Private
                }
            schema.Add(pi4)
            ' The event description, job description and job assignment comments entries all cap
            ' at 255 characters under different type references.
            Dim pi5 = New StringValuePropertyInfo With {
                .Name = "EventDescription",
                .ColumnName = "EVENT_DESCR",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Event Description",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "COMMENTS_MEDIUM",
                .AccessModifier = AccessModifiers.Private,
                .MinLength = 0,
                .MaxLength = 255
                }
            schema.Add(pi5)
            Dim pi6 = New StringValuePropertyInfo With {
                .Name = "JobDescription",
                .ColumnName = "JOB_DESCR",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Job Description",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "LONG_DESCRIPTION",
                .AccessModifier = AccessModifiers.Private,
                .MinLength = 0,
                .MaxLength = 255
                }
            schema.Add(pi6)
            ' The seven day flags, Mon through Sun, are Boolean entries sharing the YES_NO type
            ' reference. Each maps to the upper-case column of the same name.
            Dim pi7 = New BooleanValuePropertyInfo With {
                .Name = "Mon",
                .ColumnName = "MON",
                .Type = GetType(Boolean),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Mon",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Private
                }
            schema.Add(pi7)
            Dim pi8 = New BooleanValuePropertyInfo With {
                .Name = "Tue",
                .ColumnName = "TUE",
                .Type = GetType(Boolean),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Tue",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Private
                }
            schema.Add(pi8)
            Dim pi9 = New BooleanValuePropertyInfo With {
                .Name = "Wed",
                .ColumnName = "WED",
                .Type = GetType(Boolean),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Wed",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Private
                }
            schema.Add(pi9)
            Dim pi10 = New BooleanValuePropertyInfo With {
                .Name = "Thu",
                .ColumnName = "THU",
                .Type = GetType(Boolean),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Thu",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Private
                }
            schema.Add(pi10)
            Dim pi11 = New BooleanValuePropertyInfo With {
                .Name = "Fri",
                .ColumnName = "FRI",
                .Type = GetType(Boolean),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Fri",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Private
                }
            schema.Add(pi11)
            Dim pi12 = New BooleanValuePropertyInfo With {
                .Name = "Sat",
                .ColumnName = "SAT",
                .Type = GetType(Boolean),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Sat",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Private
                }
            schema.Add(pi12)
            Dim pi13 = New BooleanValuePropertyInfo With {
                .Name = "Sun",
                .ColumnName = "SUN",
                .Type = GetType(Boolean),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Sun",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Private
                }
            schema.Add(pi13)
            ' The percentage bounds allow three decimals from -999.999 to 999.999, so 100.5 is in
            ' range and 1000 is not.
            Dim pi14 = New DecimalValuePropertyInfo With {
                .Name = "FulfillingJobPercentage",
                .ColumnName = "FULFILLING_JOB_PERCENTAGE",
                .Type = GetType(Decimal),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Fulfilling Job Percentage",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "PERCENTAGE",
                .AccessModifier = AccessModifiers.Private,
                .MinValue = -999.999D,
                .MaxValue = 999.999D
                }
            schema.Add(pi14)
            ' Unlike the other strings, MasterCustomerId takes its maximum length from a cached
            ' application parameter, read with a new BusinessContext each time the schema is
            ' built. CInt converts the stored value, so a stored "12" gives a limit of 12, and a
            ' value that cannot be converted raises an InvalidCastException while the schema is
            ' being built.
            Dim pi15 = New StringValuePropertyInfo With {
                .Name = "MasterCustomerId",
                .ColumnName = "MASTER_CUSTOMER_ID",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Master Customer Id",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "CUSTOMER_ID",
                .AccessModifier = AccessModifiers.Private,
                .MinLength = 0,
                .MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
                }
            schema.Add(pi15)
            ' SubcustomerId is an Integer bounded from 0 to 999, so any negative subcustomer
            ' number falls outside the range.
            Dim pi16 = New IntegerValuePropertyInfo With {
                .Name = "SubcustomerId",
                .ColumnName = "SUB_CUSTOMER_ID",
                .Type = GetType(Integer),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Subcustomer Id",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "SUB_SEQUENCE",
                .AccessModifier = AccessModifiers.Private,
                .MinValue = 0,
                .MaxValue = 999
                }
            schema.Add(pi16)
            Dim pi17 = New DecimalValuePropertyInfo With {
                .Name = "VolunteerEventId",
                .ColumnName = "VOL_EVENT_ID",
                .Type = GetType(Decimal),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Volunteer Event Id",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "NUMERIC_ID",
                .AccessModifier = AccessModifiers.Private,
                .MinValue = -999999999999999999D,
                .MaxValue = 999999999999999999D
                }
            schema.Add(pi17)
            Dim pi18 = New StringValuePropertyInfo With {
                .Name = "JobAssignmentComments",
                .ColumnName = "JOB_ASSIGNMENT_COMMENTS",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Job Assignment Comments",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "COMMENTS_MEDIUM",
                .AccessModifier = AccessModifiers.Private,
                .MinLength = 0,
                .MaxLength = 255
                }
            schema.Add(pi18)
            ' The organization and organization unit identifiers share the ORG type reference and
            ' an 8-character limit.
            Dim pi19 = New StringValuePropertyInfo With {
                .Name = "OrganizationId",
                .ColumnName = "ORG_ID",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Organization Id",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "ORG",
                .AccessModifier = AccessModifiers.Private,
                .MinLength = 0,
                .MaxLength = 8
                }
            schema.Add(pi19)
            Dim pi20 = New StringValuePropertyInfo With {
                .Name = "OrganizationUnitId",
                .ColumnName = "ORG_UNIT_ID",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Organization Unit Id",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "ORG",
                .AccessModifier = AccessModifiers.Private,
                .MinLength = 0,
                .MaxLength = 8
                }
            schema.Add(pi20)
            Dim pi21 = New DecimalValuePropertyInfo With {
                .Name = "VolunteerEventJobId",
                .ColumnName = "VOL_EVENT_JOB_ID",
                .Type = GetType(Decimal),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Volunteer Event Job Id",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                 .TypeRef = "NUMERIC_ID",
                 .AccessModifier = AccessModifiers.Private,
                .MinValue = -999999999999999999D,
                .MaxValue = 999999999999999999D
                }
            schema.Add(pi21)
            ' Code entries carry no length or value bounds. Each names the static AppCodeLookup
            ' and is completed by a Type parameter that is added after the initializer, before the
            ' entry goes into the schema.
            Dim pi22 = New CodePropertyInfo() With {
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Static,
                .LookupName = "AppCodeLookup",
                .Name = "EventCode",
                .ColumnName = "EVENT_CODE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Event Code",
                .IsValueType = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Private
                }
            ' The Type value is the only thing that differs between the five code entries: EVENT
            ' here, then JOB, JOB_CATEGORY, ASSIGNMENT_STATUS and VOLUNTEER_LEVEL. The parameter
            ' name and the False flag stay the same.
            pi22.Parameters.Add(New CodeParameter("Type", "EVENT", False))
            schema.Add(pi22)
            Dim pi23 = New CodePropertyInfo() With {
                 .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Static,
                 .LookupName = "AppCodeLookup",
                 .Name = "JobCode",
                 .ColumnName = "JOB_CODE",
                 .Type = GetType(String),
                 .PropertyType = PropertyTypeEnum.Code,
                 .Caption = "Job Code",
                 .IsValueType = True,
                 .Unicode = False,
                 .TypeRef = "CODE_CODE",
                 .AccessModifier = AccessModifiers.Private
                 }
            pi23.Parameters.Add(New CodeParameter("Type", "JOB", False))
            schema.Add(pi23)
            Dim pi24 = New CodePropertyInfo() With {
                 .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Static,
                 .LookupName = "AppCodeLookup",
                 .Name = "JobCategoryCode",
                 .ColumnName = "JOB_CATEGORY_CODE",
                 .Type = GetType(String),
                 .PropertyType = PropertyTypeEnum.Code,
                 .Caption = "Job Category Code",
                 .IsValueType = True,
                 .Unicode = False,
                 .TypeRef = "CODE_CODE",
                 .AccessModifier = AccessModifiers.Private
                 }
            pi24.Parameters.Add(New CodeParameter("Type", "JOB_CATEGORY", False))
            schema.Add(pi24)
            Dim pi25 = New CodePropertyInfo() With {
                 .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Static,
                 .LookupName = "AppCodeLookup",
                 .Name = "AssignmentStatusCode",
                 .ColumnName = "ASSIGNMENT_STATUS_CODE",
                 .Type = GetType(String),
                 .PropertyType = PropertyTypeEnum.Code,
                 .Caption = "Assignment Status Code",
                 .IsValueType = True,
                 .Unicode = False,
                 .TypeRef = "CODE_CODE",
                 .AccessModifier = AccessModifiers.Private
                 }
            pi25.Parameters.Add(New CodeParameter("Type", "ASSIGNMENT_STATUS", False))
            schema.Add(pi25)
            Dim pi26 = New CodePropertyInfo() With {
                 .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Static,
                 .LookupName = "AppCodeLookup",
                 .Name = "VolunteerLevelCode",
                 .ColumnName = "VOLUNTEER_LEVEL_CODE",
                 .Type = GetType(String),
                 .PropertyType = PropertyTypeEnum.Code,
                 .Caption = "Volunteer Level Code",
                 .IsValueType = True,
                 .Unicode = False,
                 .TypeRef = "CODE_CODE",
                 .AccessModifier = AccessModifiers.Private
                 }
            pi26.Parameters.Add(New CodeParameter("Type", "VOLUNTEER_LEVEL", False))
            schema.Add(pi26)


            ' The schema is registered on the collection only once all its entries are in place,
            ' so a partly built schema never reaches the collection through this method.
            Me.Schemas.Add(schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region

#Region " Filter-Sort methods "

        ''' <summary>
        ''' Generates the bindable property descriptors for bound winforms data controls.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' The concrete item type comes from the application's interface mapping, so the
            ' descriptors describe that type rather than the declared CustomerJobAssignmentView.
            Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerJobAssignmentView))
            ' Looks for a public static method named PropertyDescriptors; FlattenHierarchy lets a
            ' static method inherited from a base class be found as well.
            Dim method As System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
            If method Is Nothing Then
                ' Without such a method, the descriptors come from TypeDescriptor's reflection
                ' over the concrete type.
                Return System.ComponentModel.TypeDescriptor.GetProperties(type)
            Else
                ' The method is invoked as static with no arguments. Its result must be a
                ' PropertyDescriptorCollection, or DirectCast raises an InvalidCastException.
                Return DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region

    End Class

End Namespace
