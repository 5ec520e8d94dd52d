Imports Milerel.API.Core

Namespace CustomerInfo
<System.Serializable()> _
<System.ComponentModel.Description("Customer Score Info")> _
Partial Public Class CustomerScoreInfo
    Inherits Milerel.API.Core.BusinessObject
    ''' <summary>
    ''' Read-only view of one customer's score row. Row properties read their values by name through
    ''' the base Getter; each also has a Display twin held in a plain field.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Every constructor only forwards to the base. Setup added to one overload must be repeated in
    ''' all five, since only one of them runs for a given instance.
    ''' </summary>
    Public Sub New()
        ' The parameterless overload gives the base no collection, row or schema. This class adds
        ' no setup of its own, so what Getter returns on such an instance rests entirely on
        ' BusinessObject.
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Joins the object to a collection but passes no DataRow. The parameter accepts any
    ''' BusinessObjectCollection, and nothing here checks that it is the type ContainerType reports.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        MyBase.New(Container)
    End Sub
    ''' <summary>
    ''' Hands both the collection and the DataRow to the base unchanged. This class never reads the
    ''' row itself: each row-backed property below reaches its value only by passing a string key to
    ''' Getter.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub
    ''' <summary>
    ''' The Schema goes to the base as given. This class keeps no reference of its own to it, and no
    ''' property below consults it directly.
    ''' </summary>
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub
    ''' <summary>
    ''' Deserialization constructor for the ISerializable pattern. The formatter finds this exact
    ''' signature by reflection, so it shows no callers but must keep both parameter types
    ''' unchanged.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Reads nothing from info itself, so no code in this class restores the Friend Display
        ' fields during deserialization. Unless something else assigns them, they come back as 0D.
        MyBase.New(info, context)
    End Sub
    ''' <summary>
    ''' Reports the list type that holds objects of this class. Keep it in step with the collection
    ''' callers pass as Container to the constructors above.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' GetType is resolved at compile time. Renaming or moving CustomerScoreInfoList
            ' therefore breaks the build here rather than failing at run time, and the type must
            ' stay in Milerel.API.Generated.CustomerInfo as written.
            Return GetType(Milerel.API.Generated.CustomerInfo.CustomerScoreInfoList)
        End Get
    End Property
    ''' <summary>
    ''' This override adds only a debug trace. The MyBase call must stay, or the base class's own
    ''' transient-property handling is skipped for this type.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Logged before the base call so the entry appears even when the base step throws.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        ' Comes after the trace and adds no property of its own to the transient set. The base
        ' sees the object exactly as it would without this override.
        MyBase.AddTransientPropertiesForSerialization()
    End Sub
    ''' <summary>
    ''' Same rule as the override above: without the MyBase call, whatever the base restores after
    ''' deserialization stays unset.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        ' Uses the shared static _logger with Me.BusinessContext, the same pair as the
        ' serialization override, so each entry is tied to this instance's context.
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        ' Runs after the log call, in the same order as AddTransientPropertiesForSerialization.
        ' This override restores nothing itself, so the Display fields are untouched by this step
        ' in this class.
        MyBase.DeserializeTransientProperties()
    End Sub
#Region "Properties"
#Region "Display Properties"
    ''' <summary>
    ''' Display properties return Friend fields, not row values. A field reads 0 until code in this
    ''' assembly assigns it. Nothing in this class copies the matching row property (here
    ''' AbstractAuthoredScoreFytd) into it, so the two can differ.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AbstractAuthoredScoreFytdDisplay() As Decimal
        Get
            ' A plain field load with no Getter call and no conversion, so unlike the row
            ' properties this getter cannot throw on a missing or DBNull value. Example: if
            ' AbstractAuthoredScoreFytd reads 12.5 and nothing has assigned the field, this still
            ' returns 0D.
            Return Me._AbstractAuthoredScoreFytdDisplay
        End Get
    End Property
    ''' <summary>
    ''' Friend rather than Private, so code elsewhere in the assembly can fill it. Outside the
    ''' assembly the read-only property is the only access.
    ''' </summary>
    Friend _AbstractAuthoredScoreFytdDisplay As Decimal

    ''' <summary>
    ''' Bindable(True) appears on every Display property and every row property alike. No attribute
    ''' marks a Display twin as different from the row value it shadows.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AbstractAuthoredScoreLifetimeDisplay() As Decimal
        Get
            ' Every Display getter is Overridable. A subclass can return a value computed from
            ' AbstractAuthoredScoreLifetime instead of this field, and code reading through the
            ' base type would then get that value.
            Return Me._AbstractAuthoredScoreLifetimeDisplay
        End Get
    End Property
    ''' <summary>
    ''' A Decimal field starts at 0D. No flag records whether it was ever assigned, so an unset
    ''' field and an assigned zero read the same.
    ''' </summary>
    Friend _AbstractAuthoredScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AbstractReviewedScoreFytdDisplay() As Decimal
        Get
            Return Me._AbstractReviewedScoreFytdDisplay
        End Get
    End Property
    ''' <summary>
    ''' The Fytd and Lifetime Display fields of a pair are independent. Assigning
    ''' _AbstractReviewedScoreFytdDisplay leaves _AbstractReviewedScoreLifetimeDisplay at whatever
    ''' it held before.
    ''' </summary>
    Friend _AbstractReviewedScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AbstractReviewedScoreLifetimeDisplay() As Decimal
        Get
            Return Me._AbstractReviewedScoreLifetimeDisplay
        End Get
    End Property
    Friend _AbstractReviewedScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AdvertisingScoreFytdDisplay() As Decimal
        Get
            ' Returns only the field. Reading AdvertisingScoreFytd through Getter never updates
            ' it, so reading the row value first does not make this one current.
            Return Me._AdvertisingScoreFytdDisplay
        End Get
    End Property
    Friend _AdvertisingScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AdvertisingScoreLifetimeDisplay() As Decimal
        Get
            Return Me._AdvertisingScoreLifetimeDisplay
        End Get
    End Property
    Friend _AdvertisingScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AwardNominationSubmittedScoreFytdDisplay() As Decimal
        Get
            ' The Display region lists its properties alphabetically, while the row properties
            ' further down follow a different order. Find twins by name, not by position.
            Return Me._AwardNominationSubmittedScoreFytdDisplay
        End Get
    End Property
    Friend _AwardNominationSubmittedScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AwardNominationSubmittedScoreLifetimeDisplay() As Decimal
        Get
            Return Me._AwardNominationSubmittedScoreLifetimeDisplay
        End Get
    End Property
    Friend _AwardNominationSubmittedScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AwardNomineeScoreFytdDisplay() As Decimal
        Get
            ' Each Display property has no setter. Outside this assembly the value can be read but
            ' never changed through this class.
            Return Me._AwardNomineeScoreFytdDisplay
        End Get
    End Property
    Friend _AwardNomineeScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AwardNomineeScoreLifetimeDisplay() As Decimal
        Get
            Return Me._AwardNomineeScoreLifetimeDisplay
        End Get
    End Property
    Friend _AwardNomineeScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AwardReviewedScoreFytdDisplay() As Decimal
        Get
            Return Me._AwardReviewedScoreFytdDisplay
        End Get
    End Property
    Friend _AwardReviewedScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AwardReviewedScoreLifetimeDisplay() As Decimal
        Get
            ' A Friend field can be written by any code in the assembly at any time, on any
            ' instance. Nothing here synchronizes those writes with reads of this property.
            Return Me._AwardReviewedScoreLifetimeDisplay
        End Get
    End Property
    Friend _AwardReviewedScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property CertificationScoreFytdDisplay() As Decimal
        Get
            Return Me._CertificationScoreFytdDisplay
        End Get
    End Property
    Friend _CertificationScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property CertificationScoreLifetimeDisplay() As Decimal
        Get
            ' Certification pair: like every Display value, this reflects the last assignment to
            ' the field, not the current CertificationScoreLifetime read through Getter.
            Return Me._CertificationScoreLifetimeDisplay
        End Get
    End Property
    Friend _CertificationScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property CommitteeScoreFytdDisplay() As Decimal
        Get
            Return Me._CommitteeScoreFytdDisplay
        End Get
    End Property
    Friend _CommitteeScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property CommitteeScoreLifetimeDisplay() As Decimal
        Get
            ' Decimal keeps trailing scale, so a field assigned 5.00D returns 5.00D rather than
            ' 5D. Formatting code sees the scale that the assigning code chose.
            Return Me._CommitteeScoreLifetimeDisplay
        End Get
    End Property
    Friend _CommitteeScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ExhibitsScoreFytdDisplay() As Decimal
        Get
            Return Me._ExhibitsScoreFytdDisplay
        End Get
    End Property
    Friend _ExhibitsScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ExhibitsScoreLifetimeDisplay() As Decimal
        Get
            ' Exhibits pair: there is no rounding or range check between the field and this
            ' getter. A negative value assigned to the field is returned as is.
            Return Me._ExhibitsScoreLifetimeDisplay
        End Get
    End Property
    Friend _ExhibitsScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property GiftScoreFytdDisplay() As Decimal
        Get
            Return Me._GiftScoreFytdDisplay
        End Get
    End Property
    Friend _GiftScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property GiftScoreLifetimeDisplay() As Decimal
        Get
            ' Gift Lifetime Display. If code fills these fields from the row properties, it has to
            ' do so again after the row values change, because nothing here links the two.
            Return Me._GiftScoreLifetimeDisplay
        End Get
    End Property
    Friend _GiftScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property InventoryProductScoreFytdDisplay() As Decimal
        Get
            Return Me._InventoryProductScoreFytdDisplay
        End Get
    End Property
    Friend _InventoryProductScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property InventoryProductScoreLifetimeDisplay() As Decimal
        Get
            ' InventoryProduct Display, same pattern as the others: a getter over a Friend field,
            ' and no key string involved, so a typo in the property name cannot fail at run time
            ' the way a Getter key can.
            Return Me._InventoryProductScoreLifetimeDisplay
        End Get
    End Property
    Friend _InventoryProductScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property MeetingScoreFytdDisplay() As Decimal
        Get
            Return Me._MeetingScoreFytdDisplay
        End Get
    End Property
    Friend _MeetingScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property MeetingScoreLifetimeDisplay() As Decimal
        Get
            ' Meeting Lifetime Display. Because the getter is Overridable and ReadOnly, a derived
            ' class may change what it returns but cannot add a setter to it.
            Return Me._MeetingScoreLifetimeDisplay
        End Get
    End Property
    Friend _MeetingScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property MembershipDuesScoreFytdDisplay() As Decimal
        Get
            Return Me._MembershipDuesScoreFytdDisplay
        End Get
    End Property
    Friend _MembershipDuesScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property MembershipDuesScoreLifetimeDisplay() As Decimal
        Get
            ' MembershipDues and Membership are separate pairs with separate fields. Nothing adds
            ' dues into the Membership values or the reverse.
            Return Me._MembershipDuesScoreLifetimeDisplay
        End Get
    End Property
    Friend _MembershipDuesScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property MembershipScoreFytdDisplay() As Decimal
        Get
            Return Me._MembershipScoreFytdDisplay
        End Get
    End Property
    Friend _MembershipScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property MembershipScoreLifetimeDisplay() As Decimal
        Get
            ' Membership Lifetime Display returns its own field only, never the value of
            ' _MembershipScoreFytdDisplay or of the row property MembershipScoreLifetime.
            Return Me._MembershipScoreLifetimeDisplay
        End Get
    End Property
    Friend _MembershipScoreLifetimeDisplay As Decimal

    ''' <summary>
    ''' Othertransactions keeps a lower-case t, and the row property and its Getter key use the same
    ''' spelling. Searches on "OtherTransactions" miss all three.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property OthertransactionsScoreFytdDisplay() As Decimal
        Get
            Return Me._OthertransactionsScoreFytdDisplay
        End Get
    End Property
    Friend _OthertransactionsScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property OthertransactionsScoreLifetimeDisplay() As Decimal
        Get
            ' Lifetime twin of the lower-case-t Fytd Display above. Its field
            ' _OthertransactionsScoreLifetimeDisplay keeps the same spelling.
            Return Me._OthertransactionsScoreLifetimeDisplay
        End Get
    End Property
    Friend _OthertransactionsScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property PledgeScoreFytdDisplay() As Decimal
        Get
            Return Me._PledgeScoreFytdDisplay
        End Get
    End Property
    Friend _PledgeScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property PledgeScoreLifetimeDisplay() As Decimal
        Get
            ' Pledge Lifetime Display. No field in this class is Shared, so each CustomerScoreInfo
            ' instance carries its own set of Display values.
            Return Me._PledgeScoreLifetimeDisplay
        End Get
    End Property
    Friend _PledgeScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SocialCommunityContributorScoreFytdDisplay() As Decimal
        Get
            Return Me._SocialCommunityContributorScoreFytdDisplay
        End Get
    End Property
    Friend _SocialCommunityContributorScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SocialCommunityContributorScoreLifetimeDisplay() As Decimal
        Get
            ' SocialCommunityContributor and SocialCommunity are distinct pairs. Names that share
            ' a prefix do not share fields, so assigning one leaves the other unchanged.
            Return Me._SocialCommunityContributorScoreLifetimeDisplay
        End Get
    End Property
    Friend _SocialCommunityContributorScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SocialCommunityScoreFytdDisplay() As Decimal
        Get
            Return Me._SocialCommunityScoreFytdDisplay
        End Get
    End Property
    Friend _SocialCommunityScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SocialCommunityScoreLifetimeDisplay() As Decimal
        Get
            ' SocialCommunity Lifetime Display. TotalSocialLifetimeDisplay is not computed from
            ' this or any other social field; each total has its own field.
            Return Me._SocialCommunityScoreLifetimeDisplay
        End Get
    End Property
    Friend _SocialCommunityScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SocialInfluencerScoreFytdDisplay() As Decimal
        Get
            Return Me._SocialInfluencerScoreFytdDisplay
        End Get
    End Property
    Friend _SocialInfluencerScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SocialInfluencerScoreLifetimeDisplay() As Decimal
        Get
            ' SocialInfluencer Lifetime Display, same pattern. A value assigned here shows only in
            ' this property, not in any total.
            Return Me._SocialInfluencerScoreLifetimeDisplay
        End Get
    End Property
    Friend _SocialInfluencerScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SponsorshipsScoreFytdDisplay() As Decimal
        Get
            Return Me._SponsorshipsScoreFytdDisplay
        End Get
    End Property
    Friend _SponsorshipsScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SponsorshipsScoreLifetimeDisplay() As Decimal
        Get
            ' Sponsorships Lifetime Display. Field and property use the plural form, matching the
            ' row key "SponsorshipsScoreLifetime".
            Return Me._SponsorshipsScoreLifetimeDisplay
        End Get
    End Property
    Friend _SponsorshipsScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SubscriptionsScoreFytdDisplay() As Decimal
        Get
            Return Me._SubscriptionsScoreFytdDisplay
        End Get
    End Property
    Friend _SubscriptionsScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SubscriptionsScoreLifetimeDisplay() As Decimal
        Get
            ' Subscriptions Lifetime Display. Like every Display field, it is included in or left
            ' out of serialization according to the base class and the Serializable attribute, not
            ' by any code in this class.
            Return Me._SubscriptionsScoreLifetimeDisplay
        End Get
    End Property
    Friend _SubscriptionsScoreLifetimeDisplay As Decimal

    ''' <summary>
    ''' Spelled FYTD, while the matching row property is TotalInvolvementFytd. A search on one
    ''' spelling misses the other.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property TotalInvolvementFYTDDisplay() As Decimal
        Get
            Return Me._TotalInvolvementFYTDDisplay
        End Get
    End Property
    Friend _TotalInvolvementFYTDDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property TotalInvolvementLifetimeDisplay() As Decimal
        Get
            ' Lifetime spelling matches its row twin TotalInvolvementLifetime exactly. Only the
            ' Fytd side of this pair differs in case.
            Return Me._TotalInvolvementLifetimeDisplay
        End Get
    End Property
    Friend _TotalInvolvementLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property TotalScoreFYTDDisplay() As Decimal
        Get
            ' The TotalScore Display pair uses FYTD, the same case as the row property
            ' TotalScoreFYTD, so these names match their twins exactly.
            Return Me._TotalScoreFYTDDisplay
        End Get
    End Property
    Friend _TotalScoreFYTDDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property TotalScoreLifetimeDisplay() As Decimal
        Get
            ' The Display total is not the sum of the category Display fields. Example: category
            ' fields assigned 3D and 4D leave this at 0D unless it is assigned too.
            Return Me._TotalScoreLifetimeDisplay
        End Get
    End Property
    Friend _TotalScoreLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property TotalSocialFYTDDisplay() As Decimal
        Get
            ' TotalSocial FYTD Display. Its case matches the row property TotalSocialFYTD, unlike
            ' the TotalInvolvement pair.
            Return Me._TotalSocialFYTDDisplay
        End Get
    End Property
    Friend _TotalSocialFYTDDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property TotalSocialLifetimeDisplay() As Decimal
        Get
            Return Me._TotalSocialLifetimeDisplay
        End Get
    End Property
    Friend _TotalSocialLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property TotalTransactionFYTDDisplay() As Decimal
        Get
            ' TotalTransaction FYTD Display. Its case matches the row key "TotalTransactionFYTD".
            Return Me._TotalTransactionFYTDDisplay
        End Get
    End Property
    Friend _TotalTransactionFYTDDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property TotalTransactionLifetimeDisplay() As Decimal
        Get
            Return Me._TotalTransactionLifetimeDisplay
        End Get
    End Property
    Friend _TotalTransactionLifetimeDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property VolunteerJobAssignmentScoreFytdDisplay() As Decimal
        Get
            ' VolunteerJobAssignment Fytd Display, the last Display pair. A new category needs a
            ' Display property, its Friend field and a row property added by hand, because nothing
            ' generates the twin from the other.
            Return Me._VolunteerJobAssignmentScoreFytdDisplay
        End Get
    End Property
    Friend _VolunteerJobAssignmentScoreFytdDisplay As Decimal

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property VolunteerJobAssignmentScoreLifetimeDisplay() As Decimal
        Get
            Return Me._VolunteerJobAssignmentScoreLifetimeDisplay
        End Get
    End Property
    Friend _VolunteerJobAssignmentScoreLifetimeDisplay As Decimal

#End Region
#Region " Public Properties "
    ''' <summary>
    ''' The Getter key is a plain string the compiler does not check. Renaming a property leaves its
    ''' key, and its entry in PropertyDescriptors' sortOrder, to be changed by hand.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property MasterCustomerId() As String
        Get
            ' For String, a Nothing from Getter stays Nothing, so callers must handle a missing
            ' id.
            Return CType(Me.Getter("MasterCustomerId"), String)
        End Get
    End Property

    ''' <summary>
    ''' Same Nothing-to-Nothing result as MasterCustomerId. A non-string value is turned into text
    ''' by VB's conversion rules: a boxed Integer 42 comes back as "42".
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SubCustomerId() As String
        Get
            Return CType(Me.Getter("SubCustomerId"), String)
        End Get
    End Property

    ''' <summary>
    ''' Lifetime and Fytd values are read as separate keys. Nothing here derives one from the other
    ''' or checks that Fytd is at most Lifetime.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property TotalInvolvementLifetime() As Decimal
        Get
            ' CType turns a Nothing from Getter into 0D, so an absent value and a stored zero look
            ' the same. A DBNull.Value does not convert to Decimal and throws
            ' InvalidCastException.
            Return CType(Me.Getter("TotalInvolvementLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property TotalInvolvementFytd() As Decimal
        Get
            ' Getter is called on every read and nothing is cached in this class. Two reads can
            ' differ if the underlying value changes between them.
            Return CType(Me.Getter("TotalInvolvementFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property TotalTransactionLifetime() As Decimal
        Get
            ' Example of the Object-to-Decimal conversion: a boxed Integer 7 widens to 7D, and a
            ' numeric String is parsed. A String that is not a number throws InvalidCastException
            ' rather than returning 0D.
            Return CType(Me.Getter("TotalTransactionLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property TotalTransactionFYTD() As Decimal
        Get
            ' The key "TotalTransactionFYTD" uses upper-case FYTD, unlike "TotalInvolvementFytd".
            ' Keep each key exactly as written, since it must match the name Getter looks up.
            Return CType(Me.Getter("TotalTransactionFYTD"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property TotalSocialLifetime() As Decimal
        Get
            ' TotalSocialLifetime is read under its own key. Nothing here adds the
            ' SocialCommunity, SocialCommunityContributor and SocialInfluencer values into it.
            Return CType(Me.Getter("TotalSocialLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property TotalSocialFYTD() As Decimal
        Get
            ' Key "TotalSocialFYTD" in upper case, like "TotalTransactionFYTD". The category keys
            ' all use Fytd.
            Return CType(Me.Getter("TotalSocialFYTD"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property TotalScoreLifetime() As Decimal
        Get
            ' TotalScoreLifetime is fetched as stored, not derived. It can disagree with the sum
            ' of the category Lifetime scores, and no check here compares them.
            Return CType(Me.Getter("TotalScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property TotalScoreFYTD() As Decimal
        Get
            ' Same as TotalScoreLifetime for the year-to-date total: a single key lookup, not
            ' computed from the category Fytd values.
            Return CType(Me.Getter("TotalScoreFYTD"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property MeetingScoreLifetime() As Decimal
        Get
            ' The row properties come in Lifetime-then-Fytd pairs, each key equal to its property
            ' name. A key that Getter cannot find behaves as the base defines; this getter adds no
            ' check.
            Return CType(Me.Getter("MeetingScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property MeetingScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("MeetingScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property InventoryProductScoreLifetime() As Decimal
        Get
            ' InventoryProduct Lifetime. Every Decimal getter has the same shape, so a change to
            ' the conversion, for example mapping DBNull to 0D, has to be made in each one
            ' separately.
            Return CType(Me.Getter("InventoryProductScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property InventoryProductScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("InventoryProductScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property GiftScoreLifetime() As Decimal
        Get
            ' Gift Lifetime. The Decimal returned is a copy, so changing it in a caller's variable
            ' never writes back through Getter.
            Return CType(Me.Getter("GiftScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property GiftScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("GiftScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property PledgeScoreLifetime() As Decimal
        Get
            ' Pledge and Gift are separate keys. Nothing here combines a pledge score with a gift
            ' score.
            Return CType(Me.Getter("PledgeScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property PledgeScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("PledgeScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SubscriptionsScoreLifetime() As Decimal
        Get
            ' Subscriptions Lifetime read, same conversion rules. A boxed Double from Getter is
            ' converted to Decimal, so a value out of Decimal range throws OverflowException.
            Return CType(Me.Getter("SubscriptionsScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SubscriptionsScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("SubscriptionsScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ExhibitsScoreLifetime() As Decimal
        Get
            ' Exhibits Lifetime. The key must keep the plural "Exhibits" to match what Getter
            ' looks up.
            Return CType(Me.Getter("ExhibitsScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ExhibitsScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("ExhibitsScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AdvertisingScoreLifetime() As Decimal
        Get
            ' Advertising Lifetime, an ordinary key lookup with no side effects. Reading it never
            ' changes _AdvertisingScoreLifetimeDisplay.
            Return CType(Me.Getter("AdvertisingScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AdvertisingScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("AdvertisingScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property OthertransactionsScoreLifetime() As Decimal
        Get
            Return CType(Me.Getter("OthertransactionsScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property OthertransactionsScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("OthertransactionsScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SponsorshipsScoreLifetime() As Decimal
        Get
            ' Sponsorships Lifetime. These row properties have no setters, so nothing in this
            ' class can write a score back.
            Return CType(Me.Getter("SponsorshipsScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SponsorshipsScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("SponsorshipsScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property CommitteeScoreLifetime() As Decimal
        Get
            ' Committee Lifetime read. This twin and CommitteeScoreFytd are fetched independently,
            ' so Fytd can exceed Lifetime if the stored values do.
            Return CType(Me.Getter("CommitteeScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property CommitteeScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("CommitteeScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property MembershipScoreLifetime() As Decimal
        Get
            ' Membership Lifetime, distinct from the MembershipDues keys further down.
            Return CType(Me.Getter("MembershipScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property MembershipScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("MembershipScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AbstractAuthoredScoreLifetime() As Decimal
        Get
            ' AbstractAuthored and AbstractReviewed are separate pairs with separate keys. A
            ' change to one pair's key does not affect the other.
            Return CType(Me.Getter("AbstractAuthoredScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AbstractAuthoredScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("AbstractAuthoredScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AbstractReviewedScoreLifetime() As Decimal
        Get
            Return CType(Me.Getter("AbstractReviewedScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AbstractReviewedScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("AbstractReviewedScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property VolunteerJobAssignmentScoreLifetime() As Decimal
        Get
            ' VolunteerJobAssignment Lifetime. Its key is the longest of the pattern, and a
            ' one-letter slip in it compiles without complaint.
            Return CType(Me.Getter("VolunteerJobAssignmentScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property VolunteerJobAssignmentScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("VolunteerJobAssignmentScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AwardNomineeScoreLifetime() As Decimal
        Get
            ' AwardNominee, AwardNominationSubmitted and AwardReviewed are three distinct keys.
            ' None of them is derived from another.
            Return CType(Me.Getter("AwardNomineeScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AwardNomineeScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("AwardNomineeScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AwardNominationSubmittedScoreLifetime() As Decimal
        Get
            Return CType(Me.Getter("AwardNominationSubmittedScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AwardNominationSubmittedScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("AwardNominationSubmittedScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AwardReviewedScoreLifetime() As Decimal
        Get
            Return CType(Me.Getter("AwardReviewedScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AwardReviewedScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("AwardReviewedScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property MembershipDuesScoreLifetime() As Decimal
        Get
            ' MembershipDues Lifetime, read under its own key and kept apart from
            ' MembershipScoreLifetime.
            Return CType(Me.Getter("MembershipDuesScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property MembershipDuesScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("MembershipDuesScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property CertificationScoreLifetime() As Decimal
        Get
            ' Certification Lifetime, same conversion path as every other Decimal row property.
            Return CType(Me.Getter("CertificationScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property CertificationScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("CertificationScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SocialCommunityScoreLifetime() As Decimal
        Get
            Return CType(Me.Getter("SocialCommunityScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SocialCommunityScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("SocialCommunityScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SocialCommunityContributorScoreLifetime() As Decimal
        Get
            ' Key "SocialCommunityContributorScoreLifetime" must not be shortened to the
            ' SocialCommunity key above it, or it silently reads the other pair's value.
            Return CType(Me.Getter("SocialCommunityContributorScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SocialCommunityContributorScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("SocialCommunityContributorScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SocialInfluencerScoreLifetime() As Decimal
        Get
            ' SocialInfluencer Lifetime, the last category key. Adding a category means adding a
            ' property here and a Display twin above, each by hand.
            Return CType(Me.Getter("SocialInfluencerScoreLifetime"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property SocialInfluencerScoreFytd() As Decimal
        Get
            Return CType(Me.Getter("SocialInfluencerScoreFytd"), Decimal)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            ' For Date, a Nothing from Getter becomes Date.MinValue rather than an error. Test for
            ' that value before treating AddedOn as a real timestamp.
            Return CType(Me.Getter("AddedOn"), Date)
        End Get
    End Property

    ''' <summary>
    ''' Nothing here checks that ChangedOn is no earlier than AddedOn. Either date can read
    ''' Date.MinValue on its own when its value is absent.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            ' Same conversion as AddedOn: a missing value reads as Date.MinValue.
            Return CType(Me.Getter("ChangedOn"), Date)
        End Get
    End Property

    ''' <summary>
    ''' Integer conversion rounds half to even and checks range. A boxed Decimal 2.5 becomes 2 and
    ''' 3.5 becomes 4, while a boxed Long above Integer.MaxValue throws OverflowException.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property CustomerScoreInfoId() As Integer
        Get
            ' A Nothing from Getter converts to 0, which a caller cannot tell apart from a stored
            ' id of 0.
            Return CType(Me.Getter("CustomerScoreInfoId"), Integer)
        End Get
    End Property


#End Region
#End Region
End Class

End Namespace
