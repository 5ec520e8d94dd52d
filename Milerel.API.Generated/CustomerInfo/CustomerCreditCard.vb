' Represents a customer's stored credit card as a bindable business object that holds two kinds of
' state. Identity, profile, receipt-type and audit values are columns, read and written by name
' through the base Getter and Setter. Card details such as address, dates, issuer number and
' Cvv2Number are held in ordinary fields instead. The serialization hooks carry twelve of those
' field values through TransientPropertyList, each hook running its base step first. Related
' Customer, CustomerCreditCardProfile and receipt-type objects come read-only from the named
' store, PropertyDescriptors gives an ordering for the column-backed properties, and the three
' card-maintenance methods throw NotImplementedException here.
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace CustomerInfo
    <Serializable()> _
<System.ComponentModel.Description("Customer Credit Card")> _
    Public Class CustomerCreditCard
        Inherits BusinessObject

        ''' <summary>
        ''' Shared by every instance. Each log call passes the instance's BusinessContext along with
        ''' the message.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
			Call MyBase.New()
		End Sub

		''' <summary>
		''' Joins a collection without a data row by passing Nothing as the row to the two-argument
		''' base constructor.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection)
			Call MyBase.New(Container, Nothing)
		End Sub

		''' <summary>
		''' Binds the new object to an existing DataRow that belongs to the given collection.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			Call MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			Call MyBase.New(Schema)
		End Sub
		''' <summary>
		''' Serialization constructor that hands info and context to the base class. The card fields
		''' are not read here; DeserializeTransientProperties assigns them.
		''' </summary>
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub


        ''' <summary>
        ''' Reports CustomerCreditCards as the collection type that holds objects of this class.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ContainerType = GetType(CustomerCreditCards)
            End Get
        End Property

		''' <summary>
		''' After the base step, writes each of the twelve field-backed card values into
		''' TransientPropertyList under its property name. An existing entry is replaced and a
		''' missing one is added, so repeated calls keep one entry per key instead of calling Add
		''' twice. CanUpdateAddress and CanUpdateExpirationDate are not written, so their values do
		''' not travel through this list.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()

			If TransientPropertyList.ContainsKey("CCAddress1") Then
				TransientPropertyList("CCAddress1") = Me.CCAddress1
			Else
				TransientPropertyList.Add("CCAddress1", Me.CCAddress1)
			End If

			If TransientPropertyList.ContainsKey("CCCity") Then
				TransientPropertyList("CCCity") = Me.CCCity
			Else
				TransientPropertyList.Add("CCCity", Me.CCCity)
			End If

			If TransientPropertyList.ContainsKey("CCCountryCode") Then
				TransientPropertyList("CCCountryCode") = Me.CCCountryCode
			Else
				TransientPropertyList.Add("CCCountryCode", Me.CCCountryCode)
			End If

			' Dates are stored as Date values. A field that was never assigned stores Date's
			' default value, not an empty marker.
			If TransientPropertyList.ContainsKey("CCExpirationDate") Then
				TransientPropertyList("CCExpirationDate") = Me.CCExpirationDate
			Else
				TransientPropertyList.Add("CCExpirationDate", Me.CCExpirationDate)
			End If

			' CCIssuerNumber goes in as an Integer, and a card with no issuer number stores 0.
			If TransientPropertyList.ContainsKey("CCIssuerNumber") Then
				TransientPropertyList("CCIssuerNumber") = Me.CCIssuerNumber
			Else
				TransientPropertyList.Add("CCIssuerNumber", Me.CCIssuerNumber)
			End If

			If TransientPropertyList.ContainsKey("CCName") Then
				TransientPropertyList("CCName") = Me.CCName
			Else
				TransientPropertyList.Add("CCName", Me.CCName)
			End If

			If TransientPropertyList.ContainsKey("CCPostalCode") Then
				TransientPropertyList("CCPostalCode") = Me.CCPostalCode
			Else
				TransientPropertyList.Add("CCPostalCode", Me.CCPostalCode)
			End If

			If TransientPropertyList.ContainsKey("CCReference") Then
				TransientPropertyList("CCReference") = Me.CCReference
			Else
				TransientPropertyList.Add("CCReference", Me.CCReference)
			End If

			If TransientPropertyList.ContainsKey("CCStartDate") Then
				TransientPropertyList("CCStartDate") = Me.CCStartDate
			Else
				TransientPropertyList.Add("CCStartDate", Me.CCStartDate)
			End If

			If TransientPropertyList.ContainsKey("CCState") Then
				TransientPropertyList("CCState") = Me.CCState
			Else
				TransientPropertyList.Add("CCState", Me.CCState)
			End If

			If TransientPropertyList.ContainsKey("Cvv2Number") Then
				TransientPropertyList("Cvv2Number") = Me.Cvv2Number
			Else
				TransientPropertyList.Add("Cvv2Number", Me.Cvv2Number)
			End If

			If TransientPropertyList.ContainsKey("PartialCCAccountNumber") Then
				TransientPropertyList("PartialCCAccountNumber") = Me.PartialCCAccountNumber
			Else
				TransientPropertyList.Add("PartialCCAccountNumber", Me.PartialCCAccountNumber)
			End If

		End Sub

		''' <summary>
		''' Runs the base step first, then reads all twelve entries back, each with a conversion
		''' matching its field's type. Every key must match the string used in
		''' AddTransientPropertiesForSerialization exactly.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()

			' CStr of a stored Nothing yields Nothing, not String.Empty. So after this step a
			' string field that started as String.Empty can hold Nothing, and callers that test
			' for empty text must also handle Nothing.
			Me.CCAddress1 = CStr(TransientPropertyList("CCAddress1"))
			Me.CCCity = CStr(TransientPropertyList("CCCity"))
			Me.CCCountryCode = CStr(TransientPropertyList("CCCountryCode"))
			' CDate of a stored Nothing yields Date's default value, and CInt two lines below
			' yields 0 for it.
			Me.CCExpirationDate = CDate(TransientPropertyList("CCExpirationDate"))
			Me.CCIssuerNumber = CInt(TransientPropertyList("CCIssuerNumber"))
			Me.CCName = CStr(TransientPropertyList("CCName"))
			Me.CCPostalCode = CStr(TransientPropertyList("CCPostalCode"))
			Me.CCReference = CStr(TransientPropertyList("CCReference"))
			Me.CCStartDate = CDate(TransientPropertyList("CCStartDate"))
			Me.CCState = CStr(TransientPropertyList("CCState"))
			Me.Cvv2Number = CStr(TransientPropertyList("Cvv2Number"))
			Me.PartialCCAccountNumber = CStr(TransientPropertyList("PartialCCAccountNumber"))

		End Sub

        ''' <summary>
        ''' A Friend field behind a read-only property, so only code in this assembly can set it.
        ''' DeserializeTransientProperties does not restore it, so after deserialization it holds
        ''' False unless assembly code sets it again.
        ''' </summary>
        Friend _CanUpdateAddress As Boolean
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property CanUpdateAddress() As Boolean
            Get
                CanUpdateAddress = _CanUpdateAddress
            End Get
        End Property

        ''' <summary>
        ''' Same arrangement as _CanUpdateAddress: there is no public setter and no transient-list
        ''' entry.
        ''' </summary>
        Friend _CanUpdateExpirationDate As Boolean
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property CanUpdateExpirationDate() As Boolean
            Get
                CanUpdateExpirationDate = _CanUpdateExpirationDate
            End Get
        End Property

        ''' <summary>
        ''' Starts as String.Empty, so a new object reports empty text rather than Nothing until the
        ''' field is assigned or deserialized.
        ''' </summary>
        Friend _CCAddress1 As String = String.Empty
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CCAddress1() As String
            Get
                CCAddress1 = _CCAddress1
            End Get
            Set(ByVal Value As String)
                _CCAddress1 = Value
            End Set
        End Property

        Friend _CCCity As String = String.Empty
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CCCity() As String
            Get
                CCCity = _CCCity
            End Get
            Set(ByVal Value As String)
                _CCCity = Value
            End Set
        End Property

        Friend _CCCountryCode As String = String.Empty
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CCCountryCode() As String
            Get
                CCCountryCode = _CCCountryCode
            End Get
            Set(ByVal Value As String)
                _CCCountryCode = Value
            End Set
        End Property

        ''' <summary>
        ''' A plain Date field, not a named column, so it is not among the PropertyDescriptors names
        ''' even though it is bindable.
        ''' </summary>
        Friend _CCExpirationDate As Date
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CCExpirationDate() As Date
            Get
                CCExpirationDate = _CCExpirationDate
            End Get
            Set(ByVal Value As Date)
                _CCExpirationDate = Value
            End Set
        End Property

        ''' <summary>
        ''' Integer field whose default is 0; its transient entry is read back with CInt.
        ''' </summary>
        Friend _CCIssuerNumber As Integer
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CCIssuerNumber() As Integer
            Get
                CCIssuerNumber = _CCIssuerNumber
            End Get
            Set(ByVal Value As Integer)
                _CCIssuerNumber = Value
            End Set
        End Property

        Friend _CCName As String = String.Empty
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CCName() As String
            Get
                CCName = _CCName
            End Get
            Set(ByVal Value As String)
                _CCName = Value
            End Set
        End Property

        Friend _CCPostalCode As String = String.Empty
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CCPostalCode() As String
            Get
                CCPostalCode = _CCPostalCode
            End Get
            Set(ByVal Value As String)
                _CCPostalCode = Value
            End Set
        End Property

        Friend _CCReference As String = String.Empty
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CCReference() As String
            Get
                CCReference = _CCReference
            End Get
            Set(ByVal Value As String)
                _CCReference = Value
            End Set
        End Property

        Friend _CCStartDate As Date
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CCStartDate() As Date
            Get
                CCStartDate = _CCStartDate
            End Get
            Set(ByVal Value As Date)
                _CCStartDate = Value
            End Set
        End Property

        Friend _CCState As String = String.Empty
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CCState() As String
            Get
                CCState = _CCState
            End Get
            Set(ByVal Value As String)
                _CCState = Value
            End Set
        End Property

        ''' <summary>
        ''' Held only in this field and the transient list; no Getter or Setter key exists for it in
        ''' this class.
        ''' </summary>
        Friend _Cvv2Number As String = String.Empty
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Cvv2Number() As String
            Get
                Cvv2Number = _Cvv2Number
            End Get
            Set(ByVal Value As String)
                _Cvv2Number = Value
            End Set
        End Property

        Friend _PartialCCAccountNumber As String = String.Empty
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PartialCCAccountNumber() As String
            Get
                PartialCCAccountNumber = _PartialCCAccountNumber
            End Get
            Set(ByVal Value As String)
                _PartialCCAccountNumber = Value
            End Set
        End Property

        ''' <summary>
        ''' Column-backed. The string passed to Getter and Setter is the store key and must stay
        ''' identical to the entry in PropertyDescriptors.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MasterCustomerId() As String
            Get
                MasterCustomerId = Getter("MasterCustomerId")
            End Get
            Set(ByVal Value As String)
                Setter("MasterCustomerId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Keyed as SubCustomerId with a capital C, whereas CustomerCoupon uses SubcustomerId, so
        ''' key strings cannot be copied between the two classes unchanged.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SubCustomerId() As Integer
            Get
                SubCustomerId = Getter("SubCustomerId")
            End Get
            Set(ByVal Value As Integer)
                Setter("SubCustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                OrganizationId = Getter("OrganizationId")
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                OrganizationUnitId = Getter("OrganizationUnitId")
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property

        ''' <summary>
        ''' The audit values have no setter, so callers cannot change them through this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                AddedBy = Getter("AddedBy")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                AddedOn = Getter("AddedOn")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                ChangedBy = Getter("ChangedBy")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                ChangedOn = Getter("ChangedOn")
            End Get
        End Property

        ''' <summary>
        ''' Read-only row-version value kept in the base store.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Int64
            Get
                ConcurrencyId = Getter("ConcurrencyId")
            End Get
        End Property

        ''' <summary>
        ''' A settable id column. The related profile object is exposed separately, through the
        ''' read-only CustomerCreditCardProfile property.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CustomerCreditCardProfileId() As Long
            Get
                CustomerCreditCardProfileId = Getter("CustomerCreditCardProfileId")
            End Get
            Set(ByVal Value As Long)
                Setter("CustomerCreditCardProfileId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CustomerCreditCardId() As Long
            Get
                CustomerCreditCardId = Getter("CustomerCreditCardId")
            End Get
            Set(ByVal Value As Long)
                Setter("CustomerCreditCardId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ReceiptTypeCode() As String
            Get
                ReceiptTypeCode = Getter("ReceiptTypeCode")
            End Get
            Set(ByVal Value As String)
                Setter("ReceiptTypeCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' The related objects are read from the base store by name and have no setters in this
        ''' class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property Customer() As CustomerInfo.Customer
            Get
                Customer = Getter("Customer")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property CustomerCreditCardProfile() As CustomerInfo.CustomerCreditCardProfile
            Get
                CustomerCreditCardProfile = Getter("CustomerCreditCardProfile")
            End Get
        End Property

        ''' <summary>
        ''' Uses the key ReceiptTypeInfo, which is separate from the ReceiptTypeCode column key;
        ''' changing one property does not go through the other's key here.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ReceiptTypeInfo() As AccountingInfo.ARReceiptType
            Get
                ReceiptTypeInfo = Getter("ReceiptTypeInfo")
            End Get
        End Property

		''' <summary>
		''' Gets the properties that carry Bindable(True) on the type GetAPITypeForInterface returns
		''' for CustomerCreditCard, then passes orderedPropList to Sort. The twelve names,
		''' MasterCustomerId at index 0 through CustomerCreditCardId at index 11, cover only
		''' column-backed scalar properties. The card fields, the CanUpdate flags and the
		''' related-object properties also carry Bindable(True) but are not named.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim tmpAttributes(0) As Attribute
			Dim orderedPropList(12) As String

			orderedPropList(0) = "MasterCustomerId"
			orderedPropList(1) = "SubCustomerId"
			orderedPropList(2) = "OrganizationId"
			orderedPropList(3) = "OrganizationUnitId"
			orderedPropList(4) = "ReceiptTypeCode"
			orderedPropList(5) = "AddedBy"
			orderedPropList(6) = "AddedOn"
			orderedPropList(7) = "ChangedBy"
			orderedPropList(8) = "ChangedOn"
			orderedPropList(9) = "ConcurrencyId"
			orderedPropList(10) = "CustomerCreditCardProfileId"
			orderedPropList(11) = "CustomerCreditCardId"

			tmpAttributes(0) = New System.ComponentModel.BindableAttribute(True)
			PropertyDescriptors = [Global].App.TypeCache.GetProperties(GetAPITypeForInterface(GetType(CustomerCreditCard)), tmpAttributes).Sort(orderedPropList)
		End Function

        ''' <summary>
        ''' Overridable, and in this class it always throws NotImplementedException with a message
        ''' pointing to the base layer method. Code holding this exact type therefore gets no result
        ''' from it, only from an override.
        ''' </summary>
        Public Overridable Function ReplaceCreditCard(ByVal CustomerCreditCardProfileId As Int64, ByVal CreditCardInfo As API.Core.ICCProcessingInterface.ICreditCard, ByVal OldReceiptType As String, ByVal NewReceiptType As String) As Boolean
            Throw New NotImplementedException(" ReplaceCreditCard is not implemeted in the generated layer.  Please use the base layer method.")
        End Function


        ''' <summary>
        ''' Same as ReplaceCreditCard: it always throws NotImplementedException here, and any
        ''' working behaviour has to come from an override.
        ''' </summary>
        Public Overridable Function SetCustomer(ByVal MasterCustomerID As String, ByVal SubCustomerID As Integer) As Boolean
            Throw New NotImplementedException(" SetCustomer is not implemeted in the generated layer.  Please use the base layer method.")
        End Function


        ''' <summary>
        ''' It takes the card details that match the field-backed properties above, but in this
        ''' class it always throws NotImplementedException without touching any field.
        ''' </summary>
        Public Overridable Function UpdateCard(ByVal ExpirationDate As Date, ByVal Cvv2 As String, ByVal IssuerNumber As Integer, ByVal StartDate As Date, ByVal Name As String, ByVal AddressLine As String, ByVal City As String, ByVal State As String, ByVal PostalCode As String, ByVal Country As String) As Boolean
            Throw New NotImplementedException(" UpdateCard is not implemeted in the generated layer.  Please use the base layer method.")
        End Function


    End Class
End Namespace
