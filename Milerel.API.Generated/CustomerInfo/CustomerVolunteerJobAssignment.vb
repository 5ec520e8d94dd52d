' Holds one volunteer job assignment for a customer as a serializable business object. Most values
' sit in the inherited BusinessObject store and are reached by string key through Getter and
' Setter. Two display strings are plain Friend fields instead; they stay outside that store and
' are filled by other code in the same assembly, and this class only exposes them read-only. The
' employer ids, the audit values and the linked customer object have no setters. The shared
' PropertyDescriptors function returns the bindable properties in a fixed order for binding code.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace CustomerInfo
    <System.Serializable(), System.ComponentModel.Description("Customer Volunteer Job Assignment")>
    Public Class CustomerVolunteerJobAssignment
		Inherits Milerel.API.Core.BusinessObject

		''' <summary>
		''' The logger is shared by every instance of this class. Both serialization hooks trace
		''' through it with the current BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
        ''' <summary>
        ''' This field is Friend, so code elsewhere in the assembly can assign it. It starts as
        ''' String.Empty rather than Nothing, so an unassigned value reads as an empty string.
        ''' </summary>
        Friend _AssignmentStatusDateString As String = String.Empty
        ''' <summary>
        ''' Like the status date string, this value is a field and is not passed through Setter. It
        ''' is also absent from the ordering list in PropertyDescriptors.
        ''' </summary>
        Friend _CustomerLabelName As String = String.Empty
        Public Sub New()
            Mybase.new()
        End Sub
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Nothing is passed as the row: the object joins the container without a DataRow
            ' behind it.
            MyBase.New(Container, Nothing)
        End Sub
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub
        ''' <summary>Serialization constructor</summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Rebuilding from a serialization stream goes through this constructor, and the base
            ' class restores all state. The two Friend fields get no handling of their own here.
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' The type is qualified through Generated because inside this class the bare name
                ' CustomerInfo resolves to the property declared below, not to the namespace.
                Return GetType(Generated.CustomerInfo.CustomerVolunteerJobAssignments)
            End Get
        End Property
        ''' <summary>
        ''' Custom implementation of serialization event and call to base logic
        ''' </summary>
        ''' <remarks>
        ''' Use this event to add logic to be called as the object is being serialized.
        ''' See also the DeserializeTransientProperties event
        ''' </remarks>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			' Any custom serialization logic goes in this method, but the MyBase call must remain
			' so the inherited transient handling still runs.
			MyBase.AddTransientPropertiesForSerialization()
		End Sub
        ''' <summary>
        ''' Custom implementation of deserialization event and call to base logic
        ''' </summary>
        ''' <remarks>
        ''' Use this event to add logic to be called as the object is being deserialized.
        ''' See also the AddTransientPropertiesForSerialization event
        ''' </remarks>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			' Dropping this base call would skip the inherited deserialization step for transient
			' values.
			MyBase.DeserializeTransientProperties()
		End Sub

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property AssignmentStatusDateString() As String
            Get
                ' Returns the Friend field as it stands. Nothing in this class derives it from
                ' AssignmentStatusDate, so the two can differ until assembly code sets the field.
                Return _AssignmentStatusDateString
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property CustomerLabelName() As String
            Get
                Return _CustomerLabelName
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property VolCustomerJobAssignmentId() As Long
			Get
				' The key must match the name in PropertyDescriptors. If the store returns
				' Nothing, CType turns it into 0.
				Return CType(Getter("VolCustomerJobAssignmentId"), System.Int64)
			End Get
			Set(ByVal value As Long)
				Setter("VolCustomerJobAssignmentId", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property OrganizationId() As String
			Get
				Return CType(Getter("OrganizationId"), System.String)
			End Get
			Set(ByVal value As String)
				Setter("OrganizationId", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return CType(Getter("OrganizationUnitId"), System.String)
			End Get
			Set(ByVal value As String)
				Setter("OrganizationUnitId", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property VolEventId() As Long
			Get
				Return CType(Getter("VolEventId"), System.Int64)
			End Get
			Set(ByVal value As Long)
				Setter("VolEventId", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property JobCode() As String
			Get
				Return CType(Getter("JobCode"), System.String)
			End Get
			Set(ByVal value As String)
				Setter("JobCode", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property MasterCustomerId() As String
			Get
				Return CType(Getter("MasterCustomerId"), System.String)
			End Get
			Set(ByVal value As String)
				Setter("MasterCustomerId", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property SubCustomerId() As Integer
			Get
				Return CType(Getter("SubCustomerId"), System.Int32)
			End Get
			Set(ByVal value As Integer)
				Setter("SubCustomerId", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property AssignmentStatusDate() As System.DateTime
			Get
				' If the store holds Nothing, CType returns DateTime.MinValue, so an unset status
				' date reads as that value.
				Return CType(Getter("AssignmentStatusDate"), System.DateTime)
			End Get
			Set(ByVal value As System.DateTime)
				Setter("AssignmentStatusDate", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property FulfillingJobPercentage() As Decimal
			Get
				' Decimal keeps the percentage as an exact decimal value. A Nothing value reads as
				' 0, and this class applies no range check.
				Return CType(Getter("FulfillingJobPercentage"), System.Decimal)
			End Get
			Set(ByVal value As Decimal)
				Setter("FulfillingJobPercentage", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property JobScheduleId() As Long
			Get
				Return CType(Getter("JobScheduleId"), System.Int64)
			End Get
			Set(ByVal value As Long)
				Setter("JobScheduleId", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property JobAssignmentComments() As String
			Get
				Return CType(Getter("JobAssignmentComments"), System.String)
			End Get
			Set(ByVal value As String)
				Setter("JobAssignmentComments", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property EvaluationComments() As String
			Get
				Return CType(Getter("EvaluationComments"), System.String)
			End Get
			Set(ByVal value As String)
				Setter("EvaluationComments", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property MondayFlag() As System.Boolean
			Get
				' Each weekday has its own key. A Nothing value reads as False, so an unset flag
				' looks the same as one set to False.
				Return CType(Getter("MondayFlag"), System.Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("MondayFlag", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property TuesdayFlag() As System.Boolean
			Get
				Return CType(Getter("TuesdayFlag"), System.Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("TuesdayFlag", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property WednesdayFlag() As System.Boolean
			Get
				Return CType(Getter("WednesdayFlag"), System.Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("WednesdayFlag", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property ThursdayFlag() As System.Boolean
			Get
				Return CType(Getter("ThursdayFlag"), System.Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("ThursdayFlag", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property FridayFlag() As System.Boolean
			Get
				Return CType(Getter("FridayFlag"), System.Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("FridayFlag", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property SaturdayFlag() As System.Boolean
			Get
				Return CType(Getter("SaturdayFlag"), System.Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("SaturdayFlag", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property SundayFlag() As System.Boolean
			Get
				Return CType(Getter("SundayFlag"), System.Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("SundayFlag", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CType(Getter("AddedBy"), System.String)
			End Get
		End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property AddedOn() As System.DateTime
			Get
				Return CType(Getter("AddedOn"), System.DateTime)
			End Get
		End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CType(Getter("ChangedBy"), System.String)
			End Get
		End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property ChangedOn() As System.DateTime
			Get
				Return CType(Getter("ChangedOn"), System.DateTime)
			End Get
		End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CType(Getter("ConcurrencyId"), System.Int64)
			End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable Property VolunteerEventJobId() As Long
            Get
                ' Declared after ConcurrencyId, and listed after it in PropertyDescriptors as
                ' well, at position 27.
                Return CType(Getter("VolunteerEventJobId"), System.Int64)
            End Get
            Set(ByVal value As Long)
                Setter("VolunteerEventJobId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property EmployerMasterCustomerId() As String
            Get
                ' No setter is declared, so through this class the employer ids can only be read
                ' from the base store.
                Return CType(Getter("EmployerMasterCustomerId"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property EmployerSubCustomerId() As Integer
            Get
                ' Being an Integer, a Nothing value becomes 0 through CType.
                Return CType(Getter("EmployerSubCustomerId"), System.Int32)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable Property AssignmentStatusCode() As String
            Get
                ' A string code kept under its own key. Setting it does not change
                ' AssignmentStatusDate or the Friend date string in this class's code.
                Return CType(Getter("AssignmentStatusCode"), System.String)
            End Get
            Set(ByVal value As String)
                Setter("AssignmentStatusCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable Property AttendanceScoreCode() As String
            Get
                Return CType(Getter("AttendanceScoreCode"), System.String)
            End Get
            Set(ByVal value As String)
                Setter("AttendanceScoreCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable Property JobPerformanceScoreCode() As String
            Get
                Return CType(Getter("JobPerformanceScoreCode"), System.String)
            End Get
            Set(ByVal value As String)
                Setter("JobPerformanceScoreCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(true)>
        Public Overridable ReadOnly Property CustomerInfo() As Customer
            Get
                ' Returns the linked Customer object stored under the key CustomerInfo. The cast
                ' throws if another type is stored there, and Nothing comes back as Nothing.
                Return CType(Getter("CustomerInfo"), Customer)
            End Get
        End Property

        ''' <summary>
        ''' Because this is Shared and Shadows, callers must name this class to get this list.
        ''' Calling through BusinessObject reaches the base function.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim propertyArray(30) as string
            ' This single attribute, BindableAttribute(true), is what GetProperties receives along
            ' with the type.
            Dim bindable(0) as System.Attribute
            propertyArray(0) = "VolCustomerJobAssignmentId"
            propertyArray(1) = "OrganizationId"
            propertyArray(2) = "OrganizationUnitId"
            propertyArray(3) = "VolEventId"
            propertyArray(4) = "JobCode"
            propertyArray(5) = "MasterCustomerId"
            propertyArray(6) = "SubCustomerId"
            propertyArray(7) = "AssignmentStatusCode"
            propertyArray(8) = "AssignmentStatusDate"
            propertyArray(9) = "FulfillingJobPercentage"
            propertyArray(10) = "JobScheduleId"
            propertyArray(11) = "JobAssignmentComments"
            propertyArray(12) = "AttendanceScoreCode"
            propertyArray(13) = "JobPerformanceScoreCode"
            propertyArray(14) = "EvaluationComments"
            propertyArray(15) = "MondayFlag"
            propertyArray(16) = "TuesdayFlag"
            propertyArray(17) = "WednesdayFlag"
            propertyArray(18) = "ThursdayFlag"
            propertyArray(19) = "FridayFlag"
            propertyArray(20) = "SaturdayFlag"
            propertyArray(21) = "SundayFlag"
            propertyArray(22) = "AddedBy"
            propertyArray(23) = "AddedOn"
            propertyArray(24) = "ChangedBy"
            propertyArray(25) = "ChangedOn"
            propertyArray(26) = "ConcurrencyId"
            propertyArray(27) = "VolunteerEventJobId"
            propertyArray(28) = "EmployerMasterCustomerId"
            propertyArray(29) = "EmployerSubCustomerId"
            bindable(0) = New System.ComponentModel.BindableAttribute(true)
            ' GetProperties is given the type App.GetAPITypeForInterface maps this class to, not
            ' necessarily this class itself.
            Dim attributes As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerVolunteerJobAssignment)), bindable)
            ' The listed names come first, in array order, and everything else follows in default
            ' order. For example, AssignmentStatusCode is declared near the end but is placed
            ' eighth, right after SubCustomerId. Any returned property not in the list, such as
            ' CustomerInfo or the two Friend-backed strings, would come after the listed names.
            Return attributes.Sort(propertyArray)
        End Function
    End Class
End Namespace
