Option Strict Off
Option Explicit On

Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.Runtime.Serialization
Imports System.ComponentModel

Namespace ApplicationInfo

    ''' <summary>
    ''' Settings record for one organization unit. The class keeps no instance fields; every value
    ''' is stored in the base BusinessObject and reached by name through Getter and Setter. Every
    ''' public property carries Bindable(True), which is the attribute PropertyDescriptors passes as
    ''' its filter, so a new property without it is left out of that list.
    ''' </summary>
    <Serializable()> _
    <Description("Application Organization Unit")> _
    Public Class ApplicationOrganizationUnit
        Inherits BusinessObject

#Region "Class Declarations"

        ''' <summary>
        ''' Shared, so all instances write to one class-level logger. Only the two serialization
        ''' hooks at the end of the class use it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' Leaves all setup to BusinessObject; no storage is attached here beyond what the base
        ''' constructor provides.
        ''' </summary>
        Public Sub New()
            ' No container, row or schema is passed up from this overload. Whatever BusinessObject
            ' holds for those afterwards is decided by the base constructor alone.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the object joins Container with no DataRow behind it. Use
        ''' the overload that takes a row when one already exists.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' This is the same two-argument base constructor the next overload calls. The two
            ' paths share one base setup and differ only in whether a row is handed over.
            MyBase.New(Container, Nothing)
        End Sub


        ''' <summary>
        ''' Attaches the object to both the collection and an existing row, so the getters read from
        ''' that row's values.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            ' The row goes to the base class untouched. This class does not check that its columns
            ' match the name strings used by the properties below, so any mismatch is left to
            ' Getter and Setter.
            MyBase.New(Container, Row)
        End Sub


        ''' <summary>
        ''' Builds the object from a Schema alone, with no container and no row.
        ''' </summary>
        Public Sub New(ByVal Schema As Schema)
            ' The Schema overload gets no BusinessObjectCollection, so ContainerType is the only
            ' place here that names the collection type.
            MyBase.New(Schema)
        End Sub


        ''' <summary>
        ''' Deserialization constructor. The runtime looks for this exact signature when the object
        ''' is rebuilt through ISerializable, so it must keep these two parameters.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Everything in info goes to the base class, because this class declares no instance
            ' fields to restore. Its one hook for transient values is
            ' DeserializeTransientProperties, near the end of the class.
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Names ApplicationOrganizationUnits as the collection type for this object. It must stay
        ''' in step with the collection class that actually holds these objects.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' GetType resolves the class at compile time, so renaming or removing
                ' ApplicationOrganizationUnits breaks the build here. Naming a different existing
                ' collection class would still compile.
                Return GetType(ApplicationOrganizationUnits)
            End Get
        End Property

        ''' <summary>
        ''' Each property reads and writes the value stored under its own name. That string is the
        ''' only link to the stored value and to the entry in PropertyDescriptors. Renaming a
        ''' property means changing this string and that list together.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [ActiveFlag]() As Boolean
            Get
                ' Option Strict Off lets Getter's result narrow to Boolean without a cast. A
                ' stored Nothing reads as False, and a value that cannot convert throws here on
                ' read, not in Getter.
                Return Me.Getter("ActiveFlag")
            End Get
            Set(ByVal value As Boolean)
                ' The getter reads ActiveFlag and this setter writes it. If the two strings
                ' differed by even one character, a value written here would not be the value read
                ' back.
                Me.Setter("ActiveFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy and ChangedOn have no setter, so neither code nor a bound
        ''' screen can change them through this class. They stay Bindable so screens can still show
        ''' them.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property [AddedBy]() As String
            Get
                ' Declared String. A stored Nothing comes back as Nothing, not as an empty string,
                ' so code that compares or concatenates AddedBy should allow for both.
                Return Me.Getter("AddedBy")
            End Get
        End Property

        ''' <summary>
        ''' AddedOn is read-only like AddedBy. It is listed at index 2 in PropertyDescriptors, after
        ''' AddedBy at 1 and ahead of AddressTerritorySourceCode at 3.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property [AddedOn]() As Date
            Get
                ' A stored Nothing converts to Date's default, 1 January 0001, so an unset date
                ' reads as that value rather than as no date.
                Return Me.Getter("AddedOn")
            End Get
        End Property

        ''' <summary>
        ''' Index 4 in PropertyDescriptors. This class never sets this flag from
        ''' AddressTerritorySourceCode or SalesTerritoryCustomerTypeCode, and never sets those from
        ''' it. Each is read and written only under its own name.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [AutoAssignSalesTerritoryFlag]() As Boolean
            Get
                Return Me.Getter("AutoAssignSalesTerritoryFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("AutoAssignSalesTerritoryFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Stored apart from MatchingGiftCreationCode. Setting this flag neither changes that code
        ''' nor checks it, so any pairing of the two can be stored. Index 5 in PropertyDescriptors.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [AutoCreateMatchingGiftPledgeFlag]() As Boolean
            Get
                Return Me.Getter("AutoCreateMatchingGiftPledgeFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("AutoCreateMatchingGiftPledgeFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 6. A Boolean has no unset state, so a stored Nothing reads the same as an explicit
        ''' False. Code cannot tell from this property whether the value was ever chosen.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [BillMePurchaseOrderRequiredFlag]() As Boolean
            Get
                Return Me.Getter("BillMePurchaseOrderRequiredFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("BillMePurchaseOrderRequiredFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Each CalculateDiscountFor flag is read and written on its own; none of them is combined
        ''' with another in this class. The suffixes are used as they stand here and in
        ''' PropertyDescriptors.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [CalculateDiscountForADV]() As Boolean
            Get
                Return Me.Getter("CalculateDiscountForADV")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("CalculateDiscountForADV", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 8, right after ADV at 7. The twelve CalculateDiscountFor flags fill indexes 7
        ''' through 18 in PropertyDescriptors, in the same order as they are declared here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [CalculateDiscountForCRT]() As Boolean
            Get
                Return Me.Getter("CalculateDiscountForCRT")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("CalculateDiscountForCRT", value)
            End Set
        End Property

        ''' <summary>
        ''' Kept apart from DefaultECDStatusCode, which is listed at 36. Setting this flag has no
        ''' effect on that code, and setting the code has no effect on this flag.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [CalculateDiscountForECD]() As Boolean
            Get
                Return Me.Getter("CalculateDiscountForECD")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("CalculateDiscountForECD", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [CalculateDiscountForFAC]() As Boolean
            Get
                Return Me.Getter("CalculateDiscountForFAC")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("CalculateDiscountForFAC", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [CalculateDiscountForINV]() As Boolean
            Get
                Return Me.Getter("CalculateDiscountForINV")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("CalculateDiscountForINV", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [CalculateDiscountForMBR]() As Boolean
            Get
                Return Me.Getter("CalculateDiscountForMBR")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("CalculateDiscountForMBR", value)
            End Set
        End Property

        ''' <summary>
        ''' This suffix has four letters where its neighbours have three. The full text is matched
        ''' for both the stored value and the descriptor entry at index 13, so it must be copied
        ''' exactly.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [CalculateDiscountForMISC]() As Boolean
            Get
                Return Me.Getter("CalculateDiscountForMISC")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("CalculateDiscountForMISC", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [CalculateDiscountForMTG]() As Boolean
            Get
                Return Me.Getter("CalculateDiscountForMTG")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("CalculateDiscountForMTG", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [CalculateDiscountForPCK]() As Boolean
            Get
                Return Me.Getter("CalculateDiscountForPCK")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("CalculateDiscountForPCK", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [CalculateDiscountForSUB]() As Boolean
            Get
                Return Me.Getter("CalculateDiscountForSUB")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("CalculateDiscountForSUB", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [CalculateDiscountForTRN]() As Boolean
            Get
                Return Me.Getter("CalculateDiscountForTRN")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("CalculateDiscountForTRN", value)
            End Set
        End Property

        ''' <summary>
        ''' Last of the discount flags, at index 18. In bound order ChangedBy follows it at 19.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [CalculateDiscountForXBT]() As Boolean
            Get
                Return Me.Getter("CalculateDiscountForXBT")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("CalculateDiscountForXBT", value)
            End Set
        End Property

        ''' <summary>
        ''' Read-only, so this class never fills it. Code that assigns ChangedBy through this class
        ''' fails to compile, because no setter exists.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property [ChangedBy]() As String
            Get
                Return Me.Getter("ChangedBy")
            End Get
        End Property

        ''' <summary>
        ''' Same Date conversion as AddedOn. If only one of the two dates was stored, the unset one
        ''' reads as the year-1 default and sorts before any real date. A comparison of ChangedOn
        ''' with AddedOn then gives a misleading order.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property [ChangedOn]() As Date
            Get
                Return Me.Getter("ChangedOn")
            End Get
        End Property

        ''' <summary>
        ''' Index 21. It is the last entry before the five DRATATIX entries that start at 22 in
        ''' bound order.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [ClosestWarehouseFlag]() As Boolean
            Get
                Return Me.Getter("ClosestWarehouseFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("ClosestWarehouseFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Declared Boolean, although the name has no Flag suffix. The declared type, not the name,
        ''' decides the conversion on read, so a stored text value that VB cannot turn into a
        ''' Boolean throws InvalidCastException.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DRATATIXDefaultPledgePaymentSchedule]() As Boolean
            Get
                Return Me.Getter("DRATATIXDefaultPledgePaymentSchedule")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("DRATATIXDefaultPledgePaymentSchedule", value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIX entries fill indexes 22 to 26, between ClosestWarehouseFlag and
        ''' CommitInventoryFlag. DRATATIXSplitBillCalcFlag stands apart at 107, so they are not one
        ''' block in bound order.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DRATATIXFundRaisingPmtScheduleFlag]() As Boolean
            Get
                Return Me.Getter("DRATATIXFundRaisingPmtScheduleFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("DRATATIXFundRaisingPmtScheduleFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' The only String among the DRATATIX properties. The text reaches Setter with no length or
        ''' format check, and a stored Nothing reads back as Nothing.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DRATATIXGiftCertificateReceipt]() As String
            Get
                Return Me.Getter("DRATATIXGiftCertificateReceipt")
            End Get
            Set(ByVal value As String)
                Me.Setter("DRATATIXGiftCertificateReceipt", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [DRATATIXMeetingPmtScheduleFlag]() As Boolean
            Get
                Return Me.Getter("DRATATIXMeetingPmtScheduleFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("DRATATIXMeetingPmtScheduleFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 26, the last of the DRATATIX block. An integer stored value such as 3 reads back
        ''' as the Decimal 3 with no loss.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DRATATIXNumberDraftDates]() As Decimal
            Get
                ' Declared Decimal, so a fractional value is accepted here and passed to Setter as
                ' given.
                Return Me.Getter("DRATATIXNumberDraftDates")
            End Get
            Set(ByVal value As Decimal)
                Me.Setter("DRATATIXNumberDraftDates", value)
            End Set
        End Property

        ''' <summary>
        ''' Kept apart from CommitMeetingInventoryFlag and DirectInventoryUpdateFlag. No setter here
        ''' derives one of the three from another, so any combination of True and False can be
        ''' stored.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [CommitInventoryFlag]() As Boolean
            Get
                Return Me.Getter("CommitInventoryFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("CommitInventoryFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [CommitMeetingInventoryFlag]() As Boolean
            Get
                Return Me.Getter("CommitMeetingInventoryFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("CommitMeetingInventoryFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' No setter, so this class can only read the value from storage and can never move it
        ''' forward or back.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property [ConcurrencyId]() As Long
            Get
                ' The stored value is converted to Long. Nothing reads as 0, and a value outside
                ' Long range throws OverflowException on read.
                Return Me.Getter("ConcurrencyId")
            End Get
        End Property

        ''' <summary>
        ''' This property and PayableAccount, ReceiptTransferAccount, UnappliedReceiptAccount and
        ''' UnearnedIncomeAccount are plain text here. None of them is trimmed, validated or
        ''' formatted before Setter receives it.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [CurrencyCorrelationAccount]() As String
            Get
                Return Me.Getter("CurrencyCorrelationAccount")
            End Get
            Set(ByVal value As String)
                Me.Setter("CurrencyCorrelationAccount", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [DefaultAdvertisingAgencyDiscPercent]() As Decimal
            Get
                ' A stored Nothing reads as zero.
                Return Me.Getter("DefaultAdvertisingAgencyDiscPercent")
            End Get
            Set(ByVal value As Decimal)
                ' There is no range check on the way in. Any Decimal, including a negative one or
                ' one above 100, is handed to Setter unchanged.
                Me.Setter("DefaultAdvertisingAgencyDiscPercent", value)
            End Set
        End Property

        ''' <summary>
        ''' Decimal keeps cents exactly, so a limit such as 1500.75 is stored without binary
        ''' rounding. The setter does not reject a negative limit.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DefaultCompCreditLimit]() As Decimal
            Get
                Return Me.Getter("DefaultCompCreditLimit")
            End Get
            Set(ByVal value As Decimal)
                Me.Setter("DefaultCompCreditLimit", value)
            End Set
        End Property

        ''' <summary>
        ''' Declared Integer. If the stored value is fractional, VB's conversion rounds half to
        ''' even, so 2.5 reads as 2 and 3.5 reads as 4.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DefaultFinancialAnalysis]() As Integer
            Get
                Return Me.Getter("DefaultFinancialAnalysis")
            End Get
            Set(ByVal value As Integer)
                Me.Setter("DefaultFinancialAnalysis", value)
            End Set
        End Property

        ''' <summary>
        ''' Kept apart from DefaultCompCreditLimit and never copied from it. In bound order this is
        ''' index 41 and that is index 35, with five entries between them.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DefaultIndivCreditLimit]() As Decimal
            Get
                Return Me.Getter("DefaultIndivCreditLimit")
            End Get
            Set(ByVal value As Decimal)
                Me.Setter("DefaultIndivCreditLimit", value)
            End Set
        End Property

        ''' <summary>
        ''' Like the other numeric settings, this threshold is stored as given. Zero and negative
        ''' values are not rejected here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DefaultInventoryLimitedQuantityThreshold]() As Integer
            Get
                Return Me.Getter("DefaultInventoryLimitedQuantityThreshold")
            End Get
            Set(ByVal value As Integer)
                Me.Setter("DefaultInventoryLimitedQuantityThreshold", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 44. It is stored independently of DefaultInventoryLimitedQuantityThreshold at 42,
        ''' and DefaultInventoryStatusCode at 43 sits between the two in bound order.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DefaultInventoryWebDisplayOutOfStockFlag]() As Boolean
            Get
                Return Me.Getter("DefaultInventoryWebDisplayOutOfStockFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("DefaultInventoryWebDisplayOutOfStockFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' The meeting counterpart of DefaultInventoryLimitedQuantityThreshold. Both are Integer,
        ''' so a value above 2147483647 cannot be passed to this setter at all.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DefaultMeetingLimitedSeatsThreshold]() As Integer
            Get
                Return Me.Getter("DefaultMeetingLimitedSeatsThreshold")
            End Get
            Set(ByVal value As Integer)
                Me.Setter("DefaultMeetingLimitedSeatsThreshold", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 52. It is placed after the status code block that ends at DefaultSubStatusCode
        ''' (51) and before DonorTimeFrameCode (53).
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DirectInventoryUpdateFlag]() As Boolean
            Get
                Return Me.Getter("DirectInventoryUpdateFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("DirectInventoryUpdateFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 54. Declared Integer, so the same rounding applies on read as for other Integer
        ''' settings, and Nothing reads as 0.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [EFT681ResultWaitDays]() As Integer
            Get
                Return Me.Getter("EFT681ResultWaitDays")
            End Get
            Set(ByVal value As Integer)
                Me.Setter("EFT681ResultWaitDays", value)
            End Set
        End Property

        ''' <summary>
        ''' Not linked to IncludeFooterFlag in this class. Footer text can be stored while that flag
        ''' is False, and the flag can be True with no footer stored.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [EmailFooter]() As String
            Get
                Return Me.Getter("EmailFooter")
            End Get
            Set(ByVal value As String)
                Me.Setter("EmailFooter", value)
            End Set
        End Property

        ''' <summary>
        ''' The four FreeShipping entries fill indexes 56 to 59, while UseFreeShippingFlag sits far
        ''' away at 102. This class never sets any of these five from another.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [FreeShippingDomesticOnly]() As Boolean
            Get
                Return Me.Getter("FreeShippingDomesticOnly")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("FreeShippingDomesticOnly", value)
            End Set
        End Property

        ''' <summary>
        ''' Free text kept apart from InternalDomesticShipVia and WebDomesticShipVia. Changing
        ''' either ship-via code does not update this description.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [FreeShippingDomesticShipViaDescription]() As String
            Get
                Return Me.Getter("FreeShippingDomesticShipViaDescription")
            End Get
            Set(ByVal value As String)
                Me.Setter("FreeShippingDomesticShipViaDescription", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [FreeShippingInternationalShipViaDescription]() As String
            Get
                Return Me.Getter("FreeShippingInternationalShipViaDescription")
            End Get
            Set(ByVal value As String)
                Me.Setter("FreeShippingInternationalShipViaDescription", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [FreeShippingOnlineOnly]() As Boolean
            Get
                Return Me.Getter("FreeShippingOnlineOnly")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("FreeShippingOnlineOnly", value)
            End Set
        End Property

        ''' <summary>
        ''' Stored as text, so leading zeros, spaces and letters are kept exactly as given. No
        ''' format check is done here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [GSTNumber]() As String
            Get
                Return Me.Getter("GSTNumber")
            End Get
            Set(ByVal value As String)
                Me.Setter("GSTNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Declared Long, while SubCustomerId is Integer. The declared type decides the conversion
        ''' on read, so changing it changes which stored values can be read without an exception.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [ImageId]() As Long
            Get
                Return Me.Getter("ImageId")
            End Get
            Set(ByVal value As Long)
                Me.Setter("ImageId", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 64, directly after ImageId at 63 and before the three donor class flags.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [IncludeFooterFlag]() As Boolean
            Get
                Return Me.Getter("IncludeFooterFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("IncludeFooterFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' The three donor class flags at 65, 66 and 67 are independent Booleans. The third name
        ''' ends in DonorClassFlag, not DonorGivingClassFlag, and that exact text must match in its
        ''' getter, setter and list entry.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [IncludePlannedGivingInDonorGivingClassFlag]() As Boolean
            Get
                Return Me.Getter("IncludePlannedGivingInDonorGivingClassFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("IncludePlannedGivingInDonorGivingClassFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [IncludePledgesInDonorGivingClassFlag]() As Boolean
            Get
                Return Me.Getter("IncludePledgesInDonorGivingClassFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("IncludePledgesInDonorGivingClassFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [IncludeSoftCreditsInDonorClassFlag]() As Boolean
            Get
                Return Me.Getter("IncludeSoftCreditsInDonorClassFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("IncludeSoftCreditsInDonorClassFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 70. The Decimal amount reaches Setter with no lower bound, so zero and negative
        ''' thresholds are stored as given.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [MajorDonorThresholdAmount]() As Decimal
            Get
                Return Me.Getter("MajorDonorThresholdAmount")
            End Get
            Set(ByVal value As Decimal)
                Me.Setter("MajorDonorThresholdAmount", value)
            End Set
        End Property

        ''' <summary>
        ''' Declared String, while SubCustomerId is Integer. Nothing here requires both to be set
        ''' together, so either can be stored without the other.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [MasterCustomerId]() As String
            Get
                Return Me.Getter("MasterCustomerId")
            End Get
            Set(ByVal value As String)
                Me.Setter("MasterCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 73. This is an Integer count of years, and the setter places no upper or lower
        ''' limit on it.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [MaxYearsOutToCreateRepeatingMeetings]() As Integer
            Get
                Return Me.Getter("MaxYearsOutToCreateRepeatingMeetings")
            End Get
            Set(ByVal value As Integer)
                Me.Setter("MaxYearsOutToCreateRepeatingMeetings", value)
            End Set
        End Property

        ''' <summary>
        ''' Declared Long like ImageId, so the same conversion rules apply on read. The name string
        ''' must be identical in the getter, the setter and index 74 of PropertyDescriptors.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [MeetingGenericCalenderImageResourceId]() As Long
            Get
                Return Me.Getter("MeetingGenericCalenderImageResourceId")
            End Get
            Set(ByVal value As Long)
                Me.Setter("MeetingGenericCalenderImageResourceId", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 77. Like every flag here, it is a single stored Boolean with no effect on any
        ''' other property of this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [NetSalesSubtractsCouponAmountFlag]() As Boolean
            Get
                Return Me.Getter("NetSalesSubtractsCouponAmountFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("NetSalesSubtractsCouponAmountFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' OrganizationId and OrganizationUnitId both have setters. This class lets either one
        ''' change on an object that already exists, and it never derives one from the other.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [OrganizationId]() As String
            Get
                Return Me.Getter("OrganizationId")
            End Get
            Set(ByVal value As String)
                Me.Setter("OrganizationId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [OrganizationUnitId]() As String
            Get
                Return Me.Getter("OrganizationUnitId")
            End Get
            Set(ByVal value As String)
                Me.Setter("OrganizationUnitId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [OrganizationUnitName]() As String
            Get
                Return Me.Getter("OrganizationUnitName")
            End Get
            Set(ByVal value As String)
                Me.Setter("OrganizationUnitName", value)
            End Set
        End Property

        ''' <summary>
        ''' Stored as entered. No URI parsing happens here, so a relative, partial or malformed
        ''' address is kept unchanged.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [OrganizationWebsiteURL]() As String
            Get
                Return Me.Getter("OrganizationWebsiteURL")
            End Get
            Set(ByVal value As String)
                Me.Setter("OrganizationWebsiteURL", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 83. It is stored as plain text, in the same way as the other account strings.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [PayableAccount]() As String
            Get
                Return Me.Getter("PayableAccount")
            End Get
            Set(ByVal value As String)
                Me.Setter("PayableAccount", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [PublisherStatementEndMonth]() As Integer
            Get
                ' Any Integer is accepted. Nothing in this property limits the value to 1 through
                ' 12.
                Return Me.Getter("PublisherStatementEndMonth")
            End Get
            Set(ByVal value As Integer)
                Me.Setter("PublisherStatementEndMonth", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 86. Setting it changes only its own stored value; no cost figure in this class is
        ''' recalculated.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [RecalculateCostFlag]() As Boolean
            Get
                Return Me.Getter("RecalculateCostFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("RecalculateCostFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [ReceiptTransferAccount]() As String
            Get
                Return Me.Getter("ReceiptTransferAccount")
            End Get
            Set(ByVal value As String)
                Me.Setter("ReceiptTransferAccount", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 90. It is independent of WebSegmentControlFlag at 106, and either one can be True
        ''' while the other is False.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [SegmentControlFlag]() As Boolean
            Get
                Return Me.Getter("SegmentControlFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("SegmentControlFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' The two SoftCreditTo flags at 92 and 93 can both be True at once. Neither setter clears
        ''' the other flag.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [SoftCreditToHouseholdFlag]() As Boolean
            Get
                Return Me.Getter("SoftCreditToHouseholdFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("SoftCreditToHouseholdFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [SoftCreditToSolicitorFlag]() As Boolean
            Get
                Return Me.Getter("SoftCreditToSolicitorFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("SoftCreditToSolicitorFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 94. Free text, stored without any check, sitting just before SubCustomerId at 95
        ''' in bound order.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [SubAuditPersonalQuestion]() As String
            Get
                Return Me.Getter("SubAuditPersonalQuestion")
            End Get
            Set(ByVal value As String)
                Me.Setter("SubAuditPersonalQuestion", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [SubCustomerId]() As Integer
            Get
                ' Integer, unlike the String MasterCustomerId. A stored value outside Integer
                ' range throws OverflowException when read, and a non-numeric one throws
                ' InvalidCastException.
                Return Me.Getter("SubCustomerId")
            End Get
            Set(ByVal value As Integer)
                Me.Setter("SubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 98. It comes right after TaxControl and TaxLevelCode at 96 and 97, and it is not
        ''' derived from either of them.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [TaxShippingFlag]() As Boolean
            Get
                Return Me.Getter("TaxShippingFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("TaxShippingFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 99. Stored as plain text like the other account strings, and sits next to
        ''' UnearnedIncomeAccount at 100.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [UnappliedReceiptAccount]() As String
            Get
                Return Me.Getter("UnappliedReceiptAccount")
            End Get
            Set(ByVal value As String)
                Me.Setter("UnappliedReceiptAccount", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [UnearnedIncomeAccount]() As String
            Get
                Return Me.Getter("UnearnedIncomeAccount")
            End Get
            Set(ByVal value As String)
                Me.Setter("UnearnedIncomeAccount", value)
            End Set
        End Property

        ''' <summary>
        ''' The three Use flags fill indexes 101 to 103 in bound order. Each one is read and written
        ''' only under its own name.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [UseActivityFlag]() As Boolean
            Get
                Return Me.Getter("UseActivityFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("UseActivityFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [UseFreeShippingFlag]() As Boolean
            Get
                Return Me.Getter("UseFreeShippingFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("UseFreeShippingFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [UseNotificationFlag]() As Boolean
            Get
                Return Me.Getter("UseNotificationFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("UseNotificationFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 106. It follows the two Web ship-via strings at 104 and 105 and comes before
        ''' DRATATIXSplitBillCalcFlag at 107.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [WebSegmentControlFlag]() As Boolean
            Get
                Return Me.Getter("WebSegmentControlFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("WebSegmentControlFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Declared after the other properties and listed last, at index 107, in
        ''' PropertyDescriptors. Declaration order has no effect on the bound order; only that list
        ''' sets it.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DRATATIXSplitBillCalcFlag]() As Boolean
            Get
                Return Me.Getter("DRATATIXSplitBillCalcFlag")
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("DRATATIXSplitBillCalcFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Declared among the codes but placed at index 3 in PropertyDescriptors, so in bound order
        ''' it comes right after AddedOn.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [AddressTerritorySourceCode]() As String
            Get
                Return Me.Getter("AddressTerritorySourceCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("AddressTerritorySourceCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Status codes are plain strings with no check against any code table in this class. An
        ''' empty, unknown or Nothing code is stored as given.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DefaultAdvertisingStatusCode]() As String
            Get
                Return Me.Getter("DefaultAdvertisingStatusCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("DefaultAdvertisingStatusCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Kept apart from BillMePurchaseOrderRequiredFlag. Storing a status code here does not
        ''' change that flag, and changing the flag does not change this code.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DefaultBillMeStatusCode]() As String
            Get
                Return Me.Getter("DefaultBillMeStatusCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("DefaultBillMeStatusCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 34. It is one of the Default…StatusCode strings that PropertyDescriptors places
        ''' among the other Default entries, not in declaration order.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DefaultCertificationStatusCode]() As String
            Get
                Return Me.Getter("DefaultCertificationStatusCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("DefaultCertificationStatusCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [DefaultECDStatusCode]() As String
            Get
                Return Me.Getter("DefaultECDStatusCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("DefaultECDStatusCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [DefaultExhibitionStatusCode]() As String
            Get
                Return Me.Getter("DefaultExhibitionStatusCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("DefaultExhibitionStatusCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 38 in bound order, between DefaultExhibitionStatusCode at 37 and
        ''' DefaultFinancialAnalysis at 39.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DefaultFacilityStatusCode]() As String
            Get
                Return Me.Getter("DefaultFacilityStatusCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("DefaultFacilityStatusCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [DefaultFundRaisingStatusCode]() As String
            Get
                Return Me.Getter("DefaultFundRaisingStatusCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("DefaultFundRaisingStatusCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 43 in bound order, placed between the two DefaultInventory settings at 42 and 44.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DefaultInventoryStatusCode]() As String
            Get
                Return Me.Getter("DefaultInventoryStatusCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("DefaultInventoryStatusCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [DefaultMeetingStatusCode]() As String
            Get
                Return Me.Getter("DefaultMeetingStatusCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("DefaultMeetingStatusCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [DefaultMembershipStatusCode]() As String
            Get
                Return Me.Getter("DefaultMembershipStatusCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("DefaultMembershipStatusCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [DefaultMscStatusCode]() As String
            Get
                Return Me.Getter("DefaultMscStatusCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("DefaultMscStatusCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 49. Stored as given, in the same way as the other status codes that follow it up
        ''' to 51.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DefaultPackageStatusCode]() As String
            Get
                Return Me.Getter("DefaultPackageStatusCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("DefaultPackageStatusCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [DefaultPurchasingGroupBillShipCode]() As String
            Get
                Return Me.Getter("DefaultPurchasingGroupBillShipCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("DefaultPurchasingGroupBillShipCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [DefaultSubStatusCode]() As String
            Get
                Return Me.Getter("DefaultSubStatusCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("DefaultSubStatusCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 53. It is a plain String with no link to the donor class flags or to
        ''' MajorDonorThresholdAmount.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [DonorTimeFrameCode]() As String
            Get
                Return Me.Getter("DonorTimeFrameCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("DonorTimeFrameCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Hard and soft credit codes are separate strings: GrantHardCreditCode at 60,
        ''' GrantSoftCreditCode at 61, and the MemberDonation pair at 75 and 76. The same code may
        ''' be stored in both halves of a pair.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [GrantHardCreditCode]() As String
            Get
                Return Me.Getter("GrantHardCreditCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("GrantHardCreditCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [GrantSoftCreditCode]() As String
            Get
                Return Me.Getter("GrantSoftCreditCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("GrantSoftCreditCode", value)
            End Set
        End Property

        ''' <summary>
        ''' InternalDomesticShipVia, InternalForeignShipVia, WebDomesticShipVia and
        ''' WebForeignShipVia are each set on their own. No setter copies or checks one against
        ''' another.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [InternalDomesticShipVia]() As String
            Get
                Return Me.Getter("InternalDomesticShipVia")
            End Get
            Set(ByVal value As String)
                Me.Setter("InternalDomesticShipVia", value)
            End Set
        End Property

        ''' <summary>
        ''' InternalForeignShipVia is listed at 69, directly after InternalDomesticShipVia at 68.
        ''' The two Web ship-via codes sit far off, at 104 and 105.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [InternalForeignShipVia]() As String
            Get
                Return Me.Getter("InternalForeignShipVia")
            End Get
            Set(ByVal value As String)
                Me.Setter("InternalForeignShipVia", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [MatchingGiftCreationCode]() As String
            Get
                Return Me.Getter("MatchingGiftCreationCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("MatchingGiftCreationCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [MemberDonationHardCreditCode]() As String
            Get
                Return Me.Getter("MemberDonationHardCreditCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("MemberDonationHardCreditCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [MemberDonationSoftCreditCode]() As String
            Get
                Return Me.Getter("MemberDonationSoftCreditCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("MemberDonationSoftCreditCode", value)
            End Set
        End Property

        ''' <summary>
        ''' NonPledgeCreditCode at 78 and PledgeCreditCode at 84 are stored separately. This class
        ''' neither requires them to differ nor requires both to be set.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [NonPledgeCreditCode]() As String
            Get
                Return Me.Getter("NonPledgeCreditCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("NonPledgeCreditCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [PledgeCreditCode]() As String
            Get
                Return Me.Getter("PledgeCreditCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("PledgeCreditCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [SalesCalculationMethodCode]() As String
            Get
                Return Me.Getter("SalesCalculationMethodCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("SalesCalculationMethodCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [SalesTerritoryCustomerTypeCode]() As String
            Get
                Return Me.Getter("SalesTerritoryCustomerTypeCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("SalesTerritoryCustomerTypeCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Index 91. It is stored as given, with no link to the ship-via codes or to the
        ''' free-shipping settings.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [ShippingCalculationCode]() As String
            Get
                Return Me.Getter("ShippingCalculationCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("ShippingCalculationCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Named without a Code suffix, yet handled like the code strings: a plain String stored
        ''' without checks, at index 96.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property [TaxControl]() As String
            Get
                Return Me.Getter("TaxControl")
            End Get
            Set(ByVal value As String)
                Me.Setter("TaxControl", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [TaxLevelCode]() As String
            Get
                Return Me.Getter("TaxLevelCode")
            End Get
            Set(ByVal value As String)
                Me.Setter("TaxLevelCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [WebDomesticShipVia]() As String
            Get
                Return Me.Getter("WebDomesticShipVia")
            End Get
            Set(ByVal value As String)
                Me.Setter("WebDomesticShipVia", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property [WebForeignShipVia]() As String
            Get
                Return Me.Getter("WebForeignShipVia")
            End Get
            Set(ByVal value As String)
                Me.Setter("WebForeignShipVia", value)
            End Set
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Returns the Bindable properties of this business type in a fixed display order. Names
        ''' listed in propertyNames come first, in array order. Any returned descriptor not named
        ''' there follows, sorted by name. A listed name with no matching descriptor is skipped and
        ''' causes no error.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Holds the filtered descriptors only until the Sort call. It is never returned
            ' unsorted.
            Dim c As System.ComponentModel.PropertyDescriptorCollection
            ' In VB the number in parentheses is the upper index, so (108) allocates slots 0 to
            ' 108. A new name needs an index inside that bound, and the bound must grow once the
            ' slots are used up.
            Dim propertyNames(108) As String
            ' One slot, index 0, for the single filter attribute passed to GetProperties.
            Dim attributes(0) As Attribute

            ' This order is the bound order. It does not follow the declaration order above and is
            ' not strictly alphabetical: AddressTerritorySourceCode sits at 3, WebDomesticShipVia
            ' and WebForeignShipVia come before WebSegmentControlFlag, and DRATATIXSplitBillCalcFlag
            ' is last. For example, a consumer that follows the collection order sees ActiveFlag,
            ' AddedBy, AddedOn, AddressTerritorySourceCode as the first four entries.
            propertyNames(0) = "ActiveFlag"
            propertyNames(1) = "AddedBy"
            propertyNames(2) = "AddedOn"
            propertyNames(3) = "AddressTerritorySourceCode"
            propertyNames(4) = "AutoAssignSalesTerritoryFlag"
            propertyNames(5) = "AutoCreateMatchingGiftPledgeFlag"
            propertyNames(6) = "BillMePurchaseOrderRequiredFlag"
            propertyNames(7) = "CalculateDiscountForADV"
            propertyNames(8) = "CalculateDiscountForCRT"
            propertyNames(9) = "CalculateDiscountForECD"
            propertyNames(10) = "CalculateDiscountForFAC"
            propertyNames(11) = "CalculateDiscountForINV"
            propertyNames(12) = "CalculateDiscountForMBR"
            propertyNames(13) = "CalculateDiscountForMISC"
            propertyNames(14) = "CalculateDiscountForMTG"
            propertyNames(15) = "CalculateDiscountForPCK"
            propertyNames(16) = "CalculateDiscountForSUB"
            propertyNames(17) = "CalculateDiscountForTRN"
            propertyNames(18) = "CalculateDiscountForXBT"
            ' ChangedBy and ChangedOn, at 19 and 20, come after the discount flags. They are not
            ' next to AddedBy and AddedOn at 1 and 2.
            propertyNames(19) = "ChangedBy"
            propertyNames(20) = "ChangedOn"
            propertyNames(21) = "ClosestWarehouseFlag"
            propertyNames(22) = "DRATATIXDefaultPledgePaymentSchedule"
            propertyNames(23) = "DRATATIXFundRaisingPmtScheduleFlag"
            propertyNames(24) = "DRATATIXGiftCertificateReceipt"
            propertyNames(25) = "DRATATIXMeetingPmtScheduleFlag"
            propertyNames(26) = "DRATATIXNumberDraftDates"
            ' CommitInventoryFlag follows the DRATATIX block, so the C entries are split by five D
            ' entries in bound order.
            propertyNames(27) = "CommitInventoryFlag"
            propertyNames(28) = "CommitMeetingInventoryFlag"
            propertyNames(29) = "ConcurrencyId"
            propertyNames(30) = "CurrencyCorrelationAccount"
            propertyNames(31) = "DefaultAdvertisingAgencyDiscPercent"
            propertyNames(32) = "DefaultAdvertisingStatusCode"
            propertyNames(33) = "DefaultBillMeStatusCode"
            propertyNames(34) = "DefaultCertificationStatusCode"
            propertyNames(35) = "DefaultCompCreditLimit"
            propertyNames(36) = "DefaultECDStatusCode"
            propertyNames(37) = "DefaultExhibitionStatusCode"
            propertyNames(38) = "DefaultFacilityStatusCode"
            propertyNames(39) = "DefaultFinancialAnalysis"
            propertyNames(40) = "DefaultFundRaisingStatusCode"
            propertyNames(41) = "DefaultIndivCreditLimit"
            propertyNames(42) = "DefaultInventoryLimitedQuantityThreshold"
            propertyNames(43) = "DefaultInventoryStatusCode"
            propertyNames(44) = "DefaultInventoryWebDisplayOutOfStockFlag"
            propertyNames(45) = "DefaultMeetingLimitedSeatsThreshold"
            propertyNames(46) = "DefaultMeetingStatusCode"
            propertyNames(47) = "DefaultMembershipStatusCode"
            propertyNames(48) = "DefaultMscStatusCode"
            propertyNames(49) = "DefaultPackageStatusCode"
            propertyNames(50) = "DefaultPurchasingGroupBillShipCode"
            propertyNames(51) = "DefaultSubStatusCode"
            propertyNames(52) = "DirectInventoryUpdateFlag"
            propertyNames(53) = "DonorTimeFrameCode"
            propertyNames(54) = "EFT681ResultWaitDays"
            propertyNames(55) = "EmailFooter"
            propertyNames(56) = "FreeShippingDomesticOnly"
            propertyNames(57) = "FreeShippingDomesticShipViaDescription"
            propertyNames(58) = "FreeShippingInternationalShipViaDescription"
            propertyNames(59) = "FreeShippingOnlineOnly"
            propertyNames(60) = "GrantHardCreditCode"
            propertyNames(61) = "GrantSoftCreditCode"
            propertyNames(62) = "GSTNumber"
            propertyNames(63) = "ImageId"
            propertyNames(64) = "IncludeFooterFlag"
            propertyNames(65) = "IncludePlannedGivingInDonorGivingClassFlag"
            propertyNames(66) = "IncludePledgesInDonorGivingClassFlag"
            propertyNames(67) = "IncludeSoftCreditsInDonorClassFlag"
            propertyNames(68) = "InternalDomesticShipVia"
            propertyNames(69) = "InternalForeignShipVia"
            propertyNames(70) = "MajorDonorThresholdAmount"
            propertyNames(71) = "MasterCustomerId"
            propertyNames(72) = "MatchingGiftCreationCode"
            propertyNames(73) = "MaxYearsOutToCreateRepeatingMeetings"
            propertyNames(74) = "MeetingGenericCalenderImageResourceId"
            propertyNames(75) = "MemberDonationHardCreditCode"
            propertyNames(76) = "MemberDonationSoftCreditCode"
            propertyNames(77) = "NetSalesSubtractsCouponAmountFlag"
            propertyNames(78) = "NonPledgeCreditCode"
            propertyNames(79) = "OrganizationId"
            propertyNames(80) = "OrganizationUnitId"
            propertyNames(81) = "OrganizationUnitName"
            propertyNames(82) = "OrganizationWebsiteURL"
            propertyNames(83) = "PayableAccount"
            propertyNames(84) = "PledgeCreditCode"
            propertyNames(85) = "PublisherStatementEndMonth"
            propertyNames(86) = "RecalculateCostFlag"
            propertyNames(87) = "ReceiptTransferAccount"
            propertyNames(88) = "SalesCalculationMethodCode"
            propertyNames(89) = "SalesTerritoryCustomerTypeCode"
            propertyNames(90) = "SegmentControlFlag"
            propertyNames(91) = "ShippingCalculationCode"
            propertyNames(92) = "SoftCreditToHouseholdFlag"
            propertyNames(93) = "SoftCreditToSolicitorFlag"
            propertyNames(94) = "SubAuditPersonalQuestion"
            propertyNames(95) = "SubCustomerId"
            propertyNames(96) = "TaxControl"
            propertyNames(97) = "TaxLevelCode"
            propertyNames(98) = "TaxShippingFlag"
            propertyNames(99) = "UnappliedReceiptAccount"
            propertyNames(100) = "UnearnedIncomeAccount"
            propertyNames(101) = "UseActivityFlag"
            propertyNames(102) = "UseFreeShippingFlag"
            propertyNames(103) = "UseNotificationFlag"
            ' WebDomesticShipVia and WebForeignShipVia at 104 and 105 come before
            ' WebSegmentControlFlag at 106.
            propertyNames(104) = "WebDomesticShipVia"
            propertyNames(105) = "WebForeignShipVia"
            propertyNames(106) = "WebSegmentControlFlag"
            ' Last named entry. A descriptor that the filtered type exposes but this list does not
            ' name is placed after it by Sort.
            propertyNames(107) = "DRATATIXSplitBillCalcFlag"
            ' Bindable(True) is the only filter attribute passed, and every public property here
            ' carries it.
            attributes(0) = New BindableAttribute(True)
            ' Descriptors are read from the type GetAPITypeForInterface returns for this class,
            ' not from GetType(ApplicationOrganizationUnit) directly. The names above are matched
            ' against that type's properties.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationOrganizationUnit)), attributes)
            ' Sort returns a new, reordered collection and leaves c unchanged, so its result is
            ' what must be returned.
            Return c.Sort(propertyNames)
        End Function

#End Region

#Region "Serialization"

        ''' <summary>
        ''' This class has no transient state of its own, so the override only adds a debug line.
        ''' The base call must stay so the inherited transient values are restored after
        ''' deserialization.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' The debug line is written before the base call, so it appears in the log even if the
            ' base restore then throws.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

        End Sub

        ''' <summary>
        ''' This adds nothing to serialize beyond the base class. The base call must remain, or the
        ''' inherited transient values are left out of the serialized data.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logging comes first here as well, so the entry is recorded even when the inherited
            ' step fails. This override adds no values of its own before calling the base.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

#End Region

    End Class

End Namespace
