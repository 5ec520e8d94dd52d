Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace MembershipInfo
    ''' <summary>
    ''' Data object for one membership product. Each scalar property reads or writes a field named
    ''' by a string through the base Getter and Setter. A misspelt name still compiles, so each
    ''' string must match its field name exactly.
    ''' </summary>
    <Serializable(),
    Description("ProductMembership")>
    Public Class ProductMembership
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' One logger is shared by all instances. Only the two serialization hooks below write to
        ''' it.
        ''' </summary>
        Private Shared Readonly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' All state setup is left to the base class.
        ''' </summary>
        Public Sub New()
            ' No container, row or schema is handed over here, so the object starts out detached
            ' and holds only what the base parameterless constructor sets up. Both New
            ' ProductMembership() and reflection-based creation such as Activator.CreateInstance
            ' end up here.
            MyBase.New
        End Sub

        ''' <summary>
        ''' Attaches the object to a collection without giving it a backing row.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            ' DirectCast gives Nothing the static type DataRow. That makes overload resolution
            ' bind to the same base constructor as the (Container, Row) constructor below.
            MyBase.New(Container,DirectCast(Nothing, System.Data.DataRow))
        End Sub

        ''' <summary>
        ''' Attaches the object to its collection and to an existing row.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            ' Both collection-aware constructors reach this same base overload. The one-argument
            ' form gets here with Row set to Nothing, so the base cannot tell that form apart from
            ' a call that passes Nothing here explicitly.
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Builds the object from a schema alone, with no collection or row.
        ''' </summary>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            ' Nothing here ties the new object to a ProductMemberships instance. ContainerType
            ' still reports that collection type, because it is a fixed override and not stored
            ' state.
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' This is the signature .NET serialization looks for when it restores an object that
        ''' implements ISerializable. Changing the parameter types breaks that lookup.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' The class declares no instance fields of its own. _logger is Shared, so it is not
            ' instance data, and all restored state goes through this base constructor.
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Tells the base class which collection type holds this kind of object. It must stay in
        ''' step with ProductMemberships.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' GetType is checked at compile time, so renaming or removing ProductMemberships
                ' breaks the build here rather than failing at run time. The property returns a
                ' Type object, not an instance of the collection.
                Return GetType(ProductMemberships)
            End Get
        End Property

        ''' <summary>
        ''' Adds no transient properties of its own. The base call must remain so that the base
        ''' transient state is still written.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' BusinessContext is read from the base at the moment of logging and passed with the
            ' fixed message text. Each entry is therefore tied to the context of this particular
            ' instance.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' The log line is written before this call, so the log still shows that the hook was
            ' entered even if the base throws. Moving the log line after the call would lose that
            ' entry on failure.
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' This is the counterpart of the method above. It restores nothing itself and relies
        ''' entirely on the base call.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' This writes the same kind of Debug entry as AddTransientPropertiesForSerialization
            ' but with a different message. The two hooks can therefore be told apart in the log.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            ' A transient value restored by the base is there only after this call returns. Any
            ' code added to this override that reads such values belongs after the call, not
            ' before it.
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Every property in this class carries Bindable(true), and PropertyDescriptors asks for
        ''' properties with that attribute.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property AddedBy() As String
            Get 
                ' CStr returns Nothing for Nothing and converts other values to their string form.
                ' For DBNull.Value it throws InvalidCastException.
                Return CStr(Me.Getter("AddedBy"))
            End Get
         End Property
        
        ''' <summary>
        ''' Like AddedBy, ChangedBy, ChangedOn and ConcurrencyId, AddedOn has no Set block, so this
        ''' class offers no way to assign it. Its value comes only from what Getter returns.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property AddedOn() As System.DateTime
            Get 
                ' A DateTime cannot be Nothing. CDate turns Nothing into DateTime.MinValue, so an
                ' unset date and that value read the same. A string value is parsed using the
                ' current culture.
                Return CDate(Me.Getter("AddedOn"))
            End Get
         End Property
        
        ''' <summary>
        ''' The Get and Set blocks each repeat the literal "AppealExclusiveFlag". The two strings
        ''' must be edited together, or the setter would write one field while the getter reads
        ''' another.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property AppealExclusiveFlag() As Boolean
            Get 
                ' CBool gives False for Nothing, so an unset flag reads as False. A numeric value
                ' converts as zero to False and any other number to True.
                Return CBool(Me.Getter("AppealExclusiveFlag"))
            End Get
            Set(value as Boolean)
                ' The value is passed to Setter boxed. No check of the value is made in this
                ' class.
                Me.Setter("AppealExclusiveFlag", value)
            End Set
         End Property
        
        ''' <summary>
        ''' Writing DateTime.MinValue and never writing a value read back the same, because CDate
        ''' turns Nothing into MinValue. Callers cannot tell the two cases apart through this
        ''' property.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property AvailableDate() As System.DateTime
            Get 
                Return CDate(Me.Getter("AvailableDate"))
            End Get
            Set(value as System.DateTime)
                ' The DateTime is passed on as it is, including its Kind. Nothing in this class
                ' converts it to or from UTC.
                Me.Setter("AvailableDate", value)
            End Set
         End Property
        
        ''' <summary>
        ''' Reading False does not tell an explicit False from an unset field, because
        ''' CBool(Nothing) is also False. The same holds for every Boolean flag in this class, since
        ''' each getter goes through CBool.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property AvailableToOrdersFlag() As Boolean
            Get 
                Return CBool(Me.Getter("AvailableToOrdersFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("AvailableToOrdersFlag", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property CampaignExclusiveFlag() As Boolean
            Get 
                Return CBool(Me.Getter("CampaignExclusiveFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("CampaignExclusiveFlag", value)
            End Set
         End Property
        
        ''' <summary>
        ''' CStr keeps Nothing as Nothing and does not turn it into an empty string. A caller
        ''' reading this property must allow for a Nothing result.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property CCBillingDescription() As String
            Get 
                Return CStr(Me.Getter("CCBillingDescription"))
            End Get
            Set(value as String)
                Me.Setter("CCBillingDescription", value)
            End Set
         End Property
        
        ''' <summary>
        ''' No length or format check is made on any of the four CC billing description strings. Any
        ''' limit on their size is not enforced in this class.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property CCCityBillingDescription() As String
            Get 
                Return CStr(Me.Getter("CCCityBillingDescription"))
            End Get
            Set(value as String)
                Me.Setter("CCCityBillingDescription", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property CCPhoneBillingDescription() As String
            Get 
                Return CStr(Me.Getter("CCPhoneBillingDescription"))
            End Get
            Set(value as String)
                Me.Setter("CCPhoneBillingDescription", value)
            End Set
         End Property
        
        ''' <summary>
        ''' CCURLBillingDescription spells URL in capitals, while ProductUrl and OnlineContentURL
        ''' each use their own casing. Each literal must match its own field exactly.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property CCURLBillingDescription() As String
            Get 
                Return CStr(Me.Getter("CCURLBillingDescription"))
            End Get
            Set(value as String)
                Me.Setter("CCURLBillingDescription", value)
            End Set
         End Property
        
        ''' <summary>
        ''' ChangedBy is read-only, like AddedBy. Both come back as Nothing when Getter yields
        ''' Nothing.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property ChangedBy() As String
            Get 
                Return CStr(Me.Getter("ChangedBy"))
            End Get
         End Property
        
        ''' <summary>
        ''' ChangedOn has no setter, so this class cannot record a change time. An unset value reads
        ''' as DateTime.MinValue under the CDate rule noted at AddedOn.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property ChangedOn() As System.DateTime
            Get 
                Return CDate(Me.Getter("ChangedOn"))
            End Get
         End Property
        
        ''' <summary>
        ''' DRATATIXCccFlag is used with its capitals exactly as they stand. The string passed to
        ''' Getter and Setter must keep that same casing.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property DRATATIXCccFlag() As Boolean
            Get 
                Return CBool(Me.Getter("DRATATIXCccFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("DRATATIXCccFlag", value)
            End Set
         End Property
        
        ''' <summary>
        ''' DRATATIXProductSubclassCode is a plain String field. This class keeps no link between it
        ''' and ProductClassCode or any other code field.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property DRATATIXProductSubclassCode() As String
            Get 
                Return CStr(Me.Getter("DRATATIXProductSubclassCode"))
            End Get
            Set(value as String)
                Me.Setter("DRATATIXProductSubclassCode", value)
            End Set
         End Property
        
        ''' <summary>
        ''' With no Set block, ConcurrencyId cannot be changed through this class. Any update to it
        ''' has to come from the base or from wherever Getter reads.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property ConcurrencyId() As Long
            Get 
                ' CLng gives 0 for Nothing. A fractional value is rounded half to even, so 2.5
                ' becomes 2 and 3.5 becomes 4.
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property CourseCode() As String
            Get 
                Return CStr(Me.Getter("CourseCode"))
            End Get
            Set(value as String)
                Me.Setter("CourseCode", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property CreateTransactionFlag() As Boolean
            Get 
                Return CBool(Me.Getter("CreateTransactionFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("CreateTransactionFlag", value)
            End Set
         End Property
        
        ''' <summary>
        ''' CLng widens an Integer 7 to 7 with no loss. A Decimal 7.5 would round to 8 and a Decimal
        ''' 6.5 to 6 under half-to-even rounding. The setter takes a Long, so negative counts also
        ''' pass through unchecked.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property CumSoldQuantity() As Long
            Get 
                Return CLng(Me.Getter("CumSoldQuantity"))
            End Get
            Set(value as Long)
                Me.Setter("CumSoldQuantity", value)
            End Set
         End Property
        
        ''' <summary>
        ''' DescriptionTextId reads as 0 when unset. An id of 0 and a missing id therefore look the
        ''' same through this property.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property DescriptionTextId() As Long
            Get 
                Return CLng(Me.Getter("DescriptionTextId"))
            End Get
            Set(value as Long)
                Me.Setter("DescriptionTextId", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property DirectPriceUpdateFlag() As Boolean
            Get 
                Return CBool(Me.Getter("DirectPriceUpdateFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("DirectPriceUpdateFlag", value)
            End Set
         End Property
        
        ''' <summary>
        ''' EligibleForAgencyCommissionFlag and EligibleForCommissionFlag are separate fields.
        ''' Setting one leaves the other untouched in this class.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property EligibleForAgencyCommissionFlag() As Boolean
            Get 
                Return CBool(Me.Getter("EligibleForAgencyCommissionFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("EligibleForAgencyCommissionFlag", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property EligibleForCommissionFlag() As Boolean
            Get 
                Return CBool(Me.Getter("EligibleForCommissionFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("EligibleForCommissionFlag", value)
            End Set
         End Property
        
        ''' <summary>
        ''' EligibleForFreeShipping has no Flag suffix, unlike the flags around it. Its field string
        ''' matches the property name exactly, also without the suffix.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property EligibleForFreeShipping() As Boolean
            Get 
                Return CBool(Me.Getter("EligibleForFreeShipping"))
            End Get
            Set(value as Boolean)
                Me.Setter("EligibleForFreeShipping", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ExamCode() As String
            Get 
                Return CStr(Me.Getter("ExamCode"))
            End Get
            Set(value as String)
                Me.Setter("ExamCode", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ExcludeFromDiscountFlag() As Boolean
            Get 
                Return CBool(Me.Getter("ExcludeFromDiscountFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("ExcludeFromDiscountFlag", value)
            End Set
         End Property
        
        ''' <summary>
        ''' No comparison with AvailableDate or any other date is made. An ExpirationDate earlier
        ''' than AvailableDate is passed to Setter as it is.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ExpirationDate() As System.DateTime
            Get 
                Return CDate(Me.Getter("ExpirationDate"))
            End Get
            Set(value as System.DateTime)
                Me.Setter("ExpirationDate", value)
            End Set
         End Property
        
        ''' <summary>
        ''' FundExclusiveFlag and the Fund string are stored under separate names. This class does
        ''' not clear or change one when the other changes.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property FundExclusiveFlag() As Boolean
            Get 
                Return CBool(Me.Getter("FundExclusiveFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("FundExclusiveFlag", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property HasAssignedSalesRepFlag() As Boolean
            Get 
                Return CBool(Me.Getter("HasAssignedSalesRepFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("HasAssignedSalesRepFlag", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property IsDonationFlag() As Boolean
            Get 
                Return CBool(Me.Getter("IsDonationFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("IsDonationFlag", value)
            End Set
         End Property
        
        ''' <summary>
        ''' LastSoldDate, CumSoldQuantity and YtdSoldQuantity are three separate fields. Nothing in
        ''' this class updates them together when a sale is recorded.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property LastSoldDate() As System.DateTime
            Get 
                Return CDate(Me.Getter("LastSoldDate"))
            End Get
            Set(value as System.DateTime)
                Me.Setter("LastSoldDate", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property LongName() As String
            Get 
                Return CStr(Me.Getter("LongName"))
            End Get
            Set(value as String)
                Me.Setter("LongName", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property MasterProductFlag() As Boolean
            Get 
                Return CBool(Me.Getter("MasterProductFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("MasterProductFlag", value)
            End Set
         End Property
        
        ''' <summary>
        ''' MeetingBadgeConfigMasterId is a Long, so an unset id reads as 0, the same as an explicit
        ''' 0.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property MeetingBadgeConfigMasterId() As Long
            Get 
                Return CLng(Me.Getter("MeetingBadgeConfigMasterId"))
            End Get
            Set(value as Long)
                Me.Setter("MeetingBadgeConfigMasterId", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property MembersOnlyFlag() As Boolean
            Get 
                Return CBool(Me.Getter("MembersOnlyFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("MembersOnlyFlag", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property OnePriceOnlyFlag() As Boolean
            Get 
                Return CBool(Me.Getter("OnePriceOnlyFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("OnePriceOnlyFlag", value)
            End Set
         End Property
        
        ''' <summary>
        ''' The underscore is part of both the property name and the field string. Dropping it from
        ''' either one breaks the match between them.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property Product_OrganizationId() As String
            Get 
                Return CStr(Me.Getter("Product_OrganizationId"))
            End Get
            Set(value as String)
                Me.Setter("Product_OrganizationId", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property Product_OrganizationUnitId() As String
            Get 
                Return CStr(Me.Getter("Product_OrganizationUnitId"))
            End Get
            Set(value as String)
                Me.Setter("Product_OrganizationUnitId", value)
            End Set
         End Property
        
        ''' <summary>
        ''' No range check is made on write, so values such as -5 or 150 reach Setter unchanged. If
        ''' the field held a Double, CDec would convert it to Decimal on each read.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property PackageDiscountPct() As Decimal
            Get 
                ' CDec gives 0 for Nothing. The value stays Decimal, so no binary floating-point
                ' rounding enters on read.
                Return CDec(Me.Getter("PackageDiscountPct"))
            End Get
            Set(value as Decimal)
                Me.Setter("PackageDiscountPct", value)
            End Set
         End Property
        
        ''' <summary>
        ''' ParentProduct holds a String. ParentProductInfo further down returns a Product object
        ''' under its own field name, and this class keeps no link between the two.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ParentProduct() As String
            Get 
                Return CStr(Me.Getter("ParentProduct"))
            End Get
            Set(value as String)
                Me.Setter("ParentProduct", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property PrimarySearchGroup() As String
            Get 
                Return CStr(Me.Getter("PrimarySearchGroup"))
            End Get
            Set(value as String)
                Me.Setter("PrimarySearchGroup", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ProductCode() As String
            Get 
                Return CStr(Me.Getter("ProductCode"))
            End Get
            Set(value as String)
                Me.Setter("ProductCode", value)
            End Set
         End Property
        
        ''' <summary>
        ''' ProductId can be set as a Long. Because CLng reads an unset id as 0, a ProductId of 0
        ''' reads the same as one that was never set.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ProductId() As Long
            Get 
                Return CLng(Me.Getter("ProductId"))
            End Get
            Set(value as Long)
                Me.Setter("ProductId", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ProductManagerEmail() As String
            Get 
                Return CStr(Me.Getter("ProductManagerEmail"))
            End Get
            Set(value as String)
                Me.Setter("ProductManagerEmail", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ProductStatusDate() As System.DateTime
            Get 
                Return CDate(Me.Getter("ProductStatusDate"))
            End Get
            Set(value as System.DateTime)
                Me.Setter("ProductStatusDate", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ProductSubLine() As String
            Get 
                Return CStr(Me.Getter("ProductSubLine"))
            End Get
            Set(value as String)
                Me.Setter("ProductSubLine", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ProductUrl() As String
            Get 
                Return CStr(Me.Getter("ProductUrl"))
            End Get
            Set(value as String)
                Me.Setter("ProductUrl", value)
            End Set
         End Property
        
        ''' <summary>
        ''' The setter takes an Integer, so any value written through it fits. The OverflowException
        ''' on read concerns values that reach the field some other way, such as a wider stored
        ''' number.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property QuantityPerUnit() As Integer
            Get 
                ' CInt throws OverflowException for a stored value above Integer.MaxValue
                ' (2,147,483,647) or below Integer.MinValue. A fraction is rounded half to even,
                ' so 4.5 becomes 4.
                Return CInt(Me.Getter("QuantityPerUnit"))
            End Get
            Set(value as Integer)
                Me.Setter("QuantityPerUnit", value)
            End Set
         End Property
        
        ''' <summary>
        ''' QuestionnaireActiveFlag and QuestionnaireTitle are independent fields. A title can be
        ''' stored while the flag is False, and the flag can be set with no title.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property QuestionnaireActiveFlag() As Boolean
            Get 
                Return CBool(Me.Getter("QuestionnaireActiveFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("QuestionnaireActiveFlag", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property QuestionnaireTitle() As String
            Get 
                Return CStr(Me.Getter("QuestionnaireTitle"))
            End Get
            Set(value as String)
                Me.Setter("QuestionnaireTitle", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property RenewableFlag() As Boolean
            Get 
                Return CBool(Me.Getter("RenewableFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("RenewableFlag", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ReturnableFlag() As Boolean
            Get 
                Return CBool(Me.Getter("ReturnableFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("ReturnableFlag", value)
            End Set
         End Property
        
        ''' <summary>
        ''' SegmentControlFlag, SegmentDescription, SegmentQualifier1, SegmentQualifier2 and
        ''' SegmentRuleCode are independent fields. This class applies no rule that ties them
        ''' together.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property SegmentControlFlag() As Boolean
            Get 
                Return CBool(Me.Getter("SegmentControlFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("SegmentControlFlag", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property SegmentDescription() As String
            Get 
                Return CStr(Me.Getter("SegmentDescription"))
            End Get
            Set(value as String)
                Me.Setter("SegmentDescription", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property SegmentQualifier1() As String
            Get 
                Return CStr(Me.Getter("SegmentQualifier1"))
            End Get
            Set(value as String)
                Me.Setter("SegmentQualifier1", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property SegmentQualifier2() As String
            Get 
                Return CStr(Me.Getter("SegmentQualifier2"))
            End Get
            Set(value as String)
                Me.Setter("SegmentQualifier2", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ShortName() As String
            Get 
                Return CStr(Me.Getter("ShortName"))
            End Get
            Set(value as String)
                Me.Setter("ShortName", value)
            End Set
         End Property
        
        ''' <summary>
        ''' StandingOrderBackissFlag is used with its name as it stands. The field string must match
        ''' it exactly.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property StandingOrderBackissFlag() As Boolean
            Get 
                Return CBool(Me.Getter("StandingOrderBackissFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("StandingOrderBackissFlag", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ValidFlag() As Boolean
            Get 
                Return CBool(Me.Getter("ValidFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("ValidFlag", value)
            End Set
         End Property
        
        ''' <summary>
        ''' YtdSoldQuantity and CumSoldQuantity are both Long and both settable. No check is made
        ''' here that one does not exceed the other.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property YtdSoldQuantity() As Long
            Get 
                Return CLng(Me.Getter("YtdSoldQuantity"))
            End Get
            Set(value as Long)
                Me.Setter("YtdSoldQuantity", value)
            End Set
         End Property
        
        ''' <summary>
        ''' ZeroPriceFlag is stored apart from the PricingList collection. Setting it does not
        ''' change any pricing object returned by that property in this class.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ZeroPriceFlag() As Boolean
            Get 
                Return CBool(Me.Getter("ZeroPriceFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("ZeroPriceFlag", value)
            End Set
         End Property
        
        ''' <summary>
        ''' DrataTixMembershipNumber uses different capitals from DRATATIXBranch and the other
        ''' DRATATIX properties. Each field string must match its own property exactly.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property DrataTixMembershipNumber() As Integer
            Get 
                ' The same Integer range rule as QuantityPerUnit applies here, and also to
                ' SubgroupSubCustomer.
                Return CInt(Me.Getter("DrataTixMembershipNumber"))
            End Get
            Set(value as Integer)
                Me.Setter("DrataTixMembershipNumber", value)
            End Set
         End Property
        
        ''' <summary>
        ''' Description follows the same name-as-string pattern as the other String properties. It
        ''' is distinct from DescriptionTextId, which holds a Long.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property Description() As String
            Get 
                Return CStr(Me.Getter("Description"))
            End Get
            Set(value as String)
                Me.Setter("Description", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property IncludeInCountFlag() As Boolean
            Get 
                Return CBool(Me.Getter("IncludeInCountFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("IncludeInCountFlag", value)
            End Set
         End Property
        
        ''' <summary>
        ''' Level1, Level2 and Level3 are three separate String fields. Nothing here requires Level2
        ''' to be set only when Level1 is.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property Level1() As String
            Get 
                Return CStr(Me.Getter("Level1"))
            End Get
            Set(value as String)
                Me.Setter("Level1", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property Level2() As String
            Get 
                Return CStr(Me.Getter("Level2"))
            End Get
            Set(value as String)
                Me.Setter("Level2", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property Level3() As String
            Get 
                Return CStr(Me.Getter("Level3"))
            End Get
            Set(value as String)
                Me.Setter("Level3", value)
            End Set
         End Property
        
        ''' <summary>
        ''' OnlineContentURL ends in URL in capitals, while ProductUrl does not. Each name is a
        ''' separate field string and must be kept exactly as written.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property OnlineContentURL() As String
            Get 
                Return CStr(Me.Getter("OnlineContentURL"))
            End Get
            Set(value as String)
                Me.Setter("OnlineContentURL", value)
            End Set
         End Property
        
        ''' <summary>
        ''' MembershipProduct_OrganizationId and Product_OrganizationId are separate fields, and
        ''' writing one does not change the other. Keeping them equal, where that matters, is left
        ''' to the caller.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property MembershipProduct_OrganizationId() As String
            Get 
                Return CStr(Me.Getter("MembershipProduct_OrganizationId"))
            End Get
            Set(value as String)
                Me.Setter("MembershipProduct_OrganizationId", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property MembershipProduct_OrganizationUnitId() As String
            Get 
                Return CStr(Me.Getter("MembershipProduct_OrganizationUnitId"))
            End Get
            Set(value as String)
                Me.Setter("MembershipProduct_OrganizationUnitId", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property RecalculateRenewalFlag() As Boolean
            Get 
                Return CBool(Me.Getter("RecalculateRenewalFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("RecalculateRenewalFlag", value)
            End Set
         End Property
        
        ''' <summary>
        ''' RenewAllComponentsFlag is only stored here. This class does not read the Components
        ''' collection when the flag changes.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property RenewAllComponentsFlag() As Boolean
            Get 
                Return CBool(Me.Getter("RenewAllComponentsFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("RenewAllComponentsFlag", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property SubgroupMasterCustomer() As String
            Get 
                Return CStr(Me.Getter("SubgroupMasterCustomer"))
            End Get
            Set(value as String)
                Me.Setter("SubgroupMasterCustomer", value)
            End Set
         End Property
        
        ''' <summary>
        ''' SubgroupSubCustomer is an Integer paired with the String SubgroupMasterCustomer. The two
        ''' are written separately and are never checked against each other here.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property SubgroupSubCustomer() As Integer
            Get 
                Return CInt(Me.Getter("SubgroupSubCustomer"))
            End Get
            Set(value as Integer)
                Me.Setter("SubgroupSubCustomer", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property UseProductClassConfTextFlag() As Boolean
            Get 
                Return CBool(Me.Getter("UseProductClassConfTextFlag"))
            End Get
            Set(value as Boolean)
                Me.Setter("UseProductClassConfTextFlag", value)
            End Set
         End Property
        
        ''' <summary>
        ''' OrderConfText is stored whatever the value of UseProductClassConfTextFlag. This class
        ''' does not consult the flag when the text is read or written.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property OrderConfText() As String
            Get 
                Return CStr(Me.Getter("OrderConfText"))
            End Get
            Set(value as String)
                Me.Setter("OrderConfText", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property Appeal() As String
            Get 
                Return CStr(Me.Getter("Appeal"))
            End Get
            Set(value as String)
                Me.Setter("Appeal", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property Campaign() As String
            Get 
                Return CStr(Me.Getter("Campaign"))
            End Get
            Set(value as String)
                Me.Setter("Campaign", value)
            End Set
         End Property
        
        ''' <summary>
        ''' DRATATIXBranch keeps its all-capital prefix. The literal must stay the same as the field
        ''' name, character for character.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property DRATATIXBranch() As String
            Get 
                Return CStr(Me.Getter("DRATATIXBranch"))
            End Get
            Set(value as String)
                Me.Setter("DRATATIXBranch", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property CurrencyLockCode() As String
            Get 
                Return CStr(Me.Getter("CurrencyLockCode"))
            End Get
            Set(value as String)
                Me.Setter("CurrencyLockCode", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property Fund() As String
            Get 
                Return CStr(Me.Getter("Fund"))
            End Get
            Set(value as String)
                Me.Setter("Fund", value)
            End Set
         End Property
        
        ''' <summary>
        ''' Each Code property, from PackageSelectionTypeCode through UnitOfMeasureCode, is a free
        ''' String. No list of allowed codes is checked in this class.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property PackageSelectionTypeCode() As String
            Get 
                Return CStr(Me.Getter("PackageSelectionTypeCode"))
            End Get
            Set(value as String)
                Me.Setter("PackageSelectionTypeCode", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property PricingMethodCode() As String
            Get 
                Return CStr(Me.Getter("PricingMethodCode"))
            End Get
            Set(value as String)
                Me.Setter("PricingMethodCode", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ProductClassCode() As String
            Get 
                Return CStr(Me.Getter("ProductClassCode"))
            End Get
            Set(value as String)
                Me.Setter("ProductClassCode", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ProductStatusCode() As String
            Get 
                Return CStr(Me.Getter("ProductStatusCode"))
            End Get
            Set(value as String)
                Me.Setter("ProductStatusCode", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property ProductTypeCode() As String
            Get 
                Return CStr(Me.Getter("ProductTypeCode"))
            End Get
            Set(value as String)
                Me.Setter("ProductTypeCode", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property SegmentRuleCode() As String
            Get 
                Return CStr(Me.Getter("SegmentRuleCode"))
            End Get
            Set(value as String)
                Me.Setter("SegmentRuleCode", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property Subsystem() As String
            Get 
                Return CStr(Me.Getter("Subsystem"))
            End Get
            Set(value as String)
                Me.Setter("Subsystem", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property UnitOfMeasureCode() As String
            Get 
                Return CStr(Me.Getter("UnitOfMeasureCode"))
            End Get
            Set(value as String)
                Me.Setter("UnitOfMeasureCode", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property AssociateClassCode() As String
            Get 
                Return CStr(Me.Getter("AssociateClassCode"))
            End Get
            Set(value as String)
                Me.Setter("AssociateClassCode", value)
            End Set
         End Property
        
        ''' <summary>
        ''' DefaultEndMask and DefaultStartMask are plain strings. No mask syntax is parsed or
        ''' checked here.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property DefaultEndMask() As String
            Get 
                Return CStr(Me.Getter("DefaultEndMask"))
            End Get
            Set(value as String)
                Me.Setter("DefaultEndMask", value)
            End Set
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable Property DefaultStartMask() As String
            Get 
                Return CStr(Me.Getter("DefaultStartMask"))
            End Get
            Set(value as String)
                Me.Setter("DefaultStartMask", value)
            End Set
         End Property
        
        ''' <summary>
        ''' MemberGroup is the last scalar property in the class. A new scalar property also needs
        ''' its name added to the list in PropertyDescriptors if it is to take a fixed place in the
        ''' order.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable Property MemberGroup() As String
            Get 
                Return CStr(Me.Getter("MemberGroup"))
            End Get
            Set(value as String)
                Me.Setter("MemberGroup", value)
            End Set
         End Property
        
        ''' <summary>
        ''' Related objects are exposed read-only, so the reference cannot be replaced through the
        ''' property. DirectCast returns Nothing when Getter yields Nothing. Any other type throws
        ''' InvalidCastException, because no conversion is attempted.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property Accounts() As Milerel.API.Generated.ProductInfo.ProductAccounts
            Get 
                ' The property gives no way to replace the collection. Whether the collection's
                ' contents can be changed depends on ProductAccounts itself, not on this class.
                Return DirectCast(Me.Getter("Accounts"), Milerel.API.Generated.ProductInfo.ProductAccounts)
            End Get
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property CancellationFees() As Milerel.API.Generated.ProductInfo.ProductCancelFees
            Get 
                ' Each read goes back to Getter, and this class keeps no cached copy. Repeated
                ' reads return whatever Getter returns at the time of each call.
                Return DirectCast(Me.Getter("CancellationFees"), Milerel.API.Generated.ProductInfo.ProductCancelFees)
            End Get
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property Components() As Milerel.API.Generated.ProductInfo.ProductComponents
            Get 
                ' ProductInfo is not among this file's Imports, so this type and its neighbours
                ' are written with their full namespace.
                Return DirectCast(Me.Getter("Components"), Milerel.API.Generated.ProductInfo.ProductComponents)
            End Get
         End Property
        
        ''' <summary>
        ''' MembershipProduct is written without a namespace prefix, unlike the ProductInfo types
        ''' around it. That type must therefore be visible from the MembershipInfo namespace or
        ''' through this file's Imports.
        ''' </summary>
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property MembershipProduct() As MembershipProduct
            Get 
                ' This returns a single related object rather than a collection, under the same
                ' cast rule.
                Return DirectCast(Me.Getter("MembershipProduct"), MembershipProduct)
            End Get
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property ParentProductInfo() As Milerel.API.Generated.ProductInfo.Product
            Get 
                ' ParentProductInfo returns a single Product, not a collection. It is fetched
                ' under its own key, separate from the ParentProduct string.
                Return DirectCast(Me.Getter("ParentProductInfo"), Milerel.API.Generated.ProductInfo.Product)
            End Get
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property PaymentSchedules() As Milerel.API.Generated.ProductInfo.ProductPaymentSchedules
            Get 
                Return DirectCast(Me.Getter("PaymentSchedules"), Milerel.API.Generated.ProductInfo.ProductPaymentSchedules)
            End Get
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property PricingList() As Milerel.API.Generated.ProductInfo.ProductPricingList
            Get 
                Return DirectCast(Me.Getter("PricingList"), Milerel.API.Generated.ProductInfo.ProductPricingList)
            End Get
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property ProductClassText() As Milerel.API.Generated.ProductInfo.ProductClassText
            Get 
                ' ProductClassText is a related object fetched under its own key. Changing the
                ' ProductClassCode string does not touch it in this class.
                Return DirectCast(Me.Getter("ProductClassText"), Milerel.API.Generated.ProductInfo.ProductClassText)
            End Get
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property ProductSeo() As Milerel.API.Generated.ProductInfo.ProductSeo
            Get 
                Return DirectCast(Me.Getter("ProductSeo"), Milerel.API.Generated.ProductInfo.ProductSeo)
            End Get
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property RateCodes() As Milerel.API.Generated.ProductInfo.ProductRateCodes
            Get 
                Return DirectCast(Me.Getter("RateCodes"), Milerel.API.Generated.ProductInfo.ProductRateCodes)
            End Get
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property Relations() As Milerel.API.Generated.ProductInfo.ProductRelations
            Get 
                Return DirectCast(Me.Getter("Relations"), Milerel.API.Generated.ProductInfo.ProductRelations)
            End Get
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property RevenueDistributionMasters() As Milerel.API.Generated.ProductInfo.ProductRevenueDistributionMasters
            Get 
                ' DirectCast succeeds when the runtime object is a
                ' ProductRevenueDistributionMasters or a type derived from it. The declared type
                ' here must therefore stay in step with what Getter hands back.
                Return DirectCast(Me.Getter("RevenueDistributionMasters"), Milerel.API.Generated.ProductInfo.ProductRevenueDistributionMasters)
            End Get
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property SubProductsWithParent() As Milerel.API.Generated.ProductInfo.Products
            Get 
                ' The collection type is Products even though this class is a ProductMembership.
                Return DirectCast(Me.Getter("SubProductsWithParent"), Milerel.API.Generated.ProductInfo.Products)
            End Get
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property SubsystemRateDefaults() As Milerel.API.Generated.ProductInfo.RateStructureDefaultRates
            Get 
                ' The type RateStructureDefaultRates has a different name from the property. The
                ' Getter key is the property name, not the type name.
                Return DirectCast(Me.Getter("SubsystemRateDefaults"), Milerel.API.Generated.ProductInfo.RateStructureDefaultRates)
            End Get
         End Property
        
        <System.ComponentModel.Bindable(true)>
        Public overridable ReadOnly Property WebControl() As Milerel.API.Generated.ProductInfo.ProductWebControl
            Get 
                ' WebControl is the last related object. A new navigation property follows the
                ' same pattern: a read-only property, a Getter key equal to its name, and a
                ' DirectCast to its declared type.
                Return DirectCast(Me.Getter("WebControl"), Milerel.API.Generated.ProductInfo.ProductWebControl)
            End Get
         End Property
        
        ''' <summary>
        ''' This function is Shared and declared Overloads, so it hides any base PropertyDescriptors
        ''' with the same signature. A call made through a base-class reference reaches the base
        ''' version, not this one.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' VB array bounds are upper bounds, so (92) declares 93 elements, indexes 0 to 92.
            ' Adding a property means keeping the bound and the indexes in step.
            Dim __properties(92) As System.String
            ' This array holds one attribute, set in slot 0 below.
            Dim __attributes(0) As System.Attribute
            
            ' The order of these names becomes the order of the returned descriptors.
            ' PropertyDescriptorCollection.Sort(String()) places listed names first, in array
            ' order. It then sorts the remaining descriptors with the default comparer. Unlisted
            ' properties such as Accounts or PricingList therefore come after these if the lookup
            ' returns them.
            __properties(0) = "AddedBy"
            ' Each entry must equal a property name exactly. A misspelt entry matches no
            ' descriptor, so the property it was meant for drops into the unlisted tail instead of
            ' taking this place.
            __properties(1) = "AddedOn"
            ' Appeal is declared near the end of the class but is listed here at index 2. The
            ' order of declarations in the class has no effect on the result; only this list
            ' decides it.
            __properties(2) = "Appeal"
            __properties(3) = "AppealExclusiveFlag"
            __properties(4) = "AvailableDate"
            __properties(5) = "AvailableToOrdersFlag"
            __properties(6) = "Campaign"
            __properties(7) = "CampaignExclusiveFlag"
            __properties(8) = "CCBillingDescription"
            __properties(9) = "CCCityBillingDescription"
            __properties(10) = "CCPhoneBillingDescription"
            __properties(11) = "CCURLBillingDescription"
            __properties(12) = "ChangedBy"
            __properties(13) = "ChangedOn"
            ' The DRATATIX entries at indexes 14 to 16 come between ChangedOn and ConcurrencyId.
            ' ConcurrencyId at 17 therefore follows them in the result, not ChangedOn.
            __properties(14) = "DRATATIXBranch"
            __properties(15) = "DRATATIXCccFlag"
            __properties(16) = "DRATATIXProductSubclassCode"
            ' ConcurrencyId is read-only but is still listed. Sort orders by name only and does
            ' not look at whether a property can be set.
            __properties(17) = "ConcurrencyId"
            __properties(18) = "CourseCode"
            __properties(19) = "CreateTransactionFlag"
            __properties(20) = "CumSoldQuantity"
            ' CurrencyLockCode is placed between CumSoldQuantity and DescriptionTextId here, away
            ' from where it is declared among the Code properties near the end of the class.
            __properties(21) = "CurrencyLockCode"
            __properties(22) = "DescriptionTextId"
            __properties(23) = "DirectPriceUpdateFlag"
            __properties(24) = "EligibleForAgencyCommissionFlag"
            __properties(25) = "EligibleForCommissionFlag"
            __properties(26) = "EligibleForFreeShipping"
            __properties(27) = "ExamCode"
            __properties(28) = "ExcludeFromDiscountFlag"
            __properties(29) = "ExpirationDate"
            ' Fund at index 30 comes just before FundExclusiveFlag at 31, so the two related names
            ' appear next to each other in the result.
            __properties(30) = "Fund"
            __properties(31) = "FundExclusiveFlag"
            __properties(32) = "HasAssignedSalesRepFlag"
            __properties(33) = "IsDonationFlag"
            __properties(34) = "LastSoldDate"
            __properties(35) = "LongName"
            __properties(36) = "MasterProductFlag"
            __properties(37) = "MeetingBadgeConfigMasterId"
            __properties(38) = "MembersOnlyFlag"
            __properties(39) = "OnePriceOnlyFlag"
            ' Product_OrganizationId sits before PackageDiscountPct even though it sorts after it
            ' alphabetically. Sort keeps the order written here, not the alphabetical one.
            __properties(40) = "Product_OrganizationId"
            __properties(41) = "Product_OrganizationUnitId"
            __properties(42) = "PackageDiscountPct"
            ' PackageSelectionTypeCode at index 43 follows PackageDiscountPct at 42. The other
            ' Code properties declared beside it are likewise spread through this block by name.
            __properties(43) = "PackageSelectionTypeCode"
            __properties(44) = "ParentProduct"
            __properties(45) = "PricingMethodCode"
            __properties(46) = "PrimarySearchGroup"
            __properties(47) = "ProductClassCode"
            __properties(48) = "ProductCode"
            __properties(49) = "ProductId"
            __properties(50) = "ProductManagerEmail"
            ' ProductStatusCode at index 51 comes before ProductStatusDate at 52, in line with the
            ' alphabetical order used across most of this first block.
            __properties(51) = "ProductStatusCode"
            __properties(52) = "ProductStatusDate"
            __properties(53) = "ProductSubLine"
            __properties(54) = "ProductTypeCode"
            __properties(55) = "ProductUrl"
            __properties(56) = "QuantityPerUnit"
            __properties(57) = "QuestionnaireActiveFlag"
            __properties(58) = "QuestionnaireTitle"
            __properties(59) = "RenewableFlag"
            __properties(60) = "ReturnableFlag"
            __properties(61) = "SegmentControlFlag"
            __properties(62) = "SegmentDescription"
            __properties(63) = "SegmentQualifier1"
            __properties(64) = "SegmentQualifier2"
            ' SegmentRuleCode at index 65 sits after SegmentQualifier2 and before ShortName. All
            ' five Segment entries therefore come out together.
            __properties(65) = "SegmentRuleCode"
            __properties(66) = "ShortName"
            __properties(67) = "StandingOrderBackissFlag"
            ' Subsystem at index 68 is listed with the scalar names. The related
            ' SubsystemRateDefaults object is not listed at all.
            __properties(68) = "Subsystem"
            __properties(69) = "UnitOfMeasureCode"
            __properties(70) = "ValidFlag"
            __properties(71) = "YtdSoldQuantity"
            ' ZeroPriceFlag at index 72 closes the first, mostly alphabetical block.
            __properties(72) = "ZeroPriceFlag"
            ' This second block does not continue the first block's ordering. Moving an entry
            ' changes the order in which bound controls receive the properties.
            __properties(73) = "AssociateClassCode"
            ' Because this block follows the first, DrataTixMembershipNumber comes out after
            ' ZeroPriceFlag, far from the DRATATIX entries at indexes 14 to 16.
            __properties(74) = "DrataTixMembershipNumber"
            __properties(75) = "DefaultEndMask"
            __properties(76) = "DefaultStartMask"
            ' Description at index 77 and DescriptionTextId at 22 sit in different blocks, so they
            ' end up far apart in the result.
            __properties(77) = "Description"
            __properties(78) = "IncludeInCountFlag"
            __properties(79) = "Level1"
            __properties(80) = "Level2"
            __properties(81) = "Level3"
            ' MemberGroup at index 82 comes before OnlineContentURL, even though it is the last
            ' scalar declared in the class. Only this index decides its place.
            __properties(82) = "MemberGroup"
            __properties(83) = "OnlineContentURL"
            ' MembershipProduct_OrganizationId at index 84 is kept apart from
            ' Product_OrganizationId at 40, so the two organization ids do not appear side by
            ' side.
            __properties(84) = "MembershipProduct_OrganizationId"
            __properties(85) = "MembershipProduct_OrganizationUnitId"
            __properties(86) = "RecalculateRenewalFlag"
            __properties(87) = "RenewAllComponentsFlag"
            ' SubgroupMasterCustomer at index 88 and SubgroupSubCustomer at 89 are adjacent, so
            ' the pair appears together in bound controls.
            __properties(88) = "SubgroupMasterCustomer"
            __properties(89) = "SubgroupSubCustomer"
            __properties(90) = "UseProductClassConfTextFlag"
            ' OrderConfText at index 91 is the last name assigned.
            __properties(91) = "OrderConfText"
            ' Every property of this class carries Bindable(true), so this attribute matches all
            ' of them.
            __attributes(0) = New System.ComponentModel.BindableAttribute(true)
            ' Descriptors are read for the type App maps ProductMembership to, through
            ' App.TypeCache. Sort returns a new collection and leaves the one it was called on in
            ' its existing order.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductMembership)), __attributes).Sort(__properties)
        End Function

    End Class
End Namespace
