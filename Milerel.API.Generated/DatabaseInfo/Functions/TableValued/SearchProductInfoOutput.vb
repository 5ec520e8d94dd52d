' Holds one row of output from a product search function as a plain property bag, with no methods
' and no shared state. Its properties cover general product data plus fields for meetings,
' memberships, subscriptions, transcripts, fundraising, certifications and items prefixed Ecd,
' each filled only as far as the code that populates it chooses.
Namespace DatabaseInfo.Functions.TableValued
''' <summary>
''' The Serializable attribute covers the compiler-generated backing field of every auto-property,
''' so all of them take part in serialization.
''' </summary>
<Serializable()>
Public Class SearchProductInfoOutput
    ''' <summary>
    ''' The record count is stored on each row rather than beside the result set, so every instance
    ''' carries its own copy.
    ''' </summary>
    Public Property TotalRecCount As Long
    Public Property ProductId As Long
    Public Property ParentProduct As String
    Public Property ProductCode As String
    Public Property Subsystem As String
    Public Property ShortName As String
    Public Property ProductTypeCode As String
    Public Property ProductClassCode As String
    Public Property ProductQuantity As Long
    Public Property MembersOnlyFlag As Boolean
    Public Property ReturnableFlag As Boolean
    Public Property LongName As String
    ''' <summary>
    ''' Date is a value type and cannot hold Nothing, so any date left unset reads as the default
    ''' Date value.
    ''' </summary>
    Public Property AvailableDate As Date
    Public Property ExpirationDate As Date
    Public Property ZeropriceFlag As Boolean
    Public Property MeetingCapacity As Decimal
    Public Property MeetingWaitListCapacity As Decimal
    Public Property MeetingLastRegistrationDate As Date
    Public Property MeetingStartDate As Date
    Public Property MeetingEndDate As Date
    Public Property MeetingLocation As String
    Public Property MembershipDefaultStartMask As String
    Public Property MembershipDefaultEndMask As String
    Public Property MembershipLevel1 As String
    Public Property MembershipRecordTypeCode As String
    Public Property RenewableFlag As Boolean
    Public Property UnitOfMeasureCode As String
    Public Property EligibleForFreeShippingFlag As Boolean
    Public Property SubscriptionFulfillmentTypeCode As String
    Public Property SubscriptionRenewalWindowCode As String
    Public Property SubscriptionRenewalWindowNumber As Decimal
    Public Property SubscriptionStartIssueCode As String
    Public Property SubscriptionFrequencyCode As String
    ''' <summary>
    ''' These counts are Decimal, not Integer, so fractional values can be stored in them.
    ''' </summary>
    Public Property MeetingWaitListRegistrations As Decimal
    Public Property MeetingRegistrations As Decimal
    Public Property MeetingWaitListAvailable As Decimal
    Public Property MeetingRegistartionAvailable As Decimal
    ''' <summary>
    ''' The two transcript properties are Integer, unlike the Long product identifier and quantity.
    ''' </summary>
    Public Property TranscriptOfficialTranscriptLimit As Integer
    Public Property TranscriptTimeLimitOnService As Integer
    Public Property DirectPriceUpdateFlag As Boolean
    Public Property FundRaisingFund As String
    Public Property FundRaisingCampaign As String
    Public Property FundRaisingAppeal As String
    Public Property FundRaisingMatchingGift As String
    Public Property FundRaisingFundExclusiveFlag As Boolean
    Public Property FundRaisingCampaignExclusiveFlag As Boolean
    Public Property FundRaisingAppealExclusiveFlag As Boolean
    Public Property CertificationCustomerTypeCode As String
    Public Property CertificationCredential As String
    Public Property CertificationStartDate As Date
    Public Property EcdPreorderAvailableDate As Date
    Public Property EcdISBN As String
    Public Property EcdNumberOfFiles As Decimal
    ''' <summary>
    ''' This is the last field, so the class ends here with no behavior of its own.
    ''' </summary>
    Public Property EcdFilesTitle As String
End Class
End Namespace
