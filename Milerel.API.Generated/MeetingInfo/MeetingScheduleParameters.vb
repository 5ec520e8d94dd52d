' Defines a bindable, serializable collection of meeting schedule parameter records mapped to the
' MTG_SCHEDULE_PARAMETER table, with typed wrappers over the untyped base collection.
' InitializeClass records the list and item interface types and resolves their concrete API types.
' InitializeSchema then builds the column map and uses the list type's full name as its default
' schema name, so it depends on InitializeClass having run first. Callers load rows with Fill,
' which rewrites the shared Filter to a single key condition, and search them with Find or
' FindAll, which run a predicate over Expand. PropertyDescriptors supplies binding metadata taken
' from the concrete item type.
Imports System.ComponentModel
Imports Milerel.Core
Imports Milerel.API.Core
Imports Milerel.API.Attributes
Imports Milerel.Logging

Namespace MeetingInfo
#Region "MeetingScheduleParameters List"
    '''<Summary>
    '''MeetingScheduleParameters BusinessObjectCollection Class
    '''</Summary>
    <Serializable(), _
    Description("MeetingScheduleParameters"), _
    Bindable(True), _
    ListBindable(True)> _
    Public Class MeetingScheduleParameters
        Inherits BusinessObjectCollection
        'Logger
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
        ''' <summary>
        ''' Each constructor forwards its arguments unchanged to the base collection and adds no
        ''' state of its own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' UserId, OrgId and OrgUnitId go to the base in the same order; all three are strings, so
        ''' a swapped argument would not be caught at compile time.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' A non-empty Name given here is kept by InitializeClass, which assigns
        ''' "MeetingScheduleParameters" only when Name has zero length.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Serialization constructor with the signature the .NET formatters call when rebuilding an
        ''' ISerializable object; restoring state is left entirely to the base.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region "Overrides"

        ''' <summary>
        ''' Sets the collection's identity: the default name, the namespace, and the declared and
        ''' concrete types for both list and item. InitializeSchema later reads the _List value set
        ''' here to build its default schema name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Name.Length is read directly, so Name must not be Nothing at this point; an empty
            ' string is replaced by the default name.
            If Name.Length = 0 Then
                Name = "MeetingScheduleParameters"
            End If

            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MeetingInfo
            ' _List and _Item hold the declared types, while _ListType and _ItemType hold the
            ' concrete API types that GetAPITypeForInterface maps them to, so the runtime types
            ' can differ from the declared ones.
            _List = GetType(MeetingScheduleParameters)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(MeetingScheduleParameter)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Typed indexer that returns Nothing instead of throwing for an out-of-range index. With
        ''' Count = 3, indexes 0 to 2 return items, while 3 or -1 return Nothing.
        ''' </summary>
        Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As MeetingScheduleParameter
            Get
                ' And (not AndAlso) evaluates both comparisons every time, which is harmless here
                ' because neither has side effects.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' The base item is returned as MeetingScheduleParameter, which works only
                    ' while every stored item is of that type.
                    Return MyBase.Item(nIndex)
                Else
                    Return Nothing
                End If
            End Get
        End Property

#End Region

#Region "Public/Friend Methods"

        ''' <summary>
        ''' Returns the first item, in Expand order, for which Match returns True, or Nothing when
        ''' no item matches or the collection is empty.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of MeetingScheduleParameter)) As MeetingScheduleParameter
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of MeetingScheduleParameter))")
            ' The check runs before any enumeration, so a null predicate fails at once with the
            ' parameter name rather than with a NullReferenceException inside the query.
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            ' The typed From clause casts each element of Expand() to MeetingScheduleParameter, so
            ' an element of another type raises InvalidCastException; FirstOrDefault stops
            ' enumerating at the first match.
            Return (From obj As MeetingScheduleParameter In Expand()).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Runs the same search as Find but collects every match into a new List in Expand order;
        ''' no match gives an empty list, never Nothing.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of MeetingScheduleParameter)) As List(Of MeetingScheduleParameter)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingScheduleParameter))")
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            Return (From obj As MeetingScheduleParameter In Expand()).Where(Function(obj) Match(obj)).ToList
        End Function

#Region "Expand"

        ''' <summary>
        ''' Shadows rather than Overrides lets the return type be this typed collection; a caller
        ''' holding a base-class reference still reaches the base Expand.
        ''' </summary>
        Public Shadows Function Expand() As MeetingScheduleParameters
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' The base result is returned as MeetingScheduleParameters, so the base must produce
            ' an instance of this collection type for the conversion to succeed.
            Return MyBase.Expand()
        End Function

        ''' <summary>
        ''' The base expansion receives newFilter as given, and its result is narrowed to this
        ''' collection type.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As MeetingScheduleParameters
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' Both arguments go to the base unchanged, and the result is narrowed to this collection
        ''' type.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MeetingScheduleParameters
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function

#End Region

#Region "Fill"

        ''' <summary>
        ''' Loads the rows whose key equals MeetingScheduleParameterId. For example, Fill(42) leaves
        ''' the Filter holding only MeetingScheduleParameterId = 42 before the parameterless Fill
        ''' runs.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal MeetingScheduleParameterId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MeetingScheduleParameterId As Long)")
            ' Reset comes first so that criteria from an earlier call do not stay in the Filter
            ' alongside the key condition.
            Filter.Reset()
            ' The filter uses the schema property Name, not the column name
            ' MTG_SCHEDULE_PARAMETER_ID; this is the only property in the schema with a
            ' KeyPosition.
            Filter.Add("MeetingScheduleParameterId", MeetingScheduleParameterId)
            ' The parameterless Fill runs against the filter just built. The shared Filter is not
            ' restored afterwards, so its key condition remains after this call returns.
            Fill()
        End Sub

#End Region

#Region "Add"

        ''' <summary>
        ''' Returns Count - 1 after adding, which is the new item's index when the base appends at
        ''' the end; adding to a 4-item collection returns 4. Nothing is not rejected here.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As MeetingScheduleParameter) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingScheduleParameter)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base creates and attaches a new item, which is returned typed; the base result must
        ''' be a MeetingScheduleParameter for the conversion to succeed.
        ''' </summary>
        Public Overridable Shadows Function Add() As MeetingScheduleParameter
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return MyBase.Add()
        End Function

#End Region

#Region "Remove"
        ''' <summary>
        ''' Removal is delegated to the base. Because of Shadows, this typed overload is reached
        ''' only through a MeetingScheduleParameters reference.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As MeetingScheduleParameter)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingScheduleParameter)")
            MyBase.Remove(Item)
        End Sub
#End Region

#End Region

#Region "Schema Methods"

        ''' <summary>
        ''' Builds the single Schema for this collection: table MTG_SCHEDULE_PARAMETER, with each
        ''' property's API Name paired to its database column, data type, caption and limits. The
        ''' optional arguments override the schema name and item caption; an empty or Nothing value
        ''' falls back to _List.FullName and "Meeting Schedule Parameter".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim oSchema As New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                ' _List must already have been set by InitializeClass here, or FullName is read
                ' from Nothing.
                oSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Meeting Schedule Parameter"
            End If
            oSchema.TableName = "MTG_SCHEDULE_PARAMETER"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' oProperty and the other typed variables below get a New instance before every With
            ' block, so each property handed to oSchema.Add is a separate object.
            Dim oProperty As StringValuePropertyInfo

            'Property: AddedBy
            oProperty = New StringValuePropertyInfo()
            With oProperty
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                ' Every property here uses PropertyTypeEnum.Value except the five code properties
                ' at the end, which use PropertyTypeEnum.Code; Unicode is False on all of them.
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' Of the four audit columns, only AddedBy and AddedOn set IsRequired; ChangedBy
                ' and ChangedOn leave it unset.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' MinLength 0 with MaxLength 20 accepts an empty string and anything up to 20
                ' characters for the USER_ID type reference; ChangedBy uses the same limits.
                .MaxLength = 20
            End With : oSchema.Add(oProperty)

            'Property: AddedOn
            Dim oDateProperty As New Milerel.API.Core.DateValuePropertyInfo
            With oDateProperty
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' Date properties set no minimum or maximum, so IsRequired is the only setting
                ' that differs between AddedOn and ChangedOn.
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With : oSchema.Add(oDateProperty)

            'Property: ChangedBy
            oProperty = New StringValuePropertyInfo()
            With oProperty
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With : oSchema.Add(oProperty)

            'Property: ChangedOn
            oDateProperty = New Milerel.API.Core.DateValuePropertyInfo
            With oDateProperty
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With : oSchema.Add(oDateProperty)

            'Property: ConcurrencyId
            Dim oLongProperty As New Milerel.API.Core.LongValuePropertyInfo
            With oLongProperty
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' ConcurrencyId defaults to 0 and has the 12-digit range of plus or minus
                ' 999999999999, which every Long property in this schema shares.
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With : oSchema.Add(oLongProperty)

            'Property: DailyRecurEvery
            Dim oIntegerProperty As New Milerel.API.Core.IntegerValuePropertyInfo
            ' Each Int32 property with TypeRef COUNT_SMALL is bounded to -99999 to 99999, a
            ' five-digit range well inside Int32; none of them is required, and none sets a
            ' default.
            With oIntegerProperty
                .Name = "DailyRecurEvery"
                .ColumnName = "DAILY_RECUR_EVERY"
                .Type = GetType(Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Daily Recur Every"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -99999
                .MaxValue = 99999
            End With : oSchema.Add(oIntegerProperty)

            'Property: MeetingScheduleParameterId
            oLongProperty = New Milerel.API.Core.LongValuePropertyInfo
            With oLongProperty
                .Name = "MeetingScheduleParameterId"
                .ColumnName = "MTG_SCHEDULE_PARAMETER_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Meeting Schedule"
                .IsValueType = True
                .IsRequired = True
                ' KeyPosition 1 makes this the first key column. No other property sets
                ' KeyPosition, so the key is this single column, the same one Fill filters on.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With : oSchema.Add(oLongProperty)

            'Property: MonthlyNthDayNum
            oIntegerProperty = New Milerel.API.Core.IntegerValuePropertyInfo
            With oIntegerProperty
                .Name = "MonthlyNthDayNum"
                .ColumnName = "MONTHLY_NTH_DAY_NUM"
                .Type = GetType(Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Monthly Nth Day Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -99999
                .MaxValue = 99999
            End With : oSchema.Add(oIntegerProperty)

            'Property: MonthlyNthMonth
            oIntegerProperty = New Milerel.API.Core.IntegerValuePropertyInfo
            With oIntegerProperty
                .Name = "MonthlyNthMonth"
                .ColumnName = "MONTHLY_NTH_MONTH"
                .Type = GetType(Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Monthly Nth Month"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -99999
                .MaxValue = 99999
            End With : oSchema.Add(oIntegerProperty)

            'Property: MonthlyNthMonth2
            oIntegerProperty = New Milerel.API.Core.IntegerValuePropertyInfo
            With oIntegerProperty
                .Name = "MonthlyNthMonth2"
                .ColumnName = "MONTHLY_NTH_MONTH2"
                .Type = GetType(Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Monthly Nth Month2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -99999
                .MaxValue = 99999
            End With : oSchema.Add(oIntegerProperty)

            'Property: MultidayEndDate
            oDateProperty = New Milerel.API.Core.DateValuePropertyInfo
            With oDateProperty
                .Name = "MultidayEndDate"
                .ColumnName = "MULTIDAY_END_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "End Date & Time"
                .IsValueType = True
                ' Both multiday dates are required, unlike ChangedOn; their captions describe them
                ' as begin and end date and time.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With : oSchema.Add(oDateProperty)

            'Property: MultidayStartDate
            oDateProperty = New Milerel.API.Core.DateValuePropertyInfo
            With oDateProperty
                .Name = "MultidayStartDate"
                .ColumnName = "MULTIDAY_START_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Begin Date & Time"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With : oSchema.Add(oDateProperty)

            'Property: ReservationId
            oLongProperty = New Milerel.API.Core.LongValuePropertyInfo
            With oLongProperty
                .Name = "ReservationId"
                .ColumnName = "RESERVATION_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Reservation Number"
                .IsValueType = True
                ' ReservationId is required and uses the NUMERIC_ID type reference like the key,
                ' but it has no KeyPosition and is therefore not part of the key.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With : oSchema.Add(oLongProperty)

            'Property: WeeklyEveryNth
            oIntegerProperty = New Milerel.API.Core.IntegerValuePropertyInfo
            With oIntegerProperty
                .Name = "WeeklyEveryNth"
                .ColumnName = "WEEKLY_EVERY_NTH"
                .Type = GetType(Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Weekly Every Nth"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -99999
                .MaxValue = 99999
            End With : oSchema.Add(oIntegerProperty)

            'Property: WeeklyFridayFlag
            Dim oBooleanProperty As New Milerel.API.Core.BooleanValuePropertyInfo
            With oBooleanProperty
                .Name = "WeeklyFridayFlag"
                .ColumnName = "WEEKLY_FRIDAY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Weekly Friday"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' All seven weekday flags share one shape: Boolean, TypeRef YES_NO, not required
                ' and defaulting to False.
                .DefaultValue = False
            End With : oSchema.Add(oBooleanProperty)

            'Property: WeeklyMondayFlag
            oBooleanProperty = New Milerel.API.Core.BooleanValuePropertyInfo
            With oBooleanProperty
                .Name = "WeeklyMondayFlag"
                .ColumnName = "WEEKLY_MONDAY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Weekly Monday"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With : oSchema.Add(oBooleanProperty)

            'Property: WeeklySaturdayFlag
            oBooleanProperty = New Milerel.API.Core.BooleanValuePropertyInfo
            With oBooleanProperty
                .Name = "WeeklySaturdayFlag"
                .ColumnName = "WEEKLY_SATURDAY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Weekly Saturday"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With : oSchema.Add(oBooleanProperty)

            'Property: WeeklySundayFlag
            oBooleanProperty = New Milerel.API.Core.BooleanValuePropertyInfo
            With oBooleanProperty
                .Name = "WeeklySundayFlag"
                .ColumnName = "WEEKLY_SUNDAY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Weekly Sunday"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With : oSchema.Add(oBooleanProperty)

            'Property: WeeklyThursdayFlag
            oBooleanProperty = New Milerel.API.Core.BooleanValuePropertyInfo
            With oBooleanProperty
                .Name = "WeeklyThursdayFlag"
                .ColumnName = "WEEKLY_THURSDAY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Weekly Thursday"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With : oSchema.Add(oBooleanProperty)

            'Property: WeeklyTuesdayFlag
            oBooleanProperty = New Milerel.API.Core.BooleanValuePropertyInfo
            With oBooleanProperty
                .Name = "WeeklyTuesdayFlag"
                .ColumnName = "WEEKLY_TUESDAY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Weekly Tuesday"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With : oSchema.Add(oBooleanProperty)

            'Property: WeeklyWednesdayFlag
            oBooleanProperty = New Milerel.API.Core.BooleanValuePropertyInfo
            With oBooleanProperty
                .Name = "WeeklyWednesdayFlag"
                .ColumnName = "WEEKLY_WEDNESDAY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Weekly Wednesday"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With : oSchema.Add(oBooleanProperty)

            'Property: DailyRecurMethod
            Dim oCodeProperty As New Milerel.API.Core.CodePropertyInfo
            ' Code properties take their allowed values from the AppCodeLookup custom lookup. That
            ' lookup is narrowed by two parameters: Subsystem FAC, and a Type that names the code
            ' list.
            With oCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Custom
                .LookupName = "AppCodeLookup"
                .Name = "DailyRecurMethod"
                .ColumnName = "DAILY_RECUR_METHOD"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Daily Recur Method"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "FAC", False))
                .Parameters.Add(New CodeParameter("Type", "DAILY_RECUR_METHOD", False))
            End With : oSchema.Add(oCodeProperty)

            'Property: MonthlyNthCode
            oCodeProperty = New Milerel.API.Core.CodePropertyInfo
            With oCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Custom
                .LookupName = "AppCodeLookup"
                .Name = "MonthlyNthCode"
                .ColumnName = "MONTHLY_NTH_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Monthly Nth Number"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "FAC", False))
                ' The Type here is MONTHLY_NTH, not the column name MONTHLY_NTH_CODE;
                ' MonthlyNthDayCode likewise looks up MONTHLY_NTH_DAY, while the other three code
                ' properties use their column names as the Type.
                .Parameters.Add(New CodeParameter("Type", "MONTHLY_NTH", False))
            End With : oSchema.Add(oCodeProperty)

            'Property: MonthlyNthDayCode
            oCodeProperty = New Milerel.API.Core.CodePropertyInfo
            With oCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Custom
                .LookupName = "AppCodeLookup"
                .Name = "MonthlyNthDayCode"
                .ColumnName = "MONTHLY_NTH_DAY_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Monthly Nth Day"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "FAC", False))
                .Parameters.Add(New CodeParameter("Type", "MONTHLY_NTH_DAY", False))
            End With : oSchema.Add(oCodeProperty)

            'Property: MonthlyRecurMethod
            oCodeProperty = New Milerel.API.Core.CodePropertyInfo
            With oCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Custom
                .LookupName = "AppCodeLookup"
                .Name = "MonthlyRecurMethod"
                .ColumnName = "MONTHLY_RECUR_METHOD"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Monthly Recur Method"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "FAC", False))
                .Parameters.Add(New CodeParameter("Type", "MONTHLY_RECUR_METHOD", False))
            End With : oSchema.Add(oCodeProperty)

            'Property: RecurrencePattern
            oCodeProperty = New Milerel.API.Core.CodePropertyInfo
            With oCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Custom
                .LookupName = "AppCodeLookup"
                .Name = "RecurrencePattern"
                .ColumnName = "RECURRENCE_PATTERN"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Recurrence Pattern"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "FAC", False))
                .Parameters.Add(New CodeParameter("Type", "RECURRENCE_PATTERN", False))
            End With : oSchema.Add(oCodeProperty)

            ' Every property is added to oSchema before the schema goes into Schemas, so the
            ' schema is complete by the time it appears there.
            Me.Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shared, so binding code can get descriptors without an instance. It resolves the
        ''' concrete type mapped to the MeetingScheduleParameter interface and returns that item
        ''' type's descriptors, not the collection's.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim oType As Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.MeetingInfo.MeetingScheduleParameter))
            ' Combining FlattenHierarchy with Static lets GetMethod also find a public shared
            ' PropertyDescriptors method declared on a base class of the concrete type.
            Dim oPDProc As System.Reflection.MethodInfo = oType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)

            ' When the concrete type offers no such method, the standard TypeDescriptor properties
            ' of that type are returned instead.
            If oPDProc Is Nothing Then
                Return TypeDescriptor.GetProperties(oType)
            Else
                ' Invoke with no target and no arguments calls the shared, parameterless method,
                ' and its Object result is converted to PropertyDescriptorCollection on return.
                Return oPDProc.Invoke(Nothing, Nothing)
            End If

        End Function

#End Region

    End Class
#End Region


End Namespace
