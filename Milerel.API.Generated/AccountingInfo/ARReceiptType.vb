' Represents one AR receipt type as a serializable business object that is held in ARReceiptTypes
' and built on the same name-keyed Getter/Setter store as its sibling objects. Most properties
' read and write that store under a key equal to their name. AddedBy, AddedOn, ChangedBy,
' ChangedOn, ConcurrencyId and GLCashAccounts have no setter, and SwitchOrSoloCardFlag alone is
' backed by a plain field instead of the store. PropertyDescriptors returns bindable descriptors
' in a fixed order taken from a 23-name list.
#Region " Imports "

Imports System
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Contract.AccountingInfo
Imports Milerel.Logging

#End Region 'Imports

#Region " Business Object "

Namespace AccountingInfo

    ''' <summary>
    ''' AR Receipt Type
    ''' </summary>
    <System.Serializable(), Description("AR Receipt Type")> _
    Public Class ARReceiptType
        Inherits BusinessObject

        ''' <summary>
        ''' This will use the naming convention of the class that imeplmented the method (NOT the class in which we are executing this code)
        ''' GOTCHA: The namespace and any nesting is NOT captured
        ''' </summary>
        ''' <remarks>This is used for debugging purposes... to quickly identify which method is writing entries to the log</remarks>
        Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region " Constructors "

        ''' <summary>
        ''' Each constructor passes its arguments straight to the matching BusinessObject
        ''' constructor and adds nothing else.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' The formatter needs this exact signature to rebuild an instance whose type handles its
        ''' own serialization.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region 'Constructors

        ''' <summary>
        ''' AR Receipt Typess
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' The base class reads this override to find the collection type that holds
                ' receipt types.
                Return GetType(ARReceiptTypes)
            End Get
        End Property

#Region " Serialization "

        ''' <summary>
        ''' This override logs and defers to the base, and it adds nothing for the plain field
        ''' _SwitchOrSoloCardFlag. If that field has to travel with the object, this save hook and
        ''' the restore hook below are where it would be handled.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' This restore hook only logs before calling the base. It does nothing to reassign
        ''' _SwitchOrSoloCardFlag after deserialization.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' The field is Friend, so only code in this assembly can assign it, because the public
        ''' property below has no setter. It is not read through Getter, so a fresh instance reports
        ''' False until such code sets it.
        ''' </summary>
        Friend _SwitchOrSoloCardFlag As Boolean

        ''' <summary>
        ''' The property returns the field directly. It is Bindable but absent from the
        ''' PropertyDescriptors name list, so if the type cache returns it, Sort places it after all
        ''' the named descriptors.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property SwitchOrSoloCardFlag() As Boolean
            Get
                Return _SwitchOrSoloCardFlag

            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property ActiveFlag() As Boolean
            Get
                Return CBool(Getter("ActiveFlag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("ActiveFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' With no setter, this value can change only through code that writes the store directly.
        ''' The same applies to AddedOn, ChangedBy, ChangedOn and ConcurrencyId.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        ''' <summary>
        ''' The value is read with CDate, so a Nothing value comes back as Date's default value
        ''' instead of raising an error.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        ''' <summary>
        ''' The length is held as a String, not a number. Any comparison against an actual card
        ''' number's length must parse it first, and this class performs no such check.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CCLength() As String
            Get
                Return CStr(Getter("CCLength"))
            End Get
            Set(ByVal value As String)
                Setter("CCLength", value)
            End Set
        End Property

        ''' <summary>
        ''' The start digits are also a String, and this class applies no format or content checks
        ''' to what Setter stores.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CCStartDigits() As String
            Get
                Return CStr(Getter("CCStartDigits"))
            End Get
            Set(ByVal value As String)
                Setter("CCStartDigits", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        ''' <summary>
        ''' The property name, its store key and its entry in the descriptor name list must stay
        ''' spelled exactly alike for reads, writes and ordering to line up.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DRATATIXAoReceipt() As Boolean
            Get
                Return CBool(Getter("DRATATIXAoReceipt"))
            End Get
            Set(ByVal value As Boolean)
                Setter("DRATATIXAoReceipt", value)
            End Set
        End Property

        ''' <summary>
        ''' The value is read with CLng, so a Nothing value reads as 0. There is no setter, so
        ''' callers cannot change it through this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property CreditCardReceiptFlag() As Boolean
            Get
                Return CBool(Getter("CreditCardReceiptFlag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("CreditCardReceiptFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DefaultForNewBatchFlag() As Boolean
            Get
                Return CBool(Getter("DefaultForNewBatchFlag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("DefaultForNewBatchFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Description() As String
            Get
                Return CStr(Getter("Description"))
            End Get
            Set(ByVal value As String)
                Setter("Description", value)
            End Set
        End Property

        ''' <summary>
        ''' The value is read with CInt, so a Nothing value reads as 0, the same as an explicit 0.
        ''' This class does nothing with the number itself.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DisplayOrder() As Integer
            Get
                Return CInt(Getter("DisplayOrder"))
            End Get
            Set(ByVal value As Integer)
                Setter("DisplayOrder", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property eCheckReceiptFlag() As Boolean
            Get
                Return CBool(Getter("eCheckReceiptFlag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("eCheckReceiptFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set(ByVal value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set(ByVal value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ReceiptTypeCode() As String
            Get
                Return CStr(Getter("ReceiptTypeCode"))
            End Get
            Set(ByVal value As String)
                Setter("ReceiptTypeCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ValidateCheckDigitFlag() As Boolean
            Get
                Return CBool(Getter("ValidateCheckDigitFlag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("ValidateCheckDigitFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property WebDescription() As String
            Get
                Return CStr(Getter("WebDescription"))
            End Get
            Set(ByVal value As String)
                Setter("WebDescription", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property WebUsage() As Integer
            Get
                Return CInt(Getter("WebUsage"))
            End Get
            Set(ByVal value As Integer)
                Setter("WebUsage", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Availability() As String
            Get
                Return CStr(Getter("Availability"))
            End Get
            Set(ByVal value As String)
                Setter("Availability", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CreditCardTypeCode() As String
            Get
                Return CStr(Getter("CreditCardTypeCode"))
            End Get
            Set(ByVal value As String)
                Setter("CreditCardTypeCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PaymentHandler() As String
            Get
                Return CStr(Getter("PaymentHandler"))
            End Get
            Set(ByVal value As String)
                Setter("PaymentHandler", value)
            End Set
        End Property

        ''' <summary>
        ''' CType passes a Nothing value through as Nothing and raises InvalidCastException for an
        ''' object of any other type. The property has no setter and is left out of the descriptor
        ''' name list.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property GLCashAccounts() As GeneralLedgerInfo.GLCashAccounts
            Get
                Return CType(Getter("GLCashAccounts"), GeneralLedgerInfo.GLCashAccounts)
            End Get
        End Property


#End Region ' Properties

#Region " Property Descriptors "

        ''' <summary>
        ''' This works the same way as the sibling objects' version. It fetches the bindable
        ''' descriptors for the type mapped from ARReceiptType and reorders them by the names below.
        ''' For example, Availability, declared well down the class, comes out at index 3.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

            Dim _attrs(0) As Attribute
            ' The bound 23 gives slots 0 through 23, and the names fill 0 through 22. The 23 names
            ' leave out SwitchOrSoloCardFlag and GLCashAccounts, the two bindable properties that
            ' would otherwise follow them.
            Dim _fieldNames(23) As String

            ' The order is exactly as written, not computed. It is mostly alphabetical, but
            ' DRATATIXAoReceipt sits at index 8, between ChangedOn and ConcurrencyId.
            _fieldNames(0) = "ActiveFlag"
            _fieldNames(1) = "AddedBy"
            _fieldNames(2) = "AddedOn"
            _fieldNames(3) = "Availability"
            _fieldNames(4) = "CCLength"
            _fieldNames(5) = "CCStartDigits"
            _fieldNames(6) = "ChangedBy"
            _fieldNames(7) = "ChangedOn"
            _fieldNames(8) = "DRATATIXAoReceipt"
            _fieldNames(9) = "ConcurrencyId"
            _fieldNames(10) = "CreditCardReceiptFlag"
            _fieldNames(11) = "CreditCardTypeCode"
            _fieldNames(12) = "DefaultForNewBatchFlag"
            _fieldNames(13) = "Description"
            _fieldNames(14) = "DisplayOrder"
            _fieldNames(15) = "eCheckReceiptFlag"
            _fieldNames(16) = "OrganizationId"
            _fieldNames(17) = "OrganizationUnitId"
            _fieldNames(18) = "PaymentHandler"
            _fieldNames(19) = "ReceiptTypeCode"
            _fieldNames(20) = "ValidateCheckDigitFlag"
            _fieldNames(21) = "WebDescription"
            _fieldNames(22) = "WebUsage"
            ' This marker matches the <Bindable(True)> attribute on every property of this class,
            ' including the two not named above.
            _attrs(0) = New BindableAttribute(True)

            Dim _entityProperties As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ARReceiptType)), _attrs)
            ' The named descriptors come first in array order, followed by any unnamed ones in the
            ' collection's default order. The result is a new collection.
            Return _entityProperties.Sort(_fieldNames)

        End Function

#End Region

#Region " Methods "

#End Region ' Methods

    End Class

End Namespace
#End Region
