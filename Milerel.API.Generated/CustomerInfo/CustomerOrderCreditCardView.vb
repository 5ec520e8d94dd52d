' Exposes a shorter, mostly read-only view of a customer's credit card profile as a serializable
' business object. Each value is read by name from the base BusinessObject through Getter, and
' only CCCity and CCState can also be written, through Setter. AllowEditProperties is the single
' field-backed value; it has no setter and is not put into TransientPropertyList. As a result,
' both serialization overrides only trace and defer to the base class. PropertyDescriptors returns
' the Bindable properties in a fixed order, and ContainerType names
' CustomerOrderCreditCardViewList for list serialization.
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
    ''' Customer Order Credit Card View 
    ''' </summary>
    <Serializable(), Description("Customer Order Credit Card View")> _
    Public Class CustomerOrderCreditCardView
        Inherits BusinessObject

        ''' <summary>
        ''' Shared by all instances and used only for the Debug traces in the two serialization
        ''' overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so at construction the instance has a container but no
        ''' DataRow.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Hands the container and DataRow to the base class. Every property here except
        ''' AllowEditProperties reads its value through the base Getter.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' The base class restores its state from SerializationInfo. This class adds nothing, since
        ''' DeserializeTransientProperties below also only defers to the base.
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
                Return GetType(CustomerOrderCreditCardViewList)
            End Get
        End Property


        ''' <summary>
        ''' Adds no entries of its own, so whatever the base places in TransientPropertyList is all
        ''' this override contributes. _AllowEditProperties is not among the values written here.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            'this should run before the others, so that the serialization fields are correctly populated.

            MyBase.AddTransientPropertiesForSerialization()


        End Sub


        ''' <summary>
        ''' Mirrors the method above: only the base class reads TransientPropertyList, and nothing
        ''' is assigned to _AllowEditProperties here.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            'this should run before the others, so that the deserialization fields are correctly populated.
            MyBase.DeserializeTransientProperties()


        End Sub

#Region "Private Member Variables"
        ''' <summary>
        ''' Declared Friend with no public setter, so only code in the same assembly can change the
        ''' value that AllowEditProperties reports. It starts as String.Empty.
        ''' </summary>
        Friend _AllowEditProperties As String = String.Empty
#End Region

#Region "Properties"
        <Bindable(True)> _
        Public Overridable ReadOnly Property AllowEditProperties() As String
            Get
                Return _AllowEditProperties
            End Get
        End Property

        ''' <summary>
        ''' Every property from here on is backed by the base class through Getter under its own
        ''' name and converted with CType. The name string must match what the base class stores.
        ''' </summary>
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
        Public Overridable ReadOnly Property MasterCustomerId() As String
            Get
                Return CType(Me.Getter("MasterCustomerId"), String)
            End Get
        End Property

        ''' <summary>
        ''' If Getter returns Nothing, CType gives 0 here. The same conversion gives 0 for the Long,
        ''' False for the Boolean and the minimum Date for the Date properties.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property SubCustomerId() As Integer
            Get
                Return CType(Me.Getter("SubCustomerId"), Integer)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerCreditCardProfileId() As Long
            Get
                Return CType(Me.Getter("CustomerCreditCardProfileId"), Long)
            End Get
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
        Public Overridable ReadOnly Property CCReference() As String
            Get
                Return CType(Me.Getter("CCReference"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CCExpirationDate() As Date
            Get
                Return CType(Me.Getter("CCExpirationDate"), Date)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PartialCCAccountNumber() As String
            Get
                Return CType(Me.Getter("PartialCCAccountNumber"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CCName() As String
            Get
                Return CType(Me.Getter("CCName"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CCAddress1() As String
            Get
                Return CType(Me.Getter("CCAddress1"), String)
            End Get
        End Property

        ''' <summary>
        ''' CCCity and CCState are the only settable properties in this class. Their setters write
        ''' through Setter under the same names the getters read.
        ''' </summary>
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
        Public Overridable ReadOnly Property CCPostalCode() As String
            Get
                Return CType(Me.Getter("CCPostalCode"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CCCountryCode() As String
            Get
                Return CType(Me.Getter("CCCountryCode"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CCStartDate() As Date
            Get
                Return CType(Me.Getter("CCStartDate"), Date)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CCIssuerNumber() As Integer
            Get
                Return CType(Me.Getter("CCIssuerNumber"), Integer)
            End Get
        End Property

        ''' <summary>
        ''' ReceiptTypeDescription comes from Getter here, not from a local field.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ReceiptTypeDescription() As String
            Get
                Return CType(Me.Getter("ReceiptTypeDescription"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardType() As String
            Get
                Return CType(Me.Getter("CreditCardType"), String)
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
        Public Overridable ReadOnly Property ReceiptTypeCode() As String
            Get
                Return CType(Me.Getter("ReceiptTypeCode"), String)
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Returns the Bindable(True) properties of the type that App.GetAPITypeForInterface gives
        ''' for this class, sorted by PropertyDescriptorCollection.Sort. The 24 listed names come
        ''' first in array order, and any others, such as AllowEditProperties, follow in default
        ''' alphabetical order.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim propertyNames(24) As String
            Dim propertyAttributes(0) As Attribute

            propertyNames(0) = "OrganizationId"
            propertyNames(1) = "OrganizationUnitId"
            propertyNames(2) = "MasterCustomerId"
            propertyNames(3) = "SubCustomerId"
            propertyNames(4) = "CustomerCreditCardProfileId"
            propertyNames(5) = "ProfileDate"
            ' Array position sets output position. For example, PaymentHandler at index 6 comes
            ' before MerchantId even though it is declared after ValidFlag.
            propertyNames(6) = "PaymentHandler"
            propertyNames(7) = "MerchantId"
            propertyNames(8) = "CCReference"
            propertyNames(9) = "CCExpirationDate"
            propertyNames(10) = "PartialCCAccountNumber"
            propertyNames(11) = "CCName"
            propertyNames(12) = "CCAddress1"
            propertyNames(13) = "CCCity"
            propertyNames(14) = "CCState"
            propertyNames(15) = "CCPostalCode"
            propertyNames(16) = "CCCountryCode"
            propertyNames(17) = "CCStartDate"
            propertyNames(18) = "CCIssuerNumber"
            propertyNames(19) = "ReceiptTypeCode"
            propertyNames(20) = "ReceiptTypeDescription"
            propertyNames(21) = "CreditCardType"
            propertyNames(22) = "UsedInOrder"
            propertyNames(23) = "ValidFlag"

            propertyAttributes(0) = New System.ComponentModel.BindableAttribute(True)

            Dim pdcoll As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerOrderCreditCardView)), propertyAttributes)

            Return pdcoll.Sort(propertyNames)
        End Function

    End Class


End Namespace
