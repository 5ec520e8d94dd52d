' Builds the bindable property descriptors for CustomerScoreInfo and returns them in a fixed
' order. PropertyDescriptors lists the property names in sequence and asks the application's type
' cache for the properties of the type resolved for this class, using a Bindable(True) attribute
' filter. It then sorts the result by that list.
Namespace CustomerInfo
Partial Public Class CustomerScoreInfo
    ''' <summary>
    ''' Shared, so callers need no instance. Each call rebuilds the name array, queries the cache
    ''' again and returns a new sorted collection.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim descriptors As System.ComponentModel.PropertyDescriptorCollection
        ' VB array declarations give the upper index, so this array has 58 slots. The two customer
        ' id keys come first, then each Lifetime figure paired with its Fytd counterpart, with the
        ' audit dates and the row id last.
        Dim sortOrder(57) As String
        Dim attributes(0) As System.Attribute

        sortOrder(0) = "MasterCustomerId"
        sortOrder(1) = "SubCustomerId"
        sortOrder(2) = "TotalInvolvementLifetime"
        sortOrder(3) = "TotalInvolvementFytd"
        sortOrder(4) = "TotalTransactionLifetime"
        sortOrder(5) = "TotalTransactionFYTD"
        sortOrder(6) = "TotalSocialLifetime"
        sortOrder(7) = "TotalSocialFYTD"
        sortOrder(8) = "TotalScoreLifetime"
        sortOrder(9) = "TotalScoreFYTD"
        sortOrder(10) = "MeetingScoreLifetime"
        sortOrder(11) = "MeetingScoreFytd"
        sortOrder(12) = "InventoryProductScoreLifetime"
        sortOrder(13) = "InventoryProductScoreFytd"
        sortOrder(14) = "GiftScoreLifetime"
        sortOrder(15) = "GiftScoreFytd"
        sortOrder(16) = "PledgeScoreLifetime"
        sortOrder(17) = "PledgeScoreFytd"
        sortOrder(18) = "SubscriptionsScoreLifetime"
        sortOrder(19) = "SubscriptionsScoreFytd"
        sortOrder(20) = "ExhibitsScoreLifetime"
        sortOrder(21) = "ExhibitsScoreFytd"
        sortOrder(22) = "AdvertisingScoreLifetime"
        sortOrder(23) = "AdvertisingScoreFytd"
        sortOrder(24) = "OthertransactionsScoreLifetime"
        sortOrder(25) = "OthertransactionsScoreFytd"
        sortOrder(26) = "SponsorshipsScoreLifetime"
        sortOrder(27) = "SponsorshipsScoreFytd"
        sortOrder(28) = "CommitteeScoreLifetime"
        sortOrder(29) = "CommitteeScoreFytd"
        sortOrder(30) = "MembershipScoreLifetime"
        sortOrder(31) = "MembershipScoreFytd"
        sortOrder(32) = "AbstractAuthoredScoreLifetime"
        sortOrder(33) = "AbstractAuthoredScoreFytd"
        sortOrder(34) = "AbstractReviewedScoreLifetime"
        sortOrder(35) = "AbstractReviewedScoreFytd"
        sortOrder(36) = "VolunteerJobAssignmentScoreLifetime"
        sortOrder(37) = "VolunteerJobAssignmentScoreFytd"
        sortOrder(38) = "AwardNomineeScoreLifetime"
        sortOrder(39) = "AwardNomineeScoreFytd"
        sortOrder(40) = "AwardNominationSubmittedScoreLifetime"
        sortOrder(41) = "AwardNominationSubmittedScoreFytd"
        sortOrder(42) = "AwardReviewedScoreLifetime"
        sortOrder(43) = "AwardReviewedScoreFytd"
        sortOrder(44) = "MembershipDuesScoreLifetime"
        sortOrder(45) = "MembershipDuesScoreFytd"
        sortOrder(46) = "CertificationScoreLifetime"
        sortOrder(47) = "CertificationScoreFytd"
        sortOrder(48) = "SocialCommunityScoreLifetime"
        sortOrder(49) = "SocialCommunityScoreFytd"
        sortOrder(50) = "SocialCommunityContributorScoreLifetime"
        sortOrder(51) = "SocialCommunityContributorScoreFytd"
        sortOrder(52) = "SocialInfluencerScoreLifetime"
        sortOrder(53) = "SocialInfluencerScoreFytd"
        sortOrder(54) = "AddedOn"
        sortOrder(55) = "ChangedOn"
        sortOrder(56) = "CustomerScoreInfoId"

        ' Passed below as the attribute filter argument, following the
        ' TypeDescriptor.GetProperties(type, attributes) pattern that keeps only properties with
        ' matching attributes.
        attributes(0) = New System.ComponentModel.BindableAttribute(True)

        ' The type is resolved through the application for this class instead of being used
        ' directly, so the descriptors describe that resolved type.
        descriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CustomerInfo.CustomerScoreInfo)), attributes)
        ' Sort puts the named properties first, in array order. Any unlisted property, such as a
        ' hypothetical Notes, follows CustomerScoreInfoId in alphabetical order, and names with no
        ' matching property are skipped.
        Return descriptors.Sort(sortOrder)
    End Function


End Class
End Namespace
