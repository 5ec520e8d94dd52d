Imports Milerel.API.Core
Imports Milerel.API.Generated.ProductInfo
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace ExhibitionInfo

    ''' <summary>
    ''' Settings for one show product. Dates, booth pricing, point rates and free-badge rules go
    ''' through the data row. Booth requests and space credits are held in fields that only assembly
    ''' code sets.
    ''' </summary>
    <Serializable()> _
    <Description("Exhibition Product")> _
    Public Class ExhibitionProduct
        Inherits BusinessObject


        ''' <summary>
        ''' Represents booth requests for a business object
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Represents booth requests for a business object</i></para>
        ''' </remarks>

        Friend _BoothRequests As ExhibitionBoothRequests
        ''' <summary>
        ''' Represents space credits made on the exhibition shortname.
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Represents space credits made on the exhibition shortname.</i></para>
        ''' </remarks>

        Friend _SpaceCredits As ExhibitionSpaceCredits


        ''' <summary>
        ''' One logger is shared by every instance of this class and is named after the class.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Builds the object inside a collection with no data row yet.
        ''' </summary>
        Public Sub New(Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Deserialization constructor with the signature the runtime's formatters call. It adds
        ''' nothing beyond the base.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' Names the collection class that holds these objects. Change it together with
                ' ExhibitionProducts.
                Return GetType(ExhibitionProducts)
            End Get
        End Property

        ''' <summary>
        ''' Adds no transient values. Keep the base call so the base's transient values are still
        ''' written.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Represents booth requests for a business object
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Represents booth requests for a business object</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property BoothRequests As ExhibitionBoothRequests
            Get
                ' Returns the field directly, not a row value. It is Nothing until assembly code
                ' assigns it, so callers must check it before iterating.
                Return _BoothRequests
            End Get
        End Property

        ''' <summary>
        ''' Represents space credits made on the exhibition shortname.
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Represents space credits made on the exhibition shortname.</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property SpaceCredits As ExhibitionSpaceCredits
            Get
                ' ExhibitionCustomer.SpaceCredits is read through Getter, but this one comes from
                ' the field, so the two are filled by different paths.
                Return _SpaceCredits
            End Get
        End Property

        ''' <summary>
        ''' Id of user having added a business object
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Id of user having added a business object</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy As System.String
            Get
                Return Getter("AddedBy")
            End Get
        End Property

        ''' <summary>
        ''' Date and time when a business object was added
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Date and time when a business object was added</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn As System.DateTime
            Get
                Return Getter("AddedOn")
            End Get
        End Property

        ''' <summary>
        ''' User ID of the person who last changed the object.
        ''' </summary>
        ''' <remarks>
        ''' <para><i>User ID of the person who last changed the object.</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy As System.String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property

        ''' <summary>
        ''' Date and time when the customer was last modified
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Date and time when the customer was last modified</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn As System.DateTime
            Get
                Return Getter("ChangedOn")
            End Get
        End Property

        ''' <summary>
        ''' This property is used to lock information when modification is taking place.  Milerel checks the value of the cell before 
        '''         updating the database.  If the ConcurrencyId has not changed, then the update is successful otherwise the 
        '''         checkout/checkin process starts over again.
        ''' </summary>
        ''' <remarks>
        ''' <para><i>This property is used to lock information when modification is taking place.  Milerel checks the value of the cell before         updating the database.  If the ConcurrencyId has not changed, then the update is successful otherwise the         checkout/checkin process starts over again.</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId As System.Int64
            Get
                ' Read-only, so callers cannot reset the version that the update check compares
                ' against.
                Return Getter("ConcurrencyId")
            End Get
        End Property

        ''' <markdown>
        ''' End Date
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property EndDate As System.DateTime
            Get
                Return Getter("EndDate")
            End Get
            Set(value As System.DateTime)
                ' Each date is written on its own. This class does not check StartDate against
                ' EndDate, or the registration and refund dates against either of them.
                Setter("EndDate", value)
            End Set
        End Property

        ''' <markdown>
        ''' Indicates whether Points Per Booth should be enforced on the partner exhibitors
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property EnforceInventoryFlag As System.Boolean
            Get
                Return Getter("EnforceInventoryFlag")
            End Get
            Set(value As System.Boolean)
                Setter("EnforceInventoryFlag", value)
            End Set
        End Property

        ''' <markdown>
        ''' Must be FACILITY type master customer. Used to define the facility of an exhibition shortname [a product].
        ''' </markdown>
        ''' <link>ExhibitionCustomer.ContactMasterCustomer</link>

        <Bindable(True)> _
        Public Overridable Property FacilityMasterCustomer As System.String
            Get
                Return Getter("FacilityMasterCustomer")
            End Get
            Set(value As System.String)
                Setter("FacilityMasterCustomer", value)
            End Set
        End Property

        ''' <markdown>
        ''' Must be FACILITY type sub customer. Used to define the facility of an exhibition shortname [a product].
        ''' </markdown>
        ''' <link>ExhibitionCustomer.ContactSubCustomer</link>

        <Bindable(True)> _
        Public Overridable Property FacilitySubCustomer As System.Int32
            Get
                Return Getter("FacilitySubCustomer")
            End Get
            Set(value As System.Int32)
                Setter("FacilitySubCustomer", value)
            End Set
        End Property

        ''' <markdown>
        ''' Indicates the number of free badges per square unit of booth a customer acquires.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property FreeBadgePerSquareUnit As System.Int32
            Get
                ' Int32 holds whole badges only, so a rate of one badge per two square units
                ' cannot be stored here.
                Return Getter("FreeBadgePerSquareUnit")
            End Get
            Set(value As System.Int32)
                Setter("FreeBadgePerSquareUnit", value)
            End Set
        End Property


        <Bindable(True)> _
        Public Overridable Property FreeBadgesPer As System.Int32
            Get
                Return Getter("FreeBadgesPer")
            End Get
            Set(value As System.Int32)
                Setter("FreeBadgesPer", value)
            End Set
        End Property


        <Bindable(True)> _
        Public Overridable Property LastRefundDate As System.DateTime
            Get
                Return Getter("LastRefundDate")
            End Get
            Set(value As System.DateTime)
                Setter("LastRefundDate", value)
            End Set
        End Property

        ''' <markdown>
        ''' Represents the Last Registration Date of the Exhibition.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property LastRegistrationDate As System.DateTime
            Get
                Return Getter("LastRegistrationDate")
            End Get
            Set(value As System.DateTime)
                Setter("LastRegistrationDate", value)
            End Set
        End Property

        ''' <markdown>
        ''' Minumum number of free badges for the Primary exhibiting company or individual
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property MinFreeBadgesPrimary As System.Int32
            Get
                Return Getter("MinFreeBadgesPrimary")
            End Get
            Set(value As System.Int32)
                Setter("MinFreeBadgesPrimary", value)
            End Set
        End Property


        <Bindable(True)> _
        Public Overridable Property MinFreeBadgesShare As System.Int32
            Get
                Return Getter("MinFreeBadgesShare")
            End Get
            Set(value As System.Int32)
                Setter("MinFreeBadgesShare", value)
            End Set
        End Property

        ''' <markdown>
        ''' Indicates  the number of SpacePoints to allocate to a customer based on a  booth request.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property PointsPerBooth As System.Int64
            Get
                ' PointsPerBooth is a whole Int64. The per-dollar and per-square-unit rates below
                ' are Decimal, so a rate such as 0.25 is held exactly.
                Return Getter("PointsPerBooth")
            End Get
            Set(value As System.Int64)
                Setter("PointsPerBooth", value)
            End Set
        End Property

        ''' <markdown>
        ''' Indicates the number of Points  a customer acquires per dollar amount of booth purchase.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property PointsPerDollar As System.Decimal
            Get
                Return Getter("PointsPerDollar")
            End Get
            Set(value As System.Decimal)
                Setter("PointsPerDollar", value)
            End Set
        End Property

        ''' <markdown>
        ''' Indicates the number of Points a customer  acquires per square unit of booth purchase.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property PointsPerSquareUnit As System.Decimal
            Get
                Return Getter("PointsPerSquareUnit")
            End Get
            Set(value As System.Decimal)
                Setter("PointsPerSquareUnit", value)
            End Set
        End Property

        ''' <markdown>
        ''' Indicates the number of Points available to a customer in a given year. 
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property PointsThisProduct As System.Int64
            Get
                Return Getter("PointsThisProduct")
            End Get
            Set(value As System.Int64)
                Setter("PointsThisProduct", value)
            End Set
        End Property

        ''' <markdown>
        ''' Unique ID assigned by the CRM|FM host ("AS400") for a given product.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property ProductId As System.Int64
            Get
                ' This Int64 matches the type of ExhibitionCustomerPoint.ProductId, so the two
                ' compare without conversion.
                Return Getter("ProductId")
            End Get
            Set(value As System.Int64)
                Setter("ProductId", value)
            End Set
        End Property

        ''' <markdown>
        ''' Beginning date
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property StartDate As System.DateTime
            Get
                Return Getter("StartDate")
            End Get
            Set(value As System.DateTime)
                Setter("StartDate", value)
            End Set
        End Property

        ''' <markdown>
        ''' The designation for a booth a customer has been assigned to by one of the admins .
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property BoothPricingCode As System.String
            Get
                Return Getter("BoothPricingCode")
            End Get
            Set(value As System.String)
                Setter("BoothPricingCode", value)
            End Set
        End Property

        ''' <markdown>
        ''' The designation for a booth a customer has been assigned to by one of the admins
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property BoothTypeCode As System.String
            Get
                Return Getter("BoothTypeCode")
            End Get
            Set(value As System.String)
                Setter("BoothTypeCode", value)
            End Set
        End Property

        ''' <markdown>
        ''' Code reflecting a rule according to which free badges may be obtained.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property FreeBadgeRuleCode As System.String
            Get
                Return Getter("FreeBadgeRuleCode")
            End Get
            Set(value As System.String)
                Setter("FreeBadgeRuleCode", value)
            End Set
        End Property

        ''' <markdown>
        ''' Location code for the exhibition product 
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property Location As System.String
            Get
                Return Getter("Location")
            End Get
            Set(value As System.String)
                Setter("Location", value)
            End Set
        End Property

        ''' <markdown>
        ''' Represents booths asscoiated with an xhibitor.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable ReadOnly Property ExhibitionBooths As ExhibitionProductBooths
            Get
                ' ExhibitionBooths, ProductInfo and SpaceReductionFees are read by name but are
                ' left out of the sort list. Like BoothRequests and SpaceCredits, they follow the
                ' named properties.
                Return Getter("ExhibitionBooths")
            End Get
        End Property

        ''' <markdown>
        ''' Represents the information on a product. Products in Milerel consist of Events, Merchandise, or Engagements.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable ReadOnly Property ProductInfo As Product
            Get
                Return Getter("ProductInfo")
            End Get
        End Property


        <Bindable(True)> _
        Public Overridable ReadOnly Property SpaceReductionFees As ExhibitionSpaceReductionFees
            Get
                Return Getter("SpaceReductionFees")
            End Get
        End Property

        ''' <summary>
        ''' Shadows hides the base's shared method. A call through the BusinessObject type reaches
        ''' the base version instead.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim oProperties As PropertyDescriptorCollection
            Dim sNames(25) As String
            Dim oAttributes(0) As Attribute

            ' The names are in alphabetical order. A new name goes in its sorted place, which
            ' shifts every later index and the declared size.
            sNames(0) = "AddedBy"
            sNames(1) = "AddedOn"
            sNames(2) = "BoothPricingCode"
            sNames(3) = "BoothTypeCode"
            sNames(4) = "ChangedBy"
            sNames(5) = "ChangedOn"
            sNames(6) = "ConcurrencyId"
            sNames(7) = "EndDate"
            sNames(8) = "EnforceInventoryFlag"
            sNames(9) = "FacilityMasterCustomer"
            sNames(10) = "FacilitySubCustomer"
            sNames(11) = "FreeBadgePerSquareUnit"
            sNames(12) = "FreeBadgeRuleCode"
            sNames(13) = "FreeBadgesPer"
            sNames(14) = "LastRefundDate"
            sNames(15) = "LastRegistrationDate"
            sNames(16) = "Location"
            sNames(17) = "MinFreeBadgesPrimary"
            sNames(18) = "MinFreeBadgesShare"
            sNames(19) = "PointsPerBooth"
            sNames(20) = "PointsPerDollar"
            sNames(21) = "PointsPerSquareUnit"
            sNames(22) = "PointsThisProduct"
            sNames(23) = "ProductId"
            sNames(24) = "StartDate"

            ' Only properties marked Bindable(True) are returned, so a new property needs that
            ' mark to appear in the list.
            oAttributes(0) = New BindableAttribute(True)
            oProperties = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ExhibitionProduct)), oAttributes)
            ' Listed names come first in this order, and the rest follow in the collection's
            ' default order.
            Return oProperties.Sort(sNames)
        End Function

    End Class
End Namespace
