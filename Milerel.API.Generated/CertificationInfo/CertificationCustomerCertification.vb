' Defines a serializable business object for one customer certification record. Each typed
' property reads and writes through the base BusinessObject's Getter and Setter under a string key
' equal to the property's own name, so the class holds no field values itself. The constructors
' only forward to the base, for an empty object, one inside a collection with or without a
' DataRow, one built from a Schema, or one rebuilt from serialization data. ContainerType ties the
' object to CertificationCustomerCertifications, and Requirements returns the same collection type
' that CertificationCustomerRequirement names as its container. PropertyDescriptors gives
' data-binding code the bindable properties in a fixed order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace CertificationInfo

	<Serializable>
	<Description("Certification Customer Certification")>
	Public Class CertificationCustomerCertification
		Inherits BusinessObject
	
		''' <summary>
		''' One logger shared by every instance of this class; Shared ReadOnly means it is created
		''' once, when the class is first used, and the two serialization hooks below write to it.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
	
		''' <summary>
		''' Parameterless constructor; all setup is left to BusinessObject.
		''' </summary>
		Public Sub New
			MyBase.New
		End Sub
		
		''' <summary>
		''' The typed Nothing selects the base constructor that takes a container and a DataRow, so
		''' the object joins the given collection with no row passed in; a bare Nothing could match
		''' more than one base overload.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, CType(Nothing, DataRow))
		End Sub

		''' <summary>
		''' Attaches the object to a collection and the DataRow given for it, both handed unchanged
		''' to the base.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub
		
		''' <summary>
		''' Builds the object from a Core.Schema; the base decides how the schema is used.
		''' </summary>
		Public Sub New(ByVal Schema As Core.Schema)
			MyBase.New(Schema)						
		End Sub
		
		''' <summary>
		''' Serialization constructor with the standard SerializationInfo and StreamingContext pair,
		''' forwarded unchanged so that rebuilding the object from serialized data is done entirely
		''' by the base.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info,context)
		End Sub

		''' <summary>
		''' Names CertificationCustomerCertifications as the collection type this object belongs to;
		''' it returns a Type, not an instance, so no collection is created here.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType As Type
			Get
				Return GetType(CertificationCustomerCertifications)
			End Get
		End Property

		''' <summary>
        ''' Add specific properties, calculated fields or filters etc here.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs at debug level with the object's BusinessContext before doing anything else, so
            ' the log shows each time the base serializes this object.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' The base call must stay: it adds the transient properties the base itself knows
            ' about, and dropping it would leave them out of the serialized data. Class-specific
            ' additions go around this call.
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Add specific transient property deserialization. 
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Counterpart of AddTransientPropertiesForSerialization for reading data back; it
            ' logs, then leaves all work to the base, so anything added before serialization needs
            ' matching handling here.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
	
		''' <summary>
		''' Every property in this class follows this pattern: Bindable(True), which matches the
		''' attribute filter in PropertyDescriptors, and a Getter/Setter key spelled exactly like
		''' the property name and like its entry in the names list. A new property has to keep all
		''' three in step.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property OrganizationId() As String 
			Get
				Return MyBase.Getter("OrganizationId")
			End Get
			Set
				MyBase.Setter("OrganizationId", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property OrganizationUnitId() As String 
			Get
				Return MyBase.Getter("OrganizationUnitId")
			End Get
			Set
				MyBase.Setter("OrganizationUnitId", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property MasterCustomerId() As String 
			Get
				Return MyBase.Getter("MasterCustomerId")
			End Get
			Set
				MyBase.Setter("MasterCustomerId", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property SubcustomerId() As Integer 
			Get
				Return MyBase.Getter("SubcustomerId")
			End Get
			Set
				MyBase.Setter("SubcustomerId", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property RegistrationDate() As Date 
			Get
				Return MyBase.Getter("RegistrationDate")
			End Get
			Set
				MyBase.Setter("RegistrationDate", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property ProductId() As Long 
			Get
				Return MyBase.Getter("ProductId")
			End Get
			Set
				MyBase.Setter("ProductId", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property ParentProduct() As String 
			Get
				Return MyBase.Getter("ParentProduct")
			End Get
			Set
				MyBase.Setter("ParentProduct", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property ProductCode() As String 
			Get
				Return MyBase.Getter("ProductCode")
			End Get
			Set
				MyBase.Setter("ProductCode", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property Subsystem() As String 
			Get
				Return MyBase.Getter("Subsystem")
			End Get
			Set
				MyBase.Setter("Subsystem", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property CertificationStatusDate() As Date 
			Get
				Return MyBase.Getter("CertificationStatusDate")
			End Get
			Set
				MyBase.Setter("CertificationStatusDate", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property CertificationCompletionDate() As Date 
			Get
				Return MyBase.Getter("CertificationCompletionDate")
			End Get
			Set
				MyBase.Setter("CertificationCompletionDate", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property CertificationExpirationDate() As Date 
			Get
				Return MyBase.Getter("CertificationExpirationDate")
			End Get
			Set
				MyBase.Setter("CertificationExpirationDate", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property RecertRequiredByDate() As Date 
			Get
				Return MyBase.Getter("RecertRequiredByDate")
			End Get
			Set
				MyBase.Setter("RecertRequiredByDate", Value)			
			End Set
		End Property
	
		''' <summary>
		''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have getters only, so code
		''' using this class can read these values but cannot assign them through the class.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AddedBy() As String 
			Get
				Return MyBase.Getter("AddedBy")
			End Get
		End Property
	
		<Bindable(True)>
		Public Overridable ReadOnly Property AddedOn() As Date 
			Get
				Return MyBase.Getter("AddedOn")
			End Get
		End Property
	
		<Bindable(True)>
		Public Overridable ReadOnly Property ChangedBy() As String 
			Get
				Return MyBase.Getter("ChangedBy")
			End Get
		End Property
	
		<Bindable(True)>
		Public Overridable ReadOnly Property ChangedOn() As Date 
			Get
				Return MyBase.Getter("ChangedOn")
			End Get
		End Property
	
		<Bindable(True)>
		Public Overridable ReadOnly Property ConcurrencyId() As Long 
			Get
				Return MyBase.Getter("ConcurrencyId")
			End Get
		End Property
	
		<Bindable(True)>
		Public Overridable Property AdhocCommitteeFlag() As Boolean 
			Get
				Return MyBase.Getter("AdhocCommitteeFlag")
			End Get
			Set
				MyBase.Setter("AdhocCommitteeFlag", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property CommitteeMasterCustomer() As String 
			Get
				Return MyBase.Getter("CommitteeMasterCustomer")
			End Get
			Set
				MyBase.Setter("CommitteeMasterCustomer", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property CommitteeSubcustomer() As Integer 
			Get
				Return MyBase.Getter("CommitteeSubcustomer")
			End Get
			Set
				MyBase.Setter("CommitteeSubcustomer", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property OrderNumber() As String 
			Get
				Return MyBase.Getter("OrderNumber")
			End Get
			Set
				MyBase.Setter("OrderNumber", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property OrderLineNumber() As Decimal 
			Get
				Return MyBase.Getter("OrderLineNumber")
			End Get
			Set
				MyBase.Setter("OrderLineNumber", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property ApprovedBy() As String 
			Get
				Return MyBase.Getter("ApprovedBy")
			End Get
			Set
				MyBase.Setter("ApprovedBy", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property ApplicationDate() As Date 
			Get
				Return MyBase.Getter("ApplicationDate")
			End Get
			Set
				MyBase.Setter("ApplicationDate", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property CertificationId() As Integer 
			Get
				Return MyBase.Getter("CertificationId")
			End Get
			Set
				MyBase.Setter("CertificationId", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property OriginalCertificationId() As Integer 
			Get
				Return MyBase.Getter("OriginalCertificationId")
			End Get
			Set
				MyBase.Setter("OriginalCertificationId", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property CertificationNumber() As String 
			Get
				Return MyBase.Getter("CertificationNumber")
			End Get
			Set
				MyBase.Setter("CertificationNumber", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property ProcessExpDate() As Date 
			Get
				Return MyBase.Getter("ProcessExpDate")
			End Get
			Set
				MyBase.Setter("ProcessExpDate", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property TranscriptCustomerTranscriptId() As Long 
			Get
				Return MyBase.Getter("TranscriptCustomerTranscriptId")
			End Get
			Set
				MyBase.Setter("TranscriptCustomerTranscriptId", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property ProcessGraceDate() As Date 
			Get
				Return MyBase.Getter("ProcessGraceDate")
			End Get
			Set
				MyBase.Setter("ProcessGraceDate", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property EmployerMasterCustomerId() As String 
			Get
				Return MyBase.Getter("EmployerMasterCustomerId")
			End Get
			Set
				MyBase.Setter("EmployerMasterCustomerId", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property EmployerSubcustomerId() As Integer 
			Get
				Return MyBase.Getter("EmployerSubcustomerId")
			End Get
			Set
				MyBase.Setter("EmployerSubcustomerId", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property CertificationCode() As String 
			Get
				Return MyBase.Getter("CertificationCode")
			End Get
			Set
				MyBase.Setter("CertificationCode", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property CertificationTypeCode() As String 
			Get
				Return MyBase.Getter("CertificationTypeCode")
			End Get
			Set
				MyBase.Setter("CertificationTypeCode", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property CertificationStatusCode() As String 
			Get
				Return MyBase.Getter("CertificationStatusCode")
			End Get
			Set
				MyBase.Setter("CertificationStatusCode", Value)			
			End Set
		End Property
	
		''' <summary>
		''' Read-only link to another object of this same type, fetched from the base under the key
		''' "RenewalInfo"; nothing in this class sets it.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property RenewalInfo() As CertificationCustomerCertification 
			Get
				Return MyBase.Getter("RenewalInfo")
			End Get
		End Property
	
		''' <summary>
		''' Read-only link to the customer's requirement records as a
		''' CertificationCustomerRequirements collection, the container type named by
		''' CertificationCustomerRequirement.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property Requirements() As CertificationCustomerRequirements 
			Get
				Return MyBase.Getter("Requirements")
			End Get
		End Property
	
		''' <summary>
		''' Builds a new descriptor collection on each call from a fresh names array and attribute
		''' filter; nothing is cached at this level.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' The names list gives the display order, which differs from the order in which the
			' properties are declared in this class.
			Dim names(36) As String
			' Filter passed with the type, so only properties marked Bindable(True) are asked for.
			Dim attributes() As Attribute = {New BindableAttribute(True)}
			names(0) = "OrganizationId"
			names(1) = "OrganizationUnitId"
			' CertificationCode is third here although it is declared near the end of the class. A
			' bound grid therefore shows OrganizationId, OrganizationUnitId, CertificationCode,
			' then MasterCustomerId.
			names(2) = "CertificationCode"
			names(3) = "MasterCustomerId"
			names(4) = "SubcustomerId"
			names(5) = "RegistrationDate"
			names(6) = "ProductId"
			names(7) = "ParentProduct"
			names(8) = "ProductCode"
			names(9) = "Subsystem"
			names(10) = "CertificationTypeCode"
			names(11) = "CertificationStatusCode"
			names(12) = "CertificationStatusDate"
			names(13) = "CertificationCompletionDate"
			names(14) = "CertificationExpirationDate"
			names(15) = "RecertRequiredByDate"
			names(16) = "AddedBy"
			names(17) = "AddedOn"
			names(18) = "ChangedBy"
			names(19) = "ChangedOn"
			names(20) = "ConcurrencyId"
			names(21) = "AdhocCommitteeFlag"
			names(22) = "CommitteeMasterCustomer"
			names(23) = "CommitteeSubcustomer"
			names(24) = "OrderNumber"
			names(25) = "OrderLineNumber"
			names(26) = "ApprovedBy"
			names(27) = "ApplicationDate"
			names(28) = "CertificationId"
			names(29) = "OriginalCertificationId"
			names(30) = "CertificationNumber"
			names(31) = "ProcessExpDate"
			names(32) = "TranscriptCustomerTranscriptId"
			names(33) = "ProcessGraceDate"
			names(34) = "EmployerMasterCustomerId"
			names(35) = "EmployerSubcustomerId"
			' The type is first resolved through App.GetAPITypeForInterface, and the descriptors
			' come from that type. PropertyDescriptorCollection.Sort(names) returns a new
			' collection with the named properties first, in list order. RenewalInfo and
			' Requirements are not in the list, so this list does not fix their position.
			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CertificationCustomerCertification)), attributes).Sort(names)
		End Function
	End Class
	
End Namespace
