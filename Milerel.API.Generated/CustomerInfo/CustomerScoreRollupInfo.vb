' Holds one row of per-customer score data as a business object: a Fytd and a Lifetime value for
' each of twenty-two score categories, eight Total values, MasterCustomerId, SubCustomerId,
' AddedOn, ChangedOn and CustomerScoreRollupInfoId. All of these go through the inherited Getter
' and Setter, using a string key equal to the property name. Beside each score and Total value
' sits a read-only ...Display decimal that returns a Friend field instead of going through Getter,
' and nothing in this class writes those fields. The constructors only forward to BusinessObject,
' and the two serialization hooks log and then delegate to the base. PropertyDescriptors gives
' binding code the Bindable properties in a fixed order that follows the declaration order of the
' Getter-backed members.
Imports System.Reflection
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.API.Core.CoreHelpers
Imports Milerel.Common.Core

Namespace CustomerInfo
	<System.ComponentModel.Description("Customer Score Rollup Info")> _
	<System.Serializable()> _
	Public Class CustomerScoreRollupInfo
		Inherits BusinessObject

		''' <summary>
		''' Shared, so all instances share one logger. Shadows hides any inherited _logger for code
		''' in this class, while base-class code that names _logger keeps using its own field.
		''' </summary>
		Shared Shadows ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Builds a bare object and leaves all setup to the BusinessObject constructor.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Attaches the object to a collection without a row by passing Nothing explicitly, so it
		''' reaches the same two-argument base constructor that the next overload uses.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub

		''' <summary>
		''' Passes both arguments straight to the base. This class keeps no reference of its own to
		''' either, so any use of Row happens in BusinessObject.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		''' <summary>
		''' Starts the object from a Schema instead of a collection, and again only the base
		''' receives it.
		''' </summary>
		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Has the signature that .NET serialization looks for when it rebuilds an ISerializable
		''' object, which goes with the Serializable attribute on the class. It reads nothing from
		''' info itself, so restoring is entirely up to BusinessObject.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Names the collection type that holds these objects for base-class code. It must stay in
		''' step with CustomerScoreRollupInfoList.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType As Type
			Get
				Return GetType(CustomerScoreRollupInfoList)
			End Get
		End Property

		''' <summary>
		''' Logs at debug level and delegates without adding any transient values of this class. The
		''' base call must stay, or whatever BusinessObject adds for serialization would be skipped.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' Counterpart of AddTransientPropertiesForSerialization: it logs and lets the base restore
		''' what it saved, so keep the two overrides symmetric.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		''' <summary>
		''' Returns the Friend field below rather than calling Getter, so it is independent of the
		''' value that AbstractAuthoredScoreFytd reads and writes. Nothing in this class assigns the
		''' field, so it reads 0 unless code in the same assembly sets it.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AbstractAuthoredScoreFytdDisplay As Decimal
			Get
				Return _AbstractAuthoredScoreFytdDisplay
			End Get
		End Property
		''' <summary>
		''' Friend, so other classes in this assembly can fill it. As a Decimal field it starts at 0
		''' on every new instance.
		''' </summary>
		Friend _AbstractAuthoredScoreFytdDisplay As Decimal

		''' <summary>
		''' Reads and writes through the inherited Getter and Setter using the key text
		''' AbstractAuthoredScoreFytd. That key also matches the property name and the first entry
		''' in PropertyDescriptors, so a rename has to change all three.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property AbstractAuthoredScoreFytd As Decimal
			Get
				Return Getter("AbstractAuthoredScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				' Setter gets the same key that Getter reads, and this class keeps no copy of the
				' value.
				Setter("AbstractAuthoredScoreFytd", value)
			End Set
		End Property

		''' <summary>
		''' Every score category repeats this four-member shape: Fytd display, Fytd, Lifetime
		''' display, Lifetime.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AbstractAuthoredScoreLifetimeDisplay As Decimal
			Get
				Return _AbstractAuthoredScoreLifetimeDisplay
			End Get
		End Property
		Friend _AbstractAuthoredScoreLifetimeDisplay As Decimal

		''' <summary>
		''' Takes position 2 in the PropertyDescriptors order, right after its Fytd partner.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property AbstractAuthoredScoreLifetime As Decimal
			Get
				Return Getter("AbstractAuthoredScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("AbstractAuthoredScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' The AbstractReviewed pair takes positions 3 and 4 in the descriptor order. Its display
		''' fields follow the same rule of reading zero until assigned.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AbstractReviewedScoreFytdDisplay As Decimal
			Get
				Return _AbstractReviewedScoreFytdDisplay
			End Get
		End Property
		Friend _AbstractReviewedScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property AbstractReviewedScoreFytd As Decimal
			Get
				Return Getter("AbstractReviewedScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("AbstractReviewedScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property AbstractReviewedScoreLifetimeDisplay As Decimal
			Get
				Return _AbstractReviewedScoreLifetimeDisplay
			End Get
		End Property
		Friend _AbstractReviewedScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property AbstractReviewedScoreLifetime As Decimal
			Get
				Return Getter("AbstractReviewedScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("AbstractReviewedScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' The Advertising pair sits at positions 5 (Fytd) and 6 (Lifetime) in PropertyDescriptors.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AdvertisingScoreFytdDisplay As Decimal
			Get
				Return _AdvertisingScoreFytdDisplay
			End Get
		End Property
		Friend _AdvertisingScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property AdvertisingScoreFytd As Decimal
			Get
				Return Getter("AdvertisingScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("AdvertisingScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property AdvertisingScoreLifetimeDisplay As Decimal
			Get
				Return _AdvertisingScoreLifetimeDisplay
			End Get
		End Property
		Friend _AdvertisingScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property AdvertisingScoreLifetime As Decimal
			Get
				Return Getter("AdvertisingScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("AdvertisingScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' AwardNominationSubmitted takes positions 7 and 8. In every score pair the Fytd member
		''' precedes the Lifetime one in the order list.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AwardNominationSubmittedScoreFytdDisplay As Decimal
			Get
				Return _AwardNominationSubmittedScoreFytdDisplay
			End Get
		End Property
		Friend _AwardNominationSubmittedScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property AwardNominationSubmittedScoreFytd As Decimal
			Get
				Return Getter("AwardNominationSubmittedScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("AwardNominationSubmittedScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property AwardNominationSubmittedScoreLifetimeDisplay As Decimal
			Get
				Return _AwardNominationSubmittedScoreLifetimeDisplay
			End Get
		End Property
		Friend _AwardNominationSubmittedScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property AwardNominationSubmittedScoreLifetime As Decimal
			Get
				Return Getter("AwardNominationSubmittedScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("AwardNominationSubmittedScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' AwardNominee takes positions 9 and 10 in the descriptor order.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AwardNomineeScoreFytdDisplay As Decimal
			Get
				Return _AwardNomineeScoreFytdDisplay
			End Get
		End Property
		Friend _AwardNomineeScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property AwardNomineeScoreFytd As Decimal
			Get
				Return Getter("AwardNomineeScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("AwardNomineeScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property AwardNomineeScoreLifetimeDisplay As Decimal
			Get
				Return _AwardNomineeScoreLifetimeDisplay
			End Get
		End Property
		Friend _AwardNomineeScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property AwardNomineeScoreLifetime As Decimal
			Get
				Return Getter("AwardNomineeScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("AwardNomineeScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' AwardReviewed takes positions 11 and 12.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AwardReviewedScoreFytdDisplay As Decimal
			Get
				Return _AwardReviewedScoreFytdDisplay
			End Get
		End Property
		Friend _AwardReviewedScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property AwardReviewedScoreFytd As Decimal
			Get
				Return Getter("AwardReviewedScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("AwardReviewedScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property AwardReviewedScoreLifetimeDisplay As Decimal
			Get
				Return _AwardReviewedScoreLifetimeDisplay
			End Get
		End Property
		Friend _AwardReviewedScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property AwardReviewedScoreLifetime As Decimal
			Get
				Return Getter("AwardReviewedScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("AwardReviewedScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' Certification takes positions 13 and 14.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property CertificationScoreFytdDisplay As Decimal
			Get
				Return _CertificationScoreFytdDisplay
			End Get
		End Property
		Friend _CertificationScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property CertificationScoreFytd As Decimal
			Get
				Return Getter("CertificationScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("CertificationScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property CertificationScoreLifetimeDisplay As Decimal
			Get
				Return _CertificationScoreLifetimeDisplay
			End Get
		End Property
		Friend _CertificationScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property CertificationScoreLifetime As Decimal
			Get
				Return Getter("CertificationScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("CertificationScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' Committee takes positions 15 and 16.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property CommitteeScoreFytdDisplay As Decimal
			Get
				Return _CommitteeScoreFytdDisplay
			End Get
		End Property
		Friend _CommitteeScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property CommitteeScoreFytd As Decimal
			Get
				Return Getter("CommitteeScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("CommitteeScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property CommitteeScoreLifetimeDisplay As Decimal
			Get
				Return _CommitteeScoreLifetimeDisplay
			End Get
		End Property
		Friend _CommitteeScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property CommitteeScoreLifetime As Decimal
			Get
				Return Getter("CommitteeScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("CommitteeScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' Exhibits takes positions 17 and 18.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property ExhibitsScoreFytdDisplay As Decimal
			Get
				Return _ExhibitsScoreFytdDisplay
			End Get
		End Property
		Friend _ExhibitsScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property ExhibitsScoreFytd As Decimal
			Get
				Return Getter("ExhibitsScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("ExhibitsScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property ExhibitsScoreLifetimeDisplay As Decimal
			Get
				Return _ExhibitsScoreLifetimeDisplay
			End Get
		End Property
		Friend _ExhibitsScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property ExhibitsScoreLifetime As Decimal
			Get
				Return Getter("ExhibitsScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("ExhibitsScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' Gift takes positions 19 and 20.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property GiftScoreFytdDisplay As Decimal
			Get
				Return _GiftScoreFytdDisplay
			End Get
		End Property
		Friend _GiftScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property GiftScoreFytd As Decimal
			Get
				Return Getter("GiftScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("GiftScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property GiftScoreLifetimeDisplay As Decimal
			Get
				Return _GiftScoreLifetimeDisplay
			End Get
		End Property
		Friend _GiftScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property GiftScoreLifetime As Decimal
			Get
				Return Getter("GiftScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("GiftScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' InventoryProduct takes positions 21 and 22.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property InventoryProductScoreFytdDisplay As Decimal
			Get
				Return _InventoryProductScoreFytdDisplay
			End Get
		End Property
		Friend _InventoryProductScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property InventoryProductScoreFytd As Decimal
			Get
				Return Getter("InventoryProductScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("InventoryProductScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property InventoryProductScoreLifetimeDisplay As Decimal
			Get
				Return _InventoryProductScoreLifetimeDisplay
			End Get
		End Property
		Friend _InventoryProductScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property InventoryProductScoreLifetime As Decimal
			Get
				Return Getter("InventoryProductScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("InventoryProductScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' Meeting takes positions 23 and 24.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property MeetingScoreFytdDisplay As Decimal
			Get
				Return _MeetingScoreFytdDisplay
			End Get
		End Property
		Friend _MeetingScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property MeetingScoreFytd As Decimal
			Get
				Return Getter("MeetingScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("MeetingScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property MeetingScoreLifetimeDisplay As Decimal
			Get
				Return _MeetingScoreLifetimeDisplay
			End Get
		End Property
		Friend _MeetingScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property MeetingScoreLifetime As Decimal
			Get
				Return Getter("MeetingScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("MeetingScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' MembershipDues takes positions 25 and 26, ahead of Membership at 27. An alphabetical
		''' sort would put Membership first, so the explicit name order in PropertyDescriptors is
		''' what keeps this declaration order in bound views.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property MembershipDuesScoreFytdDisplay As Decimal
			Get
				Return _MembershipDuesScoreFytdDisplay
			End Get
		End Property
		Friend _MembershipDuesScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property MembershipDuesScoreFytd As Decimal
			Get
				Return Getter("MembershipDuesScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("MembershipDuesScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property MembershipDuesScoreLifetimeDisplay As Decimal
			Get
				Return _MembershipDuesScoreLifetimeDisplay
			End Get
		End Property
		Friend _MembershipDuesScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property MembershipDuesScoreLifetime As Decimal
			Get
				Return Getter("MembershipDuesScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("MembershipDuesScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' Membership takes positions 27 and 28.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property MembershipScoreFytdDisplay As Decimal
			Get
				Return _MembershipScoreFytdDisplay
			End Get
		End Property
		Friend _MembershipScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property MembershipScoreFytd As Decimal
			Get
				Return Getter("MembershipScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("MembershipScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property MembershipScoreLifetimeDisplay As Decimal
			Get
				Return _MembershipScoreLifetimeDisplay
			End Get
		End Property
		Friend _MembershipScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property MembershipScoreLifetime As Decimal
			Get
				Return Getter("MembershipScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("MembershipScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' Othertransactions takes positions 29 and 30. The lowercase t is part of the Getter key,
		''' the Setter key and the list entry, so keep all three spellings identical.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property OthertransactionsScoreFytdDisplay As Decimal
			Get
				Return _OthertransactionsScoreFytdDisplay
			End Get
		End Property
		Friend _OthertransactionsScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property OthertransactionsScoreFytd As Decimal
			Get
				Return Getter("OthertransactionsScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("OthertransactionsScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property OthertransactionsScoreLifetimeDisplay As Decimal
			Get
				Return _OthertransactionsScoreLifetimeDisplay
			End Get
		End Property
		Friend _OthertransactionsScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property OthertransactionsScoreLifetime As Decimal
			Get
				Return Getter("OthertransactionsScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("OthertransactionsScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' Pledge takes positions 31 and 32.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property PledgeScoreFytdDisplay As Decimal
			Get
				Return _PledgeScoreFytdDisplay
			End Get
		End Property
		Friend _PledgeScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property PledgeScoreFytd As Decimal
			Get
				Return Getter("PledgeScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("PledgeScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property PledgeScoreLifetimeDisplay As Decimal
			Get
				Return _PledgeScoreLifetimeDisplay
			End Get
		End Property
		Friend _PledgeScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property PledgeScoreLifetime As Decimal
			Get
				Return Getter("PledgeScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("PledgeScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' SocialCommunityContributor takes positions 33 and 34, before SocialCommunity at 35. This
		''' is the same case as MembershipDues, where the name list overrides alphabetical order.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property SocialCommunityContributorScoreFytdDisplay As Decimal
			Get
				Return _SocialCommunityContributorScoreFytdDisplay
			End Get
		End Property
		Friend _SocialCommunityContributorScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property SocialCommunityContributorScoreFytd As Decimal
			Get
				Return Getter("SocialCommunityContributorScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("SocialCommunityContributorScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property SocialCommunityContributorScoreLifetimeDisplay As Decimal
			Get
				Return _SocialCommunityContributorScoreLifetimeDisplay
			End Get
		End Property
		Friend _SocialCommunityContributorScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property SocialCommunityContributorScoreLifetime As Decimal
			Get
				Return Getter("SocialCommunityContributorScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("SocialCommunityContributorScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' SocialCommunity takes positions 35 and 36.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property SocialCommunityScoreFytdDisplay As Decimal
			Get
				Return _SocialCommunityScoreFytdDisplay
			End Get
		End Property
		Friend _SocialCommunityScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property SocialCommunityScoreFytd As Decimal
			Get
				Return Getter("SocialCommunityScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("SocialCommunityScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property SocialCommunityScoreLifetimeDisplay As Decimal
			Get
				Return _SocialCommunityScoreLifetimeDisplay
			End Get
		End Property
		Friend _SocialCommunityScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property SocialCommunityScoreLifetime As Decimal
			Get
				Return Getter("SocialCommunityScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("SocialCommunityScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' SocialInfluencer takes positions 37 and 38.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property SocialInfluencerScoreFytdDisplay As Decimal
			Get
				Return _SocialInfluencerScoreFytdDisplay
			End Get
		End Property
		Friend _SocialInfluencerScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property SocialInfluencerScoreFytd As Decimal
			Get
				Return Getter("SocialInfluencerScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("SocialInfluencerScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property SocialInfluencerScoreLifetimeDisplay As Decimal
			Get
				Return _SocialInfluencerScoreLifetimeDisplay
			End Get
		End Property
		Friend _SocialInfluencerScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property SocialInfluencerScoreLifetime As Decimal
			Get
				Return Getter("SocialInfluencerScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("SocialInfluencerScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' Sponsorships takes positions 39 and 40.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property SponsorshipsScoreFytdDisplay As Decimal
			Get
				Return _SponsorshipsScoreFytdDisplay
			End Get
		End Property
		Friend _SponsorshipsScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property SponsorshipsScoreFytd As Decimal
			Get
				Return Getter("SponsorshipsScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("SponsorshipsScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property SponsorshipsScoreLifetimeDisplay As Decimal
			Get
				Return _SponsorshipsScoreLifetimeDisplay
			End Get
		End Property
		Friend _SponsorshipsScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property SponsorshipsScoreLifetime As Decimal
			Get
				Return Getter("SponsorshipsScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("SponsorshipsScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' Subscriptions takes positions 41 and 42.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property SubscriptionsScoreFytdDisplay As Decimal
			Get
				Return _SubscriptionsScoreFytdDisplay
			End Get
		End Property
		Friend _SubscriptionsScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property SubscriptionsScoreFytd As Decimal
			Get
				Return Getter("SubscriptionsScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("SubscriptionsScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property SubscriptionsScoreLifetimeDisplay As Decimal
			Get
				Return _SubscriptionsScoreLifetimeDisplay
			End Get
		End Property
		Friend _SubscriptionsScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property SubscriptionsScoreLifetime As Decimal
			Get
				Return Getter("SubscriptionsScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("SubscriptionsScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' The Total display members start here, while their Getter-backed values are declared
		''' further down as read-only properties with no Setter call.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property TotalInvolvementFYTDDisplay As Decimal
			Get
				Return _TotalInvolvementFYTDDisplay
			End Get
		End Property
		''' <summary>
		''' Like the other display fields, it gets a value only from code outside this class.
		''' </summary>
		Friend _TotalInvolvementFYTDDisplay As Decimal

		<Bindable(True)>
		Public Overridable ReadOnly Property TotalInvolvementLifetimeDisplay As Decimal
			Get
				Return _TotalInvolvementLifetimeDisplay
			End Get
		End Property
		Friend _TotalInvolvementLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable ReadOnly Property TotalScoreFYTDDisplay As Decimal
			Get
				Return _TotalScoreFYTDDisplay
			End Get
		End Property
		Friend _TotalScoreFYTDDisplay As Decimal

		<Bindable(True)>
		Public Overridable ReadOnly Property TotalScoreLifetimeDisplay As Decimal
			Get
				Return _TotalScoreLifetimeDisplay
			End Get
		End Property
		Friend _TotalScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable ReadOnly Property TotalSocialFYTDDisplay As Decimal
			Get
				Return _TotalSocialFYTDDisplay
			End Get
		End Property
		Friend _TotalSocialFYTDDisplay As Decimal

		<Bindable(True)>
		Public Overridable ReadOnly Property TotalSocialLifetimeDisplay As Decimal
			Get
				Return _TotalSocialLifetimeDisplay
			End Get
		End Property
		Friend _TotalSocialLifetimeDisplay As Decimal

		''' <summary>
		''' Note the uppercase FYTD in the Total names and keys, against Fytd in the score
		''' categories. Keys must be copied exactly.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property TotalTransactionFYTDDisplay As Decimal
			Get
				Return _TotalTransactionFYTDDisplay
			End Get
		End Property
		Friend _TotalTransactionFYTDDisplay As Decimal

		<Bindable(True)>
		Public Overridable ReadOnly Property TotalTransactionLifetimeDisplay As Decimal
			Get
				Return _TotalTransactionLifetimeDisplay
			End Get
		End Property
		Friend _TotalTransactionLifetimeDisplay As Decimal

		''' <summary>
		''' Declared after the Total displays, yet the VolunteerJobAssignment pair takes positions
		''' 43 and 44, before MasterCustomerId at 45. The order list names no display members, so
		''' their placement in the source does not matter to it.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property VolunteerJobAssignmentScoreFytdDisplay As Decimal
			Get
				Return _VolunteerJobAssignmentScoreFytdDisplay
			End Get
		End Property
		Friend _VolunteerJobAssignmentScoreFytdDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property VolunteerJobAssignmentScoreFytd As Decimal
			Get
				Return Getter("VolunteerJobAssignmentScoreFytd")
			End Get
			Set(ByVal value As Decimal)
				Setter("VolunteerJobAssignmentScoreFytd", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property VolunteerJobAssignmentScoreLifetimeDisplay As Decimal
			Get
				Return _VolunteerJobAssignmentScoreLifetimeDisplay
			End Get
		End Property
		Friend _VolunteerJobAssignmentScoreLifetimeDisplay As Decimal

		<Bindable(True)>
		Public Overridable Property VolunteerJobAssignmentScoreLifetime As Decimal
			Get
				Return Getter("VolunteerJobAssignmentScoreLifetime")
			End Get
			Set(ByVal value As Decimal)
				Setter("VolunteerJobAssignmentScoreLifetime", value)
			End Set
		End Property

		''' <summary>
		''' A String value rather than Decimal, at position 45. It has no display counterpart.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property MasterCustomerId As String
			Get
				Return Getter("MasterCustomerId")
			End Get
			Set(ByVal value As String)
				Setter("MasterCustomerId", value)
			End Set
		End Property

		''' <summary>
		''' An Integer value at position 46.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property SubCustomerId As Integer
			Get
				Return Getter("SubCustomerId")
			End Get
			Set(ByVal value As Integer)
				Setter("SubCustomerId", value)
			End Set
		End Property

		''' <summary>
		''' Read-only, because no Setter call for this key exists in this class and no sum of the
		''' category scores is computed here. In the order list the Totals run Lifetime before FYTD
		''' (47, then 48), the reverse of the score pairs.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property TotalInvolvementLifetime As Decimal
			Get
				Return Getter("TotalInvolvementLifetime")
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property TotalInvolvementFYTD As Decimal
			Get
				Return Getter("TotalInvolvementFYTD")
			End Get
		End Property

		''' <summary>
		''' TotalTransaction takes positions 49 (Lifetime) and 50 (FYTD).
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property TotalTransactionLifetime As Decimal
			Get
				Return Getter("TotalTransactionLifetime")
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property TotalTransactionFYTD As Decimal
			Get
				Return Getter("TotalTransactionFYTD")
			End Get
		End Property

		''' <summary>
		''' TotalSocial takes positions 51 (Lifetime) and 52 (FYTD).
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property TotalSocialLifetime As Decimal
			Get
				Return Getter("TotalSocialLifetime")
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property TotalSocialFYTD As Decimal
			Get
				Return Getter("TotalSocialFYTD")
			End Get
		End Property

		''' <summary>
		''' TotalScore takes positions 53 (Lifetime) and 54 (FYTD), the last of the eight Totals.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property TotalScoreLifetime As Decimal
			Get
				Return Getter("TotalScoreLifetime")
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property TotalScoreFYTD As Decimal
			Get
				Return Getter("TotalScoreFYTD")
			End Get
		End Property

		''' <summary>
		''' AddedOn and ChangedOn are read-only Date values at positions 55 and 56. Only Getter
		''' reads them here.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AddedOn As Date
			Get
				Return Getter("AddedOn")
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property ChangedOn As Date
			Get
				Return Getter("ChangedOn")
			End Get
		End Property

		''' <summary>
		''' A read-only record id, last in the order list at position 57.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property CustomerScoreRollupInfoId As Integer
			Get
				Return Getter("CustomerScoreRollupInfoId")
			End Get
		End Property

		''' <summary>
		''' Shared and Shadows, so a call made through CustomerScoreRollupInfo gets this ordering. A
		''' call made through the BusinessObject type still reaches the base's version, because
		''' shared members bind to the type named at the call.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim props As PropertyDescriptorCollection = Nothing
			' In VB, args(0) declares a one-element array, because 0 is the upper bound and not
			' the length. That one slot holds the attribute filter.
			Dim args(0) As Attribute
			' Sets the display order for binding with 57 names: the 44 score members pair by pair,
			' then the two customer ids, the eight Totals, AddedOn, ChangedOn and the record id. A
			' new Getter-backed property needs an entry here to get a fixed place.
			Dim atts As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)(New String() {"AbstractAuthoredScoreFytd", _
				"AbstractAuthoredScoreLifetime", _
				"AbstractReviewedScoreFytd", _
				"AbstractReviewedScoreLifetime", _
				"AdvertisingScoreFytd", _
				"AdvertisingScoreLifetime", _
				"AwardNominationSubmittedScoreFytd", _
				"AwardNominationSubmittedScoreLifetime", _
				"AwardNomineeScoreFytd", _
				"AwardNomineeScoreLifetime", _
				"AwardReviewedScoreFytd", _
				"AwardReviewedScoreLifetime", _
				"CertificationScoreFytd", _
				"CertificationScoreLifetime", _
				"CommitteeScoreFytd", _
				"CommitteeScoreLifetime", _
				"ExhibitsScoreFytd", _
				"ExhibitsScoreLifetime", _
				"GiftScoreFytd", _
				"GiftScoreLifetime", _
				"InventoryProductScoreFytd", _
				"InventoryProductScoreLifetime", _
				"MeetingScoreFytd", _
				"MeetingScoreLifetime", _
				"MembershipDuesScoreFytd", _
				"MembershipDuesScoreLifetime", _
				"MembershipScoreFytd", _
				"MembershipScoreLifetime", _
				"OthertransactionsScoreFytd", _
				"OthertransactionsScoreLifetime", _
				"PledgeScoreFytd", _
				"PledgeScoreLifetime", _
				"SocialCommunityContributorScoreFytd", _
				"SocialCommunityContributorScoreLifetime", _
				"SocialCommunityScoreFytd", _
				"SocialCommunityScoreLifetime", _
				"SocialInfluencerScoreFytd", _
				"SocialInfluencerScoreLifetime", _
				"SponsorshipsScoreFytd", _
				"SponsorshipsScoreLifetime", _
				"SubscriptionsScoreFytd", _
				"SubscriptionsScoreLifetime", _
				"VolunteerJobAssignmentScoreFytd", _
				"VolunteerJobAssignmentScoreLifetime", _
				"MasterCustomerId", _
				"SubCustomerId", _
				"TotalInvolvementLifetime", _
				"TotalInvolvementFYTD", _
				"TotalTransactionLifetime", _
				"TotalTransactionFYTD", _
				"TotalSocialLifetime", _
				"TotalSocialFYTD", _
				"TotalScoreLifetime", _
				"TotalScoreFYTD", _
				"AddedOn", _
				"ChangedOn", _
				"CustomerScoreRollupInfoId"})
			' Passes the same Bindable(True) attribute that marks the properties above as the
			' filter for the lookup.
			args(0) = New BindableAttribute(True)
			' Asks App.TypeCache for the properties of whatever type App.GetAPITypeForInterface
			' returns for this class, passing args as the attribute filter. This replaces the
			' Nothing that props was declared with.
			props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerScoreRollupInfo)), args)
			' PropertyDescriptorCollection.Sort with a name array returns a new collection. The
			' listed names come first in the given order and the rest follow in the default
			' alphabetical sort, so any ...Display descriptor the cache returns lands after
			' CustomerScoreRollupInfoId. For example, AdvertisingScoreFytd comes 5th and
			' AbstractAuthoredScoreFytdDisplay comes 58th or later.
			Return props.Sort(atts.ToArray())
		End Function

	End Class

End Namespace
