' Wraps one customer CRM360 score multiplier record as a Milerel business object. Its values are
' kept by the BusinessObject base and are read or written by name through Getter and Setter. The
' record holds a String Id, twenty-two Decimal values each paired with a String description, and
' five read-only audit values. Each constructor forwards its creation path straight to the base:
' empty, attached to a collection, loaded from a DataRow, built from a Schema, or rebuilt from
' serialization data. ContainerType names the collection class for these objects, and
' PropertyDescriptors returns the Bindable properties in a fixed order for data binding.
Imports System.ComponentModel
Imports Milerel.Logging
Imports System.Runtime.Serialization

Namespace CustomerInfo
<Serializable(), Description("Customer CRM360 Score Multiplier")>  _
Public Class CustomerCRM360ScoreMultiplier
	Inherits Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' One logger shared by every instance and created once for the class; in this class it only
    ''' writes the Debug traces in the two transient-property overrides below.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Parameterless constructor that leaves all setup to the base; the other overloads differ only
    ''' in what they hand to the base.
    ''' </summary>
    Public Sub New ()
		MyBase.New
	End Sub
	
    ''' <summary>
    ''' Attaches the object to a collection without a backing row, passing Nothing as the DataRow.
    ''' </summary>
    Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection) 
		MyBase.New(Container, Nothing)
	End Sub 

    ''' <summary>
    ''' Same as the previous overload, but it also supplies the DataRow the object is built over.
    ''' </summary>
    Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection,Row As System.Data.DataRow) 
		MyBase.New(Container, Row)
	End Sub

	Public Sub New(Schema As Milerel.API.Core.Schema)
		MyBase.New(Schema)
	End Sub

	''' <summary>
	''' This signature is the one .NET serialization calls to rebuild an ISerializable object, so
	''' keep it even though no code here calls it.
	''' </summary>
	Public Sub New(info As SerializationInfo, context As StreamingContext)
		MyBase.New(info, context)
	End Sub

	''' <summary>
	''' Returns the collection class that holds objects of this type; it must stay in step with the
	''' CustomerCRM360ScoreMultipliers class if either is renamed.
	''' </summary>
	Public Overrides ReadOnly Property ContainerType() As Type
		Get
			Return GetType(CustomerCRM360ScoreMultipliers)
		End Get
	End Property

    ''' <summary>
    ''' Override of the base hook for transient properties, meaning values kept outside the
    ''' Getter/Setter store. This class has none, so it only logs and defers to the base. A new
    ''' field of that kind would need an entry here and a matching read in
    ''' DeserializeTransientProperties, as CustomerDemographic does.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()

        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Counterpart of the method above: it would read back what that method stores. With no
    ''' transient fields, it only logs and calls the base.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()

        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()
    End Sub

	''' <summary>
	''' Record identifier, held as a String in this class. Like every stored property, it goes
	''' through Getter/Setter with a key string equal to the property name, the same name listed in
	''' PropertyDescriptors.
	''' </summary>
	<Bindable(True)>
	Public Overridable Property CustomerCRM360ScoreMultiplierId() As String
		Get
			' CType converts the Object returned by Getter; if Getter returns Nothing, this gives
			' Nothing for a String and 0 for the Decimal properties below.
			Return CType(Me.Getter("CustomerCRM360ScoreMultiplierId"), String)
		End Get
		Set

			Me.Setter("CustomerCRM360ScoreMultiplierId", Value)
		End Set
	End Property
	''' <summary>
	''' The twenty-two Decimal properties from here to Certification all follow one pattern. Each
	''' has a matching Description String property further down, and the pairs sit 22 apart in
	''' PropertyDescriptors: MeetingTransaction is index 1 and MeetingTransactionDescription is
	''' index 23.
	''' </summary>
	<Bindable(True)>
	Public Overridable Property MeetingTransaction() As Decimal
		Get
			Return CType(Me.Getter("MeetingTransaction"), Decimal)
		End Get
		Set

			Me.Setter("MeetingTransaction", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property InventoryProductTransaction() As Decimal
		Get
			Return CType(Me.Getter("InventoryProductTransaction"), Decimal)
		End Get
		Set

			Me.Setter("InventoryProductTransaction", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property GiftTransaction() As Decimal
		Get
			Return CType(Me.Getter("GiftTransaction"), Decimal)
		End Get
		Set

			Me.Setter("GiftTransaction", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property PledgeTransaction() As Decimal
		Get
			Return CType(Me.Getter("PledgeTransaction"), Decimal)
		End Get
		Set

			Me.Setter("PledgeTransaction", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property SubscriptionTransaction() As Decimal
		Get
			Return CType(Me.Getter("SubscriptionTransaction"), Decimal)
		End Get
		Set

			Me.Setter("SubscriptionTransaction", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property ExhibitTransaction() As Decimal
		Get
			Return CType(Me.Getter("ExhibitTransaction"), Decimal)
		End Get
		Set

			Me.Setter("ExhibitTransaction", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property AdvertisingTransaction() As Decimal
		Get
			Return CType(Me.Getter("AdvertisingTransaction"), Decimal)
		End Get
		Set

			Me.Setter("AdvertisingTransaction", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property OtherTransaction() As Decimal
		Get
			Return CType(Me.Getter("OtherTransaction"), Decimal)
		End Get
		Set

			Me.Setter("OtherTransaction", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property SponsorshipTransaction() As Decimal
		Get
			Return CType(Me.Getter("SponsorshipTransaction"), Decimal)
		End Get
		Set

			Me.Setter("SponsorshipTransaction", Value)
		End Set
	End Property
	''' <summary>
	''' Committee and Membership are Decimal values like the Transaction ones before them, at
	''' indices 10 and 11, with their descriptions at 32 and 33.
	''' </summary>
	<Bindable(True)>
	Public Overridable Property Committee() As Decimal
		Get
			Return CType(Me.Getter("Committee"), Decimal)
		End Get
		Set

			Me.Setter("Committee", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property Membership() As Decimal
		Get
			Return CType(Me.Getter("Membership"), Decimal)
		End Get
		Set

			Me.Setter("Membership", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property AbstractAuthored() As Decimal
		Get
			Return CType(Me.Getter("AbstractAuthored"), Decimal)
		End Get
		Set

			Me.Setter("AbstractAuthored", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property AbstractReviewed() As Decimal
		Get
			Return CType(Me.Getter("AbstractReviewed"), Decimal)
		End Get
		Set

			Me.Setter("AbstractReviewed", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property VolunteerJobAssignment() As Decimal
		Get
			Return CType(Me.Getter("VolunteerJobAssignment"), Decimal)
		End Get
		Set

			Me.Setter("VolunteerJobAssignment", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property AwardNominee() As Decimal
		Get
			Return CType(Me.Getter("AwardNominee"), Decimal)
		End Get
		Set

			Me.Setter("AwardNominee", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property AwardNominationSubmitted() As Decimal
		Get
			Return CType(Me.Getter("AwardNominationSubmitted"), Decimal)
		End Get
		Set

			Me.Setter("AwardNominationSubmitted", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property AwardReviewed() As Decimal
		Get
			Return CType(Me.Getter("AwardReviewed"), Decimal)
		End Get
		Set

			Me.Setter("AwardReviewed", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property MembershipDues() As Decimal
		Get
			Return CType(Me.Getter("MembershipDues"), Decimal)
		End Get
		Set

			Me.Setter("MembershipDues", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property SocialCommunity() As Decimal
		Get
			Return CType(Me.Getter("SocialCommunity"), Decimal)
		End Get
		Set

			Me.Setter("SocialCommunity", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property SocialCommunityContributor() As Decimal
		Get
			Return CType(Me.Getter("SocialCommunityContributor"), Decimal)
		End Get
		Set

			Me.Setter("SocialCommunityContributor", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property SocialInfluencer() As Decimal
		Get
			Return CType(Me.Getter("SocialInfluencer"), Decimal)
		End Get
		Set

			Me.Setter("SocialInfluencer", Value)
		End Set
	End Property
	''' <summary>
	''' Last of the Decimal values, at index 22 in PropertyDescriptors; its description is at index
	''' 44.
	''' </summary>
	<Bindable(True)>
	Public Overridable Property Certification() As Decimal
		Get
			Return CType(Me.Getter("Certification"), Decimal)
		End Get
		Set

			Me.Setter("Certification", Value)
		End Set
	End Property
	''' <summary>
	''' The description properties start here, in the same order as the Decimal values above, so a
	''' new value-and-description pair must be inserted at matching positions in both blocks and in
	''' the Unsorted list.
	''' </summary>
	<Bindable(True)>
	Public Overridable Property MeetingTransactionDescription() As String
		Get
			Return CType(Me.Getter("MeetingTransactionDescription"), String)
		End Get
		Set

			Me.Setter("MeetingTransactionDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property InventoryProductTransactionDescription() As String
		Get
			Return CType(Me.Getter("InventoryProductTransactionDescription"), String)
		End Get
		Set

			Me.Setter("InventoryProductTransactionDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property GiftTransactionDescription() As String
		Get
			Return CType(Me.Getter("GiftTransactionDescription"), String)
		End Get
		Set

			Me.Setter("GiftTransactionDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property PledgeTransactionDescription() As String
		Get
			Return CType(Me.Getter("PledgeTransactionDescription"), String)
		End Get
		Set

			Me.Setter("PledgeTransactionDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property SubscriptionTransactionDescription() As String
		Get
			Return CType(Me.Getter("SubscriptionTransactionDescription"), String)
		End Get
		Set

			Me.Setter("SubscriptionTransactionDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property ExhibitTransactionDescription() As String
		Get
			Return CType(Me.Getter("ExhibitTransactionDescription"), String)
		End Get
		Set

			Me.Setter("ExhibitTransactionDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property AdvertisingTransactionDescription() As String
		Get
			Return CType(Me.Getter("AdvertisingTransactionDescription"), String)
		End Get
		Set

			Me.Setter("AdvertisingTransactionDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property OtherTransactionDescription() As String
		Get
			Return CType(Me.Getter("OtherTransactionDescription"), String)
		End Get
		Set

			Me.Setter("OtherTransactionDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property SponsorshipTransactionDescription() As String
		Get
			Return CType(Me.Getter("SponsorshipTransactionDescription"), String)
		End Get
		Set

			Me.Setter("SponsorshipTransactionDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property CommitteeDescription() As String
		Get
			Return CType(Me.Getter("CommitteeDescription"), String)
		End Get
		Set

			Me.Setter("CommitteeDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property MembershipDescription() As String
		Get
			Return CType(Me.Getter("MembershipDescription"), String)
		End Get
		Set

			Me.Setter("MembershipDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property AbstractAuthoredDescription() As String
		Get
			Return CType(Me.Getter("AbstractAuthoredDescription"), String)
		End Get
		Set

			Me.Setter("AbstractAuthoredDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property AbstractReviewedDescription() As String
		Get
			Return CType(Me.Getter("AbstractReviewedDescription"), String)
		End Get
		Set

			Me.Setter("AbstractReviewedDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property VolunteerJobAssignmentDescription() As String
		Get
			Return CType(Me.Getter("VolunteerJobAssignmentDescription"), String)
		End Get
		Set

			Me.Setter("VolunteerJobAssignmentDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property AwardNomineeDescription() As String
		Get
			Return CType(Me.Getter("AwardNomineeDescription"), String)
		End Get
		Set

			Me.Setter("AwardNomineeDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property AwardNominationSubmittedDescription() As String
		Get
			Return CType(Me.Getter("AwardNominationSubmittedDescription"), String)
		End Get
		Set

			Me.Setter("AwardNominationSubmittedDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property AwardReviewedDescription() As String
		Get
			Return CType(Me.Getter("AwardReviewedDescription"), String)
		End Get
		Set

			Me.Setter("AwardReviewedDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property MembershipDuesDescription() As String
		Get
			Return CType(Me.Getter("MembershipDuesDescription"), String)
		End Get
		Set

			Me.Setter("MembershipDuesDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property SocialCommunityDescription() As String
		Get
			Return CType(Me.Getter("SocialCommunityDescription"), String)
		End Get
		Set

			Me.Setter("SocialCommunityDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property SocialCommunityContributorDescription() As String
		Get
			Return CType(Me.Getter("SocialCommunityContributorDescription"), String)
		End Get
		Set

			Me.Setter("SocialCommunityContributorDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property SocialInfluencerDescription() As String
		Get
			Return CType(Me.Getter("SocialInfluencerDescription"), String)
		End Get
		Set

			Me.Setter("SocialInfluencerDescription", Value)
		End Set
	End Property
	''' <summary>
	''' Last description property; a property added after it must also be added to the Unsorted
	''' list, or sorting places it after all the listed names.
	''' </summary>
	<Bindable(True)>
	Public Overridable Property CertificationDescription() As String
		Get
			Return CType(Me.Getter("CertificationDescription"), String)
		End Get
		Set

			Me.Setter("CertificationDescription", Value)
		End Set
	End Property
	''' <summary>
	''' Audit values are read-only here: without a Setter call, they can only change inside the base
	''' object, not through this class.
	''' </summary>
	<Bindable(True)>
	Public Overridable ReadOnly Property AddedBy() As String
		Get
			Return CType(Me.Getter("AddedBy"), String)
		End Get
	End Property
	<Bindable(True)>
	Public Overridable ReadOnly Property AddedOn() As DateTime
		Get
			Return CType(Me.Getter("AddedOn"), DateTime)
		End Get
	End Property
	<Bindable(True)>
	Public Overridable ReadOnly Property ChangedBy() As String
		Get
			Return CType(Me.Getter("ChangedBy"), String)
		End Get
	End Property
	<Bindable(True)>
	Public Overridable ReadOnly Property ChangedOn() As DateTime
		Get
			Return CType(Me.Getter("ChangedOn"), DateTime)
		End Get
	End Property
	''' <summary>
	''' ConcurrencyId is a String in this class, while the other two classes read it as Long; CType
	''' throws InvalidCastException if the stored value cannot convert to the declared type.
	''' </summary>
	<Bindable(True)>
	Public Overridable ReadOnly Property ConcurrencyId() As String
		Get
			Return CType(Me.Getter("ConcurrencyId"), String)
		End Get
	End Property
    ''' <summary>
    ''' Returns the property descriptors used for data binding. It collects this type's Bindable
    ''' properties and orders them by the Unsorted name list. A property without Bindable(True) is
    ''' left out entirely, because the single attribute in Attributes is the filter.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' VB sizes arrays by upper bound, so this declares 51 slots (0 to 50). Indices 0 to 49 are
        ' filled and slot 50 stays Nothing; adding a property means raising the bound and filling
        ' the next index.
        Dim Unsorted(50) As String
        Dim sorted As PropertyDescriptorCollection
        Dim Attributes(0) As Attribute

        ' The index order here is the binding order: the Id first, then the Decimal values, then
        ' their descriptions, then the audit values.
        Unsorted(0) = "CustomerCRM360ScoreMultiplierId"
        Unsorted(1) = "MeetingTransaction"
        Unsorted(2) = "InventoryProductTransaction"
        Unsorted(3) = "GiftTransaction"
        Unsorted(4) = "PledgeTransaction"
        Unsorted(5) = "SubscriptionTransaction"
        Unsorted(6) = "ExhibitTransaction"
        Unsorted(7) = "AdvertisingTransaction"
        Unsorted(8) = "OtherTransaction"
        Unsorted(9) = "SponsorshipTransaction"
        Unsorted(10) = "Committee"
        Unsorted(11) = "Membership"
        Unsorted(12) = "AbstractAuthored"
        Unsorted(13) = "AbstractReviewed"
        Unsorted(14) = "VolunteerJobAssignment"
        Unsorted(15) = "AwardNominee"
        Unsorted(16) = "AwardNominationSubmitted"
        Unsorted(17) = "AwardReviewed"
        Unsorted(18) = "MembershipDues"
        Unsorted(19) = "SocialCommunity"
        Unsorted(20) = "SocialCommunityContributor"
        Unsorted(21) = "SocialInfluencer"
        Unsorted(22) = "Certification"
        Unsorted(23) = "MeetingTransactionDescription"
        Unsorted(24) = "InventoryProductTransactionDescription"
        Unsorted(25) = "GiftTransactionDescription"
        Unsorted(26) = "PledgeTransactionDescription"
        Unsorted(27) = "SubscriptionTransactionDescription"
        Unsorted(28) = "ExhibitTransactionDescription"
        Unsorted(29) = "AdvertisingTransactionDescription"
        Unsorted(30) = "OtherTransactionDescription"
        Unsorted(31) = "SponsorshipTransactionDescription"
        Unsorted(32) = "CommitteeDescription"
        Unsorted(33) = "MembershipDescription"
        Unsorted(34) = "AbstractAuthoredDescription"
        Unsorted(35) = "AbstractReviewedDescription"
        Unsorted(36) = "VolunteerJobAssignmentDescription"
        Unsorted(37) = "AwardNomineeDescription"
        Unsorted(38) = "AwardNominationSubmittedDescription"
        Unsorted(39) = "AwardReviewedDescription"
        Unsorted(40) = "MembershipDuesDescription"
        Unsorted(41) = "SocialCommunityDescription"
        Unsorted(42) = "SocialCommunityContributorDescription"
        Unsorted(43) = "SocialInfluencerDescription"
        Unsorted(44) = "CertificationDescription"
        ' Audit values come last, at indices 45 to 49.
        Unsorted(45) = "AddedBy"
        Unsorted(46) = "AddedOn"
        Unsorted(47) = "ChangedBy"
        Unsorted(48) = "ChangedOn"
        Unsorted(49) = "ConcurrencyId"
        Attributes(0) = New BindableAttribute(True) 'Adds the Bindable Attribute to the Property - so it can be mapped via the Designer.
        sorted = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerCRM360ScoreMultiplier)), Attributes)  'Gathers all of the Properties marked as Bindable for this API Object.

        ' PropertyDescriptorCollection.Sort returns a new collection. Descriptors named in the
        ' array come first in array order, and any others follow in the collection's default,
        ' usually alphabetical, order. For example, the Id lands at position 0 and Certification
        ' at 22. The name unsorted refers to the same array as Unsorted, because VB identifiers
        ' are case-insensitive.
        Return sorted.Sort(unsorted)

    End Function
End Class
End Namespace
