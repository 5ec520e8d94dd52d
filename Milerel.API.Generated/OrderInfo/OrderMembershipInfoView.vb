' Exposes one row of order membership information as a business object meant mainly for reading
' and data binding. Each data property fetches its value by name through the inherited Getter and
' converts it with a VB conversion function. Only ProductUrl, RecordTypeCode and RecordTypeDescr
' also write back, through Setter. Instances can be built empty, inside a container collection,
' from an existing DataRow, from a Schema or from serialized data, and each constructor hands its
' work to BusinessObject. The shared PropertyDescriptors function returns the bindable properties
' in a fixed order for ICustomTypeDescriptor, using the same name strings the getters pass to
' Getter.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.API.Core

Namespace OrderInfo

    ''' <summary>
    ''' Order Membership Info View generated class
    ''' </summary>

    <Serializable()> _
    <Description("Order Membership Info View")> _
    Public Class OrderMembershipInfoView
        Inherits BusinessObject

#Region " Constructors "

        ''' <summary>
        ''' One logger shared by all instances of this class; the serialization hooks below write
        ''' their debug traces through it along with the instance's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Initializes a new instance of the <see cref="OrderMembershipInfoView" /> class.
        ''' Use this constructor, if you want to create a new instance of the Order Membership Info View.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="OrderMembershipInfoView" /> class.
        ''' 	Use this constructor, if you will be adding this business object to an <see cref="OrderMembershipInfoViewList" />
        ''' </summary>
        ''' <param name="Container">The container.</param>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Passing Nothing as the row gives an object tied to the container but with no
            ' existing data behind it; the overload below is the one that hands over a populated
            ' row.
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="OrderMembershipInfoView" /> class.
        ''' 	Use this constructor, if you will be adding this business object to an <see cref="OrderMembershipInfoViewList" />
        ''' 	and have a <see cref="DataRow" /> containing an existing a Order Membership Info View
        ''' </summary>
        ''' <param name="Container">The container.</param>
        ''' <param name="Row">The row containing the existing Order Membership Info View.</param>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            ' The row goes to the base unchanged, so the property getters below return whatever
            ' values that row already holds.
            MyBase.New(Container, Row)
        End Sub

#End Region

        ''' <summary>
        ''' Initializes a new instance of the <see cref="OrderMembershipInfoView" /> class using the schema.
        ''' </summary>
        Sub New(ByVal Schema As Schema)
            ' Builds the object from a Schema alone, with no container and no row; what the schema
            ' supplies is left to the base.
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="OrderMembershipInfoView" /> class from serialized data.
        ''' </summary>
        ''' <param name="info">The info.</param>
        ''' <param name="context">The context.</param>
        Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' .NET serialization calls this constructor signature when it rebuilds an
            ' ISerializable object; all restoring is left to the base class.
            MyBase.New(info, context)
        End Sub

#Region " Overrides "

        ''' <summary>
        ''' Names the collection type that holds these objects, the same OrderMembershipInfoViewList
        ''' the container constructors refer to.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(OrderMembershipInfoViewList)
            End Get
        End Property


        ''' <summary>
        ''' Only logs and defers to the base, because this view keeps no values outside the Getter
        ''' store and so has nothing extra to add to the transient list.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Counterpart of the hook above; with no transient values of its own, there is nothing to
        ''' read back once the base finishes.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
#End Region

#Region " Properties "

        ''' <summary>
        ''' The value is fetched by its literal name and converted with CStr. The same text appears
        ''' in PropertyDescriptors, so renaming the property means changing both strings.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public ReadOnly Property AssociateClassCode() As String
            Get
                Return CStr(Me.Getter("AssociateClassCode"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property AssociateClassDescr() As String
            Get
                Return CStr(Me.Getter("AssociateClassDescr"))
            End Get
        End Property

        ''' <summary>
        ''' CDate turns the fetched Object into a DateTime and raises InvalidCastException if the
        ''' stored value is neither a date nor a string VB can parse as one.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public ReadOnly Property AssociateStatusDate() As DateTime
            Get
                Return CDate(Me.Getter("AssociateStatusDate"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property AssociateStatusDescr() As String
            Get
                Return CStr(Me.Getter("AssociateStatusDescr"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property Association() As String
            Get
                Return CStr(Me.Getter("Association"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property CorpName() As String
            Get
                Return CStr(Me.Getter("CorpName"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property CorporateMasterCustomerID() As String
            Get
                Return CStr(Me.Getter("CorporateMasterCustomerID"))
            End Get
        End Property

        ''' <summary>
        ''' CInt rounds a fractional stored value to the nearest integer, with ties going to even,
        ''' and throws OverflowException outside the Int32 range; for example, a stored 2.5 reads
        ''' back as 2.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public ReadOnly Property CorporateSubCustomerID() As Integer
            Get
                Return CInt(Me.Getter("CorporateSubCustomerID"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property CurrencyCode() As String
            Get
                Return CStr(Me.Getter("CurrencyCode"))
            End Get
        End Property

        ''' <summary>
        ''' CLng applies the same rounding as CInt but to the Int64 range; for example, a stored 7.5
        ''' reads back as 8.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public ReadOnly Property CustomerCreditCardProfileId() As Long
            Get
                Return CLng(Me.Getter("CustomerCreditCardProfileId"))
            End Get
        End Property

        ''' <summary>
        ''' CycleBeginDate and CycleEndDate are read independently; nothing here relates one to the
        ''' other.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public ReadOnly Property CycleBeginDate() As DateTime
            Get
                Return CDate(Me.Getter("CycleBeginDate"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property CycleEndDate() As DateTime
            Get
                Return CDate(Me.Getter("CycleEndDate"))
            End Get
        End Property

        ''' <summary>
        ''' CBool maps any nonzero number to True and zero to False, and also accepts the strings
        ''' "True" and "False"; for example, a stored 1 reads as True.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public ReadOnly Property DonationFlag() As Boolean
            Get
                Return CBool(Me.Getter("DonationFlag"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property FulfillStatusCode() As String
            Get
                Return CStr(Me.Getter("FulfillStatusCode"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property FulfillStatusDescr() As String
            Get
                Return CStr(Me.Getter("FulfillStatusDescr"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property GraceDate() As DateTime
            Get
                Return CDate(Me.Getter("GraceDate"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property IncludeInMemberCountsFlag() As Boolean
            Get
                Return CBool(Me.Getter("IncludeInMemberCountsFlag"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property InitialBeginDate() As DateTime
            Get
                Return CDate(Me.Getter("InitialBeginDate"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property LineStatusCode() As String
            Get
                Return CStr(Me.Getter("LineStatusCode"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property LineStatusDescr() As String
            Get
                Return CStr(Me.Getter("LineStatusDescr"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property Membership() As String
            Get
                Return CStr(Me.Getter("Membership"))
            End Get
        End Property

        ''' <summary>
        ''' Unlike the other dates in this view, this one is returned as text through CStr, so
        ''' callers get whatever string form the stored value converts to rather than a DateTime.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public ReadOnly Property OrderDate() As String
            Get
                Return CStr(Me.Getter("OrderDate"))
            End Get
        End Property

        ''' <summary>
        ''' CDec keeps the value as a Decimal, so a fractional stored value is returned exactly
        ''' instead of being rounded the way CInt would round it.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public ReadOnly Property OrderLineNumber() As Decimal
            Get
                Return CDec(Me.Getter("OrderLineNumber"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property OrderNumber() As String
            Get
                Return CStr(Me.Getter("OrderNumber"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property OrganizationId() As String
            Get
                Return CStr(Me.Getter("OrganizationId"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property OrganizationUnitId() As String
            Get
                Return CStr(Me.Getter("OrganizationUnitId"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property OriginalOrderNumber() As String
            Get
                Return CStr(Me.Getter("OriginalOrderNumber"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property ParentProduct() As String
            Get
                Return CStr(Me.Getter("ParentProduct"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property PrimaryAssociationFlag() As Boolean
            Get
                Return CBool(Me.Getter("PrimaryAssociationFlag"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property PrimaryLevelFlag() As Boolean
            Get
                Return CBool(Me.Getter("PrimaryLevelFlag"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property ProductCode() As String
            Get
                Return CStr(Me.Getter("ProductCode"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property ProductId() As Long
            Get
                Return CLng(Me.Getter("ProductId"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property ProductRenewableFlag() As Boolean
            Get
                Return CBool(Me.Getter("ProductRenewableFlag"))
            End Get
        End Property

        ''' <summary>
        ''' This is one of the three writable properties in this view. Setter is given the same key
        ''' that the getter passes to Getter, so reads and writes address one entry.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public Property ProductUrl() As String
            Get
                Return CStr(Me.Getter("ProductUrl"))
            End Get
            
            Set(ByVal value As String)
                Me.Setter("ProductUrl", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property RecordTypeCode() As String
            Get
                Return CStr(Me.Getter("RecordTypeCode"))
            End Get
            
            Set(ByVal value As String)
                Me.Setter("RecordTypeCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property RecordTypeDescr() As String
            Get
                Return CStr(Me.Getter("RecordTypeDescr"))
            End Get
            
            Set(ByVal value As String)
                Me.Setter("RecordTypeDescr", value)
            End Set
        End Property

        ''' <summary>
        ''' Returned as a Decimal like OrderLineNumber, so the two can be compared without any
        ''' further conversion.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public ReadOnly Property RelatedLineNumber() As Decimal
            Get
                Return CDec(Me.Getter("RelatedLineNumber"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property RenewalDateNextOrder() As DateTime
            Get
                Return CDate(Me.Getter("RenewalDateNextOrder"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property RenewToCC() As Boolean
            Get
                Return CBool(Me.Getter("RenewToCC"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property ShipMasterCustomerId() As String
            Get
                Return CStr(Me.Getter("ShipMasterCustomerId"))
            End Get
        End Property

        ''' <summary>
        ''' An Integer like CorporateSubCustomerID, converted with CInt under the same rounding and
        ''' overflow rules.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public ReadOnly Property ShipSubCustomerId() As Integer
            Get
                Return CInt(Me.Getter("ShipSubCustomerId"))
            End Get
        End Property

        ''' <summary>
        ''' Gets a list of Property Descriptors needed to implement ICustomTypeDescriptor.
        ''' </summary>
        ''' <returns>PropertyDescriptorCollection.</returns>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

            Dim Pdc As PropertyDescriptorCollection

            ' Holds the names in the order the descriptors should appear. Each entry must match a
            ' declared property name exactly for Sort to place it.
            Dim PropertyList(41) As String
            ' Filter array for the GetProperties call below; it holds a single
            ' BindableAttribute(True), the attribute every data property in this class carries.
            Dim AttributeList(0) As Attribute

            'properties

PropertyList(0) = "AssociateClassCode"
PropertyList(1) = "AssociateClassDescr"
PropertyList(2) = "AssociateStatusDate"
PropertyList(3) = "AssociateStatusDescr"
PropertyList(4) = "Association"
PropertyList(5) = "CorpName"
PropertyList(6) = "CorporateMasterCustomerID"
PropertyList(7) = "CorporateSubCustomerID"
PropertyList(8) = "CurrencyCode"
PropertyList(9) = "CustomerCreditCardProfileId"
PropertyList(10) = "CycleBeginDate"
PropertyList(11) = "CycleEndDate"
PropertyList(12) = "DonationFlag"
PropertyList(13) = "FulfillStatusCode"
PropertyList(14) = "FulfillStatusDescr"
PropertyList(15) = "GraceDate"
PropertyList(16) = "IncludeInMemberCountsFlag"
PropertyList(17) = "InitialBeginDate"
PropertyList(18) = "LineStatusCode"
PropertyList(19) = "LineStatusDescr"
PropertyList(20) = "Membership"
PropertyList(21) = "OrderDate"
PropertyList(22) = "OrderLineNumber"
PropertyList(23) = "OrderNumber"
PropertyList(24) = "OrganizationId"
PropertyList(25) = "OrganizationUnitId"
PropertyList(26) = "OriginalOrderNumber"
PropertyList(27) = "ParentProduct"
PropertyList(28) = "PrimaryAssociationFlag"
PropertyList(29) = "PrimaryLevelFlag"
PropertyList(30) = "ProductCode"
PropertyList(31) = "ProductId"
PropertyList(32) = "ProductRenewableFlag"
PropertyList(33) = "ProductUrl"
PropertyList(34) = "RecordTypeCode"
PropertyList(35) = "RecordTypeDescr"
PropertyList(36) = "RelatedLineNumber"
PropertyList(37) = "RenewalDateNextOrder"
PropertyList(38) = "RenewToCC"
PropertyList(39) = "ShipMasterCustomerId"
PropertyList(40) = "ShipSubCustomerId"

            '' Add any Attributes for the Object
    AttributeList(0) = New BindableAttribute(True)

            ' Descriptors come from the type that App.GetAPITypeForInterface returns for this
            ' class, looked up through App.TypeCache with the attribute filter above.
            Pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderMembershipInfoView)), AttributeList)

            ' PropertyDescriptorCollection.Sort returns a new collection with the named
            ' descriptors first, in the array's order, and any others after them in the default
            ' order; Pdc itself is left unchanged.
            Return Pdc.Sort(PropertyList)
        End Function

#End Region

    End Class

End Namespace
