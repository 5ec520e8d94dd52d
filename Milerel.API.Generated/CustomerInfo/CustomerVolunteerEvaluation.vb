' Represents one volunteer evaluation record for a customer as a serializable business object
' whose values live in the inherited BusinessObject store rather than in fields of its own. Each
' property reads or writes its value under a string key through the inherited Getter and Setter,
' and CType converts the stored object to the declared type. The audit values and the evaluator
' object have no setters. Every constructor hands its arguments straight to the base constructor.
' The shared PropertyDescriptors function gives binding code the bindable properties in a fixed
' order.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace CustomerInfo
    <System.Serializable(), System.ComponentModel.Description("Customer Volunteer Evaluation")>
    Public Class CustomerVolunteerEvaluation
		Inherits Milerel.API.Core.BusinessObject

		''' <summary>
		''' One logger is shared by all instances and created when the type is first initialized.
		''' The two serialization hooks write their debug traces through it, together with the
		''' BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
        Public Sub New()
            Mybase.new()
        End Sub
        ''' <summary>
        ''' Passes Nothing as the row, so the object joins the container without being tied to a
        ''' DataRow.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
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
            ' This is the signature serialization uses to rebuild an object from a stream.
            ' Restoring state is left entirely to the base constructor.
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Names the collection class paired with this object type. Base-class code that asks
        ''' through this override receives it.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(Generated.CustomerInfo.CustomerVolunteerEvaluations)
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
			' Keep the MyBase call when adding logic here; without it the inherited
			' transient-property handling is skipped.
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
			' As with the serialization hook, removing this base call drops the inherited restore
			' step.
			MyBase.DeserializeTransientProperties()
		End Sub

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property CustomerVolunteerEvaluationId() As Long
			Get
				' The key string must match the one used by Setter and the name listed in
				' PropertyDescriptors. If the store returns Nothing, CType yields 0 for a Long
				' instead of throwing.
				Return CType(Getter("CustomerVolunteerEvaluationId"), System.Int64)
			End Get
			Set(ByVal value As Long)
				Setter("CustomerVolunteerEvaluationId", value)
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
				' String properties pass a Nothing value through unchanged, so callers can receive
				' Nothing rather than an empty string.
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
		Public Overridable Property EvaluationDate() As System.DateTime
			Get
				' If the stored value is Nothing, CType gives DateTime.MinValue, so an unset date
				' reads as that value.
				Return CType(Getter("EvaluationDate"), System.DateTime)
			End Get
			Set(ByVal value As System.DateTime)
				Setter("EvaluationDate", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
		Public Overridable Property EvaluatedByUserId() As String
			Get
				Return CType(Getter("EvaluatedByUserId"), System.String)
			End Get
			Set(ByVal value As String)
				Setter("EvaluatedByUserId", value)
			End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable Property EvaluationPeriodBeginDate() As System.DateTime
            Get
                Return CType(Getter("EvaluationPeriodBeginDate"), System.DateTime)
            End Get
            Set(ByVal value As System.DateTime)
                Setter("EvaluationPeriodBeginDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable Property EvaluationPeriodEndDate() As System.DateTime
            Get
                Return CType(Getter("EvaluationPeriodEndDate"), System.DateTime)
            End Get
            Set(ByVal value As System.DateTime)
                Setter("EvaluationPeriodEndDate", value)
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
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				' The audit properties declare no setter, so callers of this class can only read
				' what the base store holds for them.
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
        Public Overridable Property OverallEvaluationScoreCode() As String
            Get
                Return CType(Getter("OverallEvaluationScoreCode"), System.String)
            End Get
            Set(ByVal value As String)
                Setter("OverallEvaluationScoreCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(true)>
        Public Overridable ReadOnly Property EvaluatorInfo() As Generated.PersonaSecurityInfo.PersonaSecurityUser
            Get
                ' This returns a related object, not a key. The cast throws InvalidCastException
                ' if the store holds another type under this name, while Nothing passes through as
                ' Nothing.
                Return CType(Getter("EvaluatorInfo"), PersonaSecurityInfo.PersonaSecurityUser)
            End Get
        End Property

        ''' <summary>
        ''' Shadows hides the base function only when the call names this class. A call made through
        ''' BusinessObject still reaches the base version.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim propertyArray(16) as string
            ' This one-element array holds BindableAttribute(true) and is passed as the attribute
            ' argument to App.TypeCache.GetProperties.
            Dim bindable(0) as System.Attribute
            propertyArray(0) = "CustomerVolunteerEvaluationId"
            propertyArray(1) = "OrganizationId"
            propertyArray(2) = "OrganizationUnitId"
            propertyArray(3) = "MasterCustomerId"
            propertyArray(4) = "SubCustomerId"
            propertyArray(5) = "EvaluationDate"
            propertyArray(6) = "EvaluatedByUserId"
            propertyArray(7) = "OverallEvaluationScoreCode"
            propertyArray(8) = "EvaluationPeriodBeginDate"
            propertyArray(9) = "EvaluationPeriodEndDate"
            propertyArray(10) = "EvaluationComments"
            propertyArray(11) = "AddedBy"
            propertyArray(12) = "AddedOn"
            propertyArray(13) = "ChangedBy"
            propertyArray(14) = "ChangedOn"
            propertyArray(15) = "ConcurrencyId"
            bindable(0) = New System.ComponentModel.BindableAttribute(true)
            ' The properties are read from the type that App.GetAPITypeForInterface returns for
            ' this class, which need not be this class itself.
            Dim attributes As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerVolunteerEvaluation)), bindable)
            ' Sort puts the listed names first, in array order, and the rest after them in the
            ' collection's default order, usually alphabetical. For example,
            ' OverallEvaluationScoreCode is declared late but lands eighth, just before
            ' EvaluationPeriodBeginDate. A returned property that is not listed, such as
            ' EvaluatorInfo, would follow the listed ones.
            Return attributes.Sort(propertyArray)
        End Function
    End Class
End Namespace
