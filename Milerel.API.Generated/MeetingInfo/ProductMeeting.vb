' Exposes one meeting product record as a bindable business object on top of BusinessObject. All
' but two properties are thin wrappers that pass a literal string key to the inherited Getter or
' Setter and convert the result with CType, so whatever storage backs the values lives in the base
' class. CapacityAvailable and WaitListAvailable are the exceptions: they read plain Friend fields
' on the object. PropertyDescriptors collects the Bindable(True) properties of the type App maps
' ProductMeeting to and orders them by a fixed name list. The serialization hooks only log and
' call the base, and each Set method at the end throws unless a derived type overrides it.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace MeetingInfo
	''' <summary>
	''' Serializable lets runtime formatters handle instances, and it pairs with the
	''' (SerializationInfo, StreamingContext) constructor below, which is the shape a formatter
	''' calls when a type serializes itself. The Description text is metadata that
	''' TypeDescriptor-based tools can read, and no code in this class reads it.
	''' </summary>
	<Serializable, System.ComponentModel.Description("Product Meeting")> _
	Public Class ProductMeeting
		Inherits BusinessObject
		''' <summary>
		''' Unlike the keyed properties, this count lives in a plain field, so Getter and Setter
		''' never touch it and the PropertyDescriptors name list does not include it. Being Friend,
		''' it can be assigned from elsewhere in this assembly, but nothing in this class writes it,
		''' so CapacityAvailable reads the Integer default of 0 until such code does. Changing
		''' Capacity or Registrations does not recompute it here.
		''' </summary>
		Friend _CapacityAvailable As Integer
		''' <summary>
		''' Same arrangement as _CapacityAvailable, for the wait list: a plain Friend field, not
		''' derived here from WaitListCapacity or WaitListRegistrations, so those two keys can
		''' change while this value stays where it was.
		''' </summary>
		Friend _WaitListAvailable As Integer

		''' <summary>
		''' Shared and ReadOnly, so every ProductMeeting instance writes through this one logger,
		''' created once when the type is first initialized.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
		''' <summary>
		''' Passes nothing to the base: no container, row or schema is attached by this overload.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub
		''' <summary>
		''' Equivalent to the (Container, Row) overload with Row set to Nothing, so the object is
		''' tied to a collection but receives no DataRow at construction.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub
		''' <summary>
		''' Hands both the owning collection and a DataRow to the base constructor; any reading of
		''' the row happens there, and the keyed properties below later read whatever the base holds
		''' under each key.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		''' <summary>
		''' Builds the object from a Schema alone, with no container or row handed over.
		''' </summary>
		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Forwards the SerializationInfo and StreamingContext to the base untouched, so this class
		''' restores no state of its own when an instance is rebuilt; the two Friend count fields
		''' get no handling here.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		'Returns the BusinessObjectCollection type associated with 
		'this business object. 
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				' Returns a Type object, not an instance, so this getter builds no collection; it
				' names ProductMeetings as the collection type that goes with this object.
				Return GetType(ProductMeetings)
			End Get
		End Property

		''' <summary>
		''' Writes a debug line carrying BusinessContext and then defers wholly to the base, so this
		''' class adds no transient properties of its own. DeserializeTransientProperties likewise
		''' adds nothing, which keeps the two hooks matched; anything added to one needs its
		''' counterpart in the other.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' Counterpart to AddTransientPropertiesForSerialization: it logs, then calls the base and
		''' restores nothing extra. The log call reads BusinessContext before the base method has
		''' run.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

			MyBase.DeserializeTransientProperties()
		End Sub

		<Bindable(True)> _
		Public Overridable ReadOnly Property CapacityAvailable As Integer
			Get
				' Returned straight from the field with no Getter call, so it reflects only what
				' was last written to _CapacityAvailable and cannot be changed through this
				' property.
				Return _CapacityAvailable
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property WaitListAvailable As Integer
			Get
				' Read from _WaitListAvailable only; like CapacityAvailable it has no key and no
				' setter.
				Return _WaitListAvailable
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy As String
			Get
				' Read-only: this class has no Setter call for AddedBy, AddedOn, ChangedBy,
				' ChangedOn or ConcurrencyId, so their values can only come from what the base
				' stores under those keys. For a String, CType of a stored Nothing returns
				' Nothing, not an empty string.
				Return CType(Getter("AddedBy"), String)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn As DateTime
			Get
				' CType from an Object holding Nothing yields the default DateTime, 1 January of
				' year 1 at midnight, so a missing value reads as that date instead of failing;
				' compare with DateTime.MinValue to detect it.
				Return CType(Getter("AddedOn"), DateTime)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable Property AppealExclusiveFlag As Boolean
			Get
				' Pattern used by every read-write scalar property below: the getter asks Getter
				' for the key and converts with CType, and the setter hands the value to Setter
				' under the same key. The key is a literal, so renaming the property alone does
				' not change the key it reads and writes.
				Return CType(Getter("AppealExclusiveFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				' The value goes to Setter as given; the other exclusive flags
				' (CampaignExclusiveFlag, FundExclusiveFlag) are separate keys and nothing here
				' keeps them consistent with each other.
				Setter("AppealExclusiveFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property AvailableDate As DateTime
			Get
				Return CType(Getter("AvailableDate"), DateTime)
			End Get
			Set(ByVal value As DateTime)
				' No ordering between AvailableDate and ExpirationDate is checked here; each
				' setter stores its own value independently.
				Setter("AvailableDate", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property AvailableToOrdersFlag As Boolean
			Get
				Return CType(Getter("AvailableToOrdersFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("AvailableToOrdersFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property CampaignExclusiveFlag As Boolean
			Get
				' A Boolean key whose stored value is Nothing reads as False through CType, the
				' same as an explicit False, so this getter cannot tell an unset flag from one
				' that is off.
				Return CType(Getter("CampaignExclusiveFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("CampaignExclusiveFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property CCBillingDescription As String
			Get
				' Object-to-String CType keeps Nothing as Nothing and turns a stored number into
				' its text, so this getter does not throw on a numeric value; callers must still
				' allow for Nothing as distinct from an empty string.
				Return CType(Getter("CCBillingDescription"), String)
			End Get
			Set(ByVal value As String)
				Setter("CCBillingDescription", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property CCCityBillingDescription As String
			Get
				Return CType(Getter("CCCityBillingDescription"), String)
			End Get
			Set(ByVal value As String)
				Setter("CCCityBillingDescription", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property CCPhoneBillingDescription As String
			Get
				Return CType(Getter("CCPhoneBillingDescription"), String)
			End Get
			Set(ByVal value As String)
				Setter("CCPhoneBillingDescription", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property CCURLBillingDescription As String
			Get
				Return CType(Getter("CCURLBillingDescription"), String)
			End Get
			Set(ByVal value As String)
				Setter("CCURLBillingDescription", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy As String
			Get
				Return CType(Getter("ChangedBy"), String)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn As DateTime
			Get
				Return CType(Getter("ChangedOn"), DateTime)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable Property Product_DRATATIXCccFlag As Boolean
			Get
				' Product_DRATATIXCccFlag and MeetingProduct_DRATATIXCccFlag use different keys. This
				' class reads and writes each one on its own, so setting one leaves the other
				' unchanged.
				Return CType(Getter("Product_DRATATIXCccFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("Product_DRATATIXCccFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property DRATATIXProductSubclassCode As String
			Get
				Return CType(Getter("DRATATIXProductSubclassCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("DRATATIXProductSubclassCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId As Long
			Get
				' Read-only Long with no setter in this class; a stored Nothing reads as 0.
				Return CType(Getter("ConcurrencyId"), Long)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable Property CourseCode As String
			Get
				Return CType(Getter("CourseCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("CourseCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property CreateTransactionFlag As Boolean
			Get
				Return CType(Getter("CreateTransactionFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("CreateTransactionFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property CumSoldQuantity As Long
			Get
				' CumSoldQuantity and YtdSoldQuantity are separate keys with public setters, and
				' this class does not keep either in step with the other or with LastSoldDate, so
				' a caller updating sales figures sets each one itself.
				Return CType(Getter("CumSoldQuantity"), Long)
			End Get
			Set(ByVal value As Long)
				Setter("CumSoldQuantity", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property DescriptionTextId As Long
			Get
				Return CType(Getter("DescriptionTextId"), Long)
			End Get
			Set(ByVal value As Long)
				Setter("DescriptionTextId", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property DirectPriceUpdateFlag As Boolean
			Get
				Return CType(Getter("DirectPriceUpdateFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("DirectPriceUpdateFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property EligibleForAgencyCommissionFlag As Boolean
			Get
				Return CType(Getter("EligibleForAgencyCommissionFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("EligibleForAgencyCommissionFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property EligibleForCommissionFlag As Boolean
			Get
				Return CType(Getter("EligibleForCommissionFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("EligibleForCommissionFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property EligibleForFreeShipping As Boolean
			Get
				' The key has no Flag suffix, unlike most Boolean keys here; it must be used
				' exactly as written, since it is the string the getter and setter both pass.
				Return CType(Getter("EligibleForFreeShipping"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("EligibleForFreeShipping", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ExamCode As String
			Get
				Return CType(Getter("ExamCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("ExamCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ExcludeFromDiscountFlag As Boolean
			Get
				Return CType(Getter("ExcludeFromDiscountFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("ExcludeFromDiscountFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ExpirationDate As DateTime
			Get
				Return CType(Getter("ExpirationDate"), DateTime)
			End Get
			Set(ByVal value As DateTime)
				Setter("ExpirationDate", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property FundExclusiveFlag As Boolean
			Get
				Return CType(Getter("FundExclusiveFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("FundExclusiveFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property HasAssignedSalesRepFlag As Boolean
			Get
				Return CType(Getter("HasAssignedSalesRepFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("HasAssignedSalesRepFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property IsDonationFlag As Boolean
			Get
				Return CType(Getter("IsDonationFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("IsDonationFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property LastSoldDate As DateTime
			Get
				Return CType(Getter("LastSoldDate"), DateTime)
			End Get
			Set(ByVal value As DateTime)
				Setter("LastSoldDate", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property LongName As String
			Get
				Return CType(Getter("LongName"), String)
			End Get
			Set(ByVal value As String)
				Setter("LongName", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property MasterProductFlag As Boolean
			Get
				Return CType(Getter("MasterProductFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("MasterProductFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property MeetingBadgeConfigMasterId As Long
			Get
				Return CType(Getter("MeetingBadgeConfigMasterId"), Long)
			End Get
			Set(ByVal value As Long)
				Setter("MeetingBadgeConfigMasterId", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property MembersOnlyFlag As Boolean
			Get
				Return CType(Getter("MembersOnlyFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("MembersOnlyFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property OnePriceOnlyFlag As Boolean
			Get
				Return CType(Getter("OnePriceOnlyFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("OnePriceOnlyFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property OrganizationId As String
			Get
				' String-typed despite the Id suffix, whereas ProductId is a Long;
				' OrganizationUnitId below is a separate String key that is not derived from this
				' one.
				Return CType(Getter("OrganizationId"), String)
			End Get
			Set(ByVal value As String)
				Setter("OrganizationId", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property OrganizationUnitId As String
			Get
				Return CType(Getter("OrganizationUnitId"), String)
			End Get
			Set(ByVal value As String)
				Setter("OrganizationUnitId", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property PackageDiscountPct As Decimal
			Get
				' No range check: the setter passes any Decimal, 150 or -5 alike, to Setter
				' unchanged, so any limit has to be enforced outside this property.
				Return CType(Getter("PackageDiscountPct"), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Setter("PackageDiscountPct", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ParentProduct As String
			Get
				' ParentProduct (String), ParentProductID (Long) and ParentProductInfo (a Product
				' object) use three different keys; setting one here does not update the others.
				Return CType(Getter("ParentProduct"), String)
			End Get
			Set(ByVal value As String)
				' This setter writes the key directly, whereas SetParentProduct at the end of the
				' class is a separate member that throws on this type, so the two are not
				' interchangeable here.
				Setter("ParentProduct", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property PrimarySearchGroup As String
			Get
				Return CType(Getter("PrimarySearchGroup"), String)
			End Get
			Set(ByVal value As String)
				Setter("PrimarySearchGroup", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ProductCode As String
			Get
				Return CType(Getter("ProductCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("ProductCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ProductId As Long
			Get
				Return CType(Getter("ProductId"), Long)
			End Get
			Set(ByVal value As Long)
				Setter("ProductId", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ProductManagerEmail As String
			Get
				' Stored as plain text; no format check is made before the value reaches Setter.
				Return CType(Getter("ProductManagerEmail"), String)
			End Get
			Set(ByVal value As String)
				Setter("ProductManagerEmail", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ProductStatusDate As DateTime
			Get
				Return CType(Getter("ProductStatusDate"), DateTime)
			End Get
			Set(ByVal value As DateTime)
				Setter("ProductStatusDate", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ProductSubLine As String
			Get
				Return CType(Getter("ProductSubLine"), String)
			End Get
			Set(ByVal value As String)
				Setter("ProductSubLine", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ProductUrl As String
			Get
				Return CType(Getter("ProductUrl"), String)
			End Get
			Set(ByVal value As String)
				Setter("ProductUrl", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property QuantityPerUnit As Integer
			Get
				' Object-to-Integer CType narrows when the base holds a wider value: a stored Long
				' of 3000000000 is outside the Integer range and makes this getter throw
				' OverflowException, while a stored Long of 12 reads as 12.
				Return CType(Getter("QuantityPerUnit"), Integer)
			End Get
			Set(ByVal value As Integer)
				Setter("QuantityPerUnit", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property QuestionnaireActiveFlag As Boolean
			Get
				Return CType(Getter("QuestionnaireActiveFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("QuestionnaireActiveFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property QuestionnaireTitle As String
			Get
				Return CType(Getter("QuestionnaireTitle"), String)
			End Get
			Set(ByVal value As String)
				Setter("QuestionnaireTitle", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property RenewableFlag As Boolean
			Get
				Return CType(Getter("RenewableFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("RenewableFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ReturnableFlag As Boolean
			Get
				Return CType(Getter("ReturnableFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("ReturnableFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property SegmentControlFlag As Boolean
			Get
				Return CType(Getter("SegmentControlFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("SegmentControlFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property SegmentDescription As String
			Get
				Return CType(Getter("SegmentDescription"), String)
			End Get
			Set(ByVal value As String)
				Setter("SegmentDescription", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property SegmentQualifier1 As String
			Get
				Return CType(Getter("SegmentQualifier1"), String)
			End Get
			Set(ByVal value As String)
				Setter("SegmentQualifier1", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property SegmentQualifier2 As String
			Get
				Return CType(Getter("SegmentQualifier2"), String)
			End Get
			Set(ByVal value As String)
				Setter("SegmentQualifier2", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ShortName As String
			Get
				Return CType(Getter("ShortName"), String)
			End Get
			Set(ByVal value As String)
				Setter("ShortName", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property StandingOrderBackissFlag As Boolean
			Get
				Return CType(Getter("StandingOrderBackissFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("StandingOrderBackissFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ValidFlag As Boolean
			Get
				Return CType(Getter("ValidFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("ValidFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property YtdSoldQuantity As Long
			Get
				Return CType(Getter("YtdSoldQuantity"), Long)
			End Get
			Set(ByVal value As Long)
				Setter("YtdSoldQuantity", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ZeroPriceFlag As Boolean
			Get
				Return CType(Getter("ZeroPriceFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("ZeroPriceFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property AllowCapacityOverride As Boolean
			Get
				' Only stores the flag; nothing in this class compares Registrations with
				' Capacity, with or without this flag.
				Return CType(Getter("AllowCapacityOverride"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("AllowCapacityOverride", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property AllowRegistrationOfOthersFlag As Boolean
			Get
				Return CType(Getter("AllowRegistrationOfOthersFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("AllowRegistrationOfOthersFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property AllowSessionConflictFlag As Boolean
			Get
				Return CType(Getter("AllowSessionConflictFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("AllowSessionConflictFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property AttendanceDefaultFlag As Boolean
			Get
				Return CType(Getter("AttendanceDefaultFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("AttendanceDefaultFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property AvailableForDailyRatesFlag As Boolean
			Get
				Return CType(Getter("AvailableForDailyRatesFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("AvailableForDailyRatesFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property Capacity As Integer
			Get
				' Capacity, Registrations, WaitListCapacity and WaitListRegistrations are plain
				' keyed integers, and none of them feeds CapacityAvailable or WaitListAvailable.
				' With Capacity 100 and Registrations 100, setting Registrations to 101 is passed
				' to Setter unchanged.
				Return CType(Getter("Capacity"), Integer)
			End Get
			Set(ByVal value As Integer)
				Setter("Capacity", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property DRATATIXBillingEligibleFlag As Boolean
			Get
				Return CType(Getter("DRATATIXBillingEligibleFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("DRATATIXBillingEligibleFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property MeetingProduct_DRATATIXCccFlag As Boolean
			Get
				' Separate key from Product_DRATATIXCccFlag. See that property.
				Return CType(Getter("MeetingProduct_DRATATIXCccFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("MeetingProduct_DRATATIXCccFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property Committee As String
			Get
				Return CType(Getter("Committee"), String)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property Coordinator As String
			Get
				Return CType(Getter("Coordinator"), String)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable Property CreateSessionDetailPage As Boolean
			Get
				Return CType(Getter("CreateSessionDetailPage"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("CreateSessionDetailPage", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property DailyFlag As Boolean
			Get
				Return CType(Getter("DailyFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("DailyFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property DefaultRegistrantTypeSource As String
			Get
				' DefaultRegistrantTypeSource and RegistrantTypeSource are separate keys; setting
				' one does not fill in or replace the other.
				Return CType(Getter("DefaultRegistrantTypeSource"), String)
			End Get
			Set(ByVal value As String)
				Setter("DefaultRegistrantTypeSource", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property DisplayEmergencyContact As Boolean
			Get
				Return CType(Getter("DisplayEmergencyContact"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("DisplayEmergencyContact", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property DisplaySpecialNeedsControl As Boolean
			Get
				Return CType(Getter("DisplaySpecialNeedsControl"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("DisplaySpecialNeedsControl", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property EnableHotelReservationFlag As Boolean
			Get
				Return CType(Getter("EnableHotelReservationFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("EnableHotelReservationFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property EndDate As DateTime
			Get
				Return CType(Getter("EndDate"), DateTime)
			End Get
			Set(ByVal value As DateTime)
				' EndDate is stored as given, with no check against StartDate or MeetingLength,
				' and SetEndDate below is a separate member that throws on this type instead of
				' routing through this setter.
				Setter("EndDate", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property EnforceInventoryFlag As Boolean
			Get
				Return CType(Getter("EnforceInventoryFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				' Only stores the flag; no inventory logic runs in this class when it changes.
				Setter("EnforceInventoryFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property EnforceMasterBlockFlag As Boolean
			Get
				Return CType(Getter("EnforceMasterBlockFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("EnforceMasterBlockFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property FacilityMasterCustomer As String
			Get
				Return CType(Getter("FacilityMasterCustomer"), String)
			End Get
			Set(ByVal value As String)
				' This setter writes the key directly; SetFacilityMasterCustomer is a different
				' member that throws here, so it cannot stand in for this property.
				Setter("FacilityMasterCustomer", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property FacilitySubCustomer As Integer
			Get
				' Integer, unlike the String FacilityMasterCustomer beside it, so the same
				' narrowing rule as QuantityPerUnit applies when the stored value is wider.
				Return CType(Getter("FacilitySubCustomer"), Integer)
			End Get
			Set(ByVal value As Integer)
				Setter("FacilitySubCustomer", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property FillDate As DateTime
			Get
				Return CType(Getter("FillDate"), DateTime)
			End Get
			Set(ByVal value As DateTime)
				Setter("FillDate", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property HotelReservationEventID As String
			Get
				Return CType(Getter("HotelReservationEventID"), String)
			End Get
			Set(ByVal value As String)
				Setter("HotelReservationEventID", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property IncludeInProgramFlag As Boolean
			Get
				Return CType(Getter("IncludeInProgramFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("IncludeInProgramFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property LastRefundDate As DateTime
			Get
				Return CType(Getter("LastRefundDate"), DateTime)
			End Get
			Set(ByVal value As DateTime)
				Setter("LastRefundDate", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property LastRegistrationDate As DateTime
			Get
				Return CType(Getter("LastRegistrationDate"), DateTime)
			End Get
			Set(ByVal value As DateTime)
				Setter("LastRegistrationDate", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property LimitedSeatsThreshold As Integer
			Get
				Return CType(Getter("LimitedSeatsThreshold"), Integer)
			End Get
			Set(ByVal value As Integer)
				Setter("LimitedSeatsThreshold", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property Location As String
			Get
				Return CType(Getter("Location"), String)
			End Get
			Set(ByVal value As String)
				Setter("Location", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property MaxRegistrantRegistrations As Integer
			Get
				' No relation between MaxRegistrantRegistrations, MaxTickets,
				' MinRequiredRegistrations and Capacity is checked here; a minimum above the
				' capacity is accepted as is.
				Return CType(Getter("MaxRegistrantRegistrations"), Integer)
			End Get
			Set(ByVal value As Integer)
				Setter("MaxRegistrantRegistrations", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property MaxTickets As Integer
			Get
				Return CType(Getter("MaxTickets"), Integer)
			End Get
			Set(ByVal value As Integer)
				Setter("MaxTickets", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property MeetingLength As Integer
			Get
				Return CType(Getter("MeetingLength"), Integer)
			End Get
			Set(ByVal value As Integer)
				Setter("MeetingLength", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property MinRequiredRegistrations As Integer
			Get
				Return CType(Getter("MinRequiredRegistrations"), Integer)
			End Get
			Set(ByVal value As Integer)
				Setter("MinRequiredRegistrations", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property MultiDayFlag As Boolean
			Get
				Return CType(Getter("MultiDayFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("MultiDayFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property MultiDayId As String
			Get
				' MultiDayId has no setter, unlike MultiDayFlag, so setting MultiDayFlag through
				' this class does not assign an id; the id comes only from the value the base
				' holds.
				Return CType(Getter("MultiDayId"), String)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable Property ParentProductID As Long
			Get
				Return CType(Getter("ParentProductID"), Long)
			End Get
			Set(ByVal value As Long)
				Setter("ParentProductID", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property RegistrantTypeSource As String
			Get
				Return CType(Getter("RegistrantTypeSource"), String)
			End Get
			Set(ByVal value As String)
				Setter("RegistrantTypeSource", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property Registrations As Integer
			Get
				Return CType(Getter("Registrations"), Integer)
			End Get
			Set(ByVal value As Integer)
				Setter("Registrations", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property RepeatedEventId As String
			Get
				Return CType(Getter("RepeatedEventId"), String)
			End Get
			Set(ByVal value As String)
				Setter("RepeatedEventId", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property RepeatingFlag As Boolean
			Get
				Return CType(Getter("RepeatingFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("RepeatingFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property RepeatingRootProductId As Long
			Get
				' RepeatingRootProductId, RepeatingFlag and RepeatedEventId are independent keys;
				' turning RepeatingFlag off does not clear the root id or the event id.
				Return CType(Getter("RepeatingRootProductId"), Long)
			End Get
			Set(ByVal value As Long)
				Setter("RepeatingRootProductId", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property StartDate As DateTime
			Get
				' StartDate and EndDate are plain DateTime values, and this class applies no
				' TimeZoneCode conversion when reading or writing them.
				Return CType(Getter("StartDate"), DateTime)
			End Get
			Set(ByVal value As DateTime)
				Setter("StartDate", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ToleranceAfter As Integer
			Get
				' ToleranceAfter and ToleranceBefore take any Integer, negative values included,
				' and pass it to Setter unchanged.
				Return CType(Getter("ToleranceAfter"), Integer)
			End Get
			Set(ByVal value As Integer)
				Setter("ToleranceAfter", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ToleranceBefore As Integer
			Get
				Return CType(Getter("ToleranceBefore"), Integer)
			End Get
			Set(ByVal value As Integer)
				Setter("ToleranceBefore", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property TwitterHashtag As String
			Get
				Return CType(Getter("TwitterHashtag"), String)
			End Get
			Set(ByVal value As String)
				Setter("TwitterHashtag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property WaitListCapacity As Integer
			Get
				Return CType(Getter("WaitListCapacity"), Integer)
			End Get
			Set(ByVal value As Integer)
				Setter("WaitListCapacity", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property WaitListRegistrations As Integer
			Get
				Return CType(Getter("WaitListRegistrations"), Integer)
			End Get
			Set(ByVal value As Integer)
				Setter("WaitListRegistrations", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property WebDisplayRegistrantContactInfoFlag As Boolean
			Get
				Return CType(Getter("WebDisplayRegistrantContactInfoFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("WebDisplayRegistrantContactInfoFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property InviteOnlyFlag As Boolean
			Get
				Return CType(Getter("InviteOnlyFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("InviteOnlyFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property UseProductClassConfTextFlag As Boolean
			Get
				' Setting this flag does not clear or replace OrderConfText, and neither property
				' reads ProductClassText; each is its own key.
				Return CType(Getter("UseProductClassConfTextFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("UseProductClassConfTextFlag", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property OrderConfText As String
			Get
				Return CType(Getter("OrderConfText"), String)
			End Get
			Set(ByVal value As String)
				Setter("OrderConfText", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property Appeal As String
			Get
				Return CType(Getter("Appeal"), String)
			End Get
			Set(ByVal value As String)
				Setter("Appeal", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property Campaign As String
			Get
				Return CType(Getter("Campaign"), String)
			End Get
			Set(ByVal value As String)
				Setter("Campaign", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property DRATATIXBranch As String
			Get
				Return CType(Getter("DRATATIXBranch"), String)
			End Get
			Set(ByVal value As String)
				Setter("DRATATIXBranch", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property CurrencyLockCode As String
			Get
				Return CType(Getter("CurrencyLockCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("CurrencyLockCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property Fund As String
			Get
				Return CType(Getter("Fund"), String)
			End Get
			Set(ByVal value As String)
				Setter("Fund", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property PackageSelectionTypeCode As String
			Get
				Return CType(Getter("PackageSelectionTypeCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("PackageSelectionTypeCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property PricingMethodCode As String
			Get
				Return CType(Getter("PricingMethodCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("PricingMethodCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ProductClassCode As String
			Get
				Return CType(Getter("ProductClassCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("ProductClassCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ProductStatusCode As String
			Get
				Return CType(Getter("ProductStatusCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("ProductStatusCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ProductTypeCode As String
			Get
				Return CType(Getter("ProductTypeCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("ProductTypeCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property SegmentRuleCode As String
			Get
				Return CType(Getter("SegmentRuleCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("SegmentRuleCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property Subsystem As String
			Get
				Return CType(Getter("Subsystem"), String)
			End Get
			Set(ByVal value As String)
				Setter("Subsystem", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property UnitOfMeasureCode As String
			Get
				Return CType(Getter("UnitOfMeasureCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("UnitOfMeasureCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property EventFormatCode As String
			Get
				Return CType(Getter("EventFormatCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("EventFormatCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property SessionTrackCode As String
			Get
				Return CType(Getter("SessionTrackCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("SessionTrackCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property TimeZoneCode As String
			Get
				' Held as a String code only; nothing here checks it against a list of zones or
				' links it to the DateTime properties.
				Return CType(Getter("TimeZoneCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("TimeZoneCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property MeetingParentProductTracks As MeetingParentProductTracks
			Get
				' Object-valued properties use a plain class cast: a Nothing from Getter comes
				' back as Nothing, and a stored object of another type throws
				' InvalidCastException. None of them has a setter, so the reference under each key
				' cannot be replaced through this class.
				Return CType(Getter("MeetingParentProductTracks"), MeetingParentProductTracks)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property MeetingSessionProductTracks As MeetingSessionProductTracks
			Get
				Return CType(Getter("MeetingSessionProductTracks"), MeetingSessionProductTracks)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property ParentProductLocations As MeetingProductLocations
			Get
				Return CType(Getter("ParentProductLocations"), MeetingProductLocations)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property RequirementInventories As MeetingRequirementInventories
			Get
				Return CType(Getter("RequirementInventories"), MeetingRequirementInventories)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property RoomScheduleDetails As MeetingRoomScheduleDetails
			Get
				Return CType(Getter("RoomScheduleDetails"), MeetingRoomScheduleDetails)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property RoomScheduleMasters As MeetingRoomScheduleMasters
			Get
				Return CType(Getter("RoomScheduleMasters"), MeetingRoomScheduleMasters)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property Accounts As ProductInfo.ProductAccounts
			Get
				' Typed from the ProductInfo namespace, so these properties share their classes
				' with product objects instead of defining meeting-specific ones.
				Return CType(Getter("Accounts"), ProductInfo.ProductAccounts)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property CancellationFees As ProductInfo.ProductCancelFees
			Get
				Return CType(Getter("CancellationFees"), ProductInfo.ProductCancelFees)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property Components As ProductInfo.ProductComponents
			Get
				Return CType(Getter("Components"), ProductInfo.ProductComponents)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property MembershipProduct As MembershipInfo.MembershipProduct
			Get
				' Cross-namespace type from MembershipInfo; the getter returns Nothing when the
				' base holds no value under this key.
				Return CType(Getter("MembershipProduct"), MembershipInfo.MembershipProduct)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property ParentProductInfo As ProductInfo.Product
			Get
				' The third view of the parent, as a full Product object, read under its own key
				' and independent of ParentProduct and ParentProductID.
				Return CType(Getter("ParentProductInfo"), ProductInfo.Product)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property PaymentSchedules As ProductInfo.ProductPaymentSchedules
			Get
				Return CType(Getter("PaymentSchedules"), ProductInfo.ProductPaymentSchedules)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property PricingList As ProductInfo.ProductPricingList
			Get
				Return CType(Getter("PricingList"), ProductInfo.ProductPricingList)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property ProductClassText As ProductInfo.ProductClassText
			Get
				Return CType(Getter("ProductClassText"), ProductInfo.ProductClassText)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property ProductSeo As ProductInfo.ProductSeo
			Get
				Return CType(Getter("ProductSeo"), ProductInfo.ProductSeo)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property RateCodes As ProductInfo.ProductRateCodes
			Get
				Return CType(Getter("RateCodes"), ProductInfo.ProductRateCodes)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property Relations As ProductInfo.ProductRelations
			Get
				Return CType(Getter("Relations"), ProductInfo.ProductRelations)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property RevenueDistributionMasters As ProductInfo.ProductRevenueDistributionMasters
			Get
				Return CType(Getter("RevenueDistributionMasters"), ProductInfo.ProductRevenueDistributionMasters)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property SubProductsWithParent As ProductInfo.Products
			Get
				Return CType(Getter("SubProductsWithParent"), ProductInfo.Products)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property SubsystemRateDefaults As ProductInfo.RateStructureDefaultRates
			Get
				Return CType(Getter("SubsystemRateDefaults"), ProductInfo.RateStructureDefaultRates)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property WebControl As ProductInfo.ProductWebControl
			Get
				Return CType(Getter("WebControl"), ProductInfo.ProductWebControl)
			End Get
		End Property
		<Bindable(True)> _
		Public Overridable ReadOnly Property MeetingProduct As MeetingProduct
			Get
				' The property name matches the MeetingProduct type it returns, so in the As
				' clause the name refers to the type; the value is whatever object the base holds
				' under the MeetingProduct key.
				Return CType(Getter("MeetingProduct"), MeetingProduct)
			End Get
		End Property
        ''' <summary>
        ''' Shared, so it describes the type rather than an instance and can be called with no
        ''' ProductMeeting in hand. It returns descriptors, not values, and builds the name array
        ''' and attribute filter anew on each call.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' The order of this array sets the order of the returned descriptors. It does not
			' follow declaration order. Appeal, Campaign, DRATATIXBranch, Fund and the other code
			' fields sit in alphabetical place among the product fields, and InviteOnlyFlag,
			' UseProductClassConfTextFlag and OrderConfText come after everything else. A new
			' bindable property needs its name added here to get a chosen position. The array ends
			' with a Nothing element, so its Length is one more than the number of names, and any
			' code that counts or loops over it must allow for that. CapacityAvailable,
			' WaitListAvailable and all the collection and object valued properties are marked
			' Bindable(True) but are not named here, so where they appear is left to Sort.
			Dim propertyNames() As String = New String() { "AddedBy","AddedOn","Appeal","AppealExclusiveFlag","AvailableDate","AvailableToOrdersFlag","Campaign","CampaignExclusiveFlag","CCBillingDescription","CCCityBillingDescription","CCPhoneBillingDescription","CCURLBillingDescription","ChangedBy","ChangedOn","DRATATIXBranch","Product_DRATATIXCccFlag","DRATATIXProductSubclassCode","ConcurrencyId","CourseCode","CreateTransactionFlag","CumSoldQuantity","CurrencyLockCode","DescriptionTextId","DirectPriceUpdateFlag","EligibleForAgencyCommissionFlag","EligibleForCommissionFlag","EligibleForFreeShipping","ExamCode","ExcludeFromDiscountFlag","ExpirationDate","Fund","FundExclusiveFlag","HasAssignedSalesRepFlag","IsDonationFlag","LastSoldDate","LongName","MasterProductFlag","MeetingBadgeConfigMasterId","MembersOnlyFlag","OnePriceOnlyFlag","OrganizationId","OrganizationUnitId","PackageDiscountPct","PackageSelectionTypeCode","ParentProduct","PricingMethodCode","PrimarySearchGroup","ProductClassCode","ProductCode","ProductId","ProductManagerEmail","ProductStatusCode","ProductStatusDate","ProductSubLine","ProductTypeCode","ProductUrl","QuantityPerUnit","QuestionnaireActiveFlag","QuestionnaireTitle","RenewableFlag","ReturnableFlag","SegmentControlFlag","SegmentDescription","SegmentQualifier1","SegmentQualifier2","SegmentRuleCode","ShortName","StandingOrderBackissFlag","Subsystem","UnitOfMeasureCode","ValidFlag","YtdSoldQuantity","ZeroPriceFlag","AllowCapacityOverride","AllowRegistrationOfOthersFlag","AllowSessionConflictFlag","AttendanceDefaultFlag","AvailableForDailyRatesFlag","Capacity","DRATATIXBillingEligibleFlag","MeetingProduct_DRATATIXCccFlag","Committee","Coordinator","CreateSessionDetailPage","DailyFlag","DefaultRegistrantTypeSource","DisplayEmergencyContact","DisplaySpecialNeedsControl","EnableHotelReservationFlag","EndDate","EnforceInventoryFlag","EnforceMasterBlockFlag","EventFormatCode","FacilityMasterCustomer","FacilitySubCustomer","FillDate","HotelReservationEventID","IncludeInProgramFlag","LastRefundDate","LastRegistrationDate","LimitedSeatsThreshold","Location","MaxRegistrantRegistrations","MaxTickets","MeetingLength","MinRequiredRegistrations","MultiDayFlag","MultiDayId","ParentProductID","RegistrantTypeSource","Registrations","RepeatedEventId","RepeatingFlag","RepeatingRootProductId","SessionTrackCode","StartDate","TimeZoneCode","ToleranceAfter","ToleranceBefore","TwitterHashtag","WaitListCapacity","WaitListRegistrations","WebDisplayRegistrantContactInfoFlag","InviteOnlyFlag","UseProductClassConfTextFlag","OrderConfText", Nothing }
			' Only properties that carry BindableAttribute(True) pass this filter, so a new
			' property without <Bindable(True)> is left out even if its name is added to
			' propertyNames; every property declared in this class has the attribute.
			Dim attributes() As Attribute = New Attribute() { New BindableAttribute(True) }
            ' The descriptors are taken from the type App.GetAPITypeForInterface returns for
            ' ProductMeeting, which can differ from ProductMeeting itself, so overrides or extra
            ' bindable properties on that type would show up here. With the framework
            ' PropertyDescriptorCollection.Sort, the listed names come first in array order, the
            ' rest follow in default order, and listed names with no matching descriptor are
            ' skipped.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductMeeting)), attributes).Sort(propertyNames)
        End Function
		
		''' <summary>
		''' Throws NotImplementedException in this class for any value and does nothing else; being
		''' Overridable, it has an effect only when a derived type overrides it. The
		''' AttendanceDefaultFlag property setter writes the same-named key without going through
		''' this method.
		''' </summary>
		Public Overridable Sub SetAttendanceDefaultFlag(value As Boolean)
			Throw New NotImplementedException(" SetAttendanceDefaultFlag is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub
		''' <summary>
		''' Throws for any DateTime on this type; the EndDate property setter is the member in this
		''' class that stores an end date.
		''' </summary>
		Public Overridable Sub SetEndDate(value As DateTime)
			Throw New NotImplementedException(" SetEndDate is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub
		''' <summary>
		''' No property named FacilityLocation exists in this class; like the other Set methods,
		''' this one throws here and stores nothing.
		''' </summary>
		Public Overridable Sub SetFacilityLocation(value As String)
			Throw New NotImplementedException(" SetFacilityLocation is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub
		''' <summary>
		''' Throws for any String; FacilityMasterCustomer's own setter writes that key directly.
		''' </summary>
		Public Overridable Sub SetFacilityMasterCustomer(value As String)
			Throw New NotImplementedException(" SetFacilityMasterCustomer is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub
		''' <summary>
		''' Throws for any String, including Nothing; the ParentProduct property setter is a
		''' separate path that stores the value.
		''' </summary>
		Public Overridable Sub SetParentProduct(value As String)
			Throw New NotImplementedException(" SetParentProduct is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub
		''' <summary>
		''' Throws on this type; the ProductCode property setter writes the ProductCode key and does
		''' not call this method.
		''' </summary>
		Public Overridable Sub SetProductCode(value As String)
			Throw New NotImplementedException(" SetProductCode is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub
		
	End Class
End Namespace
