' Wraps one fundraising-solicitor goal record as a BusinessObject. Each property stores or fetches
' a named field through the base Getter and Setter and converts the raw value to a Boolean,
' String, Date, Long, Integer or Decimal. The record pairs target and actual amounts with goal
' dates, appeal, campaign, fund, fiscal year and solicitor fields. The solicitor, organization and
' audit fields use the same names and types as in FundRaisingSolicitor. Objects are built empty,
' inside a FundRaisingSolicitorGoals collection, from a DataRow, from a schema or from serialized
' data. PropertyDescriptors publishes the bindable properties in a fixed alphabetical order.
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace FundRaisingInfo
    <Serializable(), Description("Fundraising Solicitor Goal")>
    Public Class FundRaisingSolicitorGoal
        Inherits BusinessObject

        ''' <summary>
        ''' Shared by all goal instances; the serialization hooks below are its only users, logging
        ''' at debug level with BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The row argument to the base is Nothing, so this goal sits in Container without a
        ''' backing DataRow until one is supplied elsewhere.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Wraps an existing DataRow; the property getters below read from whatever row the base
        ''' keeps.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Used when rebuilding a serialized goal; this class adds no state of its own, so the base
        ''' constructor restores everything.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ' FundRaisingSolicitorGoals is the collection type reported for goal objects.
                Return GetType(FundRaisingSolicitorGoals)
            End Get
        End Property

        ''' <summary>
        ''' Logging wrapper only: removing the MyBase call would drop the base class's handling for
        ''' this step.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            ' Mirrors the hook above for the reverse direction, and the base call must likewise
            ' stay.
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
        <Bindable(True)>
        Public Overridable Property ActiveFlag As Boolean
            Get
                Return CBool(Getter("ActiveFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ActiveFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Amounts are Decimal, so base-ten values stay exact: adding 0.10 and 0.20 gives exactly
        ''' 0.30, with no binary rounding error as with Double.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property ActualDonationAmount As Decimal
            Get
                ' CDec throws InvalidCastException for a value it cannot convert and
                ' OverflowException for one outside the Decimal range.
                Return CDec(Getter("ActualDonationAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualDonationAmount", Value)
            End Set
        End Property

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so callers read
        ''' them but cannot assign them through this class.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn As Date
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable Property Appeal As String
            Get
                Return CStr(Getter("Appeal"))
            End Get
            Set(ByVal Value As String)
                Setter("Appeal", Value)
            End Set
        End Property

        ''' <summary>
        ''' This class has BeginDate but no EndDate; GoalBeginDate and GoalEndDate are separate
        ''' fields, and nothing here ties either pair to the other or checks their order.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property BeginDate As Date
            Get
                Return CDate(Getter("BeginDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("BeginDate", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property Campaign As String
            Get
                Return CStr(Getter("Campaign"))
            End Get
            Set(ByVal Value As String)
                Setter("Campaign", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn As Date
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable Property Comments As String
            Get
                Return CStr(Getter("Comments"))
            End Get
            Set(ByVal Value As String)
                Setter("Comments", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        ''' <summary>
        ''' FiscalYear is held as text, so comparing or sorting it follows string rules, where "9"
        ''' comes after "10".
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property FiscalYear As String
            Get
                Return CStr(Getter("FiscalYear"))
            End Get
            Set(ByVal Value As String)
                Setter("FiscalYear", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property Fund As String
            Get
                Return CStr(Getter("Fund"))
            End Get
            Set(ByVal Value As String)
                Setter("Fund", Value)
            End Set
        End Property

        ''' <summary>
        ''' Unlike the read-only audit fields, the goal's own Long identifier has a public setter;
        ''' CLng on a fractional stored value rounds half to even, so 7.5 reads as 8.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property FundRaisingSolicitorGoalId As Long
            Get
                Return CLng(Getter("FundRaisingSolicitorGoalId"))
            End Get
            Set(ByVal Value As Long)
                Setter("FundRaisingSolicitorGoalId", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property GoalAmount As Decimal
            Get
                Return CDec(Getter("GoalAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("GoalAmount", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property GoalBeginDate As Date
            Get
                Return CDate(Getter("GoalBeginDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("GoalBeginDate", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property GoalEndDate As Date
            Get
                Return CDate(Getter("GoalEndDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("GoalEndDate", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrganizationId As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrganizationUnitId As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property SolicitorMasterCustomer As String
            Get
                Return CStr(Getter("SolicitorMasterCustomer"))
            End Get
            Set(ByVal Value As String)
                Setter("SolicitorMasterCustomer", Value)
            End Set
        End Property

        ''' <summary>
        ''' SolicitorSubCustomer goes through CInt, which raises OverflowException for values beyond
        ''' the Integer range and rounds fractions half to even.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property SolicitorSubCustomer As Integer
            Get
                Return CInt(Getter("SolicitorSubCustomer"))
            End Get
            Set(ByVal Value As Integer)
                Setter("SolicitorSubCustomer", Value)
            End Set
        End Property

        ''' <summary>
        ''' Declared last in the class, yet placed at f(11) in PropertyDescriptors; the order
        ''' binding code sees comes from that list, not from where a property is declared.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property ExpectedDonationTypeCode() As String
            Get
                Return CStr(Getter("ExpectedDonationTypeCode"))
            End Get
            Set(ByVal value As String)
                Setter("ExpectedDonationTypeCode", value)
            End Set
        End Property
        ''' <summary>
        ''' f lists the twenty-two bindable property names in alphabetical order, and o passes
        ''' BindableAttribute(True), matching the attribute each property carries, into the
        ''' type-cache lookup together with the mapped type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim c As PropertyDescriptorCollection
            Dim f(22) As String
            Dim o(0) As Attribute
            f(0) = "ActiveFlag"
            f(1) = "ActualDonationAmount"
            f(2) = "AddedBy"
            f(3) = "AddedOn"
            f(4) = "Appeal"
            f(5) = "BeginDate"
            f(6) = "Campaign"
            f(7) = "ChangedBy"
            f(8) = "ChangedOn"
            f(9) = "Comments"
            f(10) = "ConcurrencyId"
            f(11) = "ExpectedDonationTypeCode"
            f(12) = "FiscalYear"
            f(13) = "Fund"
            f(14) = "FundRaisingSolicitorGoalId"
            f(15) = "GoalAmount"
            f(16) = "GoalBeginDate"
            f(17) = "GoalEndDate"
            f(18) = "OrganizationId"
            f(19) = "OrganizationUnitId"
            f(20) = "SolicitorMasterCustomer"
            f(21) = "SolicitorSubCustomer"
            o(0) = New BindableAttribute(True)
            ' GetAPITypeForInterface picks the concrete type to describe, so an overriding
            ' subclass registered for FundRaisingSolicitorGoal supplies the descriptors instead of
            ' this class.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(FundRaisingSolicitorGoal)), o)
            ' Sort leaves c unchanged and returns a new collection with the named properties
            ' first, in the order of f, and any unnamed ones after them.
            Return c.Sort(f)
        End Function
    End Class
End Namespace
