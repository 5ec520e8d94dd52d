' Defines a serializable business object for a document attached to a customer certification,
' built the same way as the other business objects here. Constructors forward to BusinessObject,
' each property reads and writes through MyBase.Getter and MyBase.Setter under a key equal to its
' own name, and ContainerType names CertificationCustomerCertificationRelatedDocuments as the
' owning collection. The audit fields and ConcurrencyId have getters only, and PropertyDescriptors
' returns the bindable properties ordered by a fixed list of twenty names.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace CertificationInfo

	<Serializable>
	<System.ComponentModel.Description("Certification Customer Certification Related Document")>
	Public Class CertificationCustomerCertificationRelatedDocument
		Inherits BusinessObject
	
		''' <summary>
		''' Logger shared by all instances of this class and used only by the two serialization
		''' hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
	
		Public Sub New
			MyBase.New
		End Sub
		
		''' <summary>
		''' Typed Nothing selects the base overload taking a DataRow, so the document joins the
		''' collection without a row being passed.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, CType(Nothing, DataRow))
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub
		
		Public Sub New(ByVal Schema As Core.Schema)
			MyBase.New(Schema)						
		End Sub
		
		''' <summary>
		''' Serialization constructor forwarded unchanged; the base rebuilds the object's state from
		''' the SerializationInfo.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info,context)
		End Sub

		''' <summary>
		''' Links this class to its collection type; the class itself never creates that collection.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType As Type
			Get
				Return GetType(CertificationCustomerCertificationRelatedDocuments)
			End Get
		End Property

		''' <summary>
        ''' Add specific properties, calculated fields or filters etc here.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs with the BusinessContext, then must call the base so the base's own transient
            ' properties are still added when serializing.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Add specific transient property deserialization. 
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Logs, then leaves deserialization to the base; a transient property added in the
            ' method above would need matching handling here.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
	
		''' <summary>
		''' As elsewhere in this class, the Getter/Setter key matches both the property name and its
		''' entry in PropertyDescriptors; renaming one without the others breaks that match.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property CertificationCustomerRelatedDocumentId() As Date 
			Get
				Return MyBase.Getter("CertificationCustomerRelatedDocumentId")
			End Get
			Set
				MyBase.Setter("CertificationCustomerRelatedDocumentId", Value)			
			End Set
		End Property
	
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
		Public Overridable Property ApplicationDate() As Date 
			Get
				Return MyBase.Getter("ApplicationDate")
			End Get
			Set
				MyBase.Setter("ApplicationDate", Value)			
			End Set
		End Property
	
		''' <summary>
		''' DocumentFileName and RelatedDocumentFilepath are stored under separate keys, and nothing
		''' in this class keeps them consistent with each other.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property DocumentFileName() As String 
			Get
				Return MyBase.Getter("DocumentFileName")
			End Get
			Set
				MyBase.Setter("DocumentFileName", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property Description() As String 
			Get
				Return MyBase.Getter("Description")
			End Get
			Set
				MyBase.Setter("Description", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property DocumentationUploadDate() As Date 
			Get
				Return MyBase.Getter("DocumentationUploadDate")
			End Get
			Set
				MyBase.Setter("DocumentationUploadDate", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property ActiveFlag() As Boolean 
			Get
				Return MyBase.Getter("ActiveFlag")
			End Get
			Set
				MyBase.Setter("ActiveFlag", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property Comments() As String 
			Get
				Return MyBase.Getter("Comments")
			End Get
			Set
				MyBase.Setter("Comments", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property RelatedDocumentFilepath() As String 
			Get
				Return MyBase.Getter("RelatedDocumentFilepath")
			End Get
			Set
				MyBase.Setter("RelatedDocumentFilepath", Value)			
			End Set
		End Property
	
		''' <summary>
		''' The audit values from AddedBy through ConcurrencyId can be read but have no setter here.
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
		Public Overridable Property CertificationCode() As String 
			Get
				Return MyBase.Getter("CertificationCode")
			End Get
			Set
				MyBase.Setter("CertificationCode", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property DocumentTypeCode() As String 
			Get
				Return MyBase.Getter("DocumentTypeCode")
			End Get
			Set
				MyBase.Setter("DocumentTypeCode", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property FileTypeCode() As String 
			Get
				Return MyBase.Getter("FileTypeCode")
			End Get
			Set
				MyBase.Setter("FileTypeCode", Value)			
			End Set
		End Property
	
		''' <summary>
		''' Returns the bindable properties in display order; a new names array is built on each
		''' call.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim names(20) As String
			Dim attributes() As Attribute = {New BindableAttribute(True)}
			' CertificationCode is placed fourth, after OrganizationUnitId, although it is
			' declared after ConcurrencyId in the class, so bound views list it among the
			' identifying fields.
			names(0) = "CertificationCustomerRelatedDocumentId"
			names(1) = "OrganizationId"
			names(2) = "OrganizationUnitId"
			names(3) = "CertificationCode"
			names(4) = "MasterCustomerId"
			names(5) = "SubcustomerId"
			names(6) = "ApplicationDate"
			names(7) = "DocumentFileName"
			names(8) = "Description"
			names(9) = "DocumentTypeCode"
			names(10) = "FileTypeCode"
			names(11) = "DocumentationUploadDate"
			names(12) = "ActiveFlag"
			names(13) = "Comments"
			names(14) = "RelatedDocumentFilepath"
			names(15) = "AddedBy"
			names(16) = "AddedOn"
			names(17) = "ChangedBy"
			names(18) = "ChangedOn"
			names(19) = "ConcurrencyId"
			' Descriptors are read from the type that App.GetAPITypeForInterface resolves, using
			' only Bindable(True) properties. Sort(names) then places the listed names first, in
			' the order given above.
			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CertificationCustomerCertificationRelatedDocument)), attributes).Sort(names)
		End Function
	End Class
	
End Namespace
