' Holds one education record for a customer: master and sub customer ids, institution code and
' name, degree and program codes, begin and end dates and comments, with read-only audit fields
' and a Customer reference. Each value is kept in the BusinessObject base store and reached by
' name through Getter and Setter, so the class itself holds no state. PropertyDescriptors returns
' the bindable properties in a set order that differs from declaration order, and the
' serialization overrides add nothing beyond logging.
Option Strict On
Option Explicit On
Option Compare Binary
Imports System.ComponentModel
Imports System.Linq
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging


Namespace CustomerInfo
	<System.Serializable(), _
	Description("Customer Education")> _
	Public Class CustomerEducation
		Inherits BusinessObject
		
		'local variables generated from class attributes
		'local variables generated for references

		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		#Region "Constructors"
		''' <summary>
		''' All five constructors pass straight through to BusinessObject; this class adds no setup.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub
		
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub
		
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		#End Region
	
		#Region "Type"
		Public Overrides ReadOnly Property ContainerType () As System.Type
		Get
			' Reports CustomerEducationList as the collection type for this object.
			Return GetType(CustomerEducationList)
		End Get
		End Property
		#End Region
	
		#Region "Serialization code will be moved to Framework"
		'add fields to be serialized to both versions of this method
		Protected Overrides Sub  AddTransientPropertiesForSerialization()
			' Every value sits in the base store, so there is nothing extra to place in the
			' transient list; the override only logs and calls the base.
			_logger.Debug (BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug (BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub
		#End Region
		
		<Bindable(True)> _
		Public Overridable Property CustomerEducationId () As Long
		Get
			Return CType(Getter("CustomerEducationId"), Long)
		End Get

		Set (Value As Long)
			Setter("CustomerEducationId", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property MasterCustomerId () As String
		Get
			Return CType(Getter("MasterCustomerId"), String)
		End Get

		Set (Value As String)
			Setter("MasterCustomerId", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property SubCustomerId () As Integer
		Get
			' CType turns a Nothing from Getter into 0 here, so an unset SubCustomerId and a
			' stored 0 read back the same.
			Return CType(Getter("SubCustomerId"), Integer)
		End Get

		Set (Value As Integer)
			Setter("SubCustomerId", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property Institution () As String
		Get
			Return CType(Getter("Institution"), String)
		End Get

		Set (Value As String)
			Setter("Institution", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property InstitutionName () As String
		Get
			Return CType(Getter("InstitutionName"), String)
		End Get

		Set (Value As String)
			Setter("InstitutionName", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property BeginDate () As Date
		Get
			' A Nothing in the store comes back as Date.MinValue rather than raising an error;
			' EndDate behaves the same way.
			Return CType(Getter("BeginDate"), Date)
		End Get

		Set (Value As Date)
			Setter("BeginDate", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property EndDate () As Date
		Get
			Return CType(Getter("EndDate"), Date)
		End Get

		Set (Value As Date)
			Setter("EndDate", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property Comments () As String
		Get
			Return CType(Getter("Comments"), String)
		End Get

		Set (Value As String)
			Setter("Comments", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy () As String
		Get
			' No setter: the audit fields can be read but not assigned through this class.
			Return CType(Getter("AddedBy"), String)
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn () As Date
		Get
			Return CType(Getter("AddedOn"), Date)
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy () As String
		Get
			Return CType(Getter("ChangedBy"), String)
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn () As Date
		Get
			Return CType(Getter("ChangedOn"), Date)
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId () As Long
		Get
			Return CType(Getter("ConcurrencyId"), Long)
		End Get

		End Property

		''' <summary>
		''' ProgDegreeCode and ProgTypeCode are declared after the audit fields, yet
		''' PropertyDescriptors places them right after SubCustomerId, so returned order follows
		''' sortOrder, not declaration.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ProgDegreeCode () As String
		Get
			Return CType(Getter("ProgDegreeCode"), String)
		End Get

		Set (Value As String)
			Setter("ProgDegreeCode", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property ProgTypeCode () As String
		Get
			Return CType(Getter("ProgTypeCode"), String)
		End Get

		Set (Value As String)
			Setter("ProgTypeCode", Value)
		End Set

		End Property

		''' <summary>
		''' The Customer that this education belongs to
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property Customer () As Milerel.API.Generated.CustomerInfo.Customer
		Get
			' There is no setter; the cast converts whatever the base store holds under "Customer"
			' and throws InvalidCastException if that object is of another type.
			Return CType(Getter("Customer"), Milerel.API.Generated.CustomerInfo.Customer)
		End Get

		End Property

		''' <summary>
		''' This method simply adds different property names to the collection so that they may be sorted using your own
		''' custom sort order. 
		''' - this is optional.  Otherwise the properties will be returned based upon the
		''' order they appear in the XML configuration file.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' Names listed here lead the returned collection in this order; any bindable property
			' left out follows them in the collection's default order.
			Dim sortOrder(15) As String
			Dim attributes(0) As Attribute

			sortOrder(0) = "CustomerEducationId"
			sortOrder(1) = "MasterCustomerId"
			sortOrder(2) = "SubCustomerId"
			sortOrder(3) = "ProgDegreeCode"
			sortOrder(4) = "ProgTypeCode"
			sortOrder(5) = "Institution"
			sortOrder(6) = "InstitutionName"
			sortOrder(7) = "BeginDate"
			sortOrder(8) = "EndDate"
			sortOrder(9) = "Comments"
			sortOrder(10) = "AddedBy"
			sortOrder(11) = "AddedOn"
			sortOrder(12) = "ChangedBy"
			sortOrder(13) = "ChangedOn"
			' Customer carries Bindable(True) but is not in this list, so it comes after these
			' fifteen names.
			sortOrder(14) = "ConcurrencyId"

			attributes(0) = New BindableAttribute(True)

			' Descriptors are taken from the type App.GetAPITypeForInterface returns for
			' CustomerEducation, filtered to Bindable(True), then reordered.
			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerEducation)), attributes).Sort(sortOrder)
		End Function

	End Class

End Namespace
