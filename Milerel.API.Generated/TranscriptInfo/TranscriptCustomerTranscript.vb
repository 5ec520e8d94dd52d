' Represents one transcript entry for a customer as a bindable business object. Every scalar
' property is a typed view over a keyed value held by the inherited BusinessObject, read through
' Getter and written through Setter. The entry carries customer and organization keys; program,
' course and exam references; sponsor and joint-sponsor details; credit, date, order and status
' values; and read-only audit fields. Exam, Order and Product return related objects from the same
' keyed store and cannot be assigned. The shared PropertyDescriptors function fixes the order in
' which binding sees the properties, apart from the order in which they are declared.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.Runtime.Serialization


Namespace TranscriptInfo
    ''' <summary>
	''' Transcript Customer Transcript
	''' </summary>
   <Serializable()> _
   <Global.System.ComponentModel.Description("Transcript Customer Transcript")> _
   Public Class TranscriptCustomerTranscript
      Inherits BusinessObject

		''' <summary>
		''' Shared by all instances and used only by the serialization hooks below.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.new
		End Sub

		''' <summary>
		''' These constructors match the BusinessObject construction paths: a container-only
		''' instance, one over an existing DataRow and one from a Schema. None of them adds logic,
		''' so any setup of keys or defaults happens in the base.
		''' </summary>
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
		''' Serialization constructor that the runtime calls by signature when it rebuilds the
		''' object; the base reads the state back from info.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub

      ''' <summary>
      ''' Names TranscriptCustomerTranscripts as the collection type that the base class associates
      ''' with these entries.
      ''' </summary>
      Public Overrides ReadOnly Property ContainerType As System.Type
         Get
			Return GetType(TranscriptCustomerTranscripts)
		End Get
	  End Property

	  ''' <summary>
	  ''' Only traces and then runs the base serialization of transient values; the matching
	  ''' deserialization hook below does the same.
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
	
		''' <summary>
		''' Held as a Long under its own key. If Getter returns Nothing, CLng gives 0, so an entry
		''' with no identifier assigned yet reads as 0.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property TranscriptCustomerTranscriptId() As Long
			Get
				Return CLng(Me.Getter("TranscriptCustomerTranscriptId"))
			End Get
			Set(value As Long)
				Me.Setter("TranscriptCustomerTranscriptId", value)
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

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property OrganizationId() As String
			Get
				Return CStr(Me.Getter("OrganizationId"))
			End Get
			Set(value As String)
				Me.Setter("OrganizationId", value)
			End Set
		End Property

		''' <summary>
		''' CStr leaves Nothing as Nothing, so callers see a missing customer id as Nothing, not as
		''' an empty string.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property MasterCustomerId() As String
			Get
				Return CStr(Me.Getter("MasterCustomerId"))
			End Get
			Set(value As String)
				Me.Setter("MasterCustomerId", value)
			End Set
		End Property

		''' <summary>
		''' Spelled SubCustomerId with a capital C, whereas TranscriptCustomerControl uses
		''' SubcustomerId. The key string and the PropertyDescriptors entry both follow the spelling
		''' used here.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property SubCustomerId() As Integer
			Get
				Return CInt(Me.Getter("SubCustomerId"))
			End Get
			Set(value As Integer)
				Me.Setter("SubCustomerId", value)
			End Set
		End Property


		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property ProgramId() As String
			Get
				Return CStr(Me.Getter("ProgramId"))
			End Get
			Set(value As String)
				Me.Setter("ProgramId", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property ProgramTitle() As String
			Get
				Return CStr(Me.Getter("ProgramTitle"))
			End Get
			Set(value As String)
				Me.Setter("ProgramTitle", value)
			End Set
		End Property

		''' <summary>
		''' ProductId is a plain Long under its own key, separate from the Product key read by the
		''' Product property further down.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property ProductId() As Long
			Get
				Return CLng(Me.Getter("ProductId"))
			End Get
			Set(value As Long)
				Me.Setter("ProductId", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property CourseCode() As String
			Get
				Return CStr(Me.Getter("CourseCode"))
			End Get
			Set(value As String)
				Me.Setter("CourseCode", value)
			End Set
		End Property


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
		Public Overridable Property ExamFormId() As String
			Get
				Return CStr(Me.Getter("ExamFormId"))
			End Get
			Set(value As String)
				Me.Setter("ExamFormId", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property UploadBatchId() As String
			Get
				Return CStr(Me.Getter("UploadBatchId"))
			End Get
			Set(value As String)
				Me.Setter("UploadBatchId", value)
			End Set
		End Property

		''' <summary>
		''' Each sponsor and joint sponsor is spread over three keys: a master customer string, a
		''' sub customer Integer and a name. The setters only forward single values, so changing a
		''' sponsor means setting all three.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property SponsorMasterCustomer() As String
			Get
				Return CStr(Me.Getter("SponsorMasterCustomer"))
			End Get
			Set(value As String)
				Me.Setter("SponsorMasterCustomer", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property SponsorSubCustomer() As Integer
			Get
				Return CInt(Me.Getter("SponsorSubCustomer"))
			End Get
			Set(value As Integer)
				Me.Setter("SponsorSubCustomer", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property SponsorName() As String
			Get
				Return CStr(Me.Getter("SponsorName"))
			End Get
			Set(value As String)
				Me.Setter("SponsorName", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property JointSponsorMasterCustomer() As String
			Get
				Return CStr(Me.Getter("JointSponsorMasterCustomer"))
			End Get
			Set(value As String)
				Me.Setter("JointSponsorMasterCustomer", value)
			End Set
		End Property

		''' <summary>
		''' As with SponsorSubCustomer, CInt turns a missing value into 0, so a joint sponsor that
		''' was never set reads back with sub customer 0.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property JointSponsorSubCustomer() As Integer
			Get
				Return CInt(Me.Getter("JointSponsorSubCustomer"))
			End Get
			Set(value As Integer)
				Me.Setter("JointSponsorSubCustomer", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property JointSponsorName() As String
			Get
				Return CStr(Me.Getter("JointSponsorName"))
			End Get
			Set(value As String)
				Me.Setter("JointSponsorName", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property LocationName() As String
			Get
				Return CStr(Me.Getter("LocationName"))
			End Get
			Set(value As String)
				Me.Setter("LocationName", value)
			End Set
		End Property

		''' <summary>
		''' CDec keeps decimal precision, so 1.5 credits stored here read back as exactly 1.5; a
		''' Nothing value reads as 0.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property CECredits() As Decimal
			Get
				Return CDec(Me.Getter("CECredits"))
			End Get
			Set(value As Decimal)
				Me.Setter("CECredits", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property RelatedProductDescription() As String
			Get
				Return CStr(Me.Getter("RelatedProductDescription"))
			End Get
			Set(value As String)
				Me.Setter("RelatedProductDescription", value)
			End Set
		End Property

		''' <summary>
		''' StartDate and EndDate are converted independently. This class does not compare them, and
		''' an unset one reads as DateTime.MinValue.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property StartDate() As System.DateTime
			Get
				Return CDate(Me.Getter("StartDate"))
			End Get
			Set(value As System.DateTime)
				Me.Setter("StartDate", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property EndDate() As System.DateTime
			Get
				Return CDate(Me.Getter("EndDate"))
			End Get
			Set(value As System.DateTime)
				Me.Setter("EndDate", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property OrderNumber() As String
			Get
				Return CStr(Me.Getter("OrderNumber"))
			End Get
			Set(value As String)
				Me.Setter("OrderNumber", value)
			End Set
		End Property

		''' <summary>
		''' OrderLineNumber is an Integer paired with the string OrderNumber above; both are plain
		''' values apart from the Order relationship further down.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property OrderLineNumber() As Integer
			Get
				Return CInt(Me.Getter("OrderLineNumber"))
			End Get
			Set(value As Integer)
				Me.Setter("OrderLineNumber", value)
			End Set
		End Property

		''' <summary>
		''' CBool turns Nothing into False, so an unset flag reads the same as one explicitly
		''' cleared.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property TranscriptVerifyFlag() As Boolean
			Get
				Return CBool(Me.Getter("TranscriptVerifyFlag"))
			End Get
			Set(value As Boolean)
				Me.Setter("TranscriptVerifyFlag", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property CertificateDate() As System.DateTime
			Get
				Return CDate(Me.Getter("CertificateDate"))
			End Get
			Set(value As System.DateTime)
				Me.Setter("CertificateDate", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property CertificatePrintedByUser() As String
			Get
				Return CStr(Me.Getter("CertificatePrintedByUser"))
			End Get
			Set(value As String)
				Me.Setter("CertificatePrintedByUser", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property Comments() As String
			Get
				Return CStr(Me.Getter("Comments"))
			End Get
			Set(value As String)
				Me.Setter("Comments", value)
			End Set
		End Property

		''' <summary>
		''' The audit values from here to ConcurrencyId have no setter and are only ever read from
		''' the base store.
		''' </summary>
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
		''' Declared after the audit block, and listed at index 40 in PropertyDescriptors, after
		''' ConcurrencyId, which keeps that position.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property CECreditDate() As System.DateTime
			Get
				Return CDate(Me.Getter("CECreditDate"))
			End Get
			Set(value As System.DateTime)
				Me.Setter("CECreditDate", value)
			End Set
		End Property


		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property RequirementId() As String
			Get
				Return CStr(Me.Getter("RequirementId"))
			End Get
			Set(value As String)
				Me.Setter("RequirementId", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property SubProgram() As String
			Get
				Return CStr(Me.Getter("SubProgram"))
			End Get
			Set(value As String)
				Me.Setter("SubProgram", value)
			End Set
		End Property


		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property TestVersion() As String
			Get
				Return CStr(Me.Getter("TestVersion"))
			End Get
			Set(value As String)
				Me.Setter("TestVersion", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property AttendanceFlag() As Boolean
			Get
				Return CBool(Me.Getter("AttendanceFlag"))
			End Get
			Set(value As Boolean)
				Me.Setter("AttendanceFlag", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property AdHocActivityDescription() As String
			Get
				Return CStr(Me.Getter("AdHocActivityDescription"))
			End Get
			Set(value As String)
				Me.Setter("AdHocActivityDescription", value)
			End Set
		End Property

		''' <summary>
		''' The properties ending in Code are plain strings; this class does no lookup or validation
		''' of their values.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property CourseTypeCode() As String
			Get
				Return CStr(Me.Getter("CourseTypeCode"))
			End Get
			Set(value As String)
				Me.Setter("CourseTypeCode", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property CECreditTypeCode() As String
			Get
				Return CStr(Me.Getter("CECreditTypeCode"))
			End Get
			Set(value As String)
				Me.Setter("CECreditTypeCode", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property GradeCode() As String
			Get
				Return CStr(Me.Getter("GradeCode"))
			End Get
			Set(value As String)
				Me.Setter("GradeCode", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property ActivityTypeCode() As String
			Get
				Return CStr(Me.Getter("ActivityTypeCode"))
			End Get
			Set(value As String)
				Me.Setter("ActivityTypeCode", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property ContentTypeCode() As String
			Get
				Return CStr(Me.Getter("ContentTypeCode"))
			End Get
			Set(value As String)
				Me.Setter("ContentTypeCode", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property CertificationCode() As String
			Get
				Return CStr(Me.Getter("CertificationCode"))
			End Get
			Set(value As String)
				Me.Setter("CertificationCode", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property PassFailCode() As String
			Get
				Return CStr(Me.Getter("PassFailCode"))
			End Get
			Set(value As String)
				Me.Setter("PassFailCode", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property TranscriptStatusCode() As String
			Get
				Return CStr(Me.Getter("TranscriptStatusCode"))
			End Get
			Set(value As String)
				Me.Setter("TranscriptStatusCode", value)
			End Set
		End Property

		''' <summary>
		''' Transcript Exam
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property Exam() As TranscriptExam
			Get
				' DirectCast does not convert: the stored value must already be a TranscriptExam
				' or Nothing, and any other type throws InvalidCastException. There is no setter,
				' so the related exam is set only through the base class.
				Return DirectCast(Me.Getter("Exam"), TranscriptExam)
			End Get
		End Property

		''' <summary>
		''' OrderDetail
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property Order() As Milerel.API.Generated.OrderInfo.OrderDetail
			Get
				' The same cast rule applies here with the OrderDetail type from the OrderInfo
				' namespace.
				Return DirectCast(Me.Getter("Order"), Milerel.API.Generated.OrderInfo.OrderDetail)
			End Get
		End Property

		''' <summary>
		''' Product Information
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property Product() As Milerel.API.Generated.ProductInfo.Product
			Get
				' The same cast rule applies here with ProductInfo.Product; this object comes from
				' the Product key, not from ProductId.
				Return DirectCast(Me.Getter("Product"), Milerel.API.Generated.ProductInfo.Product)
			End Get
		End Property

        ''' <summary>
        ''' Exam, Order and Product also carry Bindable(True) but are not named in f. If TypeCache
        ''' returns them, Sort places them after the named properties.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection
            Dim c As Global.System.ComponentModel.PropertyDescriptorCollection
            ' f(48) declares indices 0 to 48; the forty-eight names below fill 0 to 47.
            Dim f(48) As String
            Dim o(0) As Global.System.Attribute
            f(0) = "TranscriptCustomerTranscriptId"
            f(1) = "OrganizationUnitId"
            f(2) = "OrganizationId"
            f(3) = "MasterCustomerId"
            f(4) = "SubCustomerId"
            f(5) = "ProgramId"
            f(6) = "ProgramTitle"
            f(7) = "ProductId"
            f(8) = "CourseCode"
            ' CourseTypeCode is placed right after CourseCode even though it is declared much
            ' later, so binding shows the two together. CECreditTypeCode ahead of CECredits and
            ' CertificationCode after CertificateDate are handled the same way.
            f(9) = "CourseTypeCode"
            f(10) = "ExamCode"
            f(11) = "ExamFormId"
            f(12) = "UploadBatchId"
            f(13) = "SponsorMasterCustomer"
            f(14) = "SponsorSubCustomer"
            f(15) = "SponsorName"
            f(16) = "JointSponsorMasterCustomer"
            f(17) = "JointSponsorSubCustomer"
            f(18) = "JointSponsorName"
            f(19) = "LocationName"
            f(20) = "CECreditTypeCode"
            f(21) = "CECredits"
            f(22) = "GradeCode"
            f(23) = "RelatedProductDescription"
            f(24) = "ActivityTypeCode"
            f(25) = "ContentTypeCode"
            f(26) = "StartDate"
            f(27) = "EndDate"
            f(28) = "OrderNumber"
            f(29) = "OrderLineNumber"
            f(30) = "TranscriptVerifyFlag"
            f(31) = "CertificateDate"
            f(32) = "CertificationCode"
            f(33) = "CertificatePrintedByUser"
            f(34) = "Comments"
            f(35) = "AddedBy"
            f(36) = "AddedOn"
            f(37) = "ChangedBy"
            f(38) = "ChangedOn"
            f(39) = "ConcurrencyId"
            f(40) = "CECreditDate"
            f(41) = "RequirementId"
            f(42) = "SubProgram"
            f(43) = "TestVersion"
            f(44) = "AttendanceFlag"
            f(45) = "AdHocActivityDescription"
            f(46) = "PassFailCode"
            f(47) = "TranscriptStatusCode"
            o(0) = New Global.System.ComponentModel.BindableAttribute(True)
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(TranscriptCustomerTranscript)), o)
            ' Properties named in f come first in array order, so for example
            ' TranscriptCustomerTranscriptId leads and TranscriptStatusCode is forty-eighth.
            Return c.Sort(f)
        End Function
		#End Region

		#Region "Methods"
	
		#End Region


	End Class

End Namespace
