' Represents one row of AR receipt and order data as a serializable business object whose typed
' properties all live in the base class's name-keyed store. Each property reads through Getter and
' converts the result with a Visual Basic conversion function. Each property writes through Setter
' under the same string key, so the key and the property name have to stay identical.
' ContainerType ties every instance to ARReceiptOrderInfoViewList. PropertyDescriptors hands
' binding code the bindable properties in a fixed field order, and the two serialization overrides
' only log before deferring to the base class.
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
    ''' AR Receipt Order Info View
    ''' </summary>
    <System.Serializable(), Description("AR Receipt Order Info View")> _
    Public Class ARReceiptOrderInfoView
        Inherits BusinessObject

        ''' <summary>
        ''' This will use the naming convention of the class that imeplmented the method (NOT the class in which we are executing this code)
        ''' GOTCHA: The namespace and any nesting is NOT captured
        ''' </summary>
        ''' <remarks>This is used for debugging purposes... to quickly identify which method is writing entries to the log</remarks>
        Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region " Constructors "

        ''' <summary>
        ''' Every constructor passes its arguments unchanged to the matching BusinessObject
        ''' constructor and adds no state of its own. Visual Basic requires MyBase.New to be the
        ''' first statement, so any setup a new overload needs must follow that call.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' The row and its container go to the base as given. Nothing here reads or checks the
        ''' row's columns against the property keys below.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' The runtime formatter looks for a constructor with exactly this signature when it
        ''' rebuilds an object whose type handles its own serialization. Removing it or changing its
        ''' parameters would stop instances of this class from deserializing.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region 'Constructors

        ''' <summary>
        ''' AR Receipt Order Info Views
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' The base class reads this override to learn which collection type holds this
                ' kind of object. Pointing it at any type other than the matching list would pair
                ' the object with the wrong collection.
                Return GetType(ARReceiptOrderInfoViewList)
            End Get
        End Property

#Region " Serialization "

        ''' <summary>
        ''' This override adds only the debug entry, tagged with the current BusinessContext. Which
        ''' transient values get saved is decided entirely by the base implementation. Any extra
        ''' transient state this class gains would be added after the MyBase call.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' This is the read-side twin of AddTransientPropertiesForSerialization. It logs and then
        ''' lets the base restore what was saved, so anything added in the save override needs a
        ''' matching restore here.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' The value is stored under "ReceiptNumber" and read back with CLng. If Getter returns
        ''' Nothing, CLng yields 0. A value it cannot convert, such as DBNull.Value, raises
        ''' InvalidCastException instead of producing a default.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ReceiptNumber() As Long
            Get
                Return CLng(Getter("ReceiptNumber"))
            End Get
            Set(ByVal value As Long)
                Setter("ReceiptNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' CStr turns Nothing into Nothing, not into a string of zero length. Callers of this and
        ''' every other String property here should therefore handle a Nothing result.
        ''' </summary>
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
        Public Overridable Property Batch() As String
            Get
                Return CStr(Getter("Batch"))
            End Get
            Set(ByVal value As String)
                Setter("Batch", value)
            End Set
        End Property

        ''' <summary>
        ''' This amount is kept apart from ReceiptActualAmount. Nothing in this class derives one
        ''' amount from the other, checks that they agree, or ties either to CurrencyCode.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ReceiptBaseAmount() As Decimal
            Get
                Return CDec(Getter("ReceiptBaseAmount"))
            End Get
            Set(ByVal value As Decimal)
                Setter("ReceiptBaseAmount", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CurrencyCode() As String
            Get
                Return CStr(Getter("CurrencyCode"))
            End Get
            Set(ByVal value As String)
                Setter("CurrencyCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ReceiptActualAmount() As Decimal
            Get
                Return CDec(Getter("ReceiptActualAmount"))
            End Get
            Set(ByVal value As Decimal)
                Setter("ReceiptActualAmount", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PayorMasterCustomer() As String
            Get
                Return CStr(Getter("PayorMasterCustomer"))
            End Get
            Set(ByVal value As String)
                Setter("PayorMasterCustomer", value)
            End Set
        End Property

        ''' <summary>
        ''' The sub-customer value is an Integer while PayorMasterCustomer is a String. The same
        ''' String master / Integer sub pairing repeats for the Bill, OrderBill and OrderShip
        ''' groups, so code joining these fields must respect both types.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property PayorSubCustomer() As Integer
            Get
                Return CInt(Getter("PayorSubCustomer"))
            End Get
            Set(ByVal value As Integer)
                Setter("PayorSubCustomer", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PayorLabelName() As String
            Get
                Return CStr(Getter("PayorLabelName"))
            End Get
            Set(ByVal value As String)
                Setter("PayorLabelName", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PayorLastFirstName() As String
            Get
                Return CStr(Getter("PayorLastFirstName"))
            End Get
            Set(ByVal value As String)
                Setter("PayorLastFirstName", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PayorSearchName() As String
            Get
                Return CStr(Getter("PayorSearchName"))
            End Get
            Set(ByVal value As String)
                Setter("PayorSearchName", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BillMasterCustomerId() As String
            Get
                Return CStr(Getter("BillMasterCustomerId"))
            End Get
            Set(ByVal value As String)
                Setter("BillMasterCustomerId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BillSubCustomerId() As Integer
            Get
                Return CInt(Getter("BillSubCustomerId"))
            End Get
            Set(ByVal value As Integer)
                Setter("BillSubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' The order number is a String, unlike ReceiptNumber, which is a Long. Comparisons between
        ''' the two kinds of number need an explicit conversion.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrderNumber() As String
            Get
                Return CStr(Getter("OrderNumber"))
            End Get
            Set(ByVal value As String)
                Setter("OrderNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' This property is typed Decimal even though OrderNumber is a String. A fractional line
        ''' number therefore passes through Setter and CDec unchanged, and assigning an Integer
        ''' widens implicitly.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrderLineNumber() As Decimal
            Get
                Return CDec(Getter("OrderLineNumber"))
            End Get
            Set(ByVal value As Decimal)
                Setter("OrderLineNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' The value is read with CLng, so a Nothing value comes back as 0. That result cannot be
        ''' told apart from a stored ProductId of 0 through this property.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return CLng(Getter("ProductId"))
            End Get
            Set(ByVal value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ParentProduct() As String
            Get
                Return CStr(Getter("ParentProduct"))
            End Get
            Set(ByVal value As String)
                Setter("ParentProduct", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductCode() As String
            Get
                Return CStr(Getter("ProductCode"))
            End Get
            Set(ByVal value As String)
                Setter("ProductCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderLineDescription() As String
            Get
                Return CStr(Getter("OrderLineDescription"))
            End Get
            Set(ByVal value As String)
                Setter("OrderLineDescription", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderBaseAmount() As Decimal
            Get
                Return CDec(Getter("OrderBaseAmount"))
            End Get
            Set(ByVal value As Decimal)
                Setter("OrderBaseAmount", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderBillMasterCustomer() As String
            Get
                Return CStr(Getter("OrderBillMasterCustomer"))
            End Get
            Set(ByVal value As String)
                Setter("OrderBillMasterCustomer", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderBillSubCustomer() As Integer
            Get
                Return CInt(Getter("OrderBillSubCustomer"))
            End Get
            Set(ByVal value As Integer)
                Setter("OrderBillSubCustomer", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderBillLabelName() As String
            Get
                Return CStr(Getter("OrderBillLabelName"))
            End Get
            Set(ByVal value As String)
                Setter("OrderBillLabelName", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderBillLastFirstName() As String
            Get
                Return CStr(Getter("OrderBillLastFirstName"))
            End Get
            Set(ByVal value As String)
                Setter("OrderBillLastFirstName", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderBillSearchName() As String
            Get
                Return CStr(Getter("OrderBillSearchName"))
            End Get
            Set(ByVal value As String)
                Setter("OrderBillSearchName", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderShipMasterCustomer() As String
            Get
                Return CStr(Getter("OrderShipMasterCustomer"))
            End Get
            Set(ByVal value As String)
                Setter("OrderShipMasterCustomer", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderShipSubCustomer() As Integer
            Get
                Return CInt(Getter("OrderShipSubCustomer"))
            End Get
            Set(ByVal value As Integer)
                Setter("OrderShipSubCustomer", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderShipLabelName() As String
            Get
                Return CStr(Getter("OrderShipLabelName"))
            End Get
            Set(ByVal value As String)
                Setter("OrderShipLabelName", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderShipLastFirstName() As String
            Get
                Return CStr(Getter("OrderShipLastFirstName"))
            End Get
            Set(ByVal value As String)
                Setter("OrderShipLastFirstName", value)
            End Set
        End Property

        ''' <summary>
        ''' The value is read with CDate, so a Nothing value becomes Date's default value rather
        ''' than an error. Callers cannot distinguish an unset status date from that default through
        ''' this property.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ReceiptStatusDate() As Date
            Get
                Return CDate(Getter("ReceiptStatusDate"))
            End Get
            Set(ByVal value As Date)
                Setter("ReceiptStatusDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Application() As String
            Get
                Return CStr(Getter("Application"))
            End Get
            Set(ByVal value As String)
                Setter("Application", value)
            End Set
        End Property

        ''' <summary>
        ''' The value is read with CBool, so a Nothing value reads as False. That result is
        ''' indistinguishable from an explicitly stored False.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property PostedFlag() As Boolean
            Get
                Return CBool(Getter("PostedFlag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("PostedFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ReceiptReference() As String
            Get
                Return CStr(Getter("ReceiptReference"))
            End Get
            Set(ByVal value As String)
                Setter("ReceiptReference", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property POReference() As String
            Get
                Return CStr(Getter("POReference"))
            End Get
            Set(ByVal value As String)
                Setter("POReference", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CheckReference() As String
            Get
                Return CStr(Getter("CheckReference"))
            End Get
            Set(ByVal value As String)
                Setter("CheckReference", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCReference() As String
            Get
                Return CStr(Getter("CCReference"))
            End Get
            Set(ByVal value As String)
                Setter("CCReference", value)
            End Set
        End Property

        ''' <summary>
        ''' The same CDate rule applies here: a Nothing value reads as Date's default value. The
        ''' setter stores any Date it is given, with no range or ordering check against CCStartDate.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CCExpirationDate() As Date
            Get
                Return CDate(Getter("CCExpirationDate"))
            End Get
            Set(ByVal value As Date)
                Setter("CCExpirationDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCName() As String
            Get
                Return CStr(Getter("CCName"))
            End Get
            Set(ByVal value As String)
                Setter("CCName", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCCity() As String
            Get
                Return CStr(Getter("CCCity"))
            End Get
            Set(ByVal value As String)
                Setter("CCCity", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCState() As String
            Get
                Return CStr(Getter("CCState"))
            End Get
            Set(ByVal value As String)
                Setter("CCState", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCPostalCode() As String
            Get
                Return CStr(Getter("CCPostalCode"))
            End Get
            Set(ByVal value As String)
                Setter("CCPostalCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCCountryCode() As String
            Get
                Return CStr(Getter("CCCountryCode"))
            End Get
            Set(ByVal value As String)
                Setter("CCCountryCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCAuthorization() As String
            Get
                Return CStr(Getter("CCAuthorization"))
            End Get
            Set(ByVal value As String)
                Setter("CCAuthorization", value)
            End Set
        End Property

        ''' <summary>
        ''' Like PostedFlag, a Nothing value reads as False.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CCManualAuthFlag() As Boolean
            Get
                Return CBool(Getter("CCManualAuthFlag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("CCManualAuthFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' This property is typed Decimal, not String. Any leading zeros in an issuer number
        ''' therefore cannot survive a round trip through it.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CCIssuerNumber() As Decimal
            Get
                Return CDec(Getter("CCIssuerNumber"))
            End Get
            Set(ByVal value As Decimal)
                Setter("CCIssuerNumber", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCStartDate() As Date
            Get
                Return CDate(Getter("CCStartDate"))
            End Get
            Set(ByVal value As Date)
                Setter("CCStartDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CCSettlementNumber() As String
            Get
                Return CStr(Getter("CCSettlementNumber"))
            End Get
            Set(ByVal value As String)
                Setter("CCSettlementNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' ReceiptTypeCode is declared 49th, yet PropertyDescriptors places it at index 4, right
        ''' after Batch. Descriptor order comes from that name list, not from the order in which
        ''' properties are declared.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ReceiptTypeCode() As String
            Get
                Return CStr(Getter("ReceiptTypeCode"))
            End Get
            Set(ByVal value As String)
                Setter("ReceiptTypeCode", value)
            End Set
        End Property

        ''' <summary>
        ''' This property is declared 50th but sits at index 20 in the descriptor name list, just
        ''' after ProductCode.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ProductTypeCode() As String
            Get
                Return CStr(Getter("ProductTypeCode"))
            End Get
            Set(ByVal value As String)
                Setter("ProductTypeCode", value)
            End Set
        End Property

        ''' <summary>
        ''' This property is declared last but sits at index 32 in the name list, just before
        ''' ReceiptStatusDate.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ReceiptStatusCode() As String
            Get
                Return CStr(Getter("ReceiptStatusCode"))
            End Get
            Set(ByVal value As String)
                Setter("ReceiptStatusCode", value)
            End Set
        End Property


#End Region ' Properties

#Region " Property Descriptors "

        ''' <summary>
        ''' The function is Shared, so it describes the type rather than any instance. It fetches
        ''' the descriptors for the type mapped from ARReceiptOrderInfoView and returns them
        ''' reordered by the name list below. Binding consumers therefore see fields in that list's
        ''' order whatever order the properties are declared in.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

            ' This one-element array is the attribute filter handed to the type cache together
            ' with the type.
            Dim _attrs(0) As Attribute
            ' In Visual Basic the bound is the highest index, so this array has slots 0 through
            ' 51. The names below fill 0 through 50, one for each property of this class. To add a
            ' property to the fixed order, append its name and keep the bound at least as large as
            ' the last index used.
            Dim _fieldNames(51) As String

            ' Each string must match a property name exactly for that property to take this
            ' position. A mismatched entry leaves that property outside the fixed order.
            _fieldNames(0) = "ReceiptNumber"
            _fieldNames(1) = "OrganizationId"
            _fieldNames(2) = "OrganizationUnitId"
            _fieldNames(3) = "Batch"
            _fieldNames(4) = "ReceiptTypeCode"
            _fieldNames(5) = "ReceiptBaseAmount"
            _fieldNames(6) = "CurrencyCode"
            _fieldNames(7) = "ReceiptActualAmount"
            _fieldNames(8) = "PayorMasterCustomer"
            _fieldNames(9) = "PayorSubCustomer"
            _fieldNames(10) = "PayorLabelName"
            _fieldNames(11) = "PayorLastFirstName"
            _fieldNames(12) = "PayorSearchName"
            _fieldNames(13) = "BillMasterCustomerId"
            _fieldNames(14) = "BillSubCustomerId"
            _fieldNames(15) = "OrderNumber"
            _fieldNames(16) = "OrderLineNumber"
            _fieldNames(17) = "ProductId"
            _fieldNames(18) = "ParentProduct"
            _fieldNames(19) = "ProductCode"
            _fieldNames(20) = "ProductTypeCode"
            _fieldNames(21) = "OrderLineDescription"
            _fieldNames(22) = "OrderBaseAmount"
            _fieldNames(23) = "OrderBillMasterCustomer"
            _fieldNames(24) = "OrderBillSubCustomer"
            _fieldNames(25) = "OrderBillLabelName"
            _fieldNames(26) = "OrderBillLastFirstName"
            _fieldNames(27) = "OrderBillSearchName"
            _fieldNames(28) = "OrderShipMasterCustomer"
            _fieldNames(29) = "OrderShipSubCustomer"
            _fieldNames(30) = "OrderShipLabelName"
            _fieldNames(31) = "OrderShipLastFirstName"
            _fieldNames(32) = "ReceiptStatusCode"
            _fieldNames(33) = "ReceiptStatusDate"
            _fieldNames(34) = "Application"
            _fieldNames(35) = "PostedFlag"
            _fieldNames(36) = "ReceiptReference"
            _fieldNames(37) = "POReference"
            _fieldNames(38) = "CheckReference"
            _fieldNames(39) = "CCReference"
            _fieldNames(40) = "CCExpirationDate"
            _fieldNames(41) = "CCName"
            _fieldNames(42) = "CCCity"
            _fieldNames(43) = "CCState"
            _fieldNames(44) = "CCPostalCode"
            _fieldNames(45) = "CCCountryCode"
            _fieldNames(46) = "CCAuthorization"
            _fieldNames(47) = "CCManualAuthFlag"
            _fieldNames(48) = "CCIssuerNumber"
            _fieldNames(49) = "CCStartDate"
            _fieldNames(50) = "CCSettlementNumber"
            ' This marker matches the <Bindable(True)> attribute that every property of this class
            ' carries.
            _attrs(0) = New BindableAttribute(True)

            ' The descriptors come from the type that App.GetAPITypeForInterface returns for this
            ' class, looked up through App.TypeCache with the filter above.
            Dim _entityProperties As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ARReceiptOrderInfoView)), _attrs)
            ' Sort places the named descriptors first, in the array's order, and any remaining
            ' descriptors after them in the collection's default order. It returns a new
            ' collection and leaves _entityProperties as fetched.
            Return _entityProperties.Sort(_fieldNames)

        End Function

#End Region

#Region " Methods "

#End Region ' Methods

    End Class

End Namespace
#End Region
