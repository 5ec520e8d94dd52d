' Exposes one record of a membership information view as a business object, whose values are read
' by name through the inherited Getter and, for CurrencyCode alone, written through Setter.
' Instances are built empty, from a Schema, from a containing collection with or without a
' DataRow, or from serialization data, and every constructor delegates straight to BusinessObject.
' ContainerType pairs the class with MembershipInfoViewList. PropertyDescriptors returns the
' Bindable(True) properties sorted into a fixed name order for data-binding consumers. The two
' serialization hooks only log and then defer to the base class.
Option Strict Off
Imports System
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace MembershipInfo

    ''' <summary>
    ''' Membership Info View
    ''' </summary>
	<Serializable _
	, Description("Membership Info View")> _
    Public Class MembershipInfoView
        Inherits BusinessObject
        ''' <summary>
        ''' One logger is shared by every instance of the class; both serialization hooks below
        ''' write their debug messages through it and pass the instance's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region "Constructors"

        ''' <summary>
        ''' Creates a new instance of MembershipInfoView
        ''' </summary>
        Public Sub New()
            ' Builds an instance with no container, row or schema; all setup is left to
            ' BusinessObject.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates a new instance of MembershipInfoView
        ''' </summary>
        ''' <param name="Container">The MembershipInfoViewList that contains the MembershipInfoView</param>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' The parameter accepts any BusinessObjectCollection, so nothing here checks that the
            ' container is the MembershipInfoViewList named by ContainerType.
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' Creates a new instance of MembershipInfoView
        ''' </summary>
        ''' <param name="Container">The MembershipInfoViewList that contains the MembershipInfoView</param>
        ''' <param name="Row">The MembershipInfoView view object of the underlying database</param>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            ' The row goes to the base class unchanged; nothing in this class inspects its columns
            ' or checks them against the names the getters below pass to Getter.
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Creates a new instance of MembershipInfoView
        ''' </summary>
        Public Sub New(ByVal Schema As Schema)
            ' Builds the instance from a Schema rather than from a row; the schema is passed
            ' through as given.
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Creates a new instance of MembershipInfoView for serialization purposes.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' The (SerializationInfo, StreamingContext) signature is the one .NET deserialization
            ' looks for on ISerializable types, so removing it can stop Serializable instances
            ' from being restored; all restoring is left to the base constructor.
            MyBase.New(info, context)
        End Sub


#End Region

#Region "Type Methods"

        ''' <summary>
        ''' Returns a type object, not a list instance, so no collection is created here; changing
        ''' it changes which collection type this object is paired with.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(MembershipInfoViewList)
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Adds no transient values of its own and only logs before deferring, so any transient
        ''' state written during serialization comes from the base implementation; an override that
        ''' skipped the base call would drop that state.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Mirrors AddTransientPropertiesForSerialization on the reading side: it only logs and
        ''' calls the base, which keeps the write and read hooks symmetric.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#Region "Custom Properties"

        ''' <summary>
        ''' Every property in this region carries Bindable(True), and PropertyDescriptors filters on
        ''' exactly that attribute, so removing it takes the property out of the descriptor set
        ''' while the property itself still compiles.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property ActiveLevel1Flag() As String
            Get
                ' ActiveLevel1Flag is typed String, unlike the Boolean MasterProductFlag and
                ' PackageFlag, so callers compare text here. For a String target, CType leaves a
                ' Nothing result as Nothing rather than turning it into an empty string.
                Return CType(Getter("ActiveLevel1Flag"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property Batch() As String
            Get
                Return CType(Getter("Batch"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable Property CurrencyCode() As String
            Get
                ' CurrencyCode is the only property in this class with a setter; every other
                ' property is ReadOnly.
                Return CType(Getter("CurrencyCode"), String)
            End Get
            Set(ByVal Value As String)
                ' Writes through the base Setter under the same name the getter reads, so both
                ' names must change together or the getter and setter will address different
                ' values.
                Setter("CurrencyCode", Value)
            End Set
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property CycleBeginDate() As Date
            Get
                ' For a Date target, CType(Nothing, Date) yields Date.MinValue instead of
                ' throwing, so an unset value reads as Date.MinValue; a value that is neither
                ' Nothing nor convertible to Date raises InvalidCastException.
                Return CType(Getter("CycleBeginDate"), Date)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property CycleEndDate() As Date
            Get
                ' CycleEndDate is read independently of CycleBeginDate; no ordering between the
                ' two dates is checked here.
                Return CType(Getter("CycleEndDate"), Date)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property DueDate() As Date
            Get
                Return CType(Getter("DueDate"), Date)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property FulfillDate() As Date
            Get
                Return CType(Getter("FulfillDate"), Date)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property FulfillStatusCode() As String
            Get
                ' Status codes are returned as stored text; the getter neither validates nor maps
                ' them to a fixed set.
                Return CType(Getter("FulfillStatusCode"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property GraceDate() As Date
            Get
                Return CType(Getter("GraceDate"), Date)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property InitialBeginDate() As Date
            Get
                Return CType(Getter("InitialBeginDate"), Date)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property InvoiceDate() As Date
            Get
                Return CType(Getter("InvoiceDate"), Date)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property InvoiceNumber() As String
            Get
                Return CType(Getter("InvoiceNumber"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property KeyCode() As String
            Get
                Return CType(Getter("KeyCode"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property Level1() As String
            Get
                ' No getter in this class caches its value: each read calls Getter again, so a
                ' changed underlying value is seen on the next read.
                Return CType(Getter("Level1"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property Level1Description() As String
            Get
                Return CType(Getter("Level1Description"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property Level2() As String
            Get
                Return CType(Getter("Level2"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property Level3() As String
            Get
                Return CType(Getter("Level3"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property LineStatusCode() As String
            Get
                Return CType(Getter("LineStatusCode"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property LineStatusDate() As Date
            Get
                ' LineStatusDate uses the same Date conversion as the other date properties, so it
                ' reads as Date.MinValue when unset as well.
                Return CType(Getter("LineStatusDate"), Date)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property LineStatusReasonCode() As String
            Get
                Return CType(Getter("LineStatusReasonCode"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property LineTypeCode() As String
            Get
                Return CType(Getter("LineTypeCode"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property ListCode() As String
            Get
                Return CType(Getter("ListCode"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property MarketCode() As String
            Get
                Return CType(Getter("MarketCode"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property MasterProductFlag() As Boolean
            Get
                ' A Boolean target turns Nothing into False, so an absent flag reads the same as a
                ' stored False; a numeric value converts as nonzero equals True, so 1 gives True
                ' and 0 gives False.
                Return CType(Getter("MasterProductFlag"), Boolean)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property MemberGroup() As String
            Get
                Return CType(Getter("MemberGroup"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property MembershipGroupDescription() As String
            Get
                Return CType(Getter("MembershipGroupDescription"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property OrderDate() As Date
            Get
                Return CType(Getter("OrderDate"), Date)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property OrderLineNumber() As Decimal
            Get
                Return CType(Getter("OrderLineNumber"), Decimal)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property OrderNumber() As String
            Get
                Return CType(Getter("OrderNumber"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property OriginalOrderLineNumber() As Decimal
            Get
                ' OriginalOrderLineNumber shares the Decimal type of OrderLineNumber, so the two
                ' compare directly without conversion.
                Return CType(Getter("OriginalOrderLineNumber"), Decimal)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property OriginalOrderNumber() As String
            Get
                Return CType(Getter("OriginalOrderNumber"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property PackageDiscountPercent() As Decimal
            Get
                ' The percent is returned exactly as stored with no scaling, so whether 10 means
                ' ten percent or a tenth depends on the source value, not on this getter.
                Return CType(Getter("PackageDiscountPercent"), Decimal)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property PackageFlag() As Boolean
            Get
                Return CType(Getter("PackageFlag"), Boolean)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property PackageProductId() As Long
            Get
                ' A Long target turns Nothing into 0, so a missing package product id reads as 0.
                Return CType(Getter("PackageProductId"), Long)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property ParentProduct() As String
            Get
                Return CType(Getter("ParentProduct"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property PriceBeginDate() As Date
            Get
                Return CType(Getter("PriceBeginDate"), Date)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property PricingCurrencyCode() As String
            Get
                Return CType(Getter("PricingCurrencyCode"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property PricingMethodCode() As String
            Get
                Return CType(Getter("PricingMethodCode"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property PrimaryLevel1Flag() As String
            Get
                ' PrimaryLevel1Flag, like PrimaryMemberGroupFlag below it, is a String flag rather
                ' than a Boolean, so a Nothing result stays Nothing instead of becoming False.
                Return CType(Getter("PrimaryLevel1Flag"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property PrimaryMemberGroupFlag() As String
            Get
                Return CType(Getter("PrimaryMemberGroupFlag"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property ProductClassCode() As String
            Get
                Return CType(Getter("ProductClassCode"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property ProductCode() As String
            Get
                Return CType(Getter("ProductCode"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property ProductId() As Long
            Get
                ' ProductId uses the same Long conversion as PackageProductId, so an unset value
                ' reads as 0 here too.
                Return CType(Getter("ProductId"), Long)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property ProductLongName() As String
            Get
                Return CType(Getter("ProductLongName"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property ProductShortName() As String
            Get
                Return CType(Getter("ProductShortName"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property ProductStatusCode() As String
            Get
                Return CType(Getter("ProductStatusCode"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property ProductStatusDate() As Date
            Get
                Return CType(Getter("ProductStatusDate"), Date)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property RateCode() As String
            Get
                Return CType(Getter("RateCode"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property RateStructure() As String
            Get
                Return CType(Getter("RateStructure"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property RecordTypeCode() As String
            Get
                Return CType(Getter("RecordTypeCode"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property RenewalDate() As Date
            Get
                Return CType(Getter("RenewalDate"), Date)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property RenewalDateNextOrder() As Date
            Get
                Return CType(Getter("RenewalDateNextOrder"), Date)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property RenewalDateThisOrder() As Date
            Get
                Return CType(Getter("RenewalDateThisOrder"), Date)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property ShipMasterCustomerId() As String
            Get
                Return CType(Getter("ShipMasterCustomerId"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property ShipSubCustomerId() As Integer
            Get
                ' An Integer target turns Nothing into 0, and a stored Long or Decimal value
                ' outside Integer range raises OverflowException during the conversion.
                Return CType(Getter("ShipSubCustomerId"), Integer)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property SubgroupMasterCustomer() As String
            Get
                Return CType(Getter("SubgroupMasterCustomer"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property SubgroupSubCustomer() As Integer
            Get
                ' SubgroupSubCustomer is an Integer while its companion SubgroupMasterCustomer is
                ' a String; each getter reads its own value independently.
                Return CType(Getter("SubgroupSubCustomer"), Integer)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property Subsystem() As String
            Get
                Return CType(Getter("Subsystem"), String)
            End Get
        End Property

        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property ProductTypeCode() As String
            Get
                ' ProductTypeCode is declared last in this region but sits at index 49 of the sort
                ' list in PropertyDescriptors, so the descriptor order does not follow declaration
                ' order.
                Return CType(Getter("ProductTypeCode"), String)
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Collects the properties that carry BindableAttribute(True) from the type that
        ''' [Global].App.GetAPITypeForInterface returns for this class, then orders them by the
        ''' fixed name list built below.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim props As System.ComponentModel.PropertyDescriptorCollection
            ' Holds the sort order; the names are filled in alphabetical order, for example
            ' ProductStatusDate, ProductTypeCode and RateCode at indexes 48 to 50.
            Dim sortNames As String() = New String(61) {}
            ' Single-element array whose only entry becomes the attribute filter passed to
            ' GetProperties.
            Dim attrs As Attribute() = New Attribute(0) {}
            ' A new bindable property also needs its name inserted here at its alphabetical place;
            ' a name missing from this list is not placed by the fixed order and falls among the
            ' unlisted descriptors instead.
            sortNames(0) = "ActiveLevel1Flag"
            sortNames(1) = "Batch"
            sortNames(2) = "CurrencyCode"
            sortNames(3) = "CycleBeginDate"
            sortNames(4) = "CycleEndDate"
            sortNames(5) = "DueDate"
            sortNames(6) = "FulfillDate"
            sortNames(7) = "FulfillStatusCode"
            sortNames(8) = "GraceDate"
            sortNames(9) = "InitialBeginDate"
            sortNames(10) = "InvoiceDate"
            sortNames(11) = "InvoiceNumber"
            sortNames(12) = "KeyCode"
            sortNames(13) = "Level1"
            sortNames(14) = "Level1Description"
            sortNames(15) = "Level2"
            sortNames(16) = "Level3"
            sortNames(17) = "LineStatusCode"
            sortNames(18) = "LineStatusDate"
            sortNames(19) = "LineStatusReasonCode"
            sortNames(20) = "LineTypeCode"
            sortNames(21) = "ListCode"
            sortNames(22) = "MarketCode"
            sortNames(23) = "MasterProductFlag"
            sortNames(24) = "MemberGroup"
            sortNames(25) = "MembershipGroupDescription"
            sortNames(26) = "OrderDate"
            sortNames(27) = "OrderLineNumber"
            sortNames(28) = "OrderNumber"
            sortNames(29) = "OrganizationId"
            sortNames(30) = "OrganizationUnitId"
            sortNames(31) = "OriginalOrderLineNumber"
            sortNames(32) = "OriginalOrderNumber"
            sortNames(33) = "PackageDiscountPercent"
            sortNames(34) = "PackageFlag"
            sortNames(35) = "PackageProductId"
            sortNames(36) = "ParentProduct"
            sortNames(37) = "PriceBeginDate"
            sortNames(38) = "PricingCurrencyCode"
            sortNames(39) = "PricingMethodCode"
            sortNames(40) = "PrimaryLevel1Flag"
            sortNames(41) = "PrimaryMemberGroupFlag"
            sortNames(42) = "ProductClassCode"
            sortNames(43) = "ProductCode"
            sortNames(44) = "ProductId"
            sortNames(45) = "ProductLongName"
            sortNames(46) = "ProductShortName"
            sortNames(47) = "ProductStatusCode"
            sortNames(48) = "ProductStatusDate"
            ' ProductTypeCode is placed by name, between ProductStatusDate and RateCode, even
            ' though its property is declared at the end of the class.
            sortNames(49) = "ProductTypeCode"
            sortNames(50) = "RateCode"
            sortNames(51) = "RateStructure"
            sortNames(52) = "RecordTypeCode"
            sortNames(53) = "RenewalDate"
            sortNames(54) = "RenewalDateNextOrder"
            sortNames(55) = "RenewalDateThisOrder"
            sortNames(56) = "ShipMasterCustomerId"
            sortNames(57) = "ShipSubCustomerId"
            sortNames(58) = "SubgroupMasterCustomer"
            sortNames(59) = "SubgroupSubCustomer"
            ' Subsystem is the last name filled; indexes 0 through 60 are assigned in order with
            ' no gaps.
            sortNames(60) = "Subsystem"
            ' True matches the Bindable(True) marking on each property above, so those properties
            ' pass the filter.
            attrs(0) = New BindableAttribute(True)
            ' Descriptors are read from the type that GetAPITypeForInterface returns, which may
            ' differ from MembershipInfoView, so the set follows whatever type that call maps this
            ' class to.
            props = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MembershipInfoView)), attrs)
            ' PropertyDescriptorCollection.Sort(String()) returns a new collection rather than
            ' reordering props in place; the listed names come first in list order, and any other
            ' descriptors follow in the collection's default order.
            Return props.Sort(sortNames)
        End Function

    End Class

End Namespace
