' Defines a serializable business object for one requirement a customer must meet for a
' certification; objects of this type live in CertificationCustomerRequirements, the collection
' that CertificationCustomerCertification exposes as Requirements. Constructors forward to
' BusinessObject, and each property reads and writes through the base Getter and Setter under its
' own name. Details gives read-only access to a CertificationCustomerRequirementDetails
' collection. PropertyDescriptors lists the seventeen bindable scalar properties in a fixed order
' for data binding.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace CertificationInfo

	<Serializable>
	<Description("Certification Customer Requirement")>
	Public Class CertificationCustomerRequirement
		Inherits BusinessObject
	
		''' <summary>
		''' One shared logger per class, written to only by the serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
	
		Public Sub New
			MyBase.New
		End Sub
		
		''' <summary>
		''' Typed Nothing selects the base constructor with a DataRow parameter, adding the
		''' requirement to the collection without passing a row.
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
		
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info,context)
		End Sub

		''' <summary>
		''' CertificationCustomerRequirements is both this object's container type and the return
		''' type of CertificationCustomerCertification.Requirements.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType As Type
			Get
				Return GetType(CertificationCustomerRequirements)
			End Get
		End Property

		''' <summary>
        ''' Add specific properties, calculated fields or filters etc here.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The base call must follow the log line, or the base's transient properties would be
            ' missing from the serialized data.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Add specific transient property deserialization. 
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Deserialization is handled by the base after logging, which keeps it paired with the
            ' serializing hook above.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
	
		''' <summary>
		''' Property keys match the property names and the entries in PropertyDescriptors exactly;
		''' all three must change together.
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
		Public Overridable Property RequirementSatisfiedDate() As Date 
			Get
				Return MyBase.Getter("RequirementSatisfiedDate")
			End Get
			Set
				MyBase.Setter("RequirementSatisfiedDate", Value)			
			End Set
		End Property
	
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
	
		''' <summary>
		''' SortOrder is just a stored value: PropertyDescriptors orders properties by its own fixed
		''' list and does not read it.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property SortOrder() As Integer 
			Get
				Return MyBase.Getter("SortOrder")
			End Get
			Set
				MyBase.Setter("SortOrder", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property NthWithinOption() As Long 
			Get
				Return MyBase.Getter("NthWithinOption")
			End Get
			Set
				MyBase.Setter("NthWithinOption", Value)			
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
		Public Overridable Property CertificationCode() As String 
			Get
				Return MyBase.Getter("CertificationCode")
			End Get
			Set
				MyBase.Setter("CertificationCode", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property RequirementId() As String 
			Get
				Return MyBase.Getter("RequirementId")
			End Get
			Set
				MyBase.Setter("RequirementId", Value)			
			End Set
		End Property
	
		<Bindable(True)>
		Public Overridable Property RequirementStatusCode() As String 
			Get
				Return MyBase.Getter("RequirementStatusCode")
			End Get
			Set
				MyBase.Setter("RequirementStatusCode", Value)			
			End Set
		End Property
	
		''' <summary>
		''' Read-only child collection fetched from the base under "Details"; it has no setter and
		''' is left out of the names list.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property Details() As CertificationCustomerRequirementDetails 
			Get
				Return MyBase.Getter("Details")
			End Get
		End Property
	
		''' <summary>
		''' Returns descriptors for properties marked Bindable(True), reordered by the fixed list
		''' built below on each call.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim names(17) As String
			Dim attributes() As Attribute = {New BindableAttribute(True)}
			names(0) = "OrganizationId"
			names(1) = "OrganizationUnitId"
			names(2) = "CertificationCode"
			' RequirementId follows CertificationCode near the top, before the customer fields, so
			' bound views lead with the certification and requirement identifiers.
			names(3) = "RequirementId"
			names(4) = "MasterCustomerId"
			names(5) = "SubcustomerId"
			names(6) = "RegistrationDate"
			names(7) = "RequirementSatisfiedDate"
			names(8) = "RequirementStatusCode"
			names(9) = "AddedBy"
			names(10) = "AddedOn"
			names(11) = "ChangedBy"
			names(12) = "ChangedOn"
			names(13) = "ConcurrencyId"
			names(14) = "SortOrder"
			names(15) = "NthWithinOption"
			names(16) = "ApplicationDate"
			' GetProperties runs on the type resolved by App.GetAPITypeForInterface. Sort(names)
			' then puts these seventeen names first, in this order, with OrganizationId first and
			' ApplicationDate last.
			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CertificationCustomerRequirement)), attributes).Sort(names)
		End Function
	End Class
	
End Namespace
