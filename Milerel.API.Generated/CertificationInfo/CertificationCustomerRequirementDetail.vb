' Exposes one certification customer requirement detail record as a bindable business object. All
' of its field values live in the BusinessObject base and are reached by string key through Getter
' and Setter. Each typed property converts the stored value with a VB conversion function when
' read, and hands the raw value to Setter when written. Nothing here validates the values; the
' string key is the only link between a property and its stored field. The shared
' PropertyDescriptors function collects the Bindable(True) properties and orders them by a fixed
' name list for data-binding consumers. Every construction path defers entirely to the base class:
' a fresh object, rehydration from a collection or DataRow, a schema, or runtime deserialization.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CertificationInfo

    ''' <summary>
    ''' Serializable lets the runtime formatter persist instances, and the Description text is the
    ''' type label exposed through System.ComponentModel.
    ''' </summary>
    <Serializable, Description("Certification Customer Requirement Detail")>
    Public Class CertificationCustomerRequirementDetail
        Inherits BusinessObject

        ''' <summary>
        ''' A single logger is shared by all instances, created once when the type initializes; only
        ''' the two serialization hooks below use it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

        ''' <summary>
        ''' Default constructor
        ''' </summary>
        Public Sub New()
            ' Adds nothing beyond the base constructor, so any starting values for the fields
            ' below come from BusinessObject.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Specific constructor that re-hydrates from a repository
        ''' </summary>
        ''' <param name="Container">The container that mediates between this object and the repository</param>
        Public Sub New(Container As BusinessObjectCollection)
            ' Passes the owning collection to the base; no row is supplied, so this constructor
            ' sets no field values of its own.
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' Specific constructor that re-hydrates from a repository
        ''' </summary>
        ''' <param name="Container">The container that mediates between this object and the repository</param>
        ''' <param name="Row">The data row that initializes the object</param>
        Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
            ' This class adds no column mapping, so whatever link exists between Row columns and
            ' the property keys below is made inside the base constructor.
            MyBase.New(Container, Row)
        End Sub


        ''' <summary>
        ''' Builds the object from a schema description, with no class-specific work.
        ''' </summary>
        Public Sub New(Schema As Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' This is the signature .NET serialization calls to rebuild a type that controls its own
        ''' serialization. It must stay present and keep forwarding to the base for that path to
        ''' work.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region "Current object Methods"
        ''' <summary>
        ''' Fixed pairing with the CertificationCustomerRequirementDetails collection type; the type
        ''' is written in, not looked up at run time.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(CertificationCustomerRequirementDetails)
            End Get
        End Property

        ''' <summary>
        ''' This method should include any transient properties that should be serialized to the client.
        ''' This method is executed before serialization of the business object occurs.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs at Debug level with the business context, so traces show the hook ran for this
            ' type. Any transient properties specific to this class belong before the base call,
            ' which then handles the child objects.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            'MyBase includes code for recursively adding properties for serialization on child objects
            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        ''' <summary>
        ''' This method should include any transient properties that should be serialized in the client.
        ''' This method is executed after deserialization of the business object occurs.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Mirror of the serialization hook: it logs first, then lets the base restore
            ' transient state. Class-specific restoration belongs before the base call.
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            'MyBase includes code for recursively deserializing properties on child objects
            MyBase.DeserializeTransientProperties()
        End Sub


#End Region


#Region "Primary Key Getter/Setter Properties"

        ''' <summary>
        ''' Every property follows this pattern. Bindable(True) lets PropertyDescriptors include it,
        ''' and its name must appear in sortedProperties for its position to be fixed. CStr of a
        ''' Nothing value returns Nothing, so an unset string field reads as Nothing rather than an
        ''' empty string.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property OrganizationId As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set(value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrganizationUnitId As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set(value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        ''' <summary>
        ''' Read through CDec, so a stored integer widens to Decimal without loss, and Nothing reads
        ''' as 0.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property OptionNumber As Decimal
            Get
                Return CDec(Getter("OptionNumber"))
            End Get
            Set(value As Decimal)
                Setter("OptionNumber", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property MasterCustomerId As String
            Get
                Return CStr(Getter("MasterCustomerId"))
            End Get
            Set(value As String)
                Setter("MasterCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' CInt rounds a fractional stored value to the nearest even integer on ties: 2.5 reads as
        ''' 2 and 3.5 reads as 4. Nothing reads as 0, which cannot be told apart from a real zero.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property SubcustomerId As Integer
            Get
                Return CInt(Getter("SubcustomerId"))
            End Get
            Set(value As Integer)
                Setter("SubcustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' CDate turns a Nothing value into the default Date (midnight, first day of year 1), so
        ''' callers cannot tell an unset date from that value; the same holds for every Date
        ''' property here.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property RegistrationDate As Date
            Get
                Return CDate(Getter("RegistrationDate"))
            End Get
            Set(value As Date)
                Setter("RegistrationDate", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property CourseCode As String
            Get
                Return CStr(Getter("CourseCode"))
            End Get
            Set(value As String)
                Setter("CourseCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ExamCode As String
            Get
                Return CStr(Getter("ExamCode"))
            End Get
            Set(value As String)
                Setter("ExamCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ProgramId As String
            Get
                Return CStr(Getter("ProgramId"))
            End Get
            Set(value As String)
                Setter("ProgramId", value)
            End Set
        End Property

        ''' <summary>
        ''' CLng converts a stored Decimal or Integer to Long, rounding fractions to even on ties
        ''' just as CInt does.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property ProductId As Long
            Get
                Return CLng(Getter("ProductId"))
            End Get
            Set(value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ParentProduct As String
            Get
                Return CStr(Getter("ParentProduct"))
            End Get
            Set(value As String)
                Setter("ParentProduct", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ProductCode As String
            Get
                Return CStr(Getter("ProductCode"))
            End Get
            Set(value As String)
                Setter("ProductCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property Subsystem As String
            Get
                Return CStr(Getter("Subsystem"))
            End Get
            Set(value As String)
                Setter("Subsystem", value)
            End Set
        End Property

        ''' <summary>
        ''' An ordinary data field of the record, separate from the class-level Description
        ''' attribute, which only labels the type.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property Description As String
            Get
                Return CStr(Getter("Description"))
            End Get
            Set(value As String)
                Setter("Description", value)
            End Set
        End Property

        ''' <summary>
        ''' Setter accepts any Decimal here and in CEEarned and OrderLineNumber; no range check is
        ''' made, so negative values pass straight to the base.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property CECredits As Decimal
            Get
                Return CDec(Getter("CECredits"))
            End Get
            Set(value As Decimal)
                Setter("CECredits", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property CECreditDate As Date
            Get
                Return CDate(Getter("CECreditDate"))
            End Get
            Set(value As Date)
                Setter("CECreditDate", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrderNumber As String
            Get
                Return CStr(Getter("OrderNumber"))
            End Get
            Set(value As String)
                Setter("OrderNumber", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrderLineNumber As Decimal
            Get
                Return CDec(Getter("OrderLineNumber"))
            End Get
            Set(value As Decimal)
                Setter("OrderLineNumber", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrderDate As Date
            Get
                Return CDate(Getter("OrderDate"))
            End Get
            Set(value As Date)
                Setter("OrderDate", value)
            End Set
        End Property

        ''' <summary>
        ''' CBool maps a stored number of 0 to False and any other number to True, and maps Nothing
        ''' to False; AcceptedFlag and AddToTranscriptFlag read the same way.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property CompletedFlag As Boolean
            Get
                Return CBool(Getter("CompletedFlag"))
            End Get
            Set(value As Boolean)
                Setter("CompletedFlag", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property CompletedDate As Date
            Get
                Return CDate(Getter("CompletedDate"))
            End Get
            Set(value As Date)
                Setter("CompletedDate", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property AcceptedFlag As Boolean
            Get
                Return CBool(Getter("AcceptedFlag"))
            End Get
            Set(value As Boolean)
                Setter("AcceptedFlag", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property TranscriptCustomerTranscriptId As Long
            Get
                Return CLng(Getter("TranscriptCustomerTranscriptId"))
            End Get
            Set(value As Long)
                Setter("TranscriptCustomerTranscriptId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property UploadBatchId As String
            Get
                Return CStr(Getter("UploadBatchId"))
            End Get
            Set(value As String)
                Setter("UploadBatchId", value)
            End Set
        End Property

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId expose only a Get, so callers
        ''' of this class cannot assign them; their values come only from the base's stored data.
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
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable Property CEEarned As Decimal
            Get
                Return CDec(Getter("CEEarned"))
            End Get
            Set(value As Decimal)
                Setter("CEEarned", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ApplicationDate As Date
            Get
                Return CDate(Getter("ApplicationDate"))
            End Get
            Set(value As Date)
                Setter("ApplicationDate", value)
            End Set
        End Property

        ''' <summary>
        ''' Declared here but placed at index 38 of sortedProperties, the last named slot, so
        ''' declaration order has no effect on binding order.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property AddToTranscriptFlag As Boolean
            Get
                Return CBool(Getter("AddToTranscriptFlag"))
            End Get
            Set(value As Boolean)
                Setter("AddToTranscriptFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Declared late, yet CertificationCode and RequirementId come third and fourth in
        ''' PropertyDescriptors, because the sorted list governs the order, not declaration order.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property CertificationCode As String
            Get
                Return CStr(Getter("CertificationCode"))
            End Get
            Set(value As String)
                Setter("CertificationCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property RequirementId As String
            Get
                Return CStr(Getter("RequirementId"))
            End Get
            Set(value As String)
                Setter("RequirementId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property RequirementTypeCode As String
            Get
                Return CStr(Getter("RequirementTypeCode"))
            End Get
            Set(value As String)
                Setter("RequirementTypeCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property GradeCode As String
            Get
                Return CStr(Getter("GradeCode"))
            End Get
            Set(value As String)
                Setter("GradeCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property CECreditTypeCode As String
            Get
                Return CStr(Getter("CECreditTypeCode"))
            End Get
            Set(value As String)
                Setter("CECreditTypeCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property CourseTypeCode As String
            Get
                Return CStr(Getter("CourseTypeCode"))
            End Get
            Set(value As String)
                Setter("CourseTypeCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property PreviousCertification As String
            Get
                Return CStr(Getter("PreviousCertification"))
            End Get
            Set(value As String)
                Setter("PreviousCertification", value)
            End Set
        End Property

        ''' <summary>
        ''' CType returns Nothing unchanged but raises InvalidCastException if the stored object is
        ''' another type. The property carries Bindable(True) but is not named in sortedProperties,
        ''' so Sort places it after all the named properties.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property CRTRequirementDetailInfo As CertificationRequirementDetail
            Get
                Return CType(Getter("CRTRequirementDetailInfo"), CertificationRequirementDetail)
            End Get
        End Property


#End Region

#Region "Public methods"
        ''' <summary>
        ''' Returns a collection of CertificationCustomerRequirementDetail's property descriptors.
        ''' </summary>
        ''' <remarks>Generated.</remarks>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' The names below fix the order, the attribute array selects the Bindable(True)
            ' properties, and Sort applies that order to what TypeCache returns.
            Dim collection As PropertyDescriptorCollection
            ' The names fill positions 0 through 38, and a name's position is its rank in the
            ' result: OrganizationId at 0 comes first, and AddToTranscriptFlag at 38 is last among
            ' the named ones.
            Dim sortedProperties(39) As String
            ' One attribute, set below, is the whole attribute set passed to GetProperties.
            Dim attributes(0) As Attribute

            ' Identifying fields lead, followed by requirement, course and product details, CE
            ' credit data, order data, completion flags and the audit fields.
            sortedProperties(0) = "OrganizationId"
            sortedProperties(1) = "OrganizationUnitId"
            sortedProperties(2) = "CertificationCode"
            sortedProperties(3) = "RequirementId"
            sortedProperties(4) = "OptionNumber"
            sortedProperties(5) = "MasterCustomerId"
            sortedProperties(6) = "SubcustomerId"
            sortedProperties(7) = "RegistrationDate"
            sortedProperties(8) = "RequirementTypeCode"
            sortedProperties(9) = "CourseCode"
            sortedProperties(10) = "ExamCode"
            sortedProperties(11) = "ProgramId"
            sortedProperties(12) = "ProductId"
            sortedProperties(13) = "ParentProduct"
            sortedProperties(14) = "ProductCode"
            sortedProperties(15) = "Subsystem"
            sortedProperties(16) = "GradeCode"
            sortedProperties(17) = "Description"
            sortedProperties(18) = "CECreditTypeCode"
            sortedProperties(19) = "CECredits"
            sortedProperties(20) = "CECreditDate"
            sortedProperties(21) = "OrderNumber"
            sortedProperties(22) = "OrderLineNumber"
            sortedProperties(23) = "OrderDate"
            sortedProperties(24) = "CompletedFlag"
            sortedProperties(25) = "CompletedDate"
            sortedProperties(26) = "AcceptedFlag"
            sortedProperties(27) = "TranscriptCustomerTranscriptId"
            sortedProperties(28) = "UploadBatchId"
            sortedProperties(29) = "AddedBy"
            sortedProperties(30) = "AddedOn"
            sortedProperties(31) = "ChangedBy"
            sortedProperties(32) = "ChangedOn"
            sortedProperties(33) = "ConcurrencyId"
            sortedProperties(34) = "CEEarned"
            sortedProperties(35) = "ApplicationDate"
            sortedProperties(36) = "CourseTypeCode"
            sortedProperties(37) = "PreviousCertification"
            sortedProperties(38) = "AddToTranscriptFlag"

            ' Matches the Bindable(True) marking carried by every property declared above,
            ' including CRTRequirementDetailInfo.
            attributes(0) = New BindableAttribute(True)
            ' Descriptors are read from the type that GetAPITypeForInterface returns for this
            ' class, not from GetType(CertificationCustomerRequirementDetail) directly.
            collection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CertificationCustomerRequirementDetail)), attributes)
            ' PropertyDescriptorCollection.Sort returns a new collection. The named properties
            ' come first in array order, and any property not named follows in the default order;
            ' the collection from TypeCache is not reordered in place.
            Return collection.Sort(sortedProperties)
        End Function
#End Region

    End Class
End Namespace
