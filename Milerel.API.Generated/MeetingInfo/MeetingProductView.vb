' Defines a read-mostly meeting product record as a BusinessObject whose values are fetched by
' field name through the inherited Getter and, for two fields, stored through Setter. Each typed
' property converts the Object that Getter returns with CType, so the declared property type
' decides how a stored value is read. Construction only forwards to the BusinessObject
' constructors, optionally binding the object to a container and a DataRow. The serialization
' hooks log and then defer to the base class. The shared PropertyDescriptors function gives data
' binding the Bindable properties in a fixed alphabetical order, so its name list must stay in
' step with the property declarations.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.Runtime.Serialization
Imports Milerel.Common.Core

Namespace MeetingInfo
<Serializable()> _
<Description("Meeting Product View")> _
Partial Public Class MeetingProductView
    Inherits BusinessObject
    ''' <summary>
    ''' One logger is shared by every instance; only the two serialization hooks below use it, each
    ''' passing the instance's BusinessContext with its message.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Forwards to the parameterless BusinessObject constructor; no field is set here, so every
    ''' property reads through Getter from whatever state the base class holds.
    ''' </summary>
    Public Sub New()
        MyBase.new()
    End Sub
    ''' <summary>
    ''' Binds the object to a collection without a data row by passing Nothing as the row to the
    ''' two-argument base constructor.
    ''' </summary>
    Public Sub New(Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub
    ''' <summary>
    ''' Container and row are handed unchanged to BusinessObject; this class adds no setup of its
    ''' own.
    ''' </summary>
    Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
        MyBase.New(Container, Row)
    End Sub
    ''' <summary>
    ''' The Schema goes straight to the base constructor with no checks in this class.
    ''' </summary>
    Public Sub New(Schema As Schema)
        MyBase.New(Schema)
    End Sub
    ''' <summary>
    ''' Standard deserialization constructor signature; restoring values is left entirely to
    ''' BusinessObject.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Overrides the base property to name MeetingProductViewList as the collection type that holds
    ''' these objects.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As Type
        Get
            Return GetType(MeetingProductViewList)
        End Get
    End Property

    '****************** Transient Event Handlers **************************

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Logging comes before the base call, so the entry is written even if the base call
        ' throws; no transient properties are added for this class, so the outcome is exactly the
        ' base behaviour.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Same order as the save side: log first, then let the base class restore transient values;
    ''' nothing specific to this class is read back.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

End Class

Partial Public Class MeetingProductView
#Region "Public Property Declarations"
    ''' <summary>
    ''' Every property below follows one pattern: Getter is called with a literal field name equal
    ''' to the property name, and the Object it returns is converted with CType to the declared
    ''' type. Bindable(True) is what lets PropertyDescriptors include the property, and the same
    ''' name must appear in its list.
    ''' </summary>
    <Bindable(True)>
    Public Overridable ReadOnly Property AllowSessionConflictFlag() As Boolean
        Get
            ' If Getter returns Nothing, CType yields False; a DBNull value would instead raise
            ' InvalidCastException, because DBNull does not convert to Boolean.
            Return CType(Getter("AllowSessionConflictFlag"), Boolean)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property Appeal() As String
        Get
            ' For a String target CType passes Nothing through, so a missing value comes back as
            ' Nothing.
            Return CType(Getter("Appeal"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property AppealExclusiveFlag() As Boolean
        Get
            Return CType(Getter("AppealExclusiveFlag"), Boolean)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property AvailableDate() As Date
        Get
            ' A Nothing from Getter becomes the Date default, midnight on 1 January of year 1, so
            ' an unset date cannot be told apart from that value through this property alone.
            Return CType(Getter("AvailableDate"), Date)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property AvailableToOrdersFlag() As Boolean
        Get
            Return CType(Getter("AvailableToOrdersFlag"), Boolean)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property Campaign() As String
        Get
            Return CType(Getter("Campaign"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property CampaignExclusiveFlag() As Boolean
        Get
            Return CType(Getter("CampaignExclusiveFlag"), Boolean)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property Capacity() As Decimal
        Get
            ' Nothing converts to 0D; a stored Integer or Double is converted by CType, so a
            ' Double 12.5 reads as 12.5D.
            Return CType(Getter("Capacity"), Decimal)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property Committee() As String
        Get
            Return CType(Getter("Committee"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property Coordinator() As String
        Get
            Return CType(Getter("Coordinator"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property CumSoldQuantity() As Long
        Get
            ' Converting a fractional value to Long uses banker's rounding in CType, so a stored
            ' 2.5 would read as 2 and a stored 3.5 as 4.
            Return CType(Getter("CumSoldQuantity"), Long)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property DescriptionTextId() As Long
        Get
            Return CType(Getter("DescriptionTextId"), Long)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property EndDate() As Date
        Get
            Return CType(Getter("EndDate"), Date)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property EnforceInventoryFlag() As Boolean
        Get
            Return CType(Getter("EnforceInventoryFlag"), Boolean)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property EnforceMasterBlockFlag() As Boolean
        Get
            Return CType(Getter("EnforceMasterBlockFlag"), Boolean)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property ExpirationDate() As Date
        Get
            Return CType(Getter("ExpirationDate"), Date)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property FacilityMasterCustomer() As String
        Get
            Return CType(Getter("FacilityMasterCustomer"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property FacilitySubCustomer() As Integer
        Get
            ' The only Integer property; a stored value outside the Int32 range raises
            ' OverflowException during CType.
            Return CType(Getter("FacilitySubCustomer"), Integer)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property FillDate() As Date
        Get
            Return CType(Getter("FillDate"), Date)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property Fund() As String
        Get
            Return CType(Getter("Fund"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property FundExclusiveFlag() As Boolean
        Get
            Return CType(Getter("FundExclusiveFlag"), Boolean)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property LastRefundDate() As Date
        Get
            Return CType(Getter("LastRefundDate"), Date)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property LastRegistrationDate() As Date
        Get
            Return CType(Getter("LastRegistrationDate"), Date)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property LastSoldDate() As Date
        Get
            Return CType(Getter("LastSoldDate"), Date)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property LongName() As String
        Get
            Return CType(Getter("LongName"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property MasterProductFlag() As Boolean
        Get
            Return CType(Getter("MasterProductFlag"), Boolean)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property MaxTickets() As Decimal
        Get
            Return CType(Getter("MaxTickets"), Decimal)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property MultiDayId() As String
        Get
            Return CType(Getter("MultiDayId"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property OrganizationId() As String
        Get
            Return CType(Getter("OrganizationId"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property OrganizationUnitId() As String
        Get
            Return CType(Getter("OrganizationUnitId"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property PackageDiscountPercent() As Decimal
        Get
            ' The value is returned as stored with no percentage scaling, so a stored 15 reads as
            ' 15D.
            Return CType(Getter("PackageDiscountPercent"), Decimal)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property ParentProduct() As String
        Get
            Return CType(Getter("ParentProduct"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property ProductCode() As String
        Get
            Return CType(Getter("ProductCode"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property ProductId() As Long
        Get
            Return CType(Getter("ProductId"), Long)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property ProductStatusDate() As Date
        Get
            Return CType(Getter("ProductStatusDate"), Date)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property ProductUrl() As String
        Get
            Return CType(Getter("ProductUrl"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property QuantityPerUnit() As Decimal
        Get
            Return CType(Getter("QuantityPerUnit"), Decimal)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property Registrations() As Decimal
        Get
            Return CType(Getter("Registrations"), Decimal)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property RenewableFlag() As Boolean
        Get
            Return CType(Getter("RenewableFlag"), Boolean)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property RepeatedEventId() As String
        Get
            Return CType(Getter("RepeatedEventId"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property ReturnableFlag() As Boolean
        Get
            Return CType(Getter("ReturnableFlag"), Boolean)
        End Get
    End Property
    ''' <summary>
    ''' One of only two writable properties, the other being Tracks. The setter passes the value to
    ''' the inherited Setter under the same field name that the getter reads. The type is String, so
    ''' no date parsing or validation happens here.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property SessionDate() As String
        Get
            Return CType(Getter("SessionDate"), String)
        End Get
        Set
            Setter("SessionDate", Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ShortName() As String
        Get
            Return CType(Getter("ShortName"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property StandingOrderBackissFlag() As Boolean
        Get
            Return CType(Getter("StandingOrderBackissFlag"), Boolean)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property StartDate() As Date
        Get
            Return CType(Getter("StartDate"), Date)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property Subsystem() As String
        Get
            Return CType(Getter("Subsystem"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property ToleranceAfter() As Decimal
        Get
            Return CType(Getter("ToleranceAfter"), Decimal)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property ToleranceBefore() As Decimal
        Get
            Return CType(Getter("ToleranceBefore"), Decimal)
        End Get
    End Property
    ''' <summary>
    ''' Writable like SessionDate; any string, including Nothing, goes to Setter without checks in
    ''' this class.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property Tracks() As String
        Get
            Return CType(Getter("Tracks"), String)
        End Get
        Set
            Setter("Tracks", Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ValidFlag() As Boolean
        Get
            Return CType(Getter("ValidFlag"), Boolean)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property WaitListCapacity() As Decimal
        Get
            Return CType(Getter("WaitListCapacity"), Decimal)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property WaitListRegistrations() As Decimal
        Get
            Return CType(Getter("WaitListRegistrations"), Decimal)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property YtdSoldQuantity() As Long
        Get
            Return CType(Getter("YtdSoldQuantity"), Long)
        End Get
    End Property
    ''' <summary>
    ''' The Code properties are declared after YtdSoldQuantity, but binding order comes from the
    ''' name list in PropertyDescriptors; for example, CourseCode lands at index 10, between
    ''' Coordinator and CumSoldQuantity.
    ''' </summary>
    <Bindable(True)>
    Public Overridable ReadOnly Property CourseCode() As String
        Get
            Return CType(Getter("CourseCode"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property ExamCode() As String
        Get
            Return CType(Getter("ExamCode"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property PricingMethodCode() As String
        Get
            Return CType(Getter("PricingMethodCode"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property ProductClassCode() As String
        Get
            Return CType(Getter("ProductClassCode"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property ProductStatusCode() As String
        Get
            Return CType(Getter("ProductStatusCode"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property ProductTypeCode() As String
        Get
            Return CType(Getter("ProductTypeCode"), String)
        End Get
    End Property
    <Bindable(True)>
    Public Overridable ReadOnly Property SessionTrackCode() As String
        Get
            Return CType(Getter("SessionTrackCode"), String)
        End Get
    End Property
    ''' <summary>
    ''' This is the last declared property. A property added after it needs Bindable(True) and an
    ''' entry in the PropertyDescriptors name list to appear in the sorted binding order.
    ''' </summary>
    <Bindable(True)>
    Public Overridable ReadOnly Property UnitOfMeasureCode() As String
        Get
            Return CType(Getter("UnitOfMeasureCode"), String)
        End Get
    End Property
#End Region
#Region "Helper Functions"
    ''' <summary>
    ''' The shared PropertyDescriptors() function supports data binding.
    ''' It returns the bindable properties of this object, sorted by name.
    ''' </summary>
    ''' <returns>The collection of properties for this object</returns>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim c As PropertyDescriptorCollection
        ' Holds the 61 property names in alphabetical order, one entry for each Bindable property
        ' declared above; a bindable property missing from this list is still returned by Sort,
        ' but after the listed names.
        Dim f(61) As String
        ' Single-element filter array, so only descriptors that carry BindableAttribute(True) are
        ' requested.
        Dim o(0) As Attribute
        f(0) = "AllowSessionConflictFlag"
        f(1) = "Appeal"
        f(2) = "AppealExclusiveFlag"
        f(3) = "AvailableDate"
        f(4) = "AvailableToOrdersFlag"
        f(5) = "Campaign"
        f(6) = "CampaignExclusiveFlag"
        f(7) = "Capacity"
        f(8) = "Committee"
        f(9) = "Coordinator"
        f(10) = "CourseCode"
        f(11) = "CumSoldQuantity"
        f(12) = "DescriptionTextId"
        f(13) = "EndDate"
        f(14) = "EnforceInventoryFlag"
        f(15) = "EnforceMasterBlockFlag"
        f(16) = "ExamCode"
        f(17) = "ExpirationDate"
        f(18) = "FacilityMasterCustomer"
        f(19) = "FacilitySubCustomer"
        f(20) = "FillDate"
        f(21) = "Fund"
        f(22) = "FundExclusiveFlag"
        f(23) = "LastRefundDate"
        f(24) = "LastRegistrationDate"
        f(25) = "LastSoldDate"
        f(26) = "LongName"
        f(27) = "MasterProductFlag"
        f(28) = "MaxTickets"
        f(29) = "MultiDayId"
        f(30) = "OrganizationId"
        f(31) = "OrganizationUnitId"
        f(32) = "PackageDiscountPercent"
        f(33) = "ParentProduct"
        f(34) = "PricingMethodCode"
        f(35) = "ProductClassCode"
        f(36) = "ProductCode"
        f(37) = "ProductId"
        f(38) = "ProductStatusCode"
        f(39) = "ProductStatusDate"
        f(40) = "ProductTypeCode"
        f(41) = "ProductUrl"
        f(42) = "QuantityPerUnit"
        f(43) = "Registrations"
        f(44) = "RenewableFlag"
        f(45) = "RepeatedEventId"
        f(46) = "ReturnableFlag"
        f(47) = "SessionDate"
        f(48) = "SessionTrackCode"
        f(49) = "ShortName"
        f(50) = "StandingOrderBackissFlag"
        f(51) = "StartDate"
        f(52) = "Subsystem"
        f(53) = "ToleranceAfter"
        f(54) = "ToleranceBefore"
        f(55) = "Tracks"
        f(56) = "UnitOfMeasureCode"
        f(57) = "ValidFlag"
        f(58) = "WaitListCapacity"
        f(59) = "WaitListRegistrations"
        f(60) = "YtdSoldQuantity"
        ' BindableAttribute(True) compares equal to the Bindable(True) applied on each property
        ' above, which is how the filter matches them.
        o(0) = New BindableAttribute(True)
        ' Descriptors come from the type that App resolves for MeetingProductView, not from
        ' GetType directly, and are fetched through TypeCache; the attribute array restricts the
        ' result to bindable properties.
        c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MeetingProductView)), o)
        ' Sort returns a new collection ordered by f and leaves c as it was, which is why the
        ' result of Sort is returned instead of c.
        Return c.Sort(f)
    End Function
#End Region
#Region "Rules"
#End Region
End Class
End Namespace
