' Provides a typed collection of attendance records mapped to the USR_Y_CCC_ORD_ATTENDANCE table,
' built on the framework's BusinessObjectCollection. InitializeClass records the list and item
' types, and InitializeSchema describes each column (type, range, key position, lookup) in one
' Schema that it registers on the collection; its default schema name reads _List, which
' InitializeClass sets. Callers load rows by the five-part key through Fill, which rebuilds the
' inherited Filter before calling the base Fill, and search with Find or FindAll, which go through
' Expand first. The shadowing members narrow base results to DRATATIXCccOrderAttendance, and the
' shared PropertyDescriptors gives binding code column descriptors without needing an instance.
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports TIMSS.Enumerations.Data
Imports Milerel.Logging
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Params = Milerel.API.Core.LookupEnums.QueryParameters
Imports TypeRefEnum = TIMSS.Enumerations.TypeRefEnum
Imports System.Linq

Namespace CommunityInfo
    ''' <summary>
    ''' Typed collection of DRATATIXCccOrderAttendance records stored in USR_Y_CCC_ORD_ATTENDANCE. Each
    ''' record is identified by five key columns: order number, order line, attendance id, date and
    ''' session type.
    ''' </summary>
    <Serializable(), DescriptionAttribute("DRATATIXCccOrderAttendances"), Bindable(True), System.ComponentModel.ListBindable(True)> _
    Public Class DRATATIXCccOrderAttendances
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance of this class. The two Initialize methods log
        ''' without BusinessContext, while the public members pass it with each message.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Declares no work of its own; VB still runs the base class's parameterless constructor
        ''' implicitly before this empty body.
        ''' </summary>
        Public Sub New()

        End Sub


        ''' <summary>
        ''' Hands the user, organization and organization unit ids straight to the base constructor;
        ''' nothing is stored or checked here.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection under a name and a parent business object, both passed unchanged
        ''' to the base constructor.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor that goes with the Serializable attribute on the class; the
        ''' SerializationInfo and StreamingContext are handed to the base unchanged, so no state is
        ''' rebuilt here.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets up the type information the base collection works from. _List and _Item must be
        ''' assigned before their API types are resolved from them, and InitializeSchema later reads
        ''' _List.FullName as its default schema name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A name given through the named constructor is kept; only an empty name falls back to
            ' the class name.
            If Name.Length = 0 Then
                Name = "DRATATIXCccOrderAttendances"
            End If
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommunityInfo
            ' _ListType is resolved from _List on the next line, so this assignment has to stay in
            ' front of it; the same order holds for _Item and _ItemType below.
            _List = GetType(DRATATIXCccOrderAttendances)
            _ListType = GetAPITypeForInterface(_List)
            _Item = GetType(DRATATIXCccOrderAttendance)
            _ItemType = GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Shadows the base indexer so a reference of this collection type gets a typed record
        ''' back. Callers holding a base-class reference still reach the base indexer instead.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXCccOrderAttendance
            Get
                ' An index outside 0 to Count − 1 returns Nothing rather than throwing: with three
                ' records, indexes 0, 1 and 2 return records, while 3 or −1 return Nothing.
                If (nIndex >= 0) And (nIndex < MyBase.Count) Then
                    Return DirectCast(MyBase.Item(nIndex), DRATATIXCccOrderAttendance)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first record in collection order for which Match is true, or Nothing when
        ''' none match. The search runs over what Expand returns, not just over the records already
        ''' in the list.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of DRATATIXCccOrderAttendance)) As DRATATIXCccOrderAttendance
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXCccOrderAttendance))")
            ' The argument is checked before Expand runs, so a missing predicate never causes any
            ' retrieval.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' Ensure all items have been retrieved.
            Dim items As DRATATIXCccOrderAttendances = Expand()
            ' Cast throws InvalidCastException if an element is not a DRATATIXCccOrderAttendance.
            ' FirstOrDefault stops calling Match at the first true result, so later records are
            ' not tested.
            Return items.Cast(Of DRATATIXCccOrderAttendance).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Like Find but gathers every matching record. The result is a new List, so adding to or
        ''' removing from it leaves this collection unchanged.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of DRATATIXCccOrderAttendance)) As List(Of DRATATIXCccOrderAttendance)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXCccOrderAttendance))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' Ensure all items have been retrieved.
            Dim items As DRATATIXCccOrderAttendances = Expand()
            ' ToList always returns a list, so when no record matches the caller gets an empty
            ' list rather than Nothing.
            Return items.Cast(Of DRATATIXCccOrderAttendance).Where(Function(obj) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Typed wrapper over the base Expand. DirectCast throws InvalidCastException if the base
        ''' returns some other collection type, and passes Nothing through as Nothing.
        ''' </summary>
        Public Shadows Function Expand() As DRATATIXCccOrderAttendances
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), DRATATIXCccOrderAttendances)
        End Function

        ''' <summary>
        ''' Same typed wrapper, passing the given Filter to the base Expand unchanged.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As DRATATIXCccOrderAttendances
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), DRATATIXCccOrderAttendances)
        End Function

        ''' <summary>
        ''' Typed wrapper that forwards both the filter and the append flag to the base Expand; how
        ''' append is applied is left to the base.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXCccOrderAttendances
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), DRATATIXCccOrderAttendances)
        End Function

        Public Overridable Overloads Sub Fill(ByVal CmtOrderNumber As String, ByVal CmtOrderLineNumber As Decimal, ByVal CmtAttendanceId As Long, ByVal CmtDate As Date, ByVal CmtSessionType As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal CmtOrderNumber As String,ByVal CmtOrderLineNumber As Decimal,ByVal CmtAttendanceId As Long,ByVal CmtDate As Date,ByVal CmtSessionType As String)")
            ' Clearing the filter first keeps criteria from an earlier Fill or search from being
            ' combined with the new key values.
            Filter.Reset()
            ' Each filter entry is keyed by the property Name set in InitializeSchema, not by the
            ' column name, so renaming a schema property also means renaming it here.
            Filter.Add("CmtOrderNumber", CmtOrderNumber)
            Filter.Add("CmtOrderLineNumber", CmtOrderLineNumber)
            Filter.Add("CmtAttendanceId", CmtAttendanceId)
            Filter.Add("CmtDate", CmtDate)
            Filter.Add("CmtSessionType", CmtSessionType)
            ' The parameterless Fill runs against the Filter just built, so this call has to come
            ' after all five Add calls.
            Fill()
        End Sub

        ''' <summary>
        ''' Adds an existing record and reports its position as Count − 1 after the add. With three
        ''' records already present, the new one reports 2.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As CommunityInfo.DRATATIXCccOrderAttendance) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXCccOrderAttendance)")
            MyBase.Add(Item)
            ' The index is worked out from Count after the add rather than taken from the base
            ' Add.
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' The base Add creates the new record; DirectCast narrows it to this record type and
        ''' throws InvalidCastException if the base returns another type.
        ''' </summary>
        Public Overridable Shadows Function Add() As CommunityInfo.DRATATIXCccOrderAttendance
            _logger.Debug(BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), CommunityInfo.DRATATIXCccOrderAttendance)
        End Function

        ''' <summary>
        ''' Removes the given record through the base collection; no extra checks are made here.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As CommunityInfo.DRATATIXCccOrderAttendance)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXCccOrderAttendance)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds the single Schema that maps each record property to a column of
        ''' USR_Y_CCC_ORD_ATTENDANCE, giving its type, caption, range or length, key position and
        ''' any lookup. Properties are added in the order written here, and the schema takes effect
        ''' only when it is added to Schemas at the end.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim objSchema As New Schema

            ' An empty or Nothing strFullName falls back to the collection type's full name, which
            ' needs _List to have been set by InitializeClass.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            ' An empty or Nothing caption falls back to the fixed caption text used for this
            ' record type.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Cmt Y Ccc Order Attendance"
            End If
            objSchema.TableName = "USR_Y_CCC_ORD_ATTENDANCE"
            ' The table is registered as a plain table object, not a view, through
            ' DatabaseObjectType below.
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' First of the five key columns (KeyPosition 1): a non-Unicode string of 0 to 10
            ' characters. Fill passes it as the first filter value.
            Dim prpCmtOrderNumber As New StringValuePropertyInfo
            With prpCmtOrderNumber

                .Name = "CmtOrderNumber"
                .ColumnName = "USR_ORDER_NO"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Order Number"
                .IsValueType = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
            End With
            objSchema.Add(prpCmtOrderNumber)

            ' Second key column. Decimal bounds of ±999999999999999999 allow 18 integer digits;
            ' the same bounds are used for every other "numeric" TypeRef in this schema.
            Dim prpCmtOrderLineNumber As New DecimalValuePropertyInfo
            With prpCmtOrderLineNumber

                .Name = "CmtOrderLineNumber"
                .ColumnName = "USR_ORDER_LINE_NO"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Order Line Number"
                .IsValueType = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With
            objSchema.Add(prpCmtOrderLineNumber)

            ' Third key column. IsAutoNumbered is set while IsNumberGeneratedUpfront stays False;
            ' its range 0 to 999999999999 allows 12 digits, the same range used for the
            ' participant and concurrency ids.
            Dim prpCmtAttendanceId As New LongValuePropertyInfo
            With prpCmtAttendanceId

                .Name = "CmtAttendanceId"
                .ColumnName = "USR_ATTENDANCE_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Attendance Id"
                ' CmtAttendanceId is the only property in this schema marked as auto-numbered.
                .IsAutoNumbered = True
                .IsValueType = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(prpCmtAttendanceId)

            ' Participant id carries no KeyPosition, so it is not part of the record key and is
            ' not used by the keyed Fill.
            Dim prpCmtParticipantId As New LongValuePropertyInfo
            With prpCmtParticipantId

                .Name = "CmtParticipantId"
                .ColumnName = "USR_PARTICIPANT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Participant Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(prpCmtParticipantId)

            ' Commitment level is a plain decimal with the same 18-digit bounds as the order line
            ' number; it is not a key.
            Dim prpCmtCommitmentLevel As New DecimalValuePropertyInfo
            With prpCmtCommitmentLevel

                .Name = "CmtCommitmentLevel"
                .ColumnName = "USR_COMMITMENT_LEVEL"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Commitment Level"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With
            objSchema.Add(prpCmtCommitmentLevel)

            ' Fourth key column, a datetime with no DefaultValue and no range limits set here.
            Dim prpCmtDate As New DateValuePropertyInfo
            With prpCmtDate

                .Name = "CmtDate"
                .ColumnName = "USR_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Date"
                .IsValueType = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpCmtDate)

            ' Free-text day value of 0 to 50 characters, not part of the key.
            Dim prpCmtDay As New StringValuePropertyInfo
            With prpCmtDay

                .Name = "CmtDay"
                .ColumnName = "USR_DAY"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Day"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
            End With
            objSchema.Add(prpCmtDay)

            ' First of eight YES_NO Boolean flags. Of these, only CmtRevenueRecognizedFlag and
            ' CmtDropFlag set a DefaultValue (False); the other six, including this one, set none.
            Dim prpCmtScheduledFlag As New BooleanValuePropertyInfo
            With prpCmtScheduledFlag

                .Name = "CmtScheduledFlag"
                .ColumnName = "USR_SCHEDULED_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Scheduled Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpCmtScheduledFlag)

            Dim prpCmtAttendedFlag As New BooleanValuePropertyInfo
            With prpCmtAttendedFlag

                .Name = "CmtAttendedFlag"
                .ColumnName = "USR_ATTENDED_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Attended Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpCmtAttendedFlag)

            Dim prpCmtPrgClosedFlag As New BooleanValuePropertyInfo
            With prpCmtPrgClosedFlag

                .Name = "CmtPrgClosedFlag"
                .ColumnName = "USR_PRG_CLOSED_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Prg Closed Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpCmtPrgClosedFlag)

            Dim prpCmtInvoicedFlag As New BooleanValuePropertyInfo
            With prpCmtInvoicedFlag

                .Name = "CmtInvoicedFlag"
                .ColumnName = "USR_INVOICED_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Invoiced Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpCmtInvoicedFlag)

            Dim prpCmtScheduleChangeFlag As New BooleanValuePropertyInfo
            With prpCmtScheduleChangeFlag

                .Name = "CmtScheduleChangeFlag"
                .ColumnName = "USR_SCHEDULE_CHANGE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Schedule Change Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpCmtScheduleChangeFlag)

            Dim prpCmtWaitlistFlag As New BooleanValuePropertyInfo
            With prpCmtWaitlistFlag

                .Name = "CmtWaitlistFlag"
                .ColumnName = "USR_WAITLIST_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Waitlist Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpCmtWaitlistFlag)

            ' Audit column for the creating user: 0 to 20 characters with an uppercase
            ' capitalization rule. ChangedBy below uses the same settings.
            Dim prpAddedBy As New StringValuePropertyInfo
            With prpAddedBy

                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.Add(prpAddedBy)


            ' Audit date for record creation.
            Dim prpAddedOn As New DateValuePropertyInfo
            With prpAddedOn

                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' The default is read once, when InitializeSchema runs, and .Date keeps only the
                ' date part, so the time is midnight on the server's current day at that moment.
                .DefaultValue = App.ServerDateTime.Date
            End With
            objSchema.Add(prpAddedOn)

            Dim prpChangedBy As New StringValuePropertyInfo
            With prpChangedBy

                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.Add(prpChangedBy)

            ' Change date has no default, unlike AddedOn.
            Dim prpChangedOn As New DateValuePropertyInfo
            With prpChangedOn

                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpChangedOn)

            ' ConcurrencyId defaults to 0 and is limited to 0 to 999999999999.
            Dim prpConcurrencyId As New LongValuePropertyInfo
            With prpConcurrencyId

                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(prpConcurrencyId)

            ' The invoiced and split invoiced order numbers reuse the ORDER_NO type and
            ' 10-character limit of the key order number but carry no KeyPosition.
            Dim prpCmtInvoicedOrderNumber As New StringValuePropertyInfo
            With prpCmtInvoicedOrderNumber

                .Name = "CmtInvoicedOrderNumber"
                .ColumnName = "USR_INVOICED_ORDER_NO"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Invoiced Order Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
            End With
            objSchema.Add(prpCmtInvoicedOrderNumber)

            ' The invoiced, adjusted, and split order line numbers share the 18-digit decimal
            ' bounds of the key order line number but are not keys.
            Dim prpCmtInvoicedOrderLineNumber As New DecimalValuePropertyInfo
            With prpCmtInvoicedOrderLineNumber

                .Name = "CmtInvoicedOrderLineNumber"
                .ColumnName = "USR_INVOICED_ORDER_LINE_NO"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Invoiced Order Line Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With
            objSchema.Add(prpCmtInvoicedOrderLineNumber)

            Dim prpCmtAdjInvoicedOrderLineNumber As New DecimalValuePropertyInfo
            With prpCmtAdjInvoicedOrderLineNumber

                .Name = "CmtAdjInvoicedOrderLineNumber"
                .ColumnName = "USR_ADJ_INVOICED_ORDER_LINE_NO"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Adj Invoiced Order Line Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With
            objSchema.Add(prpCmtAdjInvoicedOrderLineNumber)

            Dim prpCmtSplitInvoicedOrderNumber As New StringValuePropertyInfo
            With prpCmtSplitInvoicedOrderNumber

                .Name = "CmtSplitInvoicedOrderNumber"
                .ColumnName = "USR_SPLIT_INVOICED_ORDER_NO"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Split Invoiced Order Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
            End With
            objSchema.Add(prpCmtSplitInvoicedOrderNumber)

            Dim prpCmtSplitInvoicedOrderLineNumber As New DecimalValuePropertyInfo
            With prpCmtSplitInvoicedOrderLineNumber

                .Name = "CmtSplitInvoicedOrderLineNumber"
                .ColumnName = "USR_SPLIT_INVOICED_ORDER_LINE_NO"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Split Invoiced Order Line Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With
            objSchema.Add(prpCmtSplitInvoicedOrderLineNumber)

            Dim prpCmtSplitAdjInvoicedOrderLineNumber As New DecimalValuePropertyInfo
            With prpCmtSplitAdjInvoicedOrderLineNumber

                .Name = "CmtSplitAdjInvoicedOrderLineNumber"
                .ColumnName = "USR_SPLIT_ADJ_INVOICED_ORDER_LINE_NO"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Split Adj Invoiced Order Line Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With
            objSchema.Add(prpCmtSplitAdjInvoicedOrderLineNumber)

            ' Price bounds of ±9999999999.99 allow ten integer digits and two decimal places,
            ' tighter than the generic numeric columns.
            Dim prpCmtPrice As New DecimalValuePropertyInfo
            With prpCmtPrice

                .Name = "CmtPrice"
                .ColumnName = "USR_PRICE"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Price"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRICE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -9999999999.99D
                .MaxValue = 9999999999.99D
            End With
            objSchema.Add(prpCmtPrice)

            ' One of only two flags with a default; a new record starts with False here.
            Dim prpCmtRevenueRecognizedFlag As New BooleanValuePropertyInfo
            With prpCmtRevenueRecognizedFlag

                .Name = "CmtRevenueRecognizedFlag"
                .ColumnName = "USR_REVENUE_RECOGNIZED_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Revenue Recognized Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(prpCmtRevenueRecognizedFlag)

            ' The second flag with a default of False.
            Dim prpCmtDropFlag As New BooleanValuePropertyInfo
            With prpCmtDropFlag

                .Name = "CmtDropFlag"
                .ColumnName = "USR_DROP_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Drop Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(prpCmtDropFlag)

            ' Fifth key column, a code property whose valid values come from the
            ' ChildCareSessionTypeLookup query. Unlike the value properties it sets no
            ' IsNumberGeneratedUpfront.
            Dim prpCmtSessionType As New CodePropertyInfo
            With prpCmtSessionType
                .LookupType = LookupEnums.LookupConfigType.Queries
                .LookupName = "ChildCareSessionTypeLookup"
                .Name = "CmtSessionType"
                .ColumnName = "USR_SESSION_TYPE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Cmt Session Type"
                .IsValueType = True
                .KeyPosition = 5
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpCmtSessionType)

            ' Rate structure codes come from a lookup query that receives the record's own order
            ' line number and order number. Each CodeParameter pairs a column name with the
            ' matching property Name, so both must stay in step with the key properties defined
            ' above.
            Dim prpCmtRateStructure As New CodePropertyInfo
            With prpCmtRateStructure
                .LookupType = LookupEnums.LookupConfigType.Queries
                .LookupName = "ChildCareRateStructureLookup"
                .Name = "CmtRateStructure"
                .ColumnName = "USR_RATE_STRUCTURE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Cmt Rate Structure"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("USR_ORDER_LINE_NO", "CmtOrderLineNumber", True))
                .Parameters.Add(New CodeParameter("USR_ORDER_NO", "CmtOrderNumber", True))

            End With
            objSchema.Add(prpCmtRateStructure)

            ' Rate code uses a lookup query with no parameters, so its choices do not depend on
            ' the record's other values.
            Dim prpCmtRateCode As New CodePropertyInfo
            With prpCmtRateCode
                .LookupType = LookupEnums.LookupConfigType.Queries
                .LookupName = "MTGRateCodeLookup"
                .Name = "CmtRateCode"
                .ColumnName = "USR_RATE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Cmt Rate Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpCmtRateCode)

            ' Registers the finished schema on the collection; nothing above is visible to the
            ' collection until this line runs.
            Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shared helper that gets property descriptors for the record type without needing an
        ''' instance. It prefers a public static PropertyDescriptors method on the resolved item
        ''' type and falls back to TypeDescriptor otherwise.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            ' This local is separate from the instance field of the same name, which a Shared
            ' method cannot reach.
            Dim _ItemType As Type = GetAPITypeForInterface(GetType(DRATATIXCccOrderAttendance))
            Dim _MethodInfo As System.Reflection.MethodInfo
            ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class
            ' of the item type be found too. Reflection's GetMethod throws AmbiguousMatchException
            ' if more than one overload with that name matches.
            _MethodInfo = _ItemType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
            ' With no such method, the descriptors come from TypeDescriptor.GetProperties on the
            ' item type.
            If _MethodInfo Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(_ItemType)
            Else
                ' The found method is invoked as a static with no target and no arguments, and its
                ' result is cast to PropertyDescriptorCollection.
                Return DirectCast(_MethodInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace
