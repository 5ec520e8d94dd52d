' Defines the credit information business object for a customer, such as the credit limit, terms,
' status and whether a purchase order is needed, stored by column name through the base class's
' Getter and Setter. Balances for active orders, and display strings for them and for the credit
' limit, are kept in plain fields that only code in the same assembly can fill. The object is
' serializable, names its collection type, and gives data binding its bindable properties in a
' fixed order through a shared PropertyDescriptors function.
Imports System
Imports System.Data

Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace CustomerInfo

    ''' <summary>
    ''' Serializable and the (info, context) constructor together allow the formatter to save and
    ''' rebuild the object.
    ''' </summary>
    <Serializable>
    <System.ComponentModel.Description("Customer Credit Info")>
    Public Class CustomerCreditInfo
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' None of these values come from the row: the Decimal balances default to 0, and the
        ''' formatted strings start as String.Empty, so their properties return "" rather than
        ''' Nothing until assembly code assigns them.
        ''' </summary>
        Friend _DRATATIXAllActiveOrderBalance As Decimal
        Friend _DRATATIXAllActiveOrderBalanceInCurrencyFormat As String = String.Empty
        Friend _DRATATIXMasterAccountActiveOrderBalance As Decimal
        Friend _DRATATIXMasterAccountActiveOrderBalanceInCurrencyFormat As String = String.Empty
        Friend _DRATATIXSubAccountActiveOrderBalance As Decimal
        Friend _DRATATIXSubAccountActiveOrderBalanceInCurrencyFormat As String = String.Empty
        Friend _CreditLimitInCurrencyFormat As String = String.Empty

        ''' <summary>
        ''' One logger shared by all instances of the class.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates the object inside a container with Nothing as its row, so it starts without
        ''' data.
        ''' </summary>
        Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Binds to an existing row, which the column-named properties below then read and write.
        ''' </summary>
        Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Called by the formatter on deserialization; its signature must not change.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Reports the collection type that holds these objects.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(CustomerCreditInfoList)
            End Get
        End Property

        ''' <summary>
        ''' Logs and defers to the base; the formatted balance fields above are not handled here
        ''' beyond what the base does.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Load-side counterpart of the method above; both must be kept in step.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub


        ''' <summary>
        ''' Read-only and Bindable(True), so data binding sees the balance but cannot write it back.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property DRATATIXAllActiveOrderBalance() As Decimal
            Get
                Return _DRATATIXAllActiveOrderBalance
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property DRATATIXAllActiveOrderBalanceInCurrencyFormat() As String
            Get
                Return _DRATATIXAllActiveOrderBalanceInCurrencyFormat
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property DRATATIXMasterAccountActiveOrderBalance() As Decimal
            Get
                Return _DRATATIXMasterAccountActiveOrderBalance
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property DRATATIXMasterAccountActiveOrderBalanceInCurrencyFormat() As String
            Get
                Return _DRATATIXMasterAccountActiveOrderBalanceInCurrencyFormat
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property DRATATIXSubAccountActiveOrderBalance() As Decimal
            Get
                Return _DRATATIXSubAccountActiveOrderBalance
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property DRATATIXSubAccountActiveOrderBalanceInCurrencyFormat() As String
            Get
                Return _DRATATIXSubAccountActiveOrderBalanceInCurrencyFormat
            End Get
        End Property

        ''' <summary>
        ''' Display text for the credit limit, kept apart from CreditLimit; changing CreditLimit
        ''' does not update this string.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property CreditLimitInCurrencyFormat() As String
            Get
                Return _CreditLimitInCurrencyFormat
            End Get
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
        Public Overridable Property OrganizationId() As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set
                Setter("OrganizationId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set
                Setter("OrganizationUnitId", Value)
            End Set
        End Property

        ''' <summary>
        ''' CDec converts the stored limit; a value that cannot become a Decimal throws.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CreditLimit() As Decimal
            Get
                Return CDec(Getter("CreditLimit"))
            End Get
            Set
                Setter("CreditLimit", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CreditComments() As String
            Get
                Return CStr(Getter("CreditComments"))
            End Get
            Set
                Setter("CreditComments", Value)
            End Set
        End Property

        ''' <summary>
        ''' CBool maps a numeric store value to the flag: 0 is False, any other number is True.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property PORequiredFlag() As Boolean
            Get
                Return CBool(Getter("PORequiredFlag"))
            End Get
            Set
                Setter("PORequiredFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' The audit fields through ConcurrencyId have no setter, so they cannot be changed through
        ''' this class.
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
        Public Overridable Property CreditTermsCode() As String
            Get
                Return CStr(Getter("CreditTermsCode"))
            End Get
            Set
                Setter("CreditTermsCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CreditStatusCode() As String
            Get
                Return CStr(Getter("CreditStatusCode"))
            End Get
            Set
                Setter("CreditStatusCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Shared and Shadows: it hides any base member of the same name and is called on the type.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim strings(14) As String

            ' Filters to properties marked BindableAttribute(True), which includes the read-only
            ' balance and format properties too.
            Dim attributes(0) As Attribute
            attributes(0) = New System.ComponentModel.BindableAttribute(True)

            strings(0) = "MasterCustomerId"
            strings(1) = "SubCustomerId"
            strings(2) = "OrganizationId"
            strings(3) = "OrganizationUnitId"
            ' CreditTermsCode sits at position 4 although it is declared after ConcurrencyId, so
            ' the sort order, not declaration order, decides the display.
            strings(4) = "CreditTermsCode"
            strings(5) = "CreditLimit"
            strings(6) = "CreditStatusCode"
            strings(7) = "CreditComments"
            strings(8) = "PORequiredFlag"
            strings(9) = "AddedBy"
            strings(10) = "AddedOn"
            strings(11) = "ChangedBy"
            strings(12) = "ChangedOn"
            strings(13) = "ConcurrencyId"

            ' Named properties come first in this order; the unnamed bindable balance and format
            ' properties follow in the collection's default order.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CustomerInfo.CustomerCreditInfo)), attributes).Sort(strings)
        End Function

    End Class
End Namespace
