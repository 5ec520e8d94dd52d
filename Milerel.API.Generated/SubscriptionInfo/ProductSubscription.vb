#Region "Using directives"
Imports System
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.API.Generated.ProductInfo
Imports Milerel.Logging

#End Region

Namespace SubscriptionInfo


    ''' <summary>
    ''' Data object for one subscription product. Stored fields are read and written through Getter
    ''' and Setter with a string key, so each key must match the stored field name exactly. Related
    ''' records are reached through read-only collection properties. Issue and volume generation is
    ''' left to an overriding type.
    ''' </summary>
    <Serializable(), DescriptionAttribute("Product Subscription")>
    Public Class ProductSubscription
        Inherits BusinessObject


#Region "Fields"
        ''' <summary>
        ''' This is a plain field, not routed through Getter and Setter, so it is not one of the
        ''' keyed stored fields. Friend access means only code in this assembly can set it. Outside
        ''' callers see it only through the read-only NextSystemIssueId.
        ''' </summary>
        Friend _NextSystemIssueId As Long

#End Region '"Fields"


#Region "Constructors"
        ''' <summary>
        ''' Shared by every instance of the class. Each call passes the object's BusinessContext
        ''' along with the message.
        ''' </summary>
        Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        ''' <summary>
        ''' The parameterless constructor gives the base no container, row or schema, so those start
        ''' as whatever the base constructor sets. It is the only overload that can be called with
        ''' no arguments, so any code that creates instances without arguments can reach only this
        ''' one.
        ''' </summary>
        Public Sub New()
            ' A VB constructor must call a base constructor as its first statement. Each
            ' constructor in this class does that and nothing more, so all setup lives in
            ' BusinessObject and the choice of overload only decides which base constructor runs.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates an object attached to a collection with no backing row. Passing Nothing for the
        ''' row is the only difference from the constructor below.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Going to the two-argument base constructor, rather than the parameterless one, keeps
            ' the container link. Only the row is left empty.
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' The row is handed to the base unchanged. This class never reads the row itself. Every
        ''' stored value below is reached by key through Getter, so each key has to match the name
        ''' the base uses to find that value.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            ' Container and Row go to the base in the order it takes them. Nothing here checks
            ' that either is non-Nothing or that the row fits the container.
            MyBase.New(Container, Row)
        End Sub

        ' this constructor is used for sub types to refer to their supertype's Schema.
        ' when doing so the Schema should be retrieved using a GetSchema() call on the supertype
        Public Sub New(ByVal Schema As Schema)
            ' The schema is forwarded as given. No container or row is set by this overload, and
            ' nothing here checks that the schema suits this type.
            MyBase.New(Schema)
        End Sub


        ''' <summary>
        ''' This is the constructor shape the ISerializable pattern expects a formatter to call when
        ''' it rebuilds the object, and the class is marked Serializable. Removing it or changing
        ''' the parameter types would break deserialization of this type.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' No field of this class is added to or read from info here, so this constructor does
            ' not restore _NextSystemIssueId. The keyed stored values are whatever the base
            ' restores.
            MyBase.New(info, context)
        End Sub

#End Region '"Constructors"

#Region "Overridden methods"

        ''' <summary>
        ''' Reports ProductSubscriptions as the collection type for this class. A subclass kept in a
        ''' different collection type would need to override this.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' The value is a Type, not an instance, so reading the property creates nothing.
                ' Code that checks or builds a container from it gets the plural
                ' ProductSubscriptions type.
                Return GetType(ProductSubscriptions)
            End Get
        End Property
#End Region '"Overridden methods"

#Region "Serialization methods"

        ''' <summary>
        ''' Only logs before delegating. An override that dropped the base call would leave the
        ''' base's transient properties out of what is serialized.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()

            ' Written at debug level. The message names the method, so the log shows which half of
            ' a serialization round trip ran for which context.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' The base call comes after the log line and does all the real work. Whatever
            ' transient properties the base adds is what goes into the serialized data for this
            ' type.
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Counterpart of AddTransientPropertiesForSerialization, so keep the two in step. The log
        ''' line comes before the base call, so it is written even when the base call throws.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' The wording mirrors the add side, so the log pairs the two halves of a round trip by
            ' name.
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            ' This override restores nothing of its own. A subclass that adds its own transient
            ' properties on the serialize side has to read them back in its own override of this
            ' method.
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region '"Serialization methods"

#Region "Properties"
        ''' <summary>
        ''' Backed by the Friend field rather than a keyed stored value, so it is absent from the
        ''' ordered name list in PropertyDescriptors.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property NextSystemIssueId() As Long
            Get
                ' A Long field that was never assigned reads as 0, so callers see 0 until code in
                ' this assembly sets it.
                Return _NextSystemIssueId
            End Get
        End Property
        ''' <summary>
        ''' Read-only here: with no setter, this class offers no way to change the value. The same
        ''' is true of AddedOn, ChangedBy, ChangedOn and ConcurrencyId.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' The key AddedBy is also the text of pdn(0) in PropertyDescriptors, so both
                ' spellings must change together.
                Return Getter("AddedBy")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                ' If Getter yields Nothing, VB converts it to the Date default, midnight on 1
                ' January of year 1, instead of returning Nothing. A caller testing for an unset
                ' date must compare against that value. The same conversion applies to every Date
                ' property here.
                Return Getter("AddedOn")
            End Get
        End Property

        ''' <summary>
        ''' Every stored property below follows one shape: the same string key in Getter and Setter,
        ''' matching the name in PropertyDescriptors. Changing a key in only one place makes the
        ''' getter and setter address different fields, or drops the property from the ordered list.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AppealExclusiveFlag() As Boolean
            Get
                ' If Getter yields Nothing, the conversion to Boolean gives False, so callers
                ' cannot tell an unset flag from a stored False. This holds for every Boolean
                ' property in the class.
                Return Getter("AppealExclusiveFlag")
            End Get
            Set(ByVal Value As Boolean)
                ' Setter gets the value under the same key the getter reads. Nothing is checked or
                ' converted here, and any later effect of the write happens inside BusinessObject.
                Setter("AppealExclusiveFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Date is a value type, so this property can never return Nothing, and whatever Getter
        ''' yields must convert to a Date. The same holds for the other Date, Boolean, Long, Integer
        ''' and Decimal properties.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AvailableDate() As Date
            Get
                Return Getter("AvailableDate")
            End Get
            Set(ByVal Value As Date)
                ' The Date goes to Setter with its time of day, so 3:30 PM on a given day is not
                ' cut back to midnight here. No order against ExpirationDate or any other date is
                ' enforced.
                Setter("AvailableDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AvailableToOrdersFlag() As Boolean
            Get
                Return Getter("AvailableToOrdersFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("AvailableToOrdersFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CampaignExclusiveFlag() As Boolean
            Get
                Return Getter("CampaignExclusiveFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("CampaignExclusiveFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCBillingDescription() As String
            Get
                ' Converting Nothing to String keeps it Nothing, so a String property can return
                ' Nothing rather than an empty string. A caller that calls methods on the result
                ' must allow for that. This holds for every String property here.
                Return Getter("CCBillingDescription")
            End Get
            Set(ByVal Value As String)
                ' Text of any length and content reaches Setter unchanged. This class trims
                ' nothing and enforces no maximum.
                Setter("CCBillingDescription", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCCityBillingDescription() As String
            Get
                ' The four CC description properties use four separate keys. Nothing in this class
                ' copies one to another, so each must be set on its own.
                Return Getter("CCCityBillingDescription")
            End Get
            Set(ByVal Value As String)
                Setter("CCCityBillingDescription", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCPhoneBillingDescription() As String
            Get
                Return Getter("CCPhoneBillingDescription")
            End Get
            Set(ByVal Value As String)
                Setter("CCPhoneBillingDescription", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCURLBillingDescription() As String
            Get
                Return Getter("CCURLBillingDescription")
            End Get
            Set(ByVal Value As String)
                Setter("CCURLBillingDescription", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                ' Read through Getter only. Because pdn lists it at position 12, it still takes a
                ' fixed place among the ordered descriptors, even though this class offers no way
                ' to write it.
                Return Getter("ChangedBy")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                ' Converted the same way as AddedOn, so an absent value reads as the Date default,
                ' not Nothing.
                Return Getter("ChangedOn")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property DRATATIXCccFlag() As Boolean
            Get
                ' The key is used exactly as written, uppercase prefix included. A key spelled
                ' differently, even only in case, may not reach the same field, and it would stop
                ' matching pdn(15).
                Return Getter("DRATATIXCccFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("DRATATIXCccFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DRATATIXProductSubclassCode() As String
            Get
                Return Getter("DRATATIXProductSubclassCode")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXProductSubclassCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' A Nothing from Getter becomes 0 after conversion to Long, so a missing value and
                ' a stored 0 look the same to the caller.
                Return Getter("ConcurrencyId")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property CourseCode() As String
            Get
                Return Getter("CourseCode")
            End Get
            Set(ByVal Value As String)
                Setter("CourseCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CreateTransactionFlag() As Boolean
            Get
                Return Getter("CreateTransactionFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("CreateTransactionFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CumSoldQuantity() As Long
            Get
                ' This property does no arithmetic, so it cannot overflow here. Any count update
                ' is done by the caller reading the value, changing it and writing it back.
                Return Getter("CumSoldQuantity")
            End Get
            Set(ByVal Value As Long)
                ' The setter replaces the stored quantity outright rather than adding to it. A
                ' caller recording a sale of 3 onto a stored 10 must pass 13.
                Setter("CumSoldQuantity", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DescriptionTextId() As Long
            Get
                ' Returned as a Long. A Nothing from Getter converts to 0, the same as a stored 0.
                Return Getter("DescriptionTextId")
            End Get
            Set(ByVal Value As Long)
                Setter("DescriptionTextId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DirectPriceUpdateFlag() As Boolean
            Get
                Return Getter("DirectPriceUpdateFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("DirectPriceUpdateFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property EligibleForAgencyCommissionFlag() As Boolean
            Get
                Return Getter("EligibleForAgencyCommissionFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("EligibleForAgencyCommissionFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property EligibleForCommissionFlag() As Boolean
            Get
                Return Getter("EligibleForCommissionFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("EligibleForCommissionFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property EligibleForFreeShipping() As Boolean
            Get
                ' Unlike most Boolean keys here, this one has no Flag suffix. The key and pdn(26)
                ' both use the name without it, so adding the suffix in only one place breaks the
                ' match.
                Return Getter("EligibleForFreeShipping")
            End Get
            Set(ByVal Value As Boolean)
                Setter("EligibleForFreeShipping", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ExamCode() As String
            Get
                Return Getter("ExamCode")
            End Get
            Set(ByVal Value As String)
                Setter("ExamCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ExcludeFromDiscountFlag() As Boolean
            Get
                Return Getter("ExcludeFromDiscountFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("ExcludeFromDiscountFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ExpirationDate() As Date
            Get
                ' Stored on its own key. An ExpirationDate earlier than AvailableDate is accepted
                ' and returned exactly as set.
                Return Getter("ExpirationDate")
            End Get
            Set(ByVal Value As Date)
                Setter("ExpirationDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property FundExclusiveFlag() As Boolean
            Get
                Return Getter("FundExclusiveFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("FundExclusiveFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property HasAssignedSalesRepFlag() As Boolean
            Get
                Return Getter("HasAssignedSalesRepFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("HasAssignedSalesRepFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property IsDonationFlag() As Boolean
            Get
                Return Getter("IsDonationFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("IsDonationFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LastSoldDate() As Date
            Get
                ' Kept apart from CumSoldQuantity and YtdSoldQuantity. Setting one of the three
                ' does not update the others in this class.
                Return Getter("LastSoldDate")
            End Get
            Set(ByVal Value As Date)
                Setter("LastSoldDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LongName() As String
            Get
                ' LongName and ShortName use separate keys. Neither is derived from the other
                ' here, so each must be set on its own.
                Return Getter("LongName")
            End Get
            Set(ByVal Value As String)
                Setter("LongName", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MasterProductFlag() As Boolean
            Get
                Return Getter("MasterProductFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("MasterProductFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MeetingBadgeConfigMasterId() As Long
            Get
                ' A Long value read as is. If Getter yields Nothing, the result is 0.
                Return Getter("MeetingBadgeConfigMasterId")
            End Get
            Set(ByVal Value As Long)
                Setter("MeetingBadgeConfigMasterId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MembersOnlyFlag() As Boolean
            Get
                Return Getter("MembersOnlyFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("MembersOnlyFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OnePriceOnlyFlag() As Boolean
            Get
                Return Getter("OnePriceOnlyFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("OnePriceOnlyFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                ' Both organization keys are typed String, unlike ProductId and DescriptionTextId,
                ' which are Long. An id here that looks numeric is still handled as text, so "007"
                ' and "7" are different values.
                Return Getter("OrganizationId")
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return Getter("OrganizationUnitId")
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Stored as Decimal, so fractional values keep their exact decimal digits instead of
        ''' taking binary rounding.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property PackageDiscountPct() As Decimal
            Get
                Return Getter("PackageDiscountPct")
            End Get
            Set(ByVal Value As Decimal)
                ' A value such as 12.5 is stored as 12.5. Nothing here scales it or limits it to a
                ' range such as 0 through 100.
                Setter("PackageDiscountPct", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ParentProduct() As String
            Get
                ' This is the String form of the parent. The object form is read through
                ' ParentProductInfo under its own key, and this class does nothing to keep the two
                ' in step.
                Return Getter("ParentProduct")
            End Get
            Set(ByVal Value As String)
                Setter("ParentProduct", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PrimarySearchGroup() As String
            Get
                Return Getter("PrimarySearchGroup")
            End Get
            Set(ByVal Value As String)
                Setter("PrimarySearchGroup", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductCode() As String
            Get
                Return Getter("ProductCode")
            End Get
            Set(ByVal Value As String)
                Setter("ProductCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                ' ProductId is a Long and ProductCode a String, each under its own key. Nothing
                ' here keeps the two consistent with each other.
                Return Getter("ProductId")
            End Get
            Set(ByVal Value As Long)
                Setter("ProductId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductManagerEmail() As String
            Get
                ' Stored as plain text. No format check is made on the value in this class.
                Return Getter("ProductManagerEmail")
            End Get
            Set(ByVal Value As String)
                Setter("ProductManagerEmail", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductStatusDate() As Date
            Get
                ' The status date and ProductStatusCode are separate keys. Setting the code does
                ' not stamp this date in this class.
                Return Getter("ProductStatusDate")
            End Get
            Set(ByVal Value As Date)
                Setter("ProductStatusDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductSubLine() As String
            Get
                Return Getter("ProductSubLine")
            End Get
            Set(ByVal Value As String)
                Setter("ProductSubLine", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductUrl() As String
            Get
                Return Getter("ProductUrl")
            End Get
            Set(ByVal Value As String)
                Setter("ProductUrl", Value)
            End Set
        End Property

        ''' <summary>
        ''' This class does no range check. Any Integer, including zero or a negative value, reaches
        ''' Setter unchanged, and the same applies to the other numeric setters.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property QuantityPerUnit() As Integer
            Get
                Return Getter("QuantityPerUnit")
            End Get
            Set(ByVal Value As Integer)
                Setter("QuantityPerUnit", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property QuestionnaireActiveFlag() As Boolean
            Get
                Return Getter("QuestionnaireActiveFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("QuestionnaireActiveFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property QuestionnaireTitle() As String
            Get
                ' The title and QuestionnaireActiveFlag are stored independently. A title can be
                ' set while the flag is False, and the reverse.
                Return Getter("QuestionnaireTitle")
            End Get
            Set(ByVal Value As String)
                Setter("QuestionnaireTitle", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RenewableFlag() As Boolean
            Get
                Return Getter("RenewableFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("RenewableFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ReturnableFlag() As Boolean
            Get
                Return Getter("ReturnableFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("ReturnableFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SegmentControlFlag() As Boolean
            Get
                Return Getter("SegmentControlFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("SegmentControlFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SegmentDescription() As String
            Get
                Return Getter("SegmentDescription")
            End Get
            Set(ByVal Value As String)
                Setter("SegmentDescription", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SegmentQualifier1() As String
            Get
                ' The two qualifiers are numbered keys at pdn 63 and 64. A third qualifier would
                ' need its own property, key and list entry.
                Return Getter("SegmentQualifier1")
            End Get
            Set(ByVal Value As String)
                Setter("SegmentQualifier1", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SegmentQualifier2() As String
            Get
                Return Getter("SegmentQualifier2")
            End Get
            Set(ByVal Value As String)
                Setter("SegmentQualifier2", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ShortName() As String
            Get
                Return Getter("ShortName")
            End Get
            Set(ByVal Value As String)
                Setter("ShortName", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property StandingOrderBackissFlag() As Boolean
            Get
                Return Getter("StandingOrderBackissFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("StandingOrderBackissFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ValidFlag() As Boolean
            Get
                Return Getter("ValidFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("ValidFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property YtdSoldQuantity() As Long
            Get
                ' Like CumSoldQuantity, the setter overwrites the value. Nothing here resets it at
                ' a year boundary or keeps it no greater than CumSoldQuantity.
                Return Getter("YtdSoldQuantity")
            End Get
            Set(ByVal Value As Long)
                Setter("YtdSoldQuantity", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ZeroPriceFlag() As Boolean
            Get
                Return Getter("ZeroPriceFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("ZeroPriceFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CompanySizeFlag() As Boolean
            Get
                Return Getter("CompanySizeFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("CompanySizeFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CutoffWindowNumber() As Integer
            Get
                ' The window number here and CutoffWindowCode are two keys with no link in this
                ' class, so both must be set where both matter. The same holds for
                ' RenewWindowNumber and RenewWindowCode.
                Return Getter("CutoffWindowNumber")
            End Get
            Set(ByVal Value As Integer)
                Setter("CutoffWindowNumber", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DefaultGraceUnits() As Integer
            Get
                ' Integer. A Nothing from Getter converts to 0.
                Return Getter("DefaultGraceUnits")
            End Get
            Set(ByVal Value As Integer)
                Setter("DefaultGraceUnits", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DigitalEditionFlag() As Boolean
            Get
                Return Getter("DigitalEditionFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("DigitalEditionFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property EndDateChngFlag() As Boolean
            Get
                ' EndDateChngFlag and StartDateChngFlag are separate keys. Setting one leaves the
                ' other as it was.
                Return Getter("EndDateChngFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("EndDateChngFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property FieldServed() As String
            Get
                Return Getter("FieldServed")
            End Get
            Set(ByVal Value As String)
                Setter("FieldServed", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ICNCode() As String
            Get
                Return Getter("ICNCode")
            End Get
            Set(ByVal Value As String)
                Setter("ICNCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property IndustryFlag() As Boolean
            Get
                Return Getter("IndustryFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("IndustryFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property JobFunctionFlag() As Boolean
            Get
                Return Getter("JobFunctionFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("JobFunctionFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property JobTitleFlag() As Boolean
            Get
                Return Getter("JobTitleFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("JobTitleFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PrintEditionFlag() As Boolean
            Get
                Return Getter("PrintEditionFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("PrintEditionFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProvideEmailAlertOptOut() As Boolean
            Get
                ' Another Boolean key without the Flag suffix. It matches pdn(88) exactly as
                ' spelled.
                Return Getter("ProvideEmailAlertOptOut")
            End Get
            Set(ByVal Value As Boolean)
                Setter("ProvideEmailAlertOptOut", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RenewWindowNumber() As Integer
            Get
                Return Getter("RenewWindowNumber")
            End Get
            Set(ByVal Value As Integer)
                Setter("RenewWindowNumber", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SicCodeFlag() As Boolean
            Get
                Return Getter("SicCodeFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("SicCodeFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SpecialShippingFlag() As Boolean
            Get
                Return Getter("SpecialShippingFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("SpecialShippingFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property StartDateChngFlag() As Boolean
            Get
                Return Getter("StartDateChngFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("StartDateChngFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property UpdateTranscriptServiceDateFlag() As Boolean
            Get
                Return Getter("UpdateTranscriptServiceDateFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("UpdateTranscriptServiceDateFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property UseCentralQualificationDataFlag() As Boolean
            Get
                Return Getter("UseCentralQualificationDataFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("UseCentralQualificationDataFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property UseProductClassConfTextFlag() As Boolean
            Get
                Return Getter("UseProductClassConfTextFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("UseProductClassConfTextFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderConfText() As String
            Get
                ' Listed last in the name array, at pdn(100), so it sorts at the end of the named
                ' descriptors rather than with the other O names.
                Return Getter("OrderConfText")
            End Get
            Set(ByVal Value As String)
                Setter("OrderConfText", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Appeal() As String
            Get
                ' Appeal, Campaign and Fund each have a matching ExclusiveFlag Boolean under its
                ' own key. This class does not tie a string to its flag, so clearing the string
                ' leaves the flag unchanged.
                Return Getter("Appeal")
            End Get
            Set(ByVal Value As String)
                Setter("Appeal", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Campaign() As String
            Get
                Return Getter("Campaign")
            End Get
            Set(ByVal Value As String)
                Setter("Campaign", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DRATATIXBranch() As String
            Get
                Return Getter("DRATATIXBranch")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXBranch", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CurrencyLockCode() As String
            Get
                ' A String code stored as given. No lookup or validation against a list of codes
                ' is done here.
                Return Getter("CurrencyLockCode")
            End Get
            Set(ByVal Value As String)
                Setter("CurrencyLockCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Fund() As String
            Get
                Return Getter("Fund")
            End Get
            Set(ByVal Value As String)
                Setter("Fund", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PackageSelectionTypeCode() As String
            Get
                Return Getter("PackageSelectionTypeCode")
            End Get
            Set(ByVal Value As String)
                Setter("PackageSelectionTypeCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PricingMethodCode() As String
            Get
                Return Getter("PricingMethodCode")
            End Get
            Set(ByVal Value As String)
                Setter("PricingMethodCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductClassCode() As String
            Get
                Return Getter("ProductClassCode")
            End Get
            Set(ByVal Value As String)
                Setter("ProductClassCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductStatusCode() As String
            Get
                Return Getter("ProductStatusCode")
            End Get
            Set(ByVal Value As String)
                Setter("ProductStatusCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductTypeCode() As String
            Get
                Return Getter("ProductTypeCode")
            End Get
            Set(ByVal Value As String)
                Setter("ProductTypeCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SegmentRuleCode() As String
            Get
                Return Getter("SegmentRuleCode")
            End Get
            Set(ByVal Value As String)
                Setter("SegmentRuleCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Subsystem() As String
            Get
                ' A plain String key. SubsystemRateDefaults is a separate relation key, and
                ' nothing here derives it from this value.
                Return Getter("Subsystem")
            End Get
            Set(ByVal Value As String)
                Setter("Subsystem", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property UnitOfMeasureCode() As String
            Get
                Return Getter("UnitOfMeasureCode")
            End Get
            Set(ByVal Value As String)
                Setter("UnitOfMeasureCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AuditAgencyCode() As String
            Get
                Return Getter("AuditAgencyCode")
            End Get
            Set(ByVal Value As String)
                Setter("AuditAgencyCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CutoffWindowCode() As String
            Get
                Return Getter("CutoffWindowCode")
            End Get
            Set(ByVal Value As String)
                Setter("CutoffWindowCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property FrequencyCode() As String
            Get
                Return Getter("FrequencyCode")
            End Get
            Set(ByVal Value As String)
                Setter("FrequencyCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property FulfillmentTypeCode() As String
            Get
                Return Getter("FulfillmentTypeCode")
            End Get
            Set(ByVal Value As String)
                Setter("FulfillmentTypeCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RenewWindowCode() As String
            Get
                Return Getter("RenewWindowCode")
            End Get
            Set(ByVal Value As String)
                Setter("RenewWindowCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ShippingCountry() As String
            Get
                Return Getter("ShippingCountry")
            End Get
            Set(ByVal Value As String)
                Setter("ShippingCountry", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ShippingLocation() As String
            Get
                Return Getter("ShippingLocation")
            End Get
            Set(ByVal Value As String)
                Setter("ShippingLocation", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property StartIssueCode() As String
            Get
                ' A String code, while the AutoCreateIssues overloads take StartIssue as an
                ' Integer. Nothing here converts between the two.
                Return Getter("StartIssueCode")
            End Get
            Set(ByVal Value As String)
                Setter("StartIssueCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' The relation properties have no setter, so the returned collection is the handle.
        ''' Entries are added or removed through it rather than by replacing it. None of these names
        ''' is in the PropertyDescriptors list.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Issues() As SubscriptionIssues
            Get
                ' The same SubscriptionIssues type that each AutoCreateIssues and
                ' AutoCreateVolumes overload declares as its result. Here the collection is
                ' reached only through Getter, because those overloads throw.
                Return Getter("Issues")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Relations() As ProductRelations
            Get
                ' The value Getter returns must convert to ProductRelations. If it does not, the
                ' conversion fails when the property is read.
                Return Getter("Relations")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Accounts() As ProductAccounts
            Get
                Return Getter("Accounts")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CancellationFees() As ProductCancelFees
            Get
                Return Getter("CancellationFees")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Components() As ProductComponents
            Get
                Return Getter("Components")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property MembershipProduct() As MembershipInfo.MembershipProduct
            Get
                ' A single object, not a collection. The type name is qualified with
                ' MembershipInfo because that namespace is not among the imports.
                Return Getter("MembershipProduct")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ParentProductInfo() As Product
            Get
                ' Read under the ParentProductInfo key, distinct from the ParentProduct string
                ' key. Whether a change to ParentProduct alters this object is up to Getter and
                ' Setter, not this class.
                Return Getter("ParentProductInfo")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PaymentSchedules() As ProductPaymentSchedules
            Get
                Return Getter("PaymentSchedules")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PricingList() As ProductPricingList
            Get
                Return Getter("PricingList")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ProductClassText() As ProductClassText
            Get
                Return Getter("ProductClassText")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ProductSeo() As ProductSeo
            Get
                Return Getter("ProductSeo")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property RateCodes() As ProductRateCodes
            Get
                Return Getter("RateCodes")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property RevenueDistributionMasters() As ProductRevenueDistributionMasters
            Get
                Return Getter("RevenueDistributionMasters")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property SubProductsWithParent() As Products
            Get
                ' The declared type is Products, not ProductSubscriptions. Nothing here narrows
                ' its entries to subscription products.
                Return Getter("SubProductsWithParent")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property SubsystemRateDefaults() As RateStructureDefaultRates
            Get
                Return Getter("SubsystemRateDefaults")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property WebControl() As ProductWebControl
            Get
                Return Getter("WebControl")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property SubscriptionProduct() As SubscriptionProduct
            Get
                ' The property shares its name with its return type, which VB allows. In the As
                ' clause the name resolves to the type.
                Return Getter("SubscriptionProduct")
            End Get
        End Property
#End Region


#Region "builtin methods"
        ''' <summary>
        ''' Returns this type's bindable property descriptors in a fixed order. Sort(String()) puts
        ''' the named properties first, in array order, and any remaining descriptors after them in
        ''' alphabetical order.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Holds the filtered descriptors before sorting. Sort returns a new collection in the
            ' requested order and leaves this one in the order GetProperties gave.
            Dim pdc As PropertyDescriptorCollection
            ' VB array bounds are upper indexes, so this declares slots 0 through 101.
            Dim pdn(101) As String
            ' A single slot, because the upper bound is 0.
            Dim pda(0) As System.Attribute
            ' This order is the order bound consumers see. Entries 0 to 72 form one alphabetical
            ' run, ignoring case, and 73 to 99 form a second. OrderConfText comes last. Appending
            ' new names keeps every existing position stable.
            pdn(0) = "AddedBy"
            ' Each name must match a property name exactly. A name that is misspelled here is
            ' simply skipped by Sort, and that property drops to the unnamed group at the end.
            pdn(1) = "AddedOn"
            pdn(2) = "Appeal"
            pdn(3) = "AppealExclusiveFlag"
            pdn(4) = "AvailableDate"
            pdn(5) = "AvailableToOrdersFlag"
            pdn(6) = "Campaign"
            pdn(7) = "CampaignExclusiveFlag"
            pdn(8) = "CCBillingDescription"
            pdn(9) = "CCCityBillingDescription"
            pdn(10) = "CCPhoneBillingDescription"
            pdn(11) = "CCURLBillingDescription"
            pdn(12) = "ChangedBy"
            pdn(13) = "ChangedOn"
            ' The DRATATIX names sit at positions 14 through 16, between ChangedOn and
            ' ConcurrencyId. Their place is fixed here by index, not by how they would sort.
            pdn(14) = "DRATATIXBranch"
            pdn(15) = "DRATATIXCccFlag"
            pdn(16) = "DRATATIXProductSubclassCode"
            ' Read-only properties such as ConcurrencyId, AddedBy and ChangedOn are listed too.
            ' The list decides order only, not whether a descriptor can be written.
            pdn(17) = "ConcurrencyId"
            pdn(18) = "CourseCode"
            pdn(19) = "CreateTransactionFlag"
            pdn(20) = "CumSoldQuantity"
            pdn(21) = "CurrencyLockCode"
            pdn(22) = "DescriptionTextId"
            pdn(23) = "DirectPriceUpdateFlag"
            pdn(24) = "EligibleForAgencyCommissionFlag"
            pdn(25) = "EligibleForCommissionFlag"
            pdn(26) = "EligibleForFreeShipping"
            pdn(27) = "ExamCode"
            pdn(28) = "ExcludeFromDiscountFlag"
            pdn(29) = "ExpirationDate"
            pdn(30) = "Fund"
            pdn(31) = "FundExclusiveFlag"
            pdn(32) = "HasAssignedSalesRepFlag"
            pdn(33) = "IsDonationFlag"
            pdn(34) = "LastSoldDate"
            pdn(35) = "LongName"
            pdn(36) = "MasterProductFlag"
            pdn(37) = "MeetingBadgeConfigMasterId"
            pdn(38) = "MembersOnlyFlag"
            pdn(39) = "OnePriceOnlyFlag"
            pdn(40) = "OrganizationId"
            pdn(41) = "OrganizationUnitId"
            ' The numeric properties are mixed in with the codes and flags. Their position depends
            ' only on this index, so PackageDiscountPct always comes right before
            ' PackageSelectionTypeCode.
            pdn(42) = "PackageDiscountPct"
            pdn(43) = "PackageSelectionTypeCode"
            pdn(44) = "ParentProduct"
            pdn(45) = "PricingMethodCode"
            pdn(46) = "PrimarySearchGroup"
            pdn(47) = "ProductClassCode"
            pdn(48) = "ProductCode"
            pdn(49) = "ProductId"
            pdn(50) = "ProductManagerEmail"
            pdn(51) = "ProductStatusCode"
            pdn(52) = "ProductStatusDate"
            pdn(53) = "ProductSubLine"
            pdn(54) = "ProductTypeCode"
            pdn(55) = "ProductUrl"
            pdn(56) = "QuantityPerUnit"
            pdn(57) = "QuestionnaireActiveFlag"
            pdn(58) = "QuestionnaireTitle"
            pdn(59) = "RenewableFlag"
            pdn(60) = "ReturnableFlag"
            pdn(61) = "SegmentControlFlag"
            pdn(62) = "SegmentDescription"
            pdn(63) = "SegmentQualifier1"
            pdn(64) = "SegmentQualifier2"
            pdn(65) = "SegmentRuleCode"
            pdn(66) = "ShortName"
            pdn(67) = "StandingOrderBackissFlag"
            pdn(68) = "Subsystem"
            pdn(69) = "UnitOfMeasureCode"
            pdn(70) = "ValidFlag"
            pdn(71) = "YtdSoldQuantity"
            pdn(72) = "ZeroPriceFlag"
            ' A property added to the class and placed in this second group still needs its own
            ' slot here. Without one it falls to the unnamed group after OrderConfText.
            pdn(73) = "AuditAgencyCode"
            pdn(74) = "CompanySizeFlag"
            pdn(75) = "CutoffWindowCode"
            pdn(76) = "CutoffWindowNumber"
            pdn(77) = "DefaultGraceUnits"
            pdn(78) = "DigitalEditionFlag"
            pdn(79) = "EndDateChngFlag"
            pdn(80) = "FieldServed"
            pdn(81) = "FrequencyCode"
            pdn(82) = "FulfillmentTypeCode"
            pdn(83) = "ICNCode"
            pdn(84) = "IndustryFlag"
            pdn(85) = "JobFunctionFlag"
            pdn(86) = "JobTitleFlag"
            pdn(87) = "PrintEditionFlag"
            pdn(88) = "ProvideEmailAlertOptOut"
            pdn(89) = "RenewWindowCode"
            pdn(90) = "RenewWindowNumber"
            pdn(91) = "ShippingCountry"
            pdn(92) = "ShippingLocation"
            pdn(93) = "SicCodeFlag"
            pdn(94) = "SpecialShippingFlag"
            pdn(95) = "StartDateChngFlag"
            pdn(96) = "StartIssueCode"
            pdn(97) = "UpdateTranscriptServiceDateFlag"
            pdn(98) = "UseCentralQualificationDataFlag"
            pdn(99) = "UseProductClassConfTextFlag"
            ' A name added after this one goes in slot 101, the last slot the declaration makes.
            ' One more beyond that needs a larger bound in the Dim of pdn.
            pdn(100) = "OrderConfText"
            ' This is the attribute filter for the lookup. A new property needs the same
            ' Bindable(True) attribute to match it, whatever its place in the name list.
            pda(0) = New System.ComponentModel.BindableAttribute(True)
            ' Descriptors come through the TypeCache from the type that GetAPITypeForInterface
            ' returns for ProductSubscription, not straight from this class.
            pdc = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ProductSubscription)), pda)
            ' Sort skips names in pdn that match no descriptor. Descriptors that are not named,
            ' such as NextSystemIssueId and the relation collections, come after the named ones.
            Return pdc.Sort(pdn)
        End Function


#End Region
#Region "Issue and volume methods"
        ''' <summary>
        ''' Every AutoCreateIssues and AutoCreateVolumes overload here always throws
        ''' NotImplementedException, whatever the arguments. They are Overridable so an overriding
        ''' type can supply the work. Called on a plain ProductSubscription, they fail at run time.
        ''' </summary>
        Public Overridable Function AutoCreateIssues(ByVal NoOfIssues As Integer, ByVal IssueInterval As TIMSS.Enumerations.ProductInfo.ProductInfoEnumerations.IssueInterval, _
 ByVal StartIssue As Integer) As SubscriptionIssues
            ' The message text is the only detail the exception carries. NoOfIssues, IssueInterval
            ' and StartIssue are never read, so even a negative count gives the same exception.
            Throw New System.NotImplementedException(" AutoCreateIssues is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Each overload adds one trailing parameter to the one before it. None of them forwards to
        ''' another, so an override meant to cover every call shape must override each overload.
        ''' </summary>
        Public Overridable Function AutoCreateIssues(ByVal NoOfIssues As Integer, ByVal IssueInterval As TIMSS.Enumerations.ProductInfo.ProductInfoEnumerations.IssueInterval, _
 ByVal StartIssue As Integer, ByVal IssueStartDate As Date) As SubscriptionIssues
            Throw New System.NotImplementedException(" AutoCreateIssues is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function AutoCreateIssues(ByVal NoOfIssues As Integer, ByVal IssueInterval As TIMSS.Enumerations.ProductInfo.ProductInfoEnumerations.IssueInterval, _
 ByVal StartIssue As Integer, ByVal IssueStartDate As Date, ByVal MailOffsetDays As Integer) As SubscriptionIssues
            ' Adds MailOffsetDays. A value such as 7 is never looked at, because the throw comes
            ' first.
            Throw New System.NotImplementedException(" AutoCreateIssues is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function AutoCreateIssues(ByVal NoOfIssues As Integer, ByVal IssueInterval As TIMSS.Enumerations.ProductInfo.ProductInfoEnumerations.IssueInterval, _
 ByVal StartIssue As Integer, ByVal IssueStartDate As Date, ByVal MailOffsetDays As Integer, ByVal IsBusinessDay As Boolean) As SubscriptionIssues
            ' IsBusinessDay is the last added parameter. Overriding only this overload leaves the
            ' three shorter ones still throwing.
            Throw New System.NotImplementedException(" AutoCreateIssues is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Follows the same rule as the issue overloads: every call throws unless the overload is
        ''' overridden.
        ''' </summary>
        Public Overridable Function AutoCreateVolumes(ByVal NoOfVolumes As Integer, ByVal IssuesPerVolume As Integer, ByVal IssueInterval As TIMSS.Enumerations.ProductInfo.ProductInfoEnumerations.IssueInterval) As SubscriptionIssues
            ' NoOfVolumes and IssuesPerVolume are neither multiplied nor checked. A call for 2
            ' volumes of 6 issues each never produces 12 issues here, only the exception.
            Throw New System.NotImplementedException(" AutoCreateVolumes is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function AutoCreateVolumes(ByVal NoOfVolumes As Integer, ByVal IssuesPerVolume As Integer, ByVal IssueInterval As TIMSS.Enumerations.ProductInfo.ProductInfoEnumerations.IssueInterval, ByVal VolumeStartDate As Date) As SubscriptionIssues
            ' VolumeStartDate is accepted but never read. The call ends in the same exception as
            ' the shorter overload.
            Throw New System.NotImplementedException(" AutoCreateVolumes is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function AutoCreateVolumes(ByVal NoOfVolumes As Integer, ByVal IssuesPerVolume As Integer, ByVal IssueInterval As TIMSS.Enumerations.ProductInfo.ProductInfoEnumerations.IssueInterval, ByVal VolumeStartDate As Date, ByVal MailOffsetDays As Integer) As SubscriptionIssues
            ' Adds MailOffsetDays to the volume form. As with the issue overloads, the throw comes
            ' before any argument is used.
            Throw New System.NotImplementedException(" AutoCreateVolumes is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' This is the longest volume overload, and it does not fall back to the shorter ones.
        ''' </summary>
        Public Overridable Function AutoCreateVolumes(ByVal NoOfVolumes As Integer, ByVal IssuesPerVolume As Integer, ByVal IssueInterval As TIMSS.Enumerations.ProductInfo.ProductInfoEnumerations.IssueInterval, ByVal VolumeStartDate As Date, _
ByVal MailOffsetDays As Integer, ByVal VolumeStartNumber As Integer) As SubscriptionIssues
            ' VolumeStartNumber is the final parameter. Whatever number is passed, the call ends
            ' in NotImplementedException unless an overriding type replaces this exact overload.
            Throw New System.NotImplementedException(" AutoCreateVolumes is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

#End Region

    End Class

End Namespace
