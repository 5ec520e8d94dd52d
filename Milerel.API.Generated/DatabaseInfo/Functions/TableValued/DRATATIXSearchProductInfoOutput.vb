' Holds one result shape as a plain serializable record: a single class whose members are all
' auto-implemented read/write properties with no logic, so whatever fills it and whatever reads it
' must agree on each property's name and type. Value-type properties cannot hold Nothing, so an
' absent value surfaces as the type's default rather than as a missing value.
Namespace DatabaseInfo.Functions.TableValued
	''' <summary>
	''' Serializable makes the runtime formatters write the compiler-generated backing field of each
	''' auto-property, so renaming or retyping a property changes the serialized form and can break
	''' data written earlier.
	''' </summary>
	<Serializable()> _
	Public Class DRATATIXSearchProductInfoOutput
		''' <summary>
		''' Long here and on the Id properties defaults to 0 when not assigned, which readers cannot
		''' tell apart from a real zero.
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
		''' Date is a non-nullable structure; an unassigned date reads as Date.MinValue, so callers
		''' checking for a missing date must compare against that value.
		''' </summary>
		Public Property AvailableDate As Date
		
		Public Property ExpirationDate As Date
		
		Public Property ZeropriceFlag As Boolean
		
		''' <summary>
		''' Capacities are Decimal while CapAvailable and WaitListAvailable below are Integer, so
		''' arithmetic mixing them widens to Decimal.
		''' </summary>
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
		
		Public Property SubFulfillmentTypeCode As String
		
		Public Property SubRenewalWindowCode As String
		
		Public Property SubRenewalWindowNumber As Decimal
		
		Public Property SubStartIssueCode As String
		
		Public Property SubFrequencyCode As String
		
		Public Property Branch As String
		
		Public Property Description As String
		
		Public Property AgeRange As String
		
		Public Property GradeRange As String
		
		Public Property CapAvailable As Integer
		
		Public Property WaitListAvailable As Integer
		
		Public Property Gender As String
		
		Public Property ProgramDays As String
		
		Public Property MembershipGroup As String
		
		Public Property DRATATIXMinYrs As Integer
		
		Public Property DRATATIXMaxYrs As Integer
		
		Public Property DRATATIXMinMon As Integer
		
		Public Property DRATATIXMaxMon As Integer
		
		Public Property ChildcareFlag As Boolean
		
		Public Property ParentProductId As Long
		
		Public Property LastRefundDate As Date
		
		Public Property TimeZone As String
		
		Public Property TranscriptOfficialTranscriptLimit As Integer
		
		Public Property TranscriptTimeLimitOnService As Integer
		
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
		
		Public Property EcdFilesTitle As String
		
		''' <summary>
		''' Boolean flags, this one included, default to False, so an unset flag is
		''' indistinguishable from an explicit False.
		''' </summary>
		Public Property DirectPriceUpdateFlag As Boolean
	End Class
End Namespace
