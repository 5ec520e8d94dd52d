' Wraps one fundraising campaign record as a bindable business object. Its typed properties read
' and write named fields through the inherited Getter and Setter, and each value is converted with
' the Visual Basic conversion functions. The constructors only forward to BusinessObject, so how
' an instance is filled (empty, from a DataRow, from a Schema or from serialized data) is decided
' there. The two transient-serialization hooks log and then delegate to the base.
' PropertyDescriptors builds the descriptor list for data binding, filtered on the Bindable(True)
' attribute that every property here carries, and returns it in a fixed alphabetical order.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Milerel.Contract

Namespace FundRaisingInfo

	<Serializable, Description("Fundraising Campaign")> _
	Public Class FundRaisingCampaign
		Inherits BusinessObject

		''' <summary>
		''' One logger is shared by all instances and is used only by the two
		''' transient-serialization hooks below.
		''' </summary>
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
			' Passes Nothing as the row, so the object joins the container without initial field
			' data, unlike the DataRow overload below.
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
			' No campaign-specific state is read here; everything comes from what the base
			' restores out of info.
			MyBase.New(info, context)

		End Sub

		''' <summary>
		''' Gets the type of the container for this business object
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				' Names the collection class that holds campaigns, the same kind of container the
				' constructors above accept.
				Return GetType(FundRaisingCampaigns)
			End Get
		End Property

		''' <summary>
		''' Add transient properties to the serialization info - these properties will be 
		''' serialized and then deserialized within the same context
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' The debug entry is written before delegating, so it appears even if the base call
			' throws. The base call does the actual work, and dropping it would stop transient
			' values from being added.
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()

		End Sub

		''' <summary>
		''' Deserialize any transient properties added earlier
		''' </summary>
		''' <remarks>transient properties are only serialized and restored within the same context</remarks>
		Protected Overrides Sub DeserializeTransientProperties()
			' This is the counterpart hook. It must keep calling the base so values added by
			' AddTransientPropertiesForSerialization are restored.
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()

		End Sub

		''' <summary>
		''' This property has no setter, so the flag cannot be assigned through it. CBool converts
		''' the stored value and throws InvalidCastException if the value is not convertible to
		''' Boolean.
		''' </summary>
		<Bindable(True)> Public Overridable ReadOnly Property ActiveFlag As Boolean
			Get
				Return CBool(Getter("ActiveFlag"))
			End Get
		End Property

		''' <summary>
		''' AddedBy, AddedOn, ChangedBy and ChangedOn are likewise get-only, so callers can read
		''' these values but cannot assign them through this class.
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

		''' <summary>
		''' Writable properties follow one pattern. The getter converts the value stored under the
		''' name string, and the setter stores the typed value under the same string. The two
		''' literals must stay identical and should match an entry in the PropertyDescriptors list
		''' to get a fixed position.
		''' </summary>
		<Bindable(True)> Public Overridable Property BeginDate As Date
			Get
				Return CDate(Getter("BeginDate"))
			End Get
			Set(ByVal value As Date)
				Setter("BeginDate", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property Campaign As String
			Get
				Return CStr(Getter("Campaign"))
			End Get
			Set(ByVal value As String)
				Setter("Campaign", value)
			End Set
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

		''' <summary>
		''' ConcurrencyId is a Long, and CLng throws OverflowException if the stored value lies
		''' outside the Long range.
		''' </summary>
		<Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId As Long
			Get
				Return CLng(Getter("ConcurrencyId"))
			End Get
		End Property

		''' <summary>
		''' DateRestrictedFlag is get-only while BeginDate and EndDate are settable, so nothing in
		''' this class ties the flag to those dates.
		''' </summary>
		<Bindable(True)> Public Overridable ReadOnly Property DateRestrictedFlag As Boolean
			Get
				Return CBool(Getter("DateRestrictedFlag"))
			End Get
		End Property

		<Bindable(True)> Public Overridable Property DefaultHardCreditAckStandardLetterId As String
			Get
				Return CStr(Getter("DefaultHardCreditAckStandardLetterId"))
			End Get
			Set(ByVal value As String)
				Setter("DefaultHardCreditAckStandardLetterId", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property DefaultSoftCreditAckStandardLetterId As String
			Get
				Return CStr(Getter("DefaultSoftCreditAckStandardLetterId"))
			End Get
			Set(ByVal value As String)
				Setter("DefaultSoftCreditAckStandardLetterId", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property Description As String
			Get
				Return CStr(Getter("Description"))
			End Get
			Set(ByVal value As String)
				Setter("Description", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property EndDate As Date
			Get
				Return CDate(Getter("EndDate"))
			End Get
			Set(ByVal value As Date)
				Setter("EndDate", value)
			End Set
		End Property

		''' <summary>
		''' GoalAmount is exposed as a Decimal, and CDec throws if the stored value cannot be
		''' converted to a number.
		''' </summary>
		<Bindable(True)> Public Overridable Property GoalAmount As Decimal
			Get
				Return CDec(Getter("GoalAmount"))
			End Get
			Set(ByVal value As Decimal)
				Setter("GoalAmount", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property InTributeToDescription As String
			Get
				Return CStr(Getter("InTributeToDescription"))
			End Get
			Set(ByVal value As String)
				Setter("InTributeToDescription", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property InTributeToMasterCustomer As String
			Get
				Return CStr(Getter("InTributeToMasterCustomer"))
			End Get
			Set(ByVal value As String)
				Setter("InTributeToMasterCustomer", value)
			End Set
		End Property

		''' <summary>
		''' This customer reference is split into a string master id and an integer sub id that are
		''' read and written separately, so setting one leaves the other unchanged.
		''' </summary>
		<Bindable(True)> Public Overridable Property InTributeToSubCustomer As Integer
			Get
				Return CInt(Getter("InTributeToSubCustomer"))
			End Get
			Set(ByVal value As Integer)
				Setter("InTributeToSubCustomer", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property OrganizationId As String
			Get
				Return CStr(Getter("OrganizationId"))
			End Get
			Set(ByVal value As String)
				Setter("OrganizationId", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property OrganizationUnitId As String
			Get
				Return CStr(Getter("OrganizationUnitId"))
			End Get
			Set(ByVal value As String)
				Setter("OrganizationUnitId", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property ParentCampaign As String
			Get
				Return CStr(Getter("ParentCampaign"))
			End Get
			Set(ByVal value As String)
				Setter("ParentCampaign", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property TributePrimaryContactAddressId As Long
			Get
				Return CLng(Getter("TributePrimaryContactAddressId"))
			End Get
			Set(ByVal value As Long)
				Setter("TributePrimaryContactAddressId", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property TributePrimaryContactMasterCustomer As String
			Get
				Return CStr(Getter("TributePrimaryContactMasterCustomer"))
			End Get
			Set(ByVal value As String)
				Setter("TributePrimaryContactMasterCustomer", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property TributePrimaryContactSubCustomer As Integer
			Get
				Return CInt(Getter("TributePrimaryContactSubCustomer"))
			End Get
			Set(ByVal value As Integer)
				Setter("TributePrimaryContactSubCustomer", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property CampaignClassCode As String
			Get
				Return CStr(Getter("CampaignClassCode"))
			End Get
			Set(ByVal value As String)
				Setter("CampaignClassCode", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property DefaultAckLetterSignorCode As String
			Get
				Return CStr(Getter("DefaultAckLetterSignorCode"))
			End Get
			Set(ByVal value As String)
				Setter("DefaultAckLetterSignorCode", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property DefaultSalutationCode As String
			Get
				Return CStr(Getter("DefaultSalutationCode"))
			End Get
			Set(ByVal value As String)
				Setter("DefaultSalutationCode", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property RecognitionStructure As String
			Get
				Return CStr(Getter("RecognitionStructure"))
			End Get
			Set(ByVal value As String)
				Setter("RecognitionStructure", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property TributePrimaryContactAddressTypeCode As String
			Get
				Return CStr(Getter("TributePrimaryContactAddressTypeCode"))
			End Get
			Set(ByVal value As String)
				Setter("TributePrimaryContactAddressTypeCode", value)
			End Set
		End Property

		<Bindable(True)> Public Overridable Property TributeTypeCode As String
			Get
				Return CStr(Getter("TributeTypeCode"))
			End Get
			Set(ByVal value As String)
				Setter("TributeTypeCode", value)
			End Set
		End Property

		''' <summary>
		''' Shared plus Shadows hides the base PropertyDescriptors when it is called as
		''' FundRaisingCampaign.PropertyDescriptors(). A call made through the base type name still
		''' reaches the base version.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim propertyNames(29) As String
			' The names are in alphabetical order, not declaration order. For example,
			' CampaignClassCode is declared after TributePrimaryContactSubCustomer but sits at
			' index 5, between Campaign and ChangedBy, so the returned collection lists it there.
			propertyNames(0) = "ActiveFlag"
			propertyNames(1) = "AddedBy"
			propertyNames(2) = "AddedOn"
			propertyNames(3) = "BeginDate"
			propertyNames(4) = "Campaign"
			propertyNames(5) = "CampaignClassCode"
			propertyNames(6) = "ChangedBy"
			propertyNames(7) = "ChangedOn"
			propertyNames(8) = "ConcurrencyId"
			propertyNames(9) = "DateRestrictedFlag"
			propertyNames(10) = "DefaultAckLetterSignorCode"
			propertyNames(11) = "DefaultHardCreditAckStandardLetterId"
			propertyNames(12) = "DefaultSalutationCode"
			propertyNames(13) = "DefaultSoftCreditAckStandardLetterId"
			propertyNames(14) = "Description"
			propertyNames(15) = "EndDate"
			propertyNames(16) = "GoalAmount"
			propertyNames(17) = "InTributeToDescription"
			propertyNames(18) = "InTributeToMasterCustomer"
			propertyNames(19) = "InTributeToSubCustomer"
			propertyNames(20) = "OrganizationId"
			propertyNames(21) = "OrganizationUnitId"
			propertyNames(22) = "ParentCampaign"
			propertyNames(23) = "RecognitionStructure"
			propertyNames(24) = "TributePrimaryContactAddressId"
			propertyNames(25) = "TributePrimaryContactAddressTypeCode"
			propertyNames(26) = "TributePrimaryContactMasterCustomer"
			propertyNames(27) = "TributePrimaryContactSubCustomer"
			propertyNames(28) = "TributeTypeCode"

			' This one-element filter array requests Bindable(True), which is the attribute every
			' property in this class is declared with.
			Dim attributes(0) As Attribute
			attributes(0) = New BindableAttribute(True)
			' Descriptors are fetched through the shared TypeCache for whatever type
			' GetAPITypeForInterface returns for FundRaisingCampaign.
			Dim originals = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(FundRaisingCampaign)), attributes)
			' PropertyDescriptorCollection.Sort returns a new collection with the named
			' descriptors first, in the array's order, followed by any others in the default
			' order. A property added to the class but not to the list therefore ends up after all
			' the named ones.
			Return originals.Sort(propertyNames)
		End Function

	End Class

End Namespace
