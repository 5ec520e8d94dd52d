Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.Runtime.Serialization


Namespace TranscriptInfo
    ''' <summary>
	''' Transcript Exam
	''' </summary>
   <Serializable()> _
   <Global.System.ComponentModel.Description("Transcript Exam")> _
   Public Class TranscriptExam
      Inherits BusinessObject

		''' <summary>
		''' Shared by all instances and written to only by the two serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.new
		End Sub

		Public Sub New(Container As BusinessObjectCollection)
			MyBase.new(Container)
		End Sub

		Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
			MyBase.new(Container, Row)
		End Sub

		Public Sub New(Schema As Schema)
			MyBase.new(Schema)
		End Sub

		''' <summary>
		''' Serialization constructor that the runtime finds by signature during deserialization;
		''' the state comes back through the base constructor.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub

      ''' <summary>
      ''' Names TranscriptExams as the collection type that the base class uses for these objects.
      ''' </summary>
      Public Overrides ReadOnly Property ContainerType As System.Type
         Get
			Return GetType(TranscriptExams)
		End Get
	  End Property

	  ''' <summary>
	  ''' Logs, then defers entirely to the base, so nothing exam-specific is added to the
	  ''' serialized form.
	  ''' </summary>
	  Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
	  End Sub

	  Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
	  End Sub

		#Region "Constants"
	
		#End Region

		#Region "Enumerations"
	
		#End Region

		#Region "Fields"
	
		#End Region

		#Region "Keys"
	
		#End Region

		#Region "Relationships"
	
		#End Region

		#Region "Properties"
	
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property OrganizationId() As String
			Get
				Return CStr(Me.Getter("OrganizationId"))
			End Get
			Set(value As String)
				Me.Setter("OrganizationId", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return CStr(Me.Getter("OrganizationUnitId"))
			End Get
			Set(value As String)
				Me.Setter("OrganizationUnitId", value)
			End Set
		End Property

		''' <summary>
		''' This key string matches the ExamCode property of TranscriptCustomerTranscript, but this
		''' class does not link the two values.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property ExamCode() As String
			Get
				Return CStr(Me.Getter("ExamCode"))
			End Get
			Set(value As String)
				Me.Setter("ExamCode", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property Description() As String
			Get
				Return CStr(Me.Getter("Description"))
			End Get
			Set(value As String)
				Me.Setter("Description", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CStr(Me.Getter("AddedBy"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As System.DateTime
			Get
				Return CDate(Me.Getter("AddedOn"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CStr(Me.Getter("ChangedBy"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As System.DateTime
			Get
				Return CDate(Me.Getter("ChangedOn"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(Me.Getter("ConcurrencyId"))
			End Get
		End Property

		''' <summary>
		''' Declared after the audit values and listed last in PropertyDescriptors; if it is unset,
		''' CDate returns DateTime.MinValue.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property ExpirationDate() As System.DateTime
			Get
				Return CDate(Me.Getter("ExpirationDate"))
			End Get
			Set(value As System.DateTime)
				Me.Setter("ExpirationDate", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property ExamTypeCode() As String
			Get
				Return CStr(Me.Getter("ExamTypeCode"))
			End Get
			Set(value As String)
				Me.Setter("ExamTypeCode", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property ExamStatusCode() As String
			Get
				Return CStr(Me.Getter("ExamStatusCode"))
			End Get
			Set(value As String)
				Me.Setter("ExamStatusCode", value)
			End Set
		End Property

        ''' <summary>
        ''' Asks TypeCache for the properties of the API type mapped for this class, passing a
        ''' Bindable(True) attribute, and orders them by f.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection
            Dim c As Global.System.ComponentModel.PropertyDescriptorCollection
            ' f(12) declares indices 0 to 12; the twelve names below fill 0 to 11.
            Dim f(12) As String
            Dim o(0) As Global.System.Attribute
            f(0) = "OrganizationId"
            f(1) = "OrganizationUnitId"
            f(2) = "ExamCode"
            ' ExamTypeCode is listed third, right after ExamCode, even though it is declared near
            ' the end of the class.
            f(3) = "ExamTypeCode"
            f(4) = "Description"
            f(5) = "AddedBy"
            f(6) = "AddedOn"
            f(7) = "ChangedBy"
            f(8) = "ChangedOn"
            f(9) = "ConcurrencyId"
            f(10) = "ExamStatusCode"
            f(11) = "ExpirationDate"
            o(0) = New Global.System.ComponentModel.BindableAttribute(True)
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(TranscriptExam)), o)
            ' Sort returns a new collection. For example, OrganizationId comes first and
            ' ExpirationDate twelfth.
            Return c.Sort(f)
        End Function
		#End Region

		#Region "Methods"
	
		#End Region


	End Class

End Namespace
