' Holds a meeting's recurrence settings as a serializable business object whose property values
' are read and written by field name through the base class's Getter and Setter. The constructors
' and the serialization constructor all forward unchanged to Core.BusinessObject, so how a
' container, data row or schema fills the fields is decided there. Audit and concurrency fields
' are exposed read-only, while the daily, weekly, monthly and multiday schedule fields can be set.
' PropertyDescriptors hands callers the bindable properties in a fixed order, and ContainerType
' ties the class to the MeetingScheduleParameters collection type.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary

Imports Milerel.API.Core.Methods
Imports Milerel.Logging

Imports Milerel.API.Core
Imports Milerel.API.Core.Exceptions


Namespace MeetingInfo
    ''' <summary>
    ''' Meeting Schedule Parameter
    ''' </summary>
    ''' <remarks>
    ''' This is the business object for the  Meeting Schedule Parameter
    ''' </remarks>
    <Serializable()> _
<Description("Meeting Schedule Parameter")> _
    Public Class MeetingScheduleParameter
        Inherits Core.BusinessObject

        ''' <summary>
        ''' Shared ReadOnly, so one logger for the class is created when the type is first used, and
        ''' both serialization hooks below write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = Logging.LogManager.GetCurrentClassLogger

        ' ************************************************************************************************************************************************************
        ' Constructors for the business object.
        ' ************************************************************************************************************************************************************
        Public Sub New()
            ' Each overload only forwards to the matching base constructor and adds nothing, so
            ' any change to how an instance starts out belongs in Core.BusinessObject.
            MyBase.New()
        End Sub
        Public Sub New(ByVal Container As Core.BusinessObjectCollection)
            ' The container goes to the base untouched; ContainerType names
            ' MeetingScheduleParameters as the collection type this class belongs with.
            MyBase.New(Container)
        End Sub
        Public Sub New(ByVal Container As Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            ' The container and row go to the base unchanged, and the getters below read values
            ' back by field names such as "ReservationId", so those names must match what the base
            ' holds for the row.
            MyBase.New(Container, Row)
        End Sub
        Public Sub New(ByVal Schema As Core.Schema)
            MyBase.New(Schema)
        End Sub

        ' Serialization Constructor 
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            ' Constructors are not inherited in VB, so without this overload the serialization
            ' runtime would find no (SerializationInfo, StreamingContext) constructor on this type
            ' when restoring it.
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub AddTransientPropertiesForSerialization()

            ' The debug line is written before the base runs; this class keeps no fields of its
            ' own beyond the shared logger, so everything written for serialization comes from the
            ' base call.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()

            ' Reading-side counterpart of the hook above: it only logs and then defers, so
            ' whatever is restored is restored by the base.
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Returns the plural collection type rather than an instance, so code can learn
                ' which collection class groups these objects without holding one.
                Return GetType(MeetingScheduleParameters)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' Audit field with no setter, so it cannot be assigned through this class; CType
                ' turns a Nothing from Getter into Nothing, and a value that cannot convert to
                ' String raises InvalidCastException.
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                ' If Getter returns Nothing, CType yields the default Date, midnight on 1 January
                ' of year 1, rather than failing, so an unset value reads as that date.
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' Read-only like the audit fields; if Getter returns Nothing it reads as 0.
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property DailyRecurEvery() As Integer
            Get
                ' Setter stores under the same field name the getter reads, so the two strings
                ' must stay identical or a value set here is not the one read back.
                Return CType(Getter("DailyRecurEvery"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("DailyRecurEvery", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MeetingScheduleParameterId() As Long
            Get
                ' Unlike the audit fields this identifier can be set; what the base does when it
                ' changes is up to Setter.
                Return CType(Getter("MeetingScheduleParameterId"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("MeetingScheduleParameterId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MonthlyNthDayNum() As Integer
            Get
                ' If Getter returns Nothing, CType gives 0 for Integer, so an unset value and a
                ' stored 0 read the same here.
                Return CType(Getter("MonthlyNthDayNum"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("MonthlyNthDayNum", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MonthlyNthMonth() As Integer
            Get
                Return CType(Getter("MonthlyNthMonth"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("MonthlyNthMonth", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MonthlyNthMonth2() As Integer
            Get
                Return CType(Getter("MonthlyNthMonth2"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("MonthlyNthMonth2", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MultidayEndDate() As Date
            Get
                ' The end and start dates are stored as separate fields, and nothing in this class
                ' checks their order against each other.
                Return CType(Getter("MultidayEndDate"), Date)
            End Get
            Set(ByVal value As Date)
                Setter("MultidayEndDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MultidayStartDate() As Date
            Get
                Return CType(Getter("MultidayStartDate"), Date)
            End Get
            Set(ByVal value As Date)
                Setter("MultidayStartDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ReservationId() As Long
            Get
                Return CType(Getter("ReservationId"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("ReservationId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property WeeklyEveryNth() As Integer
            Get
                Return CType(Getter("WeeklyEveryNth"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("WeeklyEveryNth", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property WeeklyFridayFlag() As Boolean
            Get
                ' Each weekday is its own Boolean field, so any mix of days, none included, can be
                ' set; a Nothing from Getter reads as False.
                Return CType(Getter("WeeklyFridayFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("WeeklyFridayFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property WeeklyMondayFlag() As Boolean
            Get
                Return CType(Getter("WeeklyMondayFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("WeeklyMondayFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property WeeklySaturdayFlag() As Boolean
            Get
                Return CType(Getter("WeeklySaturdayFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("WeeklySaturdayFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property WeeklySundayFlag() As Boolean
            Get
                Return CType(Getter("WeeklySundayFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("WeeklySundayFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property WeeklyThursdayFlag() As Boolean
            Get
                Return CType(Getter("WeeklyThursdayFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("WeeklyThursdayFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property WeeklyTuesdayFlag() As Boolean
            Get
                Return CType(Getter("WeeklyTuesdayFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("WeeklyTuesdayFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property WeeklyWednesdayFlag() As Boolean
            Get
                Return CType(Getter("WeeklyWednesdayFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("WeeklyWednesdayFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DailyRecurMethod() As String
            Get
                ' String fields pass a Nothing from Getter through unchanged, so callers may get
                ' Nothing as well as text.
                Return CType(Getter("DailyRecurMethod"), String)
            End Get
            Set(ByVal value As String)
                Setter("DailyRecurMethod", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MonthlyNthCode() As String
            Get
                Return CType(Getter("MonthlyNthCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("MonthlyNthCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MonthlyNthDayCode() As String
            Get
                Return CType(Getter("MonthlyNthDayCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("MonthlyNthDayCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MonthlyRecurMethod() As String
            Get
                Return CType(Getter("MonthlyRecurMethod"), String)
            End Get
            Set(ByVal value As String)
                Setter("MonthlyRecurMethod", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RecurrencePattern() As String
            Get
                Return CType(Getter("RecurrencePattern"), String)
            End Get
            Set(ByVal value As String)
                Setter("RecurrencePattern", value)
            End Set
        End Property

        ''' <summary>
        ''' Shared and Shadows: it hides the base member of the same name, and because shared calls
        ''' bind to the type named, MeetingScheduleParameter.PropertyDescriptors() reaches this
        ''' version while a call through the base type reaches the base one.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            'Change sort list here
            Dim order(26) As String
            ' One-element filter holding BindableAttribute(True), the attribute every property
            ' above carries.
            Dim attrs(0) As System.Attribute
            Dim properties As PropertyDescriptorCollection

            ' The names are listed alphabetically; PropertyDescriptorCollection.Sort puts listed
            ' names first in this sequence and any others after them in the default order, so a
            ' property left off the list ends up after all of these.
            order(0) = "AddedBy"
            order(1) = "AddedOn"
            order(2) = "ChangedBy"
            order(3) = "ChangedOn"
            order(4) = "ConcurrencyId"
            order(5) = "DailyRecurEvery"
            order(6) = "DailyRecurMethod"
            order(7) = "MeetingScheduleParameterId"
            order(8) = "MonthlyNthCode"
            order(9) = "MonthlyNthDayCode"
            order(10) = "MonthlyNthDayNum"
            order(11) = "MonthlyNthMonth"
            order(12) = "MonthlyNthMonth2"
            order(13) = "MonthlyRecurMethod"
            order(14) = "MultidayEndDate"
            order(15) = "MultidayStartDate"
            order(16) = "RecurrencePattern"
            order(17) = "ReservationId"
            order(18) = "WeeklyEveryNth"
            order(19) = "WeeklyFridayFlag"
            order(20) = "WeeklyMondayFlag"
            order(21) = "WeeklySaturdayFlag"
            order(22) = "WeeklySundayFlag"
            order(23) = "WeeklyThursdayFlag"
            order(24) = "WeeklyTuesdayFlag"
            order(25) = "WeeklyWednesdayFlag"
            ' Set just before the lookup below, which passes it with the type
            ' GetAPITypeForInterface returns for MeetingScheduleParameter.
            attrs(0) = New BindableAttribute(True)

            ' The CachedTypeDescriptor, allows the developer to modify which properties will be exposed to the 
            '   using code via Intellisense.
            properties = [Global].App.TypeCache.GetProperties(GetAPITypeForInterface(GetType(MeetingScheduleParameter)), attrs)

            ' Call the Sort method of the PropertyDescriptorCollection class to sort the properties
            '   alphabetically and return the sorted collection.
            Return properties.Sort(order)
        End Function
    End Class
End Namespace
