' Represents one customer volunteer record as a business object whose persisted values are read
' and written through the base class Getter and Setter by name, with each result converted to the
' property's declared type. Manager name, termination comments and termination date are instead
' held in Friend fields on the object itself. Of these, only the termination comments are staged
' into and restored from the base TransientPropertyList by the two overrides near the top. Child
' collections and related customers are exposed as read-only properties fetched by name in the
' same way. The shared PropertyDescriptors function collects the properties marked Bindable(True)
' and returns them in a fixed business order.
Option Explicit On
Option Strict On

Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace CustomerInfo

    ''' <summary>
    ''' Serializable lets the runtime serializer process instances of this type. The Description
    ''' text is what component-model tools display for the type.
    ''' </summary>
    <Serializable(), Description("Customer Volunteer")> _
    Public Class CustomerVolunteer : Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' ManagerName has no setter, so this Friend field is the only way to give it a value. Only
        ''' code in the same assembly can reach it, and it never passes through Getter or Setter.
        ''' </summary>
        Friend _ManagerName As String = String.Empty
        ''' <summary>
        ''' Starts as String.Empty. DeserializeTransientProperties later overwrites it with CStr of
        ''' the stored value, so a Nothing saved before serialization comes back as Nothing, not as
        ''' an empty string.
        ''' </summary>
        Friend _TerminationComments As String = String.Empty
        ''' <summary>
        ''' Has no initializer, so a new object holds Date's default, midnight on 1 January of year
        ''' 1. Unlike the comments field, the overrides below do not stage this value.
        ''' </summary>
        Friend _TerminationDate As Date

        ' Use the standard logger for the class
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Each constructor only forwards to the matching base constructor and adds no setup of its
        ''' own. The field initializers above are therefore the only defaults this class supplies.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            ' Passes Nothing as the row, so the object starts without a backing DataRow, unlike
            ' the two-argument overload below.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' This is the signature the runtime calls when it rebuilds an ISerializable object. All
        ''' restoring is handed to the base; putting the termination comments back is done by the
        ''' DeserializeTransientProperties override.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Names CustomerVolunteers as the collection type for this object. Any change here must
        ''' agree with the collection class that actually holds CustomerVolunteer items.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(CustomerVolunteers)
            End Get
        End Property

        ''' <summary>
        ''' Stages into TransientPropertyList the value that the Getter/Setter store does not hold.
        ''' The base call runs first, so its entries are in place before the termination comments
        ''' are written.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
            ' Checking the key first lets this run more than once on the same object. A second
            ' call overwrites the earlier entry instead of adding the key again.
            If Not TransientPropertyList.ContainsKey("TerminationComments") Then
                TransientPropertyList.Add("TerminationComments", TerminationComments)
            Else
                TransientPropertyList("TerminationComments") = TerminationComments
            End If
        End Sub

        ''' <summary>
        ''' Mirrors AddTransientPropertiesForSerialization. The key string here must match the one
        ''' used there exactly, because the value is looked up by that name alone.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
            ' Assigns through the property rather than the field, so a subclass that overrides
            ' TerminationComments also sees the restored value. If the stored entry is Nothing,
            ' CStr yields Nothing.
            TerminationComments = CStr(TransientPropertyList("TerminationComments"))
        End Sub

        ''' <summary>
        ''' Bindable(True) is the marker that PropertyDescriptors filters on; a property without it
        ''' drops out of that list. This one returns the Friend field directly, with no store
        ''' lookup.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ManagerName() As String
            Get
                Return _ManagerName
            End Get
        End Property

        ''' <summary>
        ''' A plain field-backed property whose setter does not call Setter. Its value leaves the
        ''' object through serialization only via the transient entry staged above.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property TerminationComments() As String
            Get
                Return _TerminationComments
            End Get

            Set(ByVal Value As String)
                _TerminationComments = Value
            End Set
        End Property

        ''' <summary>
        ''' Field-backed like TerminationComments, but not written to TransientPropertyList by the
        ''' overrides in this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property TerminationDate() As Date
            Get
                Return _TerminationDate
            End Get

            Set(ByVal Value As Date)
                _TerminationDate = Value
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                ' This pattern is used from here on: Getter and Setter take the name as a string.
                ' Option Strict On forces the explicit CStr, CInt, CDate, CBool, CDec or CLng on
                ' Getter's result. The string must match both the property name and its entry in
                ' PropertyDescriptors, so renaming a property means updating all three.
                Return CStr(Getter("OrganizationId"))
            End Get

            Set(ByVal Val As String)
                Setter("OrganizationId", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get

            Set(ByVal Val As String)
                Setter("OrganizationUnitId", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MasterCustomerId() As String
            Get
                Return CStr(Getter("MasterCustomerId"))
            End Get

            Set(ByVal Val As String)
                Setter("MasterCustomerId", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SubCustomerId() As Integer
            Get
                ' If Getter returns Nothing, CInt gives 0. A value that cannot convert to Integer,
                ' such as DBNull.Value, throws InvalidCastException when the property is read.
                Return CInt(Getter("SubCustomerId"))
            End Get

            Set(ByVal Val As Integer)
                Setter("SubCustomerId", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property InterviewDate() As Date
            Get
                ' If Getter returns Nothing, CDate yields Date's default, year 1, rather than
                ' failing. Callers cannot tell that apart from a stored date with that value.
                Return CDate(Getter("InterviewDate"))
            End Get

            Set(ByVal Val As Date)
                Setter("InterviewDate", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ApplicationDate() As Date
            Get
                Return CDate(Getter("ApplicationDate"))
            End Get

            Set(ByVal Val As Date)
                Setter("ApplicationDate", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property VolunteerLevelDate() As Date
            Get
                Return CDate(Getter("VolunteerLevelDate"))
            End Get

            Set(ByVal Val As Date)
                Setter("VolunteerLevelDate", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property VolunteerStatusDate() As Date
            Get
                Return CDate(Getter("VolunteerStatusDate"))
            End Get

            Set(ByVal Val As Date)
                Setter("VolunteerStatusDate", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ExperienceUpdateDate() As Date
            Get
                Return CDate(Getter("ExperienceUpdateDate"))
            End Get

            Set(ByVal Val As Date)
                Setter("ExperienceUpdateDate", Val)
            End Set
        End Property

        ''' <summary>
        ''' Starts fourteen Boolean availability properties, one Am and one Pm flag for each weekday
        ''' from Monday to Sunday. With Nothing from Getter, CBool reads False.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AvailableMondayAmFlag() As Boolean
            Get
                Return CBool(Getter("AvailableMondayAmFlag"))
            End Get

            Set(ByVal Val As Boolean)
                Setter("AvailableMondayAmFlag", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AvailableMondayPmFlag() As Boolean
            Get
                Return CBool(Getter("AvailableMondayPmFlag"))
            End Get

            Set(ByVal Val As Boolean)
                Setter("AvailableMondayPmFlag", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AvailableTuesdayAmFlag() As Boolean
            Get
                Return CBool(Getter("AvailableTuesdayAmFlag"))
            End Get

            Set(ByVal Val As Boolean)
                Setter("AvailableTuesdayAmFlag", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AvailableTuesdayPmFlag() As Boolean
            Get
                Return CBool(Getter("AvailableTuesdayPmFlag"))
            End Get

            Set(ByVal Val As Boolean)
                Setter("AvailableTuesdayPmFlag", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AvailableWednesdayAmFlag() As Boolean
            Get
                Return CBool(Getter("AvailableWednesdayAmFlag"))
            End Get

            Set(ByVal Val As Boolean)
                Setter("AvailableWednesdayAmFlag", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AvailableWednesdayPmFlag() As Boolean
            Get
                Return CBool(Getter("AvailableWednesdayPmFlag"))
            End Get

            Set(ByVal Val As Boolean)
                Setter("AvailableWednesdayPmFlag", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AvailableThursdayAmFlag() As Boolean
            Get
                Return CBool(Getter("AvailableThursdayAmFlag"))
            End Get

            Set(ByVal Val As Boolean)
                Setter("AvailableThursdayAmFlag", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AvailableThursdayPmFlag() As Boolean
            Get
                Return CBool(Getter("AvailableThursdayPmFlag"))
            End Get

            Set(ByVal Val As Boolean)
                Setter("AvailableThursdayPmFlag", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AvailableFridayAmFlag() As Boolean
            Get
                Return CBool(Getter("AvailableFridayAmFlag"))
            End Get

            Set(ByVal Val As Boolean)
                Setter("AvailableFridayAmFlag", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AvailableFridayPmFlag() As Boolean
            Get
                Return CBool(Getter("AvailableFridayPmFlag"))
            End Get

            Set(ByVal Val As Boolean)
                Setter("AvailableFridayPmFlag", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AvailableSaturdayAmFlag() As Boolean
            Get
                Return CBool(Getter("AvailableSaturdayAmFlag"))
            End Get

            Set(ByVal Val As Boolean)
                Setter("AvailableSaturdayAmFlag", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AvailableSaturdayPmFlag() As Boolean
            Get
                Return CBool(Getter("AvailableSaturdayPmFlag"))
            End Get

            Set(ByVal Val As Boolean)
                Setter("AvailableSaturdayPmFlag", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AvailableSundayAmFlag() As Boolean
            Get
                Return CBool(Getter("AvailableSundayAmFlag"))
            End Get

            Set(ByVal Val As Boolean)
                Setter("AvailableSundayAmFlag", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AvailableSundayPmFlag() As Boolean
            Get
                Return CBool(Getter("AvailableSundayPmFlag"))
            End Get

            Set(ByVal Val As Boolean)
                Setter("AvailableSundayPmFlag", Val)
            End Set
        End Property

        ''' <summary>
        ''' A string key value kept separately from the RecruitedBy property further down. Setting
        ''' it here does not touch anything that this class reads from RecruitedBy.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property RecruitedByMasterCustomerId() As String
            Get
                Return CStr(Getter("RecruitedByMasterCustomerId"))
            End Get

            Set(ByVal Val As String)
                Setter("RecruitedByMasterCustomerId", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RecruitedBySubCustomerId() As Integer
            Get
                ' Converted with CInt like SubCustomerId, so the same rule applies: Nothing reads
                ' 0, and a value that cannot convert throws.
                Return CInt(Getter("RecruitedBySubCustomerId"))
            End Get

            Set(ByVal Val As Integer)
                Setter("RecruitedBySubCustomerId", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DriversLicenseExpirationDate() As Date
            Get
                Return CDate(Getter("DriversLicenseExpirationDate"))
            End Get

            Set(ByVal Val As Date)
                Setter("DriversLicenseExpirationDate", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DriversLicenseNumber() As String
            Get
                Return CStr(Getter("DriversLicenseNumber"))
            End Get

            Set(ByVal Val As String)
                Setter("DriversLicenseNumber", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PreferredVolunteerLocation() As String
            Get
                Return CStr(Getter("PreferredVolunteerLocation"))
            End Get

            Set(ByVal Val As String)
                Setter("PreferredVolunteerLocation", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LocationNotPreferred() As String
            Get
                Return CStr(Getter("LocationNotPreferred"))
            End Get

            Set(ByVal Val As String)
                Setter("LocationNotPreferred", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property VolunteerInitialBeginDate() As Date
            Get
                Return CDate(Getter("VolunteerInitialBeginDate"))
            End Get

            Set(ByVal Val As Date)
                Setter("VolunteerInitialBeginDate", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LifetimeVolunteerHours() As Decimal
            Get
                ' CDec keeps fractions. For example, a stored 2.5 hours reads back as 2.5, whereas
                ' an Integer cast would round it to 2.
                Return CDec(Getter("LifetimeVolunteerHours"))
            End Get

            Set(ByVal Val As Decimal)
                Setter("LifetimeVolunteerHours", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AnnualVolunteerHours() As Decimal
            Get
                Return CDec(Getter("AnnualVolunteerHours"))
            End Get

            Set(ByVal Val As Decimal)
                Setter("AnnualVolunteerHours", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property VolunteerHoursUpdateDate() As Date
            Get
                Return CDate(Getter("VolunteerHoursUpdateDate"))
            End Get

            Set(ByVal Val As Date)
                Setter("VolunteerHoursUpdateDate", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LastVolunteerDate() As Date
            Get
                Return CDate(Getter("LastVolunteerDate"))
            End Get

            Set(ByVal Val As Date)
                Setter("LastVolunteerDate", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AnnualRecognitionAwardDate() As Date
            Get
                Return CDate(Getter("AnnualRecognitionAwardDate"))
            End Get

            Set(ByVal Val As Date)
                Setter("AnnualRecognitionAwardDate", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LifetimeRecognitionAwardDate() As Date
            Get
                Return CDate(Getter("LifetimeRecognitionAwardDate"))
            End Get

            Set(ByVal Val As Date)
                Setter("LifetimeRecognitionAwardDate", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Comments() As String
            Get
                Return CStr(Getter("Comments"))
            End Get

            Set(ByVal Val As String)
                Setter("Comments", Val)
            End Set
        End Property

        ''' <summary>
        ''' Read-only: this class has no Setter call for AddedBy, AddedOn, ChangedBy, ChangedOn or
        ''' ConcurrencyId. Through these properties the values can only be read.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' CLng widens a stored Integer without loss. A value outside Long's range, or one
                ' that cannot convert, throws when read.
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        ''' <summary>
        ''' Like the other Code properties below, this is an unchecked string. This class applies no
        ''' validation or lookup to the code value in either direction.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property VolunteerTypeCode() As String
            Get
                Return CStr(Getter("VolunteerTypeCode"))
            End Get

            Set(ByVal Val As String)
                Setter("VolunteerTypeCode", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property VolunteerClassCode() As String
            Get
                Return CStr(Getter("VolunteerClassCode"))
            End Get

            Set(ByVal Val As String)
                Setter("VolunteerClassCode", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property VolunteerReasonCode() As String
            Get
                Return CStr(Getter("VolunteerReasonCode"))
            End Get

            Set(ByVal Val As String)
                Setter("VolunteerReasonCode", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SecurityLevelCode() As String
            Get
                Return CStr(Getter("SecurityLevelCode"))
            End Get

            Set(ByVal Val As String)
                Setter("SecurityLevelCode", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property VolunteerLevelCode() As String
            Get
                Return CStr(Getter("VolunteerLevelCode"))
            End Get

            Set(ByVal Val As String)
                Setter("VolunteerLevelCode", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property VolunteerStatusCode() As String
            Get
                Return CStr(Getter("VolunteerStatusCode"))
            End Get

            Set(ByVal Val As String)
                Setter("VolunteerStatusCode", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TerminationReasonCode() As String
            Get
                Return CStr(Getter("TerminationReasonCode"))
            End Get

            Set(ByVal Val As String)
                Setter("TerminationReasonCode", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BestCallTimeCode() As String
            Get
                Return CStr(Getter("BestCallTimeCode"))
            End Get

            Set(ByVal Val As String)
                Setter("BestCallTimeCode", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property VolunteerExperienceCode() As String
            Get
                Return CStr(Getter("VolunteerExperienceCode"))
            End Get

            Set(ByVal Val As String)
                Setter("VolunteerExperienceCode", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property VolunteerAvailabilityCode() As String
            Get
                Return CStr(Getter("VolunteerAvailabilityCode"))
            End Get

            Set(ByVal Val As String)
                Setter("VolunteerAvailabilityCode", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DriversLicenseStateCode() As String
            Get
                Return CStr(Getter("DriversLicenseStateCode"))
            End Get

            Set(ByVal Val As String)
                Setter("DriversLicenseStateCode", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property HighestAnnualRecognitionCode() As String
            Get
                Return CStr(Getter("HighestAnnualRecognitionCode"))
            End Get

            Set(ByVal Val As String)
                Setter("HighestAnnualRecognitionCode", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property HighestLifetimeRecognitionCode() As String
            Get
                Return CStr(Getter("HighestLifetimeRecognitionCode"))
            End Get

            Set(ByVal Val As String)
                Setter("HighestLifetimeRecognitionCode", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CreationSourceCode() As String
            Get
                Return CStr(Getter("CreationSourceCode"))
            End Get

            Set(ByVal Val As String)
                Setter("CreationSourceCode", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PermissionLevelCode() As String
            Get
                Return CStr(Getter("PermissionLevelCode"))
            End Get

            Set(ByVal Val As String)
                Setter("PermissionLevelCode", Val)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Evaluations() As CustomerVolunteerEvaluations
            Get
                ' Related-object properties cast Getter's result with CType. Nothing passes
                ' through as Nothing, while an object of another type raises InvalidCastException.
                Return CType(Getter("Evaluations"), CustomerVolunteerEvaluations)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property JobAssignments() As CustomerVolunteerJobAssignments
            Get
                Return CType(Getter("JobAssignments"), CustomerVolunteerJobAssignments)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property QualifActivities() As CustomerVolunteerQualifActivities
            Get
                Return CType(Getter("QualifActivities"), CustomerVolunteerQualifActivities)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property RecruitedBy() As Customer
            Get
                ' Returns a single Customer rather than a collection. The cast rules are the same
                ' as for the collections above.
                Return CType(Getter("RecruitedBy"), Customer)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property References() As CustomerVolunteerReferences
            Get
                Return CType(Getter("References"), CustomerVolunteerReferences)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ServiceHistories() As CustomerVolunteerServiceHistories
            Get
                Return CType(Getter("ServiceHistories"), CustomerVolunteerServiceHistories)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property VolunteerCustomerInfo() As Customer
            Get
                Return CType(Getter("VolunteerCustomerInfo"), Customer)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property VolunteerJobAssignments() As CustomerJobAssignmentViewList
            Get
                ' Typed as CustomerJobAssignmentViewList, a type different from the
                ' CustomerVolunteerJobAssignments returned by JobAssignments, although both are
                ' fetched the same way.
                Return CType(Getter("VolunteerJobAssignments"), CustomerJobAssignmentViewList)
            End Get
        End Property

        ''' <summary>
        ''' Returns descriptors for the bindable properties, with the names listed below first, in
        ''' list order. Any other bindable property follows in the collection's default order. Being
        ''' Shared, it needs no instance and can describe the columns before any object is loaded.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim propertyDescriptorList As PropertyDescriptorCollection
            ' Holds the names that fix the front of the returned order. Properties left out are
            ' not dropped; they simply come after these.
            Dim sortedList(57) As String
            Dim attributeList(0) As Attribute

            ' The order groups related values rather than following declaration order. For
            ' example, VolunteerLevelCode at 10 is followed by VolunteerLevelDate at 11, although
            ' the two properties are declared far apart in this class.
            sortedList(0) = "OrganizationId"
            sortedList(1) = "OrganizationUnitId"
            sortedList(2) = "MasterCustomerId"
            sortedList(3) = "SubCustomerId"
            sortedList(4) = "InterviewDate"
            sortedList(5) = "ApplicationDate"
            sortedList(6) = "VolunteerTypeCode"
            sortedList(7) = "VolunteerClassCode"
            sortedList(8) = "VolunteerReasonCode"
            sortedList(9) = "SecurityLevelCode"
            sortedList(10) = "VolunteerLevelCode"
            sortedList(11) = "VolunteerLevelDate"
            sortedList(12) = "VolunteerStatusCode"
            sortedList(13) = "VolunteerStatusDate"
            sortedList(14) = "TerminationReasonCode"
            sortedList(15) = "BestCallTimeCode"
            sortedList(16) = "VolunteerExperienceCode"
            sortedList(17) = "ExperienceUpdateDate"
            sortedList(18) = "VolunteerAvailabilityCode"
            ' Indexes 19 to 32 hold the fourteen availability flags, Monday Am first and Sunday Pm
            ' last, so each day's pair stays adjacent.
            sortedList(19) = "AvailableMondayAmFlag"
            sortedList(20) = "AvailableMondayPmFlag"
            sortedList(21) = "AvailableTuesdayAmFlag"
            sortedList(22) = "AvailableTuesdayPmFlag"
            sortedList(23) = "AvailableWednesdayAmFlag"
            sortedList(24) = "AvailableWednesdayPmFlag"
            sortedList(25) = "AvailableThursdayAmFlag"
            sortedList(26) = "AvailableThursdayPmFlag"
            sortedList(27) = "AvailableFridayAmFlag"
            sortedList(28) = "AvailableFridayPmFlag"
            sortedList(29) = "AvailableSaturdayAmFlag"
            sortedList(30) = "AvailableSaturdayPmFlag"
            sortedList(31) = "AvailableSundayAmFlag"
            sortedList(32) = "AvailableSundayPmFlag"
            sortedList(33) = "RecruitedByMasterCustomerId"
            sortedList(34) = "RecruitedBySubCustomerId"
            sortedList(35) = "DriversLicenseStateCode"
            sortedList(36) = "DriversLicenseExpirationDate"
            sortedList(37) = "DriversLicenseNumber"
            sortedList(38) = "PreferredVolunteerLocation"
            sortedList(39) = "LocationNotPreferred"
            sortedList(40) = "VolunteerInitialBeginDate"
            sortedList(41) = "LifetimeVolunteerHours"
            sortedList(42) = "AnnualVolunteerHours"
            sortedList(43) = "VolunteerHoursUpdateDate"
            sortedList(44) = "LastVolunteerDate"
            sortedList(45) = "HighestAnnualRecognitionCode"
            sortedList(46) = "AnnualRecognitionAwardDate"
            sortedList(47) = "HighestLifetimeRecognitionCode"
            sortedList(48) = "LifetimeRecognitionAwardDate"
            ' Each string must spell a property name exactly. A misspelled entry matches nothing,
            ' and the intended property then falls into the unordered tail.
            sortedList(49) = "CreationSourceCode"
            sortedList(50) = "PermissionLevelCode"
            sortedList(51) = "Comments"
            ' The read-only audit values come last among the named entries, after the editable
            ' Comments at 51.
            sortedList(52) = "AddedBy"
            sortedList(53) = "AddedOn"
            sortedList(54) = "ChangedBy"
            sortedList(55) = "ChangedOn"
            ' ConcurrencyId at 56 is the last named entry. Bindable properties not listed, such as
            ' ManagerName, TerminationComments, TerminationDate, Evaluations and RecruitedBy,
            ' follow it in the collection's default order.
            sortedList(56) = "ConcurrencyId"

            ' Only properties carrying BindableAttribute(True) pass the filter, matching the
            ' attribute placed on each property declared above.
            attributeList(0) = New BindableAttribute(True)

            ' Reads properties from the type that GetAPITypeForInterface returns for
            ' CustomerVolunteer, not from GetType(CustomerVolunteer) directly. Whatever type comes
            ' back is the one whose bindable properties are described.
            propertyDescriptorList = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerVolunteer)), attributeList)

            ' Sort returns a new collection: the named entries in sortedList order, then the rest.
            ' The unsorted propertyDescriptorList is discarded.
            Return propertyDescriptorList.Sort(sortedList)
        End Function

    End Class

End Namespace
