' Exposes a customer's credit card profile, as seen from an order, as a serializable business
' object. Most column values are kept by the base BusinessObject and are read and written by name
' through Getter and Setter. A few values are held in local fields instead: AllowEditProperties,
' Cvv2Number and several descriptions. Of these, only AllowEditProperties and Cvv2Number are
' copied into TransientPropertyList before serialization and copied back after deserialization,
' with the base class handled first in both directions. The shared PropertyDescriptors function
' gives binding code the Bindable properties in a fixed order. ContainerType ties each instance to
' CustomerOrderCreditCardDetailViewList when a list is serialized.
Option Strict Off
Option Explicit On
Option Infer On

Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization

Namespace CustomerInfo

    '''<summary>
    ''' Customer Order Credit Card Detail View 
    ''' </summary>
    <Serializable(), Description("Customer Order Credit Card Detail View")> _
    Public Class CustomerOrderCreditCardDetailView
        Inherits BusinessObject

        ''' <summary>
        ''' One logger is shared by all instances of this class, and it is used only for the Debug
        ''' traces in the two transient-property overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Leaves all initialisation to the base parameterless constructor. The field-backed
        ''' members still get their initialisers: String.Empty for the strings and Nothing for
        ''' _CustomerCreditCard.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Attaches the instance to a container without a data row by passing Nothing as the row to
        ''' the two-argument base constructor.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Hands both the container and a DataRow to the base class. The Getter and Setter
        ''' properties below read and write by name through that base class, while the Friend fields
        ''' are not filled by this constructor.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Builds the instance from a Schema alone, with no container or row, and leaves the
        ''' handling of the schema to the base class.
        ''' </summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Passes the SerializationInfo and StreamingContext to the base class. The two
        ''' field-backed values this class restores come from DeserializeTransientProperties, not
        ''' from this constructor.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' This property indicates which type of BO-List the BO is contained in. 
        ''' This is necessary for the serialization of the list.
        ''' </summary>
        ''' <value>The Type of the parent BOList</value>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(CustomerOrderCreditCardDetailViewList)
            End Get
        End Property


        ''' <summary>
        ''' Writes the two settable field-backed values into TransientPropertyList so they travel
        ''' with the serialized object, because plain fields are not held through Getter and Setter.
        ''' The read-only description fields and _CustomerCreditCard are not added here.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            'this should run before the others, so that the serialization fields are correctly populated.

            MyBase.AddTransientPropertiesForSerialization()


            ''' AllowEditProperties
            If TransientPropertyList.ContainsKey("AllowEditProperties") Then
                ' The ContainsKey check makes each write an upsert: an existing entry is
                ' overwritten, otherwise a new one is added. This way repeated calls, or a key
                ' already placed by the base call, leave exactly one entry per key.
                TransientPropertyList("AllowEditProperties") = Me.AllowEditProperties()
            Else
                TransientPropertyList.Add("AllowEditProperties", Me.AllowEditProperties())
            End If

            ''' Cvv2Number
            If TransientPropertyList.ContainsKey("Cvv2Number") Then
                ' Same upsert for Cvv2Number. The stored value is whatever the field holds at that
                ' moment, which is String.Empty unless something has set it.
                TransientPropertyList("Cvv2Number") = Me.Cvv2Number()
            Else
                TransientPropertyList.Add("Cvv2Number", Me.Cvv2Number())
            End If


        End Sub


        ''' <summary>
        ''' Reverses AddTransientPropertiesForSerialization: once the base class has restored
        ''' TransientPropertyList, the two entries are read back into their fields by the same keys.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            'this should run before the others, so that the deserialization fields are correctly populated.
            MyBase.DeserializeTransientProperties()

            ' Reads by key without a ContainsKey check, so both keys written during serialization
            ' are expected to be present, and the key strings here must stay identical to those in
            ' AddTransientPropertiesForSerialization. With Option Strict Off, the stored value is
            ' converted to String implicitly.
            Me.AllowEditProperties = TransientPropertyList("AllowEditProperties")
            Me.Cvv2Number = TransientPropertyList("Cvv2Number")

        End Sub

#Region "Private Member Variables"
        ''' <summary>
        ''' These fields are Friend, so other code in the same assembly can assign them directly.
        ''' For the read-only properties that return them, that is the only way to change their
        ''' values.
        ''' </summary>
        Friend _AffluenceDescription As String = String.Empty
        Friend _AllowEditProperties As String = String.Empty
        Friend _CardholderTypeDescription As String = String.Empty
        ''' <summary>
        ''' Has no initialiser, so CustomerCreditCard returns Nothing until code in the assembly
        ''' assigns this field.
        ''' </summary>
        Friend _CustomerCreditCard As CustomerCreditCard
        Friend _Cvv2Number As String = String.Empty
        Friend _ReceiptTypeDescription As String = String.Empty
        Friend _SourceCountryDescription As String = String.Empty
#End Region

#Region "Properties"
        ''' <summary>
        ''' The read-only properties in this block return Friend fields directly and never go
        ''' through Getter, so they reflect only what was last assigned to the field.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AffluenceDescription() As String
            Get
                Return _AffluenceDescription
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property AllowEditProperties() As String
            Get
                Return _AllowEditProperties
            End Get
            Set(ByVal value As String)
                _AllowEditProperties = value
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CardholderTypeDescription() As String
            Get
                Return _CardholderTypeDescription
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerCreditCard() As CustomerCreditCard
            Get
                Return _CustomerCreditCard
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property Cvv2Number() As String
            Get
                Return _Cvv2Number
            End Get
            Set(ByVal value As String)
                _Cvv2Number = value
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ReceiptTypeDescription() As String
            Get
                Return _ReceiptTypeDescription
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property SourceCountryDescription() As String
            Get
                Return _SourceCountryDescription
            End Get
        End Property

        ''' <summary>
        ''' From here on, values come from the base class by name through Getter and are converted
        ''' with CType. The string passed must match the name under which the base class stores the
        ''' value, and each setter passes that same name to Setter.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property DRATATIXReceiptTypeDescription() As String
            Get
                Return CType(Me.Getter("DRATATIXReceiptTypeDescription"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrganizationId() As String
            Get
                Return CType(Me.Getter("OrganizationId"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrganizationUnitId() As String
            Get
                Return CType(Me.Getter("OrganizationUnitId"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property MasterCustomerId() As String
            Get
                Return CType(Me.Getter("MasterCustomerId"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("MasterCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' If Getter returns Nothing, CType yields 0 here. The same conversion gives 0 for the
        ''' Long, False for the Boolean and the minimum Date for the Date properties below.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property SubCustomerId() As Integer
            Get
                Return CType(Me.Getter("SubCustomerId"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me.Setter("SubCustomerId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CustomerCreditCardProfileId() As Long
            Get
                Return CType(Me.Getter("CustomerCreditCardProfileId"), Long)
            End Get
            Set(ByVal value As Long)
                Me.Setter("CustomerCreditCardProfileId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ProfileDate() As Date
            Get
                Return CType(Me.Getter("ProfileDate"), Date)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property MerchantId() As String
            Get
                Return CType(Me.Getter("MerchantId"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property CCReference() As String
            Get
                Return CType(Me.Getter("CCReference"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("CCReference", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCExpirationDate() As Date
            Get
                Return CType(Me.Getter("CCExpirationDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me.Setter("CCExpirationDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PartialCCAccountNumber() As String
            Get
                Return CType(Me.Getter("PartialCCAccountNumber"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property CCName() As String
            Get
                Return CType(Me.Getter("CCName"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("CCName", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCAddress1() As String
            Get
                Return CType(Me.Getter("CCAddress1"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("CCAddress1", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCCity() As String
            Get
                Return CType(Me.Getter("CCCity"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("CCCity", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCState() As String
            Get
                Return CType(Me.Getter("CCState"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("CCState", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCPostalCode() As String
            Get
                Return CType(Me.Getter("CCPostalCode"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("CCPostalCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCCountryCode() As String
            Get
                Return CType(Me.Getter("CCCountryCode"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("CCCountryCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCStartDate() As Date
            Get
                Return CType(Me.Getter("CCStartDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me.Setter("CCStartDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCIssuerNumber() As Integer
            Get
                Return CType(Me.Getter("CCIssuerNumber"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me.Setter("CCIssuerNumber", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AffluenceIndicator() As String
            Get
                Return CType(Me.Getter("AffluenceIndicator"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("AffluenceIndicator", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CardHolderType() As String
            Get
                Return CType(Me.Getter("CardHolderType"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("CardHolderType", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PrepaidCardFlag() As Boolean
            Get
                Return CType(Me.Getter("PrepaidCardFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("PrepaidCardFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SourceCountry() As String
            Get
                Return CType(Me.Getter("SourceCountry"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("SourceCountry", value)
            End Set
        End Property

        ''' <summary>
        ''' ExpDateString is read-only and separate from CCExpirationDate. This class derives
        ''' neither one from the other; both are read independently through Getter.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ExpDateString() As String
            Get
                Return CType(Me.Getter("ExpDateString"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property UsedInOrder() As Boolean
            Get
                Return CType(Me.Getter("UsedInOrder"), Boolean)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ValidFlag() As Boolean
            Get
                Return CType(Me.Getter("ValidFlag"), Boolean)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PaymentHandler() As String
            Get
                Return CType(Me.Getter("PaymentHandler"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property ReceiptTypeCode() As String
            Get
                Return CType(Me.Getter("ReceiptTypeCode"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("ReceiptTypeCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Casts to Customer rather than a primitive, so the value Getter returns for this name
        ''' must be a Customer instance or Nothing for the conversion to succeed.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Customer() As Customer
            Get
                Return CType(Me.Getter("Customer"), Customer)
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Returns the Bindable(True) properties of the type that App.GetAPITypeForInterface gives
        ''' for this class, ordered by the names listed here. PropertyDescriptorCollection.Sort
        ''' places the listed names first, in array order, and then the remaining properties in
        ''' default alphabetical order. Unlisted ones such as AffluenceDescription, Cvv2Number and
        ''' Customer therefore come after the 28 named properties.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim propertyNames(28) As String
            Dim propertyAttributes(0) As Attribute

            ' Array order, not declaration order, decides the output order. For example,
            ' PaymentHandler sits at index 7, ahead of MerchantId, even though it is declared much
            ' further down.
            propertyNames(0) = "DRATATIXReceiptTypeDescription"
            propertyNames(1) = "OrganizationId"
            propertyNames(2) = "OrganizationUnitId"
            propertyNames(3) = "MasterCustomerId"
            propertyNames(4) = "SubCustomerId"
            propertyNames(5) = "CustomerCreditCardProfileId"
            propertyNames(6) = "ProfileDate"
            propertyNames(7) = "PaymentHandler"
            propertyNames(8) = "MerchantId"
            propertyNames(9) = "CCReference"
            propertyNames(10) = "CCExpirationDate"
            propertyNames(11) = "PartialCCAccountNumber"
            propertyNames(12) = "CCName"
            propertyNames(13) = "CCAddress1"
            propertyNames(14) = "CCCity"
            propertyNames(15) = "CCState"
            propertyNames(16) = "CCPostalCode"
            propertyNames(17) = "CCCountryCode"
            propertyNames(18) = "CCStartDate"
            propertyNames(19) = "CCIssuerNumber"
            propertyNames(20) = "AffluenceIndicator"
            propertyNames(21) = "CardHolderType"
            propertyNames(22) = "PrepaidCardFlag"
            propertyNames(23) = "SourceCountry"
            propertyNames(24) = "ReceiptTypeCode"
            propertyNames(25) = "ExpDateString"
            propertyNames(26) = "UsedInOrder"
            propertyNames(27) = "ValidFlag"

            ' This is the only filter attribute, so only properties marked Bindable(True) are
            ' returned. Every property declared in this class carries that mark.
            propertyAttributes(0) = New System.ComponentModel.BindableAttribute(True)

            Dim pdcoll As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerOrderCreditCardDetailView)), propertyAttributes)

            Return pdcoll.Sort(propertyNames)
        End Function


        ''' <summary>
        ''' Always throws NotImplementedException with a message naming the base layer. Because it
        ''' is Overridable, it does useful work only when a derived class overrides it.
        ''' </summary>
        Public Overridable Sub SetReadOnlyAndRequired()
            Throw New NotImplementedException(" SetReadOnlyAndRequired is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

    End Class


End Namespace
