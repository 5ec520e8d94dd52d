' Defines the credit-card profile business object for a customer, whose stored values are read and
' written by column name through the base class's Getter and Setter and converted to typed
' properties. Three flags about card and profile expiry are held in plain fields instead, so they
' bypass the row and can be assigned only by code in the same assembly. The class reports its
' collection type so the base class can relate it to a container. A shared PropertyDescriptors
' function gives data binding the bindable properties in a fixed business order rather than
' declaration order.
Imports System
Imports System.Data

Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace CustomerInfo

    ''' <summary>
    ''' Serializable, together with the (info, context) constructor below, lets a formatter save and
    ''' rebuild the object; removing either breaks that round trip.
    ''' </summary>
    <Serializable>
    <System.ComponentModel.Description("Customer Credit Card Profile")>
    Public Class CustomerCreditCardProfile
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' These three flags have no setter and are not read through Getter, so they are not taken
        ''' from the row; each stays False until assembly code assigns it.
        ''' </summary>
        Friend _IsCardExpired As Boolean
        Friend _IsExpirationDateChangeAllowed As Boolean
        Friend _IsProfileExpired As Boolean

        ''' <summary>
        ''' One logger is shared by every instance of the class, because the field is Shared and
        ''' ReadOnly.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the object is tied to a container but starts with no row
        ''' of data.
        ''' </summary>
        Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Binds the object to an existing DataRow, so the column-named properties below read and
        ''' write that row's values.
        ''' </summary>
        Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' The formatter calls this constructor when deserializing; its signature must stay as it
        ''' is for the Serializable round trip to work.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Names the collection type that holds these objects; changing it changes which container
        ''' the base class expects.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(CustomerCreditCardProfiles)
            End Get
        End Property

        ''' <summary>
        ''' Adds nothing of its own beyond a debug log and the base call; any transient state added
        ''' to this class would need handling here, alongside the base call.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Mirror of the override above for the load side; whatever one saves, this one must
        ''' restore, or the state is lost after deserialization.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Marked Bindable(True), so the attribute filter in PropertyDescriptors includes this
        ''' property even though it is absent from the sort list there.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property IsCardExpired() As Boolean
            Get
                Return _IsCardExpired
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property IsExpirationDateChangeAllowed() As Boolean
            Get
                Return _IsExpirationDateChangeAllowed
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property IsProfileExpired() As Boolean
            Get
                Return _IsProfileExpired
            End Get
        End Property

        ''' <summary>
        ''' Getter returns an Object that CLng converts; a value that cannot become a Long raises an
        ''' InvalidCastException here rather than returning a default.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CustomerCreditCardProfileId() As Long
            Get
                Return CLng(Getter("CustomerCreditCardProfileId"))
            End Get
            Set
                Setter("CustomerCreditCardProfileId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property ProfileReference() As String
            Get
                Return CStr(Getter("ProfileReference"))
            End Get
            Set
                Setter("ProfileReference", Value)
            End Set
        End Property

        ''' <summary>
        ''' CDate converts the stored value; a Date column comes back as-is, and a value that cannot
        ''' be converted throws.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property ProfileDate() As Date
            Get
                Return CDate(Getter("ProfileDate"))
            End Get
            Set
                Setter("ProfileDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property MasterCustomerId() As String
            Get
                Return CStr(Getter("MasterCustomerId"))
            End Get
            Set
                Setter("MasterCustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property SubCustomerId() As Integer
            Get
                Return CInt(Getter("SubCustomerId"))
            End Get
            Set
                Setter("SubCustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property MerchantId() As String
            Get
                Return CStr(Getter("MerchantId"))
            End Get
            Set
                Setter("MerchantId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CCReference() As String
            Get
                Return CStr(Getter("CCReference"))
            End Get
            Set
                Setter("CCReference", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CCExpirationDate() As Date
            Get
                Return CDate(Getter("CCExpirationDate"))
            End Get
            Set
                Setter("CCExpirationDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property PartialCCAccountNumber() As String
            Get
                Return CStr(Getter("PartialCCAccountNumber"))
            End Get
            Set
                Setter("PartialCCAccountNumber", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CCName() As String
            Get
                Return CStr(Getter("CCName"))
            End Get
            Set
                Setter("CCName", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CCAddress1() As String
            Get
                Return CStr(Getter("CCAddress1"))
            End Get
            Set
                Setter("CCAddress1", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CCCity() As String
            Get
                Return CStr(Getter("CCCity"))
            End Get
            Set
                Setter("CCCity", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CCState() As String
            Get
                Return CStr(Getter("CCState"))
            End Get
            Set
                Setter("CCState", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CCPostalCode() As String
            Get
                Return CStr(Getter("CCPostalCode"))
            End Get
            Set
                Setter("CCPostalCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property ProfileReferenceType() As String
            Get
                Return CStr(Getter("ProfileReferenceType"))
            End Get
            Set
                Setter("ProfileReferenceType", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CCStartDate() As Date
            Get
                Return CDate(Getter("CCStartDate"))
            End Get
            Set
                Setter("CCStartDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' The issuer number is exposed as Decimal through CDec, so a stored value such as 3 comes
        ''' back as 3D rather than as an integer.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CCIssuerNumber() As Decimal
            Get
                Return CDec(Getter("CCIssuerNumber"))
            End Get
            Set
                Setter("CCIssuerNumber", Value)
            End Set
        End Property

        ''' <summary>
        ''' The audit properties from here through ConcurrencyId have no setter, so callers cannot
        ''' change them through this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CardType() As String
            Get
                Return CStr(Getter("CardType"))
            End Get
            Set
                Setter("CardType", Value)
            End Set
        End Property

        ''' <summary>
        ''' CBool turns a numeric store value into a flag: 0 gives False and any other number, for
        ''' example 1 or -1, gives True.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property PrepaidCardFlag() As Boolean
            Get
                Return CBool(Getter("PrepaidCardFlag"))
            End Get
            Set
                Setter("PrepaidCardFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property AffluenceIndicator() As String
            Get
                Return CStr(Getter("AffluenceIndicator"))
            End Get
            Set
                Setter("AffluenceIndicator", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CardholderType() As String
            Get
                Return CStr(Getter("CardholderType"))
            End Get
            Set
                Setter("CardholderType", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property SourceCountry() As String
            Get
                Return CStr(Getter("SourceCountry"))
            End Get
            Set
                Setter("SourceCountry", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property PaymentHandler() As String
            Get
                Return CStr(Getter("PaymentHandler"))
            End Get
            Set
                Setter("PaymentHandler", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CCCountryCode() As String
            Get
                Return CStr(Getter("CCCountryCode"))
            End Get
            Set
                Setter("CCCountryCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Shared and Shadows, so it hides any base member of the same name and is called on the
        ''' type, not on an instance.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim strings(29) As String

            ' Only properties carrying BindableAttribute(True) pass this filter, which every
            ' property in this class has.
            Dim attributes(0) As Attribute
            attributes(0) = New System.ComponentModel.BindableAttribute(True)

            ' The array index sets each property's position in the sorted result.
            strings(0) = "CustomerCreditCardProfileId"
            strings(1) = "ProfileReference"
            strings(2) = "ProfileDate"
            strings(3) = "MasterCustomerId"
            strings(4) = "SubCustomerId"
            ' PaymentHandler is placed fifth here although it is declared near the end, so the
            ' displayed order differs from the declaration order.
            strings(5) = "PaymentHandler"
            strings(6) = "MerchantId"
            strings(7) = "CCReference"
            strings(8) = "CCExpirationDate"
            strings(9) = "PartialCCAccountNumber"
            strings(10) = "CCName"
            strings(11) = "CCAddress1"
            strings(12) = "CCCity"
            strings(13) = "CCState"
            strings(14) = "CCPostalCode"
            strings(15) = "CCCountryCode"
            strings(16) = "ProfileReferenceType"
            strings(17) = "CCStartDate"
            strings(18) = "CCIssuerNumber"
            strings(19) = "AddedBy"
            strings(20) = "AddedOn"
            strings(21) = "ChangedBy"
            strings(22) = "ChangedOn"
            strings(23) = "ConcurrencyId"
            strings(24) = "CardType"
            strings(25) = "PrepaidCardFlag"
            strings(26) = "AffluenceIndicator"
            strings(27) = "CardholderType"
            strings(28) = "SourceCountry"

            ' Sort puts the named properties first in the array's order; bindable properties not
            ' named, such as the three expiry flags, follow in the collection's default order.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CustomerInfo.CustomerCreditCardProfile)), attributes).Sort(strings)
        End Function

    End Class
End Namespace
