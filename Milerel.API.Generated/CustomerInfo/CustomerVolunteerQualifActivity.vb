' Represents one qualification activity record for a volunteer customer as a serializable business
' object. The record covers type, level and status codes, activity details, effective and end
' dates, an assigned user and comments. Every value lives in the inherited BusinessObject store
' under a string key, is read and written through Getter and Setter, and is converted by CType to
' the declared type. The audit values and the assigned user object are exposed without setters.
' The shared PropertyDescriptors function returns the bindable properties with the qualification
' codes ordered ahead of the activity fields.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace CustomerInfo
    <System.Serializable(), System.ComponentModel.Description("Customer Volunteer Qualif Activity")>
    Public Class CustomerVolunteerQualifActivity
		Inherits Milerel.API.Core.BusinessObject

		''' <summary>
		''' A single logger for the whole class, initialized once with the type. The serialization
		''' hooks write their traces to it.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
        Public Sub New()
            Mybase.new()
        End Sub
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' The row argument is Nothing here, so no DataRow backs the new object.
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
            ' Deserialization calls this constructor, and the base constructor rebuilds the state.
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Reports the matching collection class to base-class code through this override.
                Return GetType(Generated.CustomerInfo.CustomerVolunteerQualifActivities)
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
			' If serialization logic is added, keep the base call, or the inherited
			' transient-property step no longer runs.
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
			' The base call restores inherited transient values, so it must stay when logic is
			' added.
			MyBase.DeserializeTransientProperties()
		End Sub

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property CustomerVolunteerQualifActivityId() As Long
			Get
				' The key string ties this property to the store and to the PropertyDescriptors
				' list, so a rename must change both. A Nothing value reads as 0.
				Return CType(Getter("CustomerVolunteerQualifActivityId"), System.Int64)
			End Get
			Set(ByVal value As Long)
				Setter("CustomerVolunteerQualifActivityId", value)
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
		Public Overridable Property QualificationStatusDate() As System.DateTime
			Get
				' Declared ahead of the status code it belongs with, but PropertyDescriptors
				' places it directly after QualificationStatusCode.
				Return CType(Getter("QualificationStatusDate"), System.DateTime)
			End Get
			Set(ByVal value As System.DateTime)
				Setter("QualificationStatusDate", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property EffectiveDate() As System.DateTime
			Get
				' Unset dates read as DateTime.MinValue when the store holds Nothing.
				Return CType(Getter("EffectiveDate"), System.DateTime)
			End Get
			Set(ByVal value As System.DateTime)
				Setter("EffectiveDate", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property EndDate() As System.DateTime
			Get
				' No ordering between EffectiveDate and EndDate is checked in this class; the
				' setter passes any value to Setter.
				Return CType(Getter("EndDate"), System.DateTime)
			End Get
			Set(ByVal value As System.DateTime)
				Setter("EndDate", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property Comments() As String
			Get
				' A Nothing value comes back as Nothing, not an empty string.
				Return CType(Getter("Comments"), System.String)
			End Get
			Set(ByVal value As String)
				Setter("Comments", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				' The audit properties declare no setter, so this class only lets callers read
				' them.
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
        Public Overridable Property QualificationActivityDescription() As String
            Get
                Return CType(Getter("QualificationActivityDescription"), System.String)
            End Get
            Set(ByVal value As String)
                Setter("QualificationActivityDescription", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable Property QualificationActivityDate() As System.DateTime
            Get
                Return CType(Getter("QualificationActivityDate"), System.DateTime)
            End Get
            Set(ByVal value As System.DateTime)
                Setter("QualificationActivityDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable Property AssignedToUserId() As String
            Get
                ' Setting this id through this class writes only the AssignedToUserId key.
                ' AssignedUserInfo is read from a separate key.
                Return CType(Getter("AssignedToUserId"), System.String)
            End Get
            Set(ByVal value As String)
                Setter("AssignedToUserId", value)
            End Set
        End Property

        ''' <summary>
        ''' Attributes without a trailing underscore rely on VB's implicit line continuation after
        ''' an attribute. Both forms used in this file mean the same.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public Overridable Property QualificationTypeCode() As String
            Get
                Return CType(Getter("QualificationTypeCode"), System.String)
            End Get
            Set(ByVal value As String)
                Setter("QualificationTypeCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(true)>
        Public Overridable Property QualificationTypeSubcode() As String
            Get
                ' A subcode is stored under its own key, with nothing in this class tying it to
                ' QualificationTypeCode.
                Return CType(Getter("QualificationTypeSubcode"), System.String)
            End Get
            Set(ByVal value As String)
                Setter("QualificationTypeSubcode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(true)>
        Public Overridable Property QualificationLevelCode() As String
            Get
                Return CType(Getter("QualificationLevelCode"), System.String)
            End Get
            Set(ByVal value As String)
                Setter("QualificationLevelCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(true)>
        Public Overridable Property QualificationStatusCode() As String
            Get
                Return CType(Getter("QualificationStatusCode"), System.String)
            End Get
            Set(ByVal value As String)
                Setter("QualificationStatusCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(true)>
        Public Overridable Property CreationSourceCode() As String
            Get
                ' A plain string code. Nothing in this class checks its value before it goes to
                ' Setter.
                Return CType(Getter("CreationSourceCode"), System.String)
            End Get
            Set(ByVal value As String)
                Setter("CreationSourceCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(true)>
        Public Overridable Property QualificationActivityCode() As String
            Get
                ' The activity code and subcode are listed after ConcurrencyId in
                ' PropertyDescriptors, apart from the qualification codes.
                Return CType(Getter("QualificationActivityCode"), System.String)
            End Get
            Set(ByVal value As String)
                Setter("QualificationActivityCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(true)>
        Public Overridable Property QualificationActivitySubcode() As String
            Get
                Return CType(Getter("QualificationActivitySubcode"), System.String)
            End Get
            Set(ByVal value As String)
                Setter("QualificationActivitySubcode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(true)>
        Public Overridable ReadOnly Property AssignedUserInfo() As Generated.PersonaSecurityInfo.PersonaSecurityUser
            Get
                ' A related object rather than a key. The cast throws if the store holds another
                ' type under this name.
                Return CType(Getter("AssignedUserInfo"), PersonaSecurityInfo.PersonaSecurityUser)
            End Get
        End Property

        ''' <summary>
        ''' Shadows hides the base function only for calls that name this class; calls through
        ''' BusinessObject get the base version.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim propertyArray(24) as string
            ' A one-element attribute array; only BindableAttribute(true) is passed to
            ' GetProperties.
            Dim bindable(0) as System.Attribute
            propertyArray(0) = "CustomerVolunteerQualifActivityId"
            propertyArray(1) = "OrganizationId"
            propertyArray(2) = "OrganizationUnitId"
            propertyArray(3) = "MasterCustomerId"
            propertyArray(4) = "SubCustomerId"
            propertyArray(5) = "QualificationTypeCode"
            propertyArray(6) = "QualificationTypeSubcode"
            propertyArray(7) = "QualificationLevelCode"
            propertyArray(8) = "QualificationStatusCode"
            propertyArray(9) = "QualificationStatusDate"
            propertyArray(10) = "EffectiveDate"
            propertyArray(11) = "EndDate"
            propertyArray(12) = "Comments"
            propertyArray(13) = "CreationSourceCode"
            propertyArray(14) = "AddedBy"
            propertyArray(15) = "AddedOn"
            propertyArray(16) = "ChangedBy"
            propertyArray(17) = "ChangedOn"
            propertyArray(18) = "ConcurrencyId"
            propertyArray(19) = "QualificationActivityCode"
            propertyArray(20) = "QualificationActivitySubcode"
            propertyArray(21) = "QualificationActivityDescription"
            propertyArray(22) = "QualificationActivityDate"
            propertyArray(23) = "AssignedToUserId"
            bindable(0) = New System.ComponentModel.BindableAttribute(true)
            ' The type is whatever App.GetAPITypeForInterface maps this class to.
            Dim attributes As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerVolunteerQualifActivity)), bindable)
            ' Listed names lead in array order and the rest follow in default order. For example,
            ' QualificationActivityDescription is declared before the activity code but is placed
            ' after both the code and the subcode, at position 21. AssignedUserInfo is not listed,
            ' so if returned it would fall after AssignedToUserId.
            Return attributes.Sort(propertyArray)
        End Function
    End Class
End Namespace
