Imports System.ComponentModel
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Milerel.Contract

Namespace FundRaisingInfo

	<Serializable, Description("Fund Raising Capability Score")> _
	Public Class FundRaisingCapabilityScore
		Inherits BusinessObject

		Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

		''' <summary>
		'''Default Constructor.  Creates a new instance of the business object.	
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Creates a new instance of the business object, with the target container specified.
		''' </summary>
		''' <param name="Container">Container that the current business object instance should belong to</param>
		Public Sub New(ByVal Container As BusinessObjectCollection)
			' Passing Nothing for the row gives an object with no stored record behind it.
			MyBase.New(Container, Nothing)
		End Sub

		''' <summary>
		''' Creates a new instance of the business object, in the specified container with the specified data. This 
		''' constructor is called when de-serializing the object from the database.
		''' </summary>
		''' <param name="Container">The container to add the current business object instance to</param>
		''' <param name="Row">Initial data to use from the object</param>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		''' <summary>
		''' Creates a new instance of the business object using the provided schema instance
		''' </summary>
		''' <param name="Schema">Schema instance to use for the current business object instance</param>
		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Creates a new instance of the business object
		''' </summary>
		''' <param name="info">Serialization information to use to deserialize the object</param>
		''' <param name="context">Serialization context</param>
		''' <remarks>This constructor is used during deserialization of the object</remarks>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)

		End Sub

		''' <summary>
		''' Gets the type of the container for this business object
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				' Must name FundRaisingCapabilityScores, the collection type that holds these
				' objects.
				Return GetType(FundRaisingCapabilityScores)
			End Get
		End Property

		''' <summary>
		''' Add transient properties to the serialization info - these properties will be 
		''' serialized and then deserialized within the same context
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			' Only logging is added here. The base call must stay so the base class still saves
			' its transient state.
			MyBase.AddTransientPropertiesForSerialization()

		End Sub

		''' <summary>
		''' Deserialize any transient properties added earlier
		''' </summary>
		''' <remarks>transient properties are only serialized and restored within the same context</remarks>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			' The base call must stay so the base class still restores its transient state.
			MyBase.DeserializeTransientProperties()

		End Sub

		''' <summary>
		''' ActiveFlag is writable here, unlike on FundRaisingCampaign, where it has no setter.
		''' </summary>
		<Bindable(True)> Public Overridable Property ActiveFlag As Boolean
			Get
				' CBool returns False for Nothing but throws InvalidCastException for
				' DBNull.Value. The CDate, CLng, CDec and CInt getters below behave the same way,
				' returning the minimum date or 0 for Nothing.
				Return CBool(Getter("ActiveFlag"))
			End Get
			Set(ByVal value As Boolean)
				Setter("ActiveFlag", value)
			End Set
		End Property

		''' <summary>
		''' The audit fields and ConcurrencyId have no setters, so they cannot be changed through
		''' this class.
		''' </summary>
		<Bindable(True)> Public Overridable ReadOnly Property AddedBy As String
			Get
				Return CStr(Getter("AddedBy"))
			End Get
		End Property

		<Bindable(True)> Public Overridable ReadOnly Property AddedOn As Date
			Get
				Return CDate(Getter("AddedOn"))
			End Get
		End Property

		<Bindable(True)> Public Overridable ReadOnly Property ChangedBy As String
			Get
				Return CStr(Getter("ChangedBy"))
			End Get
		End Property

		<Bindable(True)> Public Overridable ReadOnly Property ChangedOn As Date
			Get
				Return CDate(Getter("ChangedOn"))
			End Get
		End Property

		<Bindable(True)> Public Overridable Property Comments As String
			Get
				Return CStr(Getter("Comments"))
			End Get
			Set(ByVal value As String)
				Setter("Comments", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId As Long
			Get
				Return CLng(Getter("ConcurrencyId"))
			End Get
		End Property

		''' <summary>
		''' DateFrom and DateTo are stored as given. Nothing here checks that DateFrom falls before
		''' DateTo.
		''' </summary>
		<Bindable(True)> Public Overridable Property DateFrom As Date
			Get
				Return CDate(Getter("DateFrom"))
			End Get
			Set(ByVal value As Date)
				Setter("DateFrom", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property DateTo As Date
			Get
				Return CDate(Getter("DateTo"))
			End Get
			Set(ByVal value As Date)
				Setter("DateTo", value)
			End Set
		End Property

		''' <summary>
		''' The id is typed Decimal, so the setter accepts any Decimal, fractions included. No check
		''' is made here.
		''' </summary>
		<Bindable(True)> Public Overridable Property FundRaisingCustomerCapabilityScoreId As Decimal
			Get
				Return CDec(Getter("FundRaisingCustomerCapabilityScoreId"))
			End Get
			Set(ByVal value As Decimal)
				Setter("FundRaisingCustomerCapabilityScoreId", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property MasterCustomerId As String
			Get
				Return CStr(Getter("MasterCustomerId"))
			End Get
			Set(ByVal value As String)
				Setter("MasterCustomerId", value)
			End Set
		End Property

		''' <summary>
		''' OrganizationID and OrganizationUnitID end in a capital "ID", unlike OrganizationId on
		''' the campaign. The Getter keys and the names in PropertyDescriptors use the same spelling
		''' and must keep matching it.
		''' </summary>
		<Bindable(True)> Public Overridable Property OrganizationID As String
			Get
				Return CStr(Getter("OrganizationID"))
			End Get
			Set(ByVal value As String)
				Setter("OrganizationID", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property OrganizationUnitID As String
			Get
				Return CStr(Getter("OrganizationUnitID"))
			End Get
			Set(ByVal value As String)
				Setter("OrganizationUnitID", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property SubCustomerId As Integer
			Get
				Return CInt(Getter("SubCustomerId"))
			End Get
			Set(ByVal value As Integer)
				Setter("SubCustomerId", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property AssignedCapabilityScoreCode As String
			Get
				Return CStr(Getter("AssignedCapabilityScoreCode"))
			End Get
			Set(ByVal value As String)
				Setter("AssignedCapabilityScoreCode", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property CalculatedCapabilityScoreCode As String
			Get
				Return CStr(Getter("CalculatedCapabilityScoreCode"))
			End Get
			Set(ByVal value As String)
				Setter("CalculatedCapabilityScoreCode", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property CapabilityCode As String
			Get
				Return CStr(Getter("CapabilityCode"))
			End Get
			Set(ByVal value As String)
				Setter("CapabilityCode", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property InclinationCode As String
			Get
				Return CStr(Getter("InclinationCode"))
			End Get
			Set(ByVal value As String)
				Setter("InclinationCode", value)
			End Set
		End Property

		''' <summary>
		''' Shared and Shadows, so the version called depends on the type named at the call site,
		''' not on the instance.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim propertyNames(18) As String
			' Alphabetical order. A new bindable property has to be added here for Sort to place
			' it.
			propertyNames(0) = "ActiveFlag"
			propertyNames(1) = "AddedBy"
			propertyNames(2) = "AddedOn"
			propertyNames(3) = "AssignedCapabilityScoreCode"
			propertyNames(4) = "CalculatedCapabilityScoreCode"
			propertyNames(5) = "CapabilityCode"
			propertyNames(6) = "ChangedBy"
			propertyNames(7) = "ChangedOn"
			propertyNames(8) = "Comments"
			propertyNames(9) = "ConcurrencyId"
			propertyNames(10) = "DateFrom"
			propertyNames(11) = "DateTo"
			propertyNames(12) = "FundRaisingCustomerCapabilityScoreId"
			propertyNames(13) = "InclinationCode"
			propertyNames(14) = "MasterCustomerId"
			propertyNames(15) = "OrganizationID"
			propertyNames(16) = "OrganizationUnitID"
			propertyNames(17) = "SubCustomerId"

			Dim attributes(0) As Attribute
			' Limits the lookup to properties marked Bindable(True), which every field property in
			' this class carries.
			attributes(0) = New BindableAttribute(True)
			Dim originals = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(FundRaisingCapabilityScore)), attributes)
			Return originals.Sort(propertyNames)
		End Function

	End Class

End Namespace
