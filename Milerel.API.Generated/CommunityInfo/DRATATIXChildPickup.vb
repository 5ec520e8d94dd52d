Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API
Imports Milerel.Logging


Namespace CommunityInfo
    ''' <summary>
    ''' One pickup person's row: name, DRATATIXLicense, relationship, phones, PIN, comments, and the
    ''' authorisation and custody flags. Every value goes through Getter and Setter by name, so each
    ''' name string must match the schema field exactly.
    ''' </summary>
    <Serializable()> <Description("Child Pickups")> Public Class DRATATIXChildPickup
        Inherits BusinessObject

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        '-- <summary>Default constructor for DRATATIXChildPickup</summary>
        Public Sub New()
            MyBase.New()
        End Sub

        '-- <summary>Helper constructor for DRATATIXChildPickup</summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        '-- <summary>Helper constructor for DRATATIXChildPickup</summary>
        '-- <remarks>Creates an instance using the passed DataRow</remarks>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        '-- <summary>Helper constructor for DRATATIXChildPickup</summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        '-- <summary>Helper constructor for DRATATIXChildPickup</summary>
        '-- <remarks>Created to support serialization</remarks>
        '-- <param name='info'>Serialization info</param>
        '-- <param name='context'>Streaming context</param>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' .NET serialization calls a constructor with exactly this signature to rebuild the
            ' object. Restoring is left to the base.
            MyBase.New(info, context)
        End Sub

        '-- <summary>DRATATIXChildPickups returns the type of the BusinessObjectCollection containing DRATATIXChildPickup</summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ' Must name the collection class that holds these items. If either is renamed,
                ' change both together.
                Return GetType(DRATATIXChildPickups)
            End Get
        End Property

        '-- <summary>This method can be overwritten to add non-persistent properties that will be serialized</summary>

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Values added here travel with the serialized object. They must be read back under
            ' the same names in DeserializeTransientProperties.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        '-- <summary>This method can be overwritten to get data from the serialization dictionary and initialize non-persistent properties</summary>

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        '-- <summary>Gets or sets the value of the DRATATIXMasterCustomerId property</summary>
        <Bindable(True)> Public Overridable Property DRATATIXMasterCustomerId() As String
            Get
                Return CType(Me.Getter("DRATATIXMasterCustomerId"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXMasterCustomerId", Value)
            End Set
        End Property


        '-- <summary>Gets or sets the value of the DRATATIXSubCustomerId property</summary>
        <Bindable(True)> Public Overridable Property DRATATIXSubCustomerId() As Int32
            Get
                ' Int32, while DRATATIXMasterCustomerId is a String. A Nothing from Getter reads back
                ' as 0.
                Return CType(Me.Getter("DRATATIXSubCustomerId"), Int32)
            End Get
            Set(ByVal Value As Int32)
                Me.Setter("DRATATIXSubCustomerId", Value)
            End Set
        End Property


        '-- <summary>Gets or sets the value of the DRATATIXName property</summary>
        <Bindable(True)> Public Overridable Property DRATATIXName() As String
            Get
                Return CType(Me.Getter("DRATATIXName"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXName", Value)
            End Set
        End Property


        '-- <summary>Gets or sets the value of the DRATATIXLicense property</summary>
        <Bindable(True)> Public Overridable Property DRATATIXLicense() As String
            Get
                Return CType(Me.Getter("DRATATIXLicense"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXLicense", Value)
            End Set
        End Property


        '-- <summary>Gets or sets the value of the DRATATIXHomePhone property</summary>
        <Bindable(True)> Public Overridable Property DRATATIXHomePhone() As String
            Get
                Return CType(Me.Getter("DRATATIXHomePhone"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXHomePhone", Value)
            End Set
        End Property


        '-- <summary>Gets or sets the value of the DRATATIXWorkPhone property</summary>
        <Bindable(True)> Public Overridable Property DRATATIXWorkPhone() As String
            Get
                Return CType(Me.Getter("DRATATIXWorkPhone"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXWorkPhone", Value)
            End Set
        End Property


        '-- <summary>Gets or sets the value of the DRATATIXOtherPhone property</summary>
        <Bindable(True)> Public Overridable Property DRATATIXOtherPhone() As String
            Get
                Return CType(Me.Getter("DRATATIXOtherPhone"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXOtherPhone", Value)
            End Set
        End Property


        '-- <summary>Gets or sets the value of the DRATATIXSeqNumber property</summary>
        <Bindable(True)> Public Overridable Property DRATATIXSeqNumber() As Long
            Get
                Return CType(Me.Getter("DRATATIXSeqNumber"), Long)
            End Get
            Set(ByVal Value As Long)
                Me.Setter("DRATATIXSeqNumber", Value)
            End Set
        End Property


        '-- <summary>Gets the value of the AddedBy property</summary>
        <Bindable(True)> Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' AddedBy through ConcurrencyId have no Set, so callers cannot change them through
                ' these properties.
                Return CType(Me.Getter("AddedBy"), String)
            End Get
        End Property


        '-- <summary>Gets the value of the AddedOn property</summary>
        <Bindable(True)> Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Me.Getter("AddedOn"), Date)
            End Get
        End Property


        '-- <summary>Gets the value of the ChangedBy property</summary>
        <Bindable(True)> Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Me.Getter("ChangedBy"), String)
            End Get
        End Property


        '-- <summary>Gets the value of the ChangedOn property</summary>
        <Bindable(True)> Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Me.Getter("ChangedOn"), Date)
            End Get
        End Property


        '-- <summary>Gets the value of the ConcurrencyId property</summary>
        <Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Me.Getter("ConcurrencyId"), Long)
            End Get
        End Property

        ''' <summary>
        ''' Held as Decimal, so leading zeros are not kept: a PIN keyed as 0123 reads back as 123.
        ''' Compare it as a number, not as the typed text.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXPinCode() As Decimal
            Get
                Return CType(Me.Getter("DRATATIXPinCode"), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me.Setter("DRATATIXPinCode", Value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property DRATATIXPager() As String
            Get
                Return CType(Me.Getter("DRATATIXPager"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXPager", Value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property DRATATIXChildPickupComments() As String
            Get
                Return CType(Me.Getter("DRATATIXChildPickupComments"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXChildPickupComments", Value)
            End Set
        End Property

        ''' <summary>
        ''' A Nothing from Getter reads back as 0, so 0 here can mean the value is unset.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXCustomerCommunicationEmergencyContactId() As Long
            Get
                Return CType(Me.Getter("DRATATIXCustomerCommunicationEmergencyContactId"), Long)
            End Get
            Set(ByVal Value As Long)
                Me.Setter("DRATATIXCustomerCommunicationEmergencyContactId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Boolean through CType: a Nothing from Getter reads as False, so an unset flag reads as
        ''' not authorised.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXAuthorizeToPickupFlag() As Boolean
            Get
                Return CType(Me.Getter("DRATATIXAuthorizeToPickupFlag"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("DRATATIXAuthorizeToPickupFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Same rule as DRATATIXAuthorizeToPickupFlag: an unset value reads as False, meaning no
        ''' custody order is recorded.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXCustodyOrderOnFileFlag() As Boolean
            Get
                Return CType(Me.Getter("DRATATIXCustodyOrderOnFileFlag"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("DRATATIXCustodyOrderOnFileFlag", Value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property DRATATIXRelationship() As String
            Get
                Return CType(Me.Getter("DRATATIXRelationship"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXRelationship", Value)
            End Set
        End Property

        ''' <summary>
        ''' These are three separate codes, numbered 1 to 3. Nothing in this class ties each one to
        ''' DRATATIXHomePhone, DRATATIXWorkPhone or DRATATIXOtherPhone.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXPhoneTypeCode1() As String
            Get
                Return CType(Me.Getter("DRATATIXPhoneTypeCode1"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXPhoneTypeCode1", Value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property DRATATIXPhoneTypeCode2() As String
            Get
                Return CType(Me.Getter("DRATATIXPhoneTypeCode2"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXPhoneTypeCode2", Value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property DRATATIXPhoneTypeCode3() As String
            Get
                Return CType(Me.Getter("DRATATIXPhoneTypeCode3"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXPhoneTypeCode3", Value)
            End Set
        End Property

        '-- <summary>Gets the emergency contacts of DRATATIXChildPickup</summary>
        <Bindable(True)> Public Overridable ReadOnly Property EmergencyContacts() As Milerel.API.Generated.CustomerInfo.CustomerCommunicationEmergencyContacts
            Get
                ' Read-only related collection, fetched by the name EmergencyContacts. It does not
                ' appear in the PropertyNames order list.
                Return CType(Me.Getter("EmergencyContacts"), Milerel.API.Generated.CustomerInfo.CustomerCommunicationEmergencyContacts)
            End Get
        End Property

        '-- <summary>Returns names and descriptions of all properties of DRATATIXChildPickup</summary>
        '-- <remarks>This should be used during UI binding for better performance</remarks>
        '-- <returns>PropertyDescriptorCollection</returns>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

            ' The bound is the highest index, not the count: (23) gives 24 slots for the 23 names
            ' at 0 to 22. Add a new property at the next index and raise the bound.
            Dim PropertyNames(23) As String
            Dim Attributes(0) As Attribute

            PropertyNames(0) = "DRATATIXMasterCustomerId"
            PropertyNames(1) = "DRATATIXSubCustomerId"
            PropertyNames(2) = "DRATATIXName"
            PropertyNames(3) = "DRATATIXLicense"
            ' The list, not the declaration order, sets the binding order. DRATATIXRelationship is
            ' shown right after DRATATIXLicense even though it is declared much later.
            PropertyNames(4) = "DRATATIXRelationship"
            PropertyNames(5) = "DRATATIXHomePhone"
            PropertyNames(6) = "DRATATIXWorkPhone"
            PropertyNames(7) = "DRATATIXOtherPhone"
            PropertyNames(8) = "DRATATIXSeqNumber"
            PropertyNames(9) = "AddedBy"
            PropertyNames(10) = "AddedOn"
            PropertyNames(11) = "ChangedBy"
            PropertyNames(12) = "ChangedOn"
            PropertyNames(13) = "ConcurrencyId"
            PropertyNames(14) = "DRATATIXPinCode"
            PropertyNames(15) = "DRATATIXPager"
            PropertyNames(16) = "DRATATIXChildPickupComments"
            PropertyNames(17) = "DRATATIXCustomerCommunicationEmergencyContactId"
            PropertyNames(18) = "DRATATIXAuthorizeToPickupFlag"
            PropertyNames(19) = "DRATATIXCustodyOrderOnFileFlag"
            PropertyNames(20) = "DRATATIXPhoneTypeCode1"
            PropertyNames(21) = "DRATATIXPhoneTypeCode2"
            PropertyNames(22) = "DRATATIXPhoneTypeCode3"
            ' Only Bindable(True) is passed as the attribute set, so any property meant for
            ' binding must carry <Bindable(True)>.
            Attributes(0) = New BindableAttribute(True)

            ' Descriptors are taken for the type that App.GetAPITypeForInterface gives for this
            ' class, then ordered by PropertyNames.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(DRATATIXChildPickup)), Attributes).Sort(PropertyNames)
        End Function

    End Class

End Namespace
