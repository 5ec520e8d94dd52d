Option Strict Off
Option Explicit On 

Imports Milerel.Contract
Imports Milerel.API
Imports Milerel.API.Core

Namespace AccountingInfo
   ''' <summary>
   ''' The class holds two kinds of properties. Those backed by the Friend fields below live only on
   ''' this instance, and they travel through serialization by way of TransientPropertyList. Those
   ''' read through Getter and written through Setter keep their values in storage handled by
   ''' BusinessObject. Every public property is Overridable and marked Bindable(True), which is the
   ''' attribute PropertyDescriptors filters on.
   ''' </summary>
   <Serializable()> _
   <System.ComponentModel.Description("AR Receipt")> _
   Public Class ARReceipt
      Inherits BusinessObject

#Region " Class Level Variables "
      ''' <summary>
      ''' These fields are Friend, so any code in this assembly can read or write them directly.
      ''' Doing so skips the property setters and any override of them in a derived type. None of
      ''' these values passes through Setter, so the base storage never holds them.
      ''' </summary>
      Friend _Autorenew As Boolean
      ''' <summary>
      ''' Date fields start at Date.MinValue, midnight on 1 January of year 1, until something sets
      ''' them. A caller checking for an unset date sees that value, not Nothing.
      ''' </summary>
      Friend _BirthDate As Date
      ''' <summary>
      ''' Boolean fields such as this one have no initializer, so they are False on a new object.
      ''' They become True only through the property setter, a direct write from code in this
      ''' assembly, or a True value restored by DeserializeTransientProperties. To any reader, a
      ''' stored False and a never-set value look the same.
      ''' </summary>
      Friend _CanCreateUARAutomatically As Boolean
      ''' <summary>
      ''' String fields start at String.Empty so that a new object returns "" rather than Nothing.
      ''' Deserialization can still put Nothing back; see the CStr note in
      ''' DeserializeTransientProperties.
      ''' </summary>
      Friend _CCManualAuthorizationCode As String = String.Empty
      ''' <summary>
      ''' This field is unrelated to the CCReference property, which reads the "CCReference" key
      ''' through Getter. Code in this class never copies or converts between the two, so code that
      ''' wants both to describe the same reference has to assign both itself.
      ''' </summary>
      Friend _CCReferenceDecrypted As String = String.Empty
      ''' <summary>
      ''' Like the other Boolean flags here, this value is only stored and carried through
      ''' serialization. No property or method in this class reads it to decide anything, so its
      ''' effect lies entirely with the code that reads the property.
      ''' </summary>
      Friend _CreateAutoAdjustment As Boolean
      ''' <summary>
      ''' Starts at 0. CLng of a Nothing entry is also 0, so a profile id that came back as Nothing
      ''' from TransientPropertyList and one that was never set both read as 0. A value of 0
      ''' therefore cannot tell the two cases apart.
      ''' </summary>
      Friend _CustomerCreditCardProfileId As Long
      Friend _Cvv2Number As String = String.Empty
      Friend _DriversLicenseNumber As String = String.Empty
      Friend _DriversLicenseStateCode As String = String.Empty
      Friend _EmailAddress As String = String.Empty
      Friend _FederalTaxId As String = String.Empty
      Friend _IPAddress As String = String.Empty
      ''' <summary>
      ''' This field and _IsPreSettled, _MerchantId and _PaymentHandler back read-only properties.
      ''' Outside this assembly they cannot be changed, and inside it only a direct field write
      ''' changes them.
      ''' </summary>
      Friend _IsEcheckReceipt As Boolean
      Friend _IsPreSettled As Boolean
      Friend _MerchantId As String = String.Empty
      ''' <summary>
      ''' The OrderNumber parameters of AddOrderToPayWithReceipt and AddOrderLineToPayWithReceipt
      ''' share this property's name, so inside those methods the parameter hides the property. Both
      ''' methods throw before anything could be stored here, so this field changes only through the
      ''' property, a direct write or deserialization.
      ''' </summary>
      Friend _OrderNumber As String = String.Empty
      Friend _PaymentHandler As String = String.Empty
      Friend _PayorName As String = String.Empty
      ''' <summary>
      ''' This field is not linked to the PersonalIDType parameter of SetECheckInfo or to
      ''' DriversLicenseNumber. Each is set separately, if at all, and nothing here checks that they
      ''' agree.
      ''' </summary>
      Friend _PersonalIdentifier As String = String.Empty
      Friend _PhoneNumber As String = String.Empty
      Friend _SaveCreditCard As Boolean
      ''' <summary>
      ''' The value is carried through serialization like the other strings. The value restored on
      ''' the reading side is therefore the one held when AddTransientPropertiesForSerialization
      ''' last ran, not one produced fresh on that side.
      ''' </summary>
      Friend _SessionID As String = String.Empty
      ''' <summary>
      ''' Decimal fields start at 0. Decimal stores base-10 fractions exactly, with up to 28 or 29
      ''' significant digits. An amount such as 0.10 is therefore boxed into TransientPropertyList
      ''' and read back with CDec without the small rounding error a Double would carry.
      ''' </summary>
      Friend _XferAmountInReceiptCurrency As Decimal
      Friend _XferFromAvailForTransferAmt As Decimal
      Friend _XferFromBalanceAfterXferAmt As Decimal
      Friend _XferFromBillToName As String = String.Empty
      Friend _XferFromDeferredCCAmount As Decimal
      Friend _XferFromDeferredCCAvailForTransferAmt As Decimal
      Friend _XferFromDeferredCCTransferAmt As Decimal
      Friend _XferFromOrderBalanceAmt As Decimal
      Friend _XferFromOrderCurrencyCode As String = String.Empty
      ''' <summary>
      ''' This rate and _XferToOrderXrate are stored and serialized only, and nothing in this class
      ''' multiplies an amount by either one. For example, XferAmountInReceiptCurrency is not
      ''' derived here from XferFromTransferAmt times this rate.
      ''' </summary>
      Friend _XferFromOrderXrate As Decimal
      ''' <summary>
      ''' Nothing ties this date to _XferFromOrderXrate. A rate of 1.5 with the date still at
      ''' Date.MinValue, or a set date with a rate of 0, is stored exactly as given.
      ''' </summary>
      Friend _XferFromOrderXrateDate As Date
      Friend _XferFromOtherReceiptsAmt As Decimal
      Friend _XferFromOtherReceiptsDeferredCCAmt As Decimal
      Friend _XferFromProductDesc As String = String.Empty
      Friend _XferFromSalesAmt As Decimal
      Friend _XferFromShipToName As String = String.Empty
      Friend _XferFromThisReceiptAmt As Decimal
      Friend _XferFromTransferAmt As Decimal
      ''' <summary>
      ''' Line numbers start at 0, and nothing here rejects 0 or a negative value. So 0 is both the
      ''' unset state and a value a caller could assign on purpose.
      ''' </summary>
      Friend _XferOrderLineNumberFrom As Int32
      Friend _XferOrderLineNumberTo As Int32
      ''' <summary>
      ''' Order numbers are compared nowhere in this class and keep their exact text. As strings,
      ''' "0100" and "100" are two different values, and no trimming or case change is applied on
      ''' the way in or out.
      ''' </summary>
      Friend _XferOrderNumberFrom As String = String.Empty
      Friend _XferOrderNumberTo As String = String.Empty
      Friend _XferPopulateFromOrder As Boolean
      Friend _XferPopulateToOrder As Boolean
      Friend _XferToBalanceAfterTransferAmt As Decimal
      ''' <summary>
      ''' Master ids in the Xfer group are strings and sub ids are Int32, the same split as the
      ''' Getter-backed BillMasterCustomerId and BillSubCustomerId. The Xfer pair lives only in
      ''' these fields and this class never passes it to those properties, so the two pairs can hold
      ''' different customers.
      ''' </summary>
      Friend _XferToBillMasterCustomerId As String = String.Empty
      Friend _XferToBillSubCustomerId As Int32
      Friend _XferToBillToName As String = String.Empty
      Friend _XferToDeferredCCReceiptAmt As Decimal
      Friend _XferToDeferredCCTransferAmt As Decimal
      Friend _XferToOrderBalanceAmt As Decimal
      ''' <summary>
      ''' Currency codes on each side are free text. Nothing compares the From code with the To
      ''' code, so a transfer between orders with different codes is stored the same way as one
      ''' where the codes match.
      ''' </summary>
      Friend _XferToOrderCurrencyCode As String = String.Empty
      Friend _XferToOrderXrate As Decimal
      Friend _XferToOrderXrateDate As Date
      Friend _XferToProductDesc As String = String.Empty
      Friend _XferToReceiptAmt As Decimal
      Friend _XferToSalesAmt As Decimal
      ''' <summary>
      ''' The ship-to pair follows the same split as the bill-to pair above and is just as
      ''' independent of it. Setting XferToShipMasterCustomerId does not copy into
      ''' XferToBillMasterCustomerId or the reverse, even when both name the same customer.
      ''' </summary>
      Friend _XferToShipMasterCustomerId As String = String.Empty
      Friend _XferToShipSubCustomerId As Int32
      Friend _XferToShipToName As String = String.Empty
      Friend _XferToTransferAmt As Decimal
      ''' <summary>
      ''' Held as free text. No property or method in this class compares it with a list of allowed
      ''' modes, so any string is accepted and returned unchanged, including Nothing through the
      ''' setter or after deserialization.
      ''' </summary>
      Friend _XferTransferMode As String = String.Empty

      ''' <summary>
      ''' Shared, so one logger serves every instance, and it is never part of an instance's
      ''' serialized state.
      ''' </summary>
      Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#End Region

#Region " Constructors "
      ''' <summary>
      ''' All setup is left to the parameterless BusinessObject constructor. The field initializers
      ''' above still run, so the strings start as String.Empty.
      ''' </summary>
      Public Sub New()
      End Sub

      ''' <summary>
      ''' The container is passed to the base. The field-backed properties keep their initial
      ''' values.
      ''' </summary>
      Public Sub New(ByVal Container As BusinessObjectCollection)
         ' The container is handed to the base exactly as received. This class adds no check for
         ' Nothing and stores no reference of its own to Container.
         MyBase.New(Container)
      End Sub

      ''' <summary>
      ''' The container and row are passed to the base. Only the Getter-backed properties can
      ''' reflect the row; the field-backed properties here do not read it and keep their initial
      ''' values.
      ''' </summary>
      Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
         MyBase.New(Container, Row)
      End Sub
      ''' <summary>
      ''' Create a new instance of <see cref="ARReceipt "/> to deserialize to.
      ''' </summary>
      ''' <param name="Schema">ARReceipt entity schema.</param>
      ''' <remarks>ARReceipt entity constructor used in deserialization.</remarks>
      Public Sub New(ByVal Schema As Schema)
         ' The field-backed properties are not set from the schema; they keep their initial values
         ' until DeserializeTransientProperties or a caller assigns them.
         MyBase.New(Schema)
      End Sub

      ''' <summary>
      ''' This is the signature that the .NET ISerializable pattern calls on deserialization, so it
      ''' must stay exactly as declared. Nothing here reads the field-backed values.
      ''' </summary>
      Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
         MyBase.New(info, context)
      End Sub

#End Region

#Region "Serialization"
      ''' <summary>
      ''' Reports ARReceipts as the collection type for this class. A type derived from ARReceipt
      ''' inherits this answer unless it overrides the property too.
      ''' </summary>
      Public Overrides ReadOnly Property ContainerType() As System.Type
         Get
            ' GetType here names ARReceipts at compile time, so every ARReceipt reports the same
            ' type no matter which constructor built it. The value does not come from Me.GetType()
            ' or from any Container passed in.
            Return GetType(ARReceipts)
         End Get
      End Property

      ''' <summary>
      '''   Declare any properties to be serialized as transient here.
      ''' </summary>    
      Protected Overrides Sub AddTransientPropertiesForSerialization()
         ' Copies every field-backed, writable property into TransientPropertyList under its own
         ' name, so the value travels with the object when it is serialized. Properties read
         ' through Getter are not listed here. IsEcheckReceipt, IsPreSettled, MerchantId and
         ' PaymentHandler are field-backed too, but they have no entry, so this list does not
         ' carry them. A property added here needs a matching line in
         ' DeserializeTransientProperties, and one added there needs a key written here.
         _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
         'Call the base to set up the CacheType for deserialization.
         MyBase.AddTransientPropertiesForSerialization()

         ' The ContainsKey check lets this method run again on an instance that was written
         ' before. The existing entry is overwritten instead of the same key being added a second
         ' time. Boolean, Date, Decimal and Integer values are boxed, so the list holds a copy
         ' taken at this moment; later changes to the property do not reach the list until this
         ' method runs again.
         If Me.TransientPropertyList.ContainsKey("Autorenew") Then
            ' The value is read through Me.Autorenew, not _Autorenew, so if a derived type
            ' overrides the getter, its getter supplies what is stored here. Every line below
            ' reads through the property in the same way.
            Me.TransientPropertyList("Autorenew") = Me.Autorenew
         Else
            Me.TransientPropertyList.Add("Autorenew", Me.Autorenew)
         End If
         If Me.TransientPropertyList.ContainsKey("BirthDate") Then
            Me.TransientPropertyList("BirthDate") = Me.BirthDate
         Else
            ' An unset BirthDate is still written, as Date.MinValue, rather than left out. After
            ' the round trip it is still Date.MinValue, so a reader cannot tell an unset date from
            ' one that was set to that value.
            Me.TransientPropertyList.Add("BirthDate", Me.BirthDate)
         End If
         If Me.TransientPropertyList.ContainsKey("CanCreateUARAutomatically") Then
            Me.TransientPropertyList("CanCreateUARAutomatically") = Me.CanCreateUARAutomatically
         Else
            Me.TransientPropertyList.Add("CanCreateUARAutomatically", Me.CanCreateUARAutomatically)
         End If
         If Me.TransientPropertyList.ContainsKey("CCManualAuthorizationCode") Then
            Me.TransientPropertyList("CCManualAuthorizationCode") = Me.CCManualAuthorizationCode
         Else
            ' Strings go into the list as references, but .NET strings are immutable. Assigning a
            ' new code to the property afterwards replaces the field's reference and leaves the
            ' entry stored here unchanged until this method runs again.
            Me.TransientPropertyList.Add("CCManualAuthorizationCode", Me.CCManualAuthorizationCode)
         End If
         If Me.TransientPropertyList.ContainsKey("CCReferenceDecrypted") Then
            Me.TransientPropertyList("CCReferenceDecrypted") = Me.CCReferenceDecrypted
         Else
            Me.TransientPropertyList.Add("CCReferenceDecrypted", Me.CCReferenceDecrypted)
         End If
         If Me.TransientPropertyList.ContainsKey("CreateAutoAdjustment") Then
            Me.TransientPropertyList("CreateAutoAdjustment") = Me.CreateAutoAdjustment
         Else
            Me.TransientPropertyList.Add("CreateAutoAdjustment", Me.CreateAutoAdjustment)
         End If
         If Me.TransientPropertyList.ContainsKey("CustomerCreditCardProfileId") Then
            Me.TransientPropertyList("CustomerCreditCardProfileId") = Me.CustomerCreditCardProfileId
         Else
            ' The value is boxed as a Long, and the reading side uses CLng, so the entry is simply
            ' unboxed there with no narrowing. An id such as 3,000,000,000 comes back unchanged.
            Me.TransientPropertyList.Add("CustomerCreditCardProfileId", Me.CustomerCreditCardProfileId)
         End If
         If Me.TransientPropertyList.ContainsKey("Cvv2Number") Then
            Me.TransientPropertyList("Cvv2Number") = Me.Cvv2Number
         Else
            Me.TransientPropertyList.Add("Cvv2Number", Me.Cvv2Number)
         End If
         If Me.TransientPropertyList.ContainsKey("DriversLicenseNumber") Then
            Me.TransientPropertyList("DriversLicenseNumber") = Me.DriversLicenseNumber
         Else
            Me.TransientPropertyList.Add("DriversLicenseNumber", Me.DriversLicenseNumber)
         End If
         If Me.TransientPropertyList.ContainsKey("DriversLicenseStateCode") Then
            Me.TransientPropertyList("DriversLicenseStateCode") = Me.DriversLicenseStateCode
         Else
            Me.TransientPropertyList.Add("DriversLicenseStateCode", Me.DriversLicenseStateCode)
         End If
         If Me.TransientPropertyList.ContainsKey("EmailAddress") Then
            Me.TransientPropertyList("EmailAddress") = Me.EmailAddress
         Else
            Me.TransientPropertyList.Add("EmailAddress", Me.EmailAddress)
         End If
         If Me.TransientPropertyList.ContainsKey("FederalTaxId") Then
            Me.TransientPropertyList("FederalTaxId") = Me.FederalTaxId
         Else
            Me.TransientPropertyList.Add("FederalTaxId", Me.FederalTaxId)
         End If
         If Me.TransientPropertyList.ContainsKey("IPAddress") Then
            Me.TransientPropertyList("IPAddress") = Me.IPAddress
         Else
            Me.TransientPropertyList.Add("IPAddress", Me.IPAddress)
         End If
         If Me.TransientPropertyList.ContainsKey("OrderNumber") Then
            Me.TransientPropertyList("OrderNumber") = Me.OrderNumber
         Else
            Me.TransientPropertyList.Add("OrderNumber", Me.OrderNumber)
         End If
         If Me.TransientPropertyList.ContainsKey("PayorName") Then
            Me.TransientPropertyList("PayorName") = Me.PayorName
         Else
            Me.TransientPropertyList.Add("PayorName", Me.PayorName)
         End If
         If Me.TransientPropertyList.ContainsKey("PersonalIdentifier") Then
            Me.TransientPropertyList("PersonalIdentifier") = Me.PersonalIdentifier
         Else
            Me.TransientPropertyList.Add("PersonalIdentifier", Me.PersonalIdentifier)
         End If
         If Me.TransientPropertyList.ContainsKey("PhoneNumber") Then
            Me.TransientPropertyList("PhoneNumber") = Me.PhoneNumber
         Else
            Me.TransientPropertyList.Add("PhoneNumber", Me.PhoneNumber)
         End If
         If Me.TransientPropertyList.ContainsKey("SaveCreditCard") Then
            Me.TransientPropertyList("SaveCreditCard") = Me.SaveCreditCard
         Else
            Me.TransientPropertyList.Add("SaveCreditCard", Me.SaveCreditCard)
         End If
         If Me.TransientPropertyList.ContainsKey("SessionID") Then
            Me.TransientPropertyList("SessionID") = Me.SessionID
         Else
            Me.TransientPropertyList.Add("SessionID", Me.SessionID)
         End If
         ' The reading side looks each entry up by its key, not by position. It would therefore
         ' restore the same values even if the two methods listed the properties in different
         ' orders; only the key text has to match.
         If Me.TransientPropertyList.ContainsKey("XferAmountInReceiptCurrency") Then
            Me.TransientPropertyList("XferAmountInReceiptCurrency") = Me.XferAmountInReceiptCurrency
         Else
            ' Worked case: if XferAmountInReceiptCurrency is 12.50 when this method runs and is
            ' then set to 20, the list still holds 12.50. A serialization after that change
            ' carries 20 only if this method runs again after it.
            Me.TransientPropertyList.Add("XferAmountInReceiptCurrency", Me.XferAmountInReceiptCurrency)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromAvailForTransferAmt") Then
            Me.TransientPropertyList("XferFromAvailForTransferAmt") = Me.XferFromAvailForTransferAmt
         Else
            Me.TransientPropertyList.Add("XferFromAvailForTransferAmt", Me.XferFromAvailForTransferAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromBalanceAfterXferAmt") Then
            Me.TransientPropertyList("XferFromBalanceAfterXferAmt") = Me.XferFromBalanceAfterXferAmt
         Else
            Me.TransientPropertyList.Add("XferFromBalanceAfterXferAmt", Me.XferFromBalanceAfterXferAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromBillToName") Then
            Me.TransientPropertyList("XferFromBillToName") = Me.XferFromBillToName
         Else
            Me.TransientPropertyList.Add("XferFromBillToName", Me.XferFromBillToName)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromDeferredCCAmount") Then
            Me.TransientPropertyList("XferFromDeferredCCAmount") = Me.XferFromDeferredCCAmount
         Else
            Me.TransientPropertyList.Add("XferFromDeferredCCAmount", Me.XferFromDeferredCCAmount)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromDeferredCCAvailForTransferAmt") Then
            Me.TransientPropertyList("XferFromDeferredCCAvailForTransferAmt") = Me.XferFromDeferredCCAvailForTransferAmt
         Else
            Me.TransientPropertyList.Add("XferFromDeferredCCAvailForTransferAmt", Me.XferFromDeferredCCAvailForTransferAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromDeferredCCTransferAmt") Then
            Me.TransientPropertyList("XferFromDeferredCCTransferAmt") = Me.XferFromDeferredCCTransferAmt
         Else
            Me.TransientPropertyList.Add("XferFromDeferredCCTransferAmt", Me.XferFromDeferredCCTransferAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromOrderBalanceAmt") Then
            Me.TransientPropertyList("XferFromOrderBalanceAmt") = Me.XferFromOrderBalanceAmt
         Else
            Me.TransientPropertyList.Add("XferFromOrderBalanceAmt", Me.XferFromOrderBalanceAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromOrderCurrencyCode") Then
            Me.TransientPropertyList("XferFromOrderCurrencyCode") = Me.XferFromOrderCurrencyCode
         Else
            Me.TransientPropertyList.Add("XferFromOrderCurrencyCode", Me.XferFromOrderCurrencyCode)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromOrderXrate") Then
            Me.TransientPropertyList("XferFromOrderXrate") = Me.XferFromOrderXrate
         Else
            ' A rate such as 1.2345 is boxed as that exact Decimal and comes back as 1.2345
            ' through CDec, with no binary rounding on either side.
            Me.TransientPropertyList.Add("XferFromOrderXrate", Me.XferFromOrderXrate)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromOrderXrateDate") Then
            Me.TransientPropertyList("XferFromOrderXrateDate") = Me.XferFromOrderXrateDate
         Else
            Me.TransientPropertyList.Add("XferFromOrderXrateDate", Me.XferFromOrderXrateDate)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromOtherReceiptsAmt") Then
            Me.TransientPropertyList("XferFromOtherReceiptsAmt") = Me.XferFromOtherReceiptsAmt
         Else
            Me.TransientPropertyList.Add("XferFromOtherReceiptsAmt", Me.XferFromOtherReceiptsAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromOtherReceiptsDeferredCCAmt") Then
            Me.TransientPropertyList("XferFromOtherReceiptsDeferredCCAmt") = Me.XferFromOtherReceiptsDeferredCCAmt
         Else
            Me.TransientPropertyList.Add("XferFromOtherReceiptsDeferredCCAmt", Me.XferFromOtherReceiptsDeferredCCAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromProductDesc") Then
            Me.TransientPropertyList("XferFromProductDesc") = Me.XferFromProductDesc
         Else
            Me.TransientPropertyList.Add("XferFromProductDesc", Me.XferFromProductDesc)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromSalesAmt") Then
            Me.TransientPropertyList("XferFromSalesAmt") = Me.XferFromSalesAmt
         Else
            Me.TransientPropertyList.Add("XferFromSalesAmt", Me.XferFromSalesAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromShipToName") Then
            Me.TransientPropertyList("XferFromShipToName") = Me.XferFromShipToName
         Else
            Me.TransientPropertyList.Add("XferFromShipToName", Me.XferFromShipToName)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromThisReceiptAmt") Then
            Me.TransientPropertyList("XferFromThisReceiptAmt") = Me.XferFromThisReceiptAmt
         Else
            Me.TransientPropertyList.Add("XferFromThisReceiptAmt", Me.XferFromThisReceiptAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferFromTransferAmt") Then
            Me.TransientPropertyList("XferFromTransferAmt") = Me.XferFromTransferAmt
         Else
            Me.TransientPropertyList.Add("XferFromTransferAmt", Me.XferFromTransferAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferOrderLineNumberFrom") Then
            Me.TransientPropertyList("XferOrderLineNumberFrom") = Me.XferOrderLineNumberFrom
         Else
            ' The value is boxed as Int32 and read with CInt, so any Int32 line number, from
            ' -2,147,483,648 to 2,147,483,647, comes back unchanged. Negative numbers and 0 are
            ' carried like any other value.
            Me.TransientPropertyList.Add("XferOrderLineNumberFrom", Me.XferOrderLineNumberFrom)
         End If
         If Me.TransientPropertyList.ContainsKey("XferOrderLineNumberTo") Then
            Me.TransientPropertyList("XferOrderLineNumberTo") = Me.XferOrderLineNumberTo
         Else
            Me.TransientPropertyList.Add("XferOrderLineNumberTo", Me.XferOrderLineNumberTo)
         End If
         If Me.TransientPropertyList.ContainsKey("XferOrderNumberFrom") Then
            Me.TransientPropertyList("XferOrderNumberFrom") = Me.XferOrderNumberFrom
         Else
            Me.TransientPropertyList.Add("XferOrderNumberFrom", Me.XferOrderNumberFrom)
         End If
         If Me.TransientPropertyList.ContainsKey("XferOrderNumberTo") Then
            Me.TransientPropertyList("XferOrderNumberTo") = Me.XferOrderNumberTo
         Else
            Me.TransientPropertyList.Add("XferOrderNumberTo", Me.XferOrderNumberTo)
         End If
         If Me.TransientPropertyList.ContainsKey("XferPopulateFromOrder") Then
            Me.TransientPropertyList("XferPopulateFromOrder") = Me.XferPopulateFromOrder
         Else
            Me.TransientPropertyList.Add("XferPopulateFromOrder", Me.XferPopulateFromOrder)
         End If
         If Me.TransientPropertyList.ContainsKey("XferPopulateToOrder") Then
            Me.TransientPropertyList("XferPopulateToOrder") = Me.XferPopulateToOrder
         Else
            Me.TransientPropertyList.Add("XferPopulateToOrder", Me.XferPopulateToOrder)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToBalanceAfterTransferAmt") Then
            Me.TransientPropertyList("XferToBalanceAfterTransferAmt") = Me.XferToBalanceAfterTransferAmt
         Else
            Me.TransientPropertyList.Add("XferToBalanceAfterTransferAmt", Me.XferToBalanceAfterTransferAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToBillMasterCustomerId") Then
            Me.TransientPropertyList("XferToBillMasterCustomerId") = Me.XferToBillMasterCustomerId
         Else
            Me.TransientPropertyList.Add("XferToBillMasterCustomerId", Me.XferToBillMasterCustomerId)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToBillSubCustomerId") Then
            Me.TransientPropertyList("XferToBillSubCustomerId") = Me.XferToBillSubCustomerId
         Else
            Me.TransientPropertyList.Add("XferToBillSubCustomerId", Me.XferToBillSubCustomerId)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToBillToName") Then
            Me.TransientPropertyList("XferToBillToName") = Me.XferToBillToName
         Else
            Me.TransientPropertyList.Add("XferToBillToName", Me.XferToBillToName)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToDeferredCCReceiptAmt") Then
            Me.TransientPropertyList("XferToDeferredCCReceiptAmt") = Me.XferToDeferredCCReceiptAmt
         Else
            Me.TransientPropertyList.Add("XferToDeferredCCReceiptAmt", Me.XferToDeferredCCReceiptAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToDeferredCCTransferAmt") Then
            Me.TransientPropertyList("XferToDeferredCCTransferAmt") = Me.XferToDeferredCCTransferAmt
         Else
            Me.TransientPropertyList.Add("XferToDeferredCCTransferAmt", Me.XferToDeferredCCTransferAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToOrderBalanceAmt") Then
            Me.TransientPropertyList("XferToOrderBalanceAmt") = Me.XferToOrderBalanceAmt
         Else
            Me.TransientPropertyList.Add("XferToOrderBalanceAmt", Me.XferToOrderBalanceAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToOrderCurrencyCode") Then
            Me.TransientPropertyList("XferToOrderCurrencyCode") = Me.XferToOrderCurrencyCode
         Else
            Me.TransientPropertyList.Add("XferToOrderCurrencyCode", Me.XferToOrderCurrencyCode)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToOrderXrate") Then
            Me.TransientPropertyList("XferToOrderXrate") = Me.XferToOrderXrate
         Else
            Me.TransientPropertyList.Add("XferToOrderXrate", Me.XferToOrderXrate)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToOrderXrateDate") Then
            Me.TransientPropertyList("XferToOrderXrateDate") = Me.XferToOrderXrateDate
         Else
            Me.TransientPropertyList.Add("XferToOrderXrateDate", Me.XferToOrderXrateDate)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToProductDesc") Then
            Me.TransientPropertyList("XferToProductDesc") = Me.XferToProductDesc
         Else
            Me.TransientPropertyList.Add("XferToProductDesc", Me.XferToProductDesc)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToReceiptAmt") Then
            Me.TransientPropertyList("XferToReceiptAmt") = Me.XferToReceiptAmt
         Else
            Me.TransientPropertyList.Add("XferToReceiptAmt", Me.XferToReceiptAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToSalesAmt") Then
            Me.TransientPropertyList("XferToSalesAmt") = Me.XferToSalesAmt
         Else
            Me.TransientPropertyList.Add("XferToSalesAmt", Me.XferToSalesAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToShipMasterCustomerId") Then
            Me.TransientPropertyList("XferToShipMasterCustomerId") = Me.XferToShipMasterCustomerId
         Else
            Me.TransientPropertyList.Add("XferToShipMasterCustomerId", Me.XferToShipMasterCustomerId)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToShipSubCustomerId") Then
            Me.TransientPropertyList("XferToShipSubCustomerId") = Me.XferToShipSubCustomerId
         Else
            Me.TransientPropertyList.Add("XferToShipSubCustomerId", Me.XferToShipSubCustomerId)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToShipToName") Then
            Me.TransientPropertyList("XferToShipToName") = Me.XferToShipToName
         Else
            Me.TransientPropertyList.Add("XferToShipToName", Me.XferToShipToName)
         End If
         If Me.TransientPropertyList.ContainsKey("XferToTransferAmt") Then
            Me.TransientPropertyList("XferToTransferAmt") = Me.XferToTransferAmt
         Else
            Me.TransientPropertyList.Add("XferToTransferAmt", Me.XferToTransferAmt)
         End If
         If Me.TransientPropertyList.ContainsKey("XferTransferMode") Then
            Me.TransientPropertyList("XferTransferMode") = Me.XferTransferMode
         Else
            ' With this block the method has written 61 keys of its own: every writable
            ' field-backed property, and none of the four read-only ones. Entries the base call
            ' added stay in the list beside them.
            Me.TransientPropertyList.Add("XferTransferMode", Me.XferTransferMode)
         End If
      End Sub

      ''' <summary>
      ''' Restores the field-backed properties from TransientPropertyList. It covers the same set of
      ''' properties written by AddTransientPropertiesForSerialization. The four read-only
      ''' properties backed by _IsEcheckReceipt, _IsPreSettled, _MerchantId and _PaymentHandler are
      ''' not restored here, and they have no setter to restore them through.
      ''' </summary>
      Protected Overrides Sub DeserializeTransientProperties()
         ' Logging comes before the base call, so when debug output is enabled this entry is
         ' written even if MyBase.DeserializeTransientProperties then throws. That helps show
         ' whether a failure came from the base or from the reads below.
         _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
         'Call the base to deserialize the CacheType.
         MyBase.DeserializeTransientProperties()

         ' The keys read here must match, letter for letter, the keys written in
         ' AddTransientPropertiesForSerialization. If a key is renamed on one side only, that
         ' property no longer survives the round trip. Values are assigned through the Overridable
         ' properties, not the Friend fields, so any setter a derived type overrides also runs
         ' during deserialization. The base call comes first, in the same order as on the writing
         ' side.
         Me.Autorenew = CBool(Me.TransientPropertyList("Autorenew"))
         ' The value written for this key is a boxed Date, so CDate returns it unchanged with no
         ' text parsing. The same holds for the two Xrate date lines further down.
         Me.BirthDate = CDate(Me.TransientPropertyList("BirthDate"))
         ' The entry was boxed as a Boolean, so CBool just unboxes it. If another writer had
         ' stored text under this key, CBool would accept "True", "False" or a number such as "1",
         ' and would throw InvalidCastException for other text.
         Me.CanCreateUARAutomatically = CBool(Me.TransientPropertyList("CanCreateUARAutomatically"))
         ' CStr of Nothing yields Nothing, not String.Empty. A string property that held Nothing
         ' when written therefore comes back as Nothing, even though its field starts as
         ' String.Empty on a new object. The CBool, CDate, CDec, CInt and CLng lines behave
         ' differently: they turn Nothing into False, the zero Date, 0 and 0.
         Me.CCManualAuthorizationCode = CStr(Me.TransientPropertyList("CCManualAuthorizationCode"))
         Me.CCReferenceDecrypted = CStr(Me.TransientPropertyList("CCReferenceDecrypted"))
         Me.CreateAutoAdjustment = CBool(Me.TransientPropertyList("CreateAutoAdjustment"))
         ' CLng matches the Long field. A narrower conversion such as CInt would throw
         ' OverflowException for any id above 2,147,483,647.
         Me.CustomerCreditCardProfileId = CLng(Me.TransientPropertyList("CustomerCreditCardProfileId"))
         Me.Cvv2Number = CStr(Me.TransientPropertyList("Cvv2Number"))
         Me.DriversLicenseNumber = CStr(Me.TransientPropertyList("DriversLicenseNumber"))
         Me.DriversLicenseStateCode = CStr(Me.TransientPropertyList("DriversLicenseStateCode"))
         Me.EmailAddress = CStr(Me.TransientPropertyList("EmailAddress"))
         Me.FederalTaxId = CStr(Me.TransientPropertyList("FederalTaxId"))
         Me.IPAddress = CStr(Me.TransientPropertyList("IPAddress"))
         Me.OrderNumber = CStr(Me.TransientPropertyList("OrderNumber"))
         Me.PayorName = CStr(Me.TransientPropertyList("PayorName"))
         Me.PersonalIdentifier = CStr(Me.TransientPropertyList("PersonalIdentifier"))
         Me.PhoneNumber = CStr(Me.TransientPropertyList("PhoneNumber"))
         Me.SaveCreditCard = CBool(Me.TransientPropertyList("SaveCreditCard"))
         Me.SessionID = CStr(Me.TransientPropertyList("SessionID"))
         ' The entry holds the Decimal written earlier, and CDec returns it with its scale intact:
         ' 12.50 comes back as 12.50, not 12.5. Formatting that shows trailing zeros therefore
         ' prints the same before and after the round trip.
         Me.XferAmountInReceiptCurrency = CDec(Me.TransientPropertyList("XferAmountInReceiptCurrency"))
         Me.XferFromAvailForTransferAmt = CDec(Me.TransientPropertyList("XferFromAvailForTransferAmt"))
         Me.XferFromBalanceAfterXferAmt = CDec(Me.TransientPropertyList("XferFromBalanceAfterXferAmt"))
         Me.XferFromBillToName = CStr(Me.TransientPropertyList("XferFromBillToName"))
         Me.XferFromDeferredCCAmount = CDec(Me.TransientPropertyList("XferFromDeferredCCAmount"))
         Me.XferFromDeferredCCAvailForTransferAmt = CDec(Me.TransientPropertyList("XferFromDeferredCCAvailForTransferAmt"))
         Me.XferFromDeferredCCTransferAmt = CDec(Me.TransientPropertyList("XferFromDeferredCCTransferAmt"))
         Me.XferFromOrderBalanceAmt = CDec(Me.TransientPropertyList("XferFromOrderBalanceAmt"))
         Me.XferFromOrderCurrencyCode = CStr(Me.TransientPropertyList("XferFromOrderCurrencyCode"))
         Me.XferFromOrderXrate = CDec(Me.TransientPropertyList("XferFromOrderXrate"))
         ' Unboxing keeps the Date's ticks and Kind as written. A string under this key would
         ' instead be parsed by CDate with the current culture, so day-first and month-first text
         ' could be read differently on the two sides.
         Me.XferFromOrderXrateDate = CDate(Me.TransientPropertyList("XferFromOrderXrateDate"))
         Me.XferFromOtherReceiptsAmt = CDec(Me.TransientPropertyList("XferFromOtherReceiptsAmt"))
         Me.XferFromOtherReceiptsDeferredCCAmt = CDec(Me.TransientPropertyList("XferFromOtherReceiptsDeferredCCAmt"))
         Me.XferFromProductDesc = CStr(Me.TransientPropertyList("XferFromProductDesc"))
         Me.XferFromSalesAmt = CDec(Me.TransientPropertyList("XferFromSalesAmt"))
         Me.XferFromShipToName = CStr(Me.TransientPropertyList("XferFromShipToName"))
         Me.XferFromThisReceiptAmt = CDec(Me.TransientPropertyList("XferFromThisReceiptAmt"))
         Me.XferFromTransferAmt = CDec(Me.TransientPropertyList("XferFromTransferAmt"))
         ' CInt here unboxes the Int32 written earlier. Given a boxed Decimal or Double instead,
         ' CInt would round halves to the nearest even number rather than truncate: 6.5 becomes 6
         ' and 7.5 becomes 8.
         Me.XferOrderLineNumberFrom = CInt(Me.TransientPropertyList("XferOrderLineNumberFrom"))
         Me.XferOrderLineNumberTo = CInt(Me.TransientPropertyList("XferOrderLineNumberTo"))
         Me.XferOrderNumberFrom = CStr(Me.TransientPropertyList("XferOrderNumberFrom"))
         Me.XferOrderNumberTo = CStr(Me.TransientPropertyList("XferOrderNumberTo"))
         Me.XferPopulateFromOrder = CBool(Me.TransientPropertyList("XferPopulateFromOrder"))
         Me.XferPopulateToOrder = CBool(Me.TransientPropertyList("XferPopulateToOrder"))
         Me.XferToBalanceAfterTransferAmt = CDec(Me.TransientPropertyList("XferToBalanceAfterTransferAmt"))
         Me.XferToBillMasterCustomerId = CStr(Me.TransientPropertyList("XferToBillMasterCustomerId"))
         Me.XferToBillSubCustomerId = CInt(Me.TransientPropertyList("XferToBillSubCustomerId"))
         Me.XferToBillToName = CStr(Me.TransientPropertyList("XferToBillToName"))
         Me.XferToDeferredCCReceiptAmt = CDec(Me.TransientPropertyList("XferToDeferredCCReceiptAmt"))
         Me.XferToDeferredCCTransferAmt = CDec(Me.TransientPropertyList("XferToDeferredCCTransferAmt"))
         Me.XferToOrderBalanceAmt = CDec(Me.TransientPropertyList("XferToOrderBalanceAmt"))
         Me.XferToOrderCurrencyCode = CStr(Me.TransientPropertyList("XferToOrderCurrencyCode"))
         Me.XferToOrderXrate = CDec(Me.TransientPropertyList("XferToOrderXrate"))
         Me.XferToOrderXrateDate = CDate(Me.TransientPropertyList("XferToOrderXrateDate"))
         Me.XferToProductDesc = CStr(Me.TransientPropertyList("XferToProductDesc"))
         Me.XferToReceiptAmt = CDec(Me.TransientPropertyList("XferToReceiptAmt"))
         Me.XferToSalesAmt = CDec(Me.TransientPropertyList("XferToSalesAmt"))
         Me.XferToShipMasterCustomerId = CStr(Me.TransientPropertyList("XferToShipMasterCustomerId"))
         ' Customer sub ids are read with CInt to match their Int32 properties. A Long stored
         ' under this key by another writer would throw OverflowException above 2,147,483,647
         ' rather than be cut down.
         Me.XferToShipSubCustomerId = CInt(Me.TransientPropertyList("XferToShipSubCustomerId"))
         Me.XferToShipToName = CStr(Me.TransientPropertyList("XferToShipToName"))
         Me.XferToTransferAmt = CDec(Me.TransientPropertyList("XferToTransferAmt"))
         Me.XferTransferMode = CStr(Me.TransientPropertyList("XferTransferMode"))
      End Sub
#End Region

#Region " Public Properties "
      ''' <summary>
      ''' The field-backed properties from here through XferTransferMode store whatever value they
      ''' are given. There is no range check, no check for Nothing and no Setter call, so the base
      ''' storage does not see these assignments.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property Autorenew() As Boolean
         Get
            Return _Autorenew
         End Get
         Set(ByVal value As Boolean)
            _Autorenew = value
         End Set
      End Property

      ''' <summary>
      ''' BirthDate is not connected to the DateOfBirth parameter of SetECheckInfo. That method
      ''' throws before reading any argument, so this property changes only through its own setter,
      ''' a direct field write or deserialization.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property BirthDate() As Date
         Get
            Return _BirthDate
         End Get
         Set(ByVal value As Date)
            _BirthDate = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CanCreateUARAutomatically() As Boolean
         Get
            Return _CanCreateUARAutomatically
         End Get
         Set(ByVal value As Boolean)
            _CanCreateUARAutomatically = value
         End Set
      End Property

      ''' <summary>
      ''' The code is kept in a field, while CCManualAuthFlag reads the "CCManualAuthFlag" key
      ''' through Getter. Setting the code does not set the flag. SetCreditCardInfo reaches neither,
      ''' because it throws before reading its ManualAuthorization and ManualAuthorizationCode
      ''' arguments.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCManualAuthorizationCode() As String
         Get
            Return _CCManualAuthorizationCode
         End Get
         Set(ByVal value As String)
            _CCManualAuthorizationCode = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCReferenceDecrypted() As String
         Get
            Return _CCReferenceDecrypted
         End Get
         Set(ByVal value As String)
            _CCReferenceDecrypted = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CreateAutoAdjustment() As Boolean
         Get
            Return _CreateAutoAdjustment
         End Get
         Set(ByVal value As Boolean)
            _CreateAutoAdjustment = value
         End Set
      End Property

      ''' <summary>
      ''' Long, to match the CLng read in DeserializeTransientProperties and the ProfileId parameter
      ''' of SetCreditCardInfo.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CustomerCreditCardProfileId() As Long
         Get
            Return _CustomerCreditCardProfileId
         End Get
         Set(ByVal value As Long)
            _CustomerCreditCardProfileId = value
         End Set
      End Property

      ''' <summary>
      ''' Kept as a String, so leading zeros in a value such as "012" survive, where a numeric type
      ''' would turn it into 12. No length or digit check is applied.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property Cvv2Number() As String
         Get
            Return _Cvv2Number
         End Get
         Set(ByVal value As String)
            _Cvv2Number = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property DriversLicenseNumber() As String
         Get
            Return _DriversLicenseNumber
         End Get
         Set(ByVal value As String)
            _DriversLicenseNumber = value
         End Set
      End Property

      ''' <summary>
      ''' Any text is stored. Nothing checks that it is a two-letter code or that it goes with
      ''' DriversLicenseNumber, and the DriversLicenseState parameter of SetECheckInfo never reaches
      ''' it.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property DriversLicenseStateCode() As String
         Get
            Return _DriversLicenseStateCode
         End Get
         Set(ByVal value As String)
            _DriversLicenseStateCode = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property EmailAddress() As String
         Get
            Return _EmailAddress
         End Get
         Set(ByVal value As String)
            _EmailAddress = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property FederalTaxId() As String
         Get
            Return _FederalTaxId
         End Get
         Set(ByVal value As String)
            _FederalTaxId = value
         End Set
      End Property

      ''' <summary>
      ''' Held as plain text with no parsing. Neither IPv4 nor IPv6 form is checked, and an empty
      ''' string or Nothing is accepted.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property IPAddress() As String
         Get
            Return _IPAddress
         End Get
         Set(ByVal value As String)
            _IPAddress = value
         End Set
      End Property

      ''' <summary>
      ''' No setter. The value is whatever was last written to _IsEcheckReceipt by code in this
      ''' assembly, and False on a new object.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable ReadOnly Property IsEcheckReceipt() As Boolean
         Get
            ' This getter is Overridable, so a derived type can compute the result instead of
            ' reading _IsEcheckReceipt. In that case, direct writes to the field no longer show
            ' through the property.
            Return _IsEcheckReceipt
         End Get
      End Property

      ''' <summary>
      ''' No setter. The value is False unless code in this assembly writes _IsPreSettled.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable ReadOnly Property IsPreSettled() As Boolean
         Get
            Return _IsPreSettled
         End Get
      End Property

      ''' <summary>
      ''' No setter. The value is String.Empty on a new object unless code in this assembly writes
      ''' _MerchantId.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable ReadOnly Property MerchantId() As String
         Get
            Return _MerchantId
         End Get
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property OrderNumber() As String
         Get
            Return _OrderNumber
         End Get
         Set(ByVal value As String)
            _OrderNumber = value
         End Set
      End Property

      ''' <summary>
      ''' No setter. The value is String.Empty on a new object unless code in this assembly writes
      ''' _PaymentHandler.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable ReadOnly Property PaymentHandler() As String
         Get
            Return _PaymentHandler
         End Get
      End Property

      ''' <summary>
      ''' PayorName is free text in a field and is not derived from PayorCustomer, which comes
      ''' through Getter further down. The two can name different payors unless the caller keeps
      ''' them in step.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property PayorName() As String
         Get
            Return _PayorName
         End Get
         Set(ByVal value As String)
            _PayorName = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property PersonalIdentifier() As String
         Get
            Return _PersonalIdentifier
         End Get
         Set(ByVal value As String)
            _PersonalIdentifier = value
         End Set
      End Property

      ''' <summary>
      ''' The number is stored as text exactly as given. Spaces, dashes and other separators are
      ''' kept, and no format is enforced, so two spellings of the same number are different values
      ''' here.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property PhoneNumber() As String
         Get
            Return _PhoneNumber
         End Get
         Set(ByVal value As String)
            _PhoneNumber = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property SaveCreditCard() As Boolean
         Get
            Return _SaveCreditCard
         End Get
         Set(ByVal value As Boolean)
            _SaveCreditCard = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property SessionID() As String
         Get
            Return _SessionID
         End Get
         Set(ByVal value As String)
            _SessionID = value
         End Set
      End Property

      ''' <summary>
      ''' Amounts here accept negative values and zero unchanged. Nothing compares this one with
      ''' XferFromAvailForTransferAmt or any other limit, so an amount above the available figure is
      ''' stored without complaint.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferAmountInReceiptCurrency() As Decimal
         Get
            Return _XferAmountInReceiptCurrency
         End Get
         Set(ByVal value As Decimal)
            _XferAmountInReceiptCurrency = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromAvailForTransferAmt() As Decimal
         Get
            Return _XferFromAvailForTransferAmt
         End Get
         Set(ByVal value As Decimal)
            _XferFromAvailForTransferAmt = value
         End Set
      End Property

      ''' <summary>
      ''' This balance is not computed from XferFromOrderBalanceAmt and XferFromTransferAmt. With an
      ''' order balance of 100 and a transfer of 30, it stays 0 until a caller assigns 70 or any
      ''' other value.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromBalanceAfterXferAmt() As Decimal
         Get
            Return _XferFromBalanceAfterXferAmt
         End Get
         Set(ByVal value As Decimal)
            _XferFromBalanceAfterXferAmt = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromBillToName() As String
         Get
            Return _XferFromBillToName
         End Get
         Set(ByVal value As String)
            _XferFromBillToName = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromDeferredCCAmount() As Decimal
         Get
            Return _XferFromDeferredCCAmount
         End Get
         Set(ByVal value As Decimal)
            _XferFromDeferredCCAmount = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromDeferredCCAvailForTransferAmt() As Decimal
         Get
            Return _XferFromDeferredCCAvailForTransferAmt
         End Get
         Set(ByVal value As Decimal)
            _XferFromDeferredCCAvailForTransferAmt = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromDeferredCCTransferAmt() As Decimal
         Get
            Return _XferFromDeferredCCTransferAmt
         End Get
         Set(ByVal value As Decimal)
            _XferFromDeferredCCTransferAmt = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromOrderBalanceAmt() As Decimal
         Get
            Return _XferFromOrderBalanceAmt
         End Get
         Set(ByVal value As Decimal)
            _XferFromOrderBalanceAmt = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromOrderCurrencyCode() As String
         Get
            Return _XferFromOrderCurrencyCode
         End Get
         Set(ByVal value As String)
            _XferFromOrderCurrencyCode = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromOrderXrate() As Decimal
         Get
            Return _XferFromOrderXrate
         End Get
         Set(ByVal value As Decimal)
            _XferFromOrderXrate = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromOrderXrateDate() As Date
         Get
            Return _XferFromOrderXrateDate
         End Get
         Set(ByVal value As Date)
            _XferFromOrderXrateDate = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromOtherReceiptsAmt() As Decimal
         Get
            Return _XferFromOtherReceiptsAmt
         End Get
         Set(ByVal value As Decimal)
            _XferFromOtherReceiptsAmt = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromOtherReceiptsDeferredCCAmt() As Decimal
         Get
            Return _XferFromOtherReceiptsDeferredCCAmt
         End Get
         Set(ByVal value As Decimal)
            _XferFromOtherReceiptsDeferredCCAmt = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromProductDesc() As String
         Get
            Return _XferFromProductDesc
         End Get
         Set(ByVal value As String)
            _XferFromProductDesc = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromSalesAmt() As Decimal
         Get
            Return _XferFromSalesAmt
         End Get
         Set(ByVal value As Decimal)
            _XferFromSalesAmt = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromShipToName() As String
         Get
            Return _XferFromShipToName
         End Get
         Set(ByVal value As String)
            _XferFromShipToName = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromThisReceiptAmt() As Decimal
         Get
            Return _XferFromThisReceiptAmt
         End Get
         Set(ByVal value As Decimal)
            _XferFromThisReceiptAmt = value
         End Set
      End Property

      ''' <summary>
      ''' The From and To transfer amounts are separate fields. Setting XferFromTransferAmt to 25
      ''' leaves XferToTransferAmt at its old value, so code that reads both must set both.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferFromTransferAmt() As Decimal
         Get
            Return _XferFromTransferAmt
         End Get
         Set(ByVal value As Decimal)
            _XferFromTransferAmt = value
         End Set
      End Property

      ''' <summary>
      ''' Int32 values, read back with CInt. A stored value outside the Int32 range would throw
      ''' OverflowException on deserialization.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferOrderLineNumberFrom() As Int32
         Get
            Return _XferOrderLineNumberFrom
         End Get
         Set(ByVal value As Int32)
            _XferOrderLineNumberFrom = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferOrderLineNumberTo() As Int32
         Get
            Return _XferOrderLineNumberTo
         End Get
         Set(ByVal value As Int32)
            _XferOrderLineNumberTo = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferOrderNumberFrom() As String
         Get
            Return _XferOrderNumberFrom
         End Get
         Set(ByVal value As String)
            _XferOrderNumberFrom = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferOrderNumberTo() As String
         Get
            Return _XferOrderNumberTo
         End Get
         Set(ByVal value As String)
            _XferOrderNumberTo = value
         End Set
      End Property

      ''' <summary>
      ''' This flag and XferPopulateToOrder are only stored. When either one is True, nothing in
      ''' this class fills the XferFrom or XferTo fields from an order.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferPopulateFromOrder() As Boolean
         Get
            Return _XferPopulateFromOrder
         End Get
         Set(ByVal value As Boolean)
            _XferPopulateFromOrder = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferPopulateToOrder() As Boolean
         Get
            Return _XferPopulateToOrder
         End Get
         Set(ByVal value As Boolean)
            _XferPopulateToOrder = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToBalanceAfterTransferAmt() As Decimal
         Get
            Return _XferToBalanceAfterTransferAmt
         End Get
         Set(ByVal value As Decimal)
            _XferToBalanceAfterTransferAmt = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToBillMasterCustomerId() As String
         Get
            Return _XferToBillMasterCustomerId
         End Get
         Set(ByVal value As String)
            _XferToBillMasterCustomerId = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToBillSubCustomerId() As Int32
         Get
            Return _XferToBillSubCustomerId
         End Get
         Set(ByVal value As Int32)
            _XferToBillSubCustomerId = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToBillToName() As String
         Get
            Return _XferToBillToName
         End Get
         Set(ByVal value As String)
            _XferToBillToName = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToDeferredCCReceiptAmt() As Decimal
         Get
            Return _XferToDeferredCCReceiptAmt
         End Get
         Set(ByVal value As Decimal)
            _XferToDeferredCCReceiptAmt = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToDeferredCCTransferAmt() As Decimal
         Get
            Return _XferToDeferredCCTransferAmt
         End Get
         Set(ByVal value As Decimal)
            _XferToDeferredCCTransferAmt = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToOrderBalanceAmt() As Decimal
         Get
            Return _XferToOrderBalanceAmt
         End Get
         Set(ByVal value As Decimal)
            _XferToOrderBalanceAmt = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToOrderCurrencyCode() As String
         Get
            Return _XferToOrderCurrencyCode
         End Get
         Set(ByVal value As String)
            _XferToOrderCurrencyCode = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToOrderXrate() As Decimal
         Get
            Return _XferToOrderXrate
         End Get
         Set(ByVal value As Decimal)
            _XferToOrderXrate = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToOrderXrateDate() As Date
         Get
            Return _XferToOrderXrateDate
         End Get
         Set(ByVal value As Date)
            _XferToOrderXrateDate = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToProductDesc() As String
         Get
            Return _XferToProductDesc
         End Get
         Set(ByVal value As String)
            _XferToProductDesc = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToReceiptAmt() As Decimal
         Get
            Return _XferToReceiptAmt
         End Get
         Set(ByVal value As Decimal)
            _XferToReceiptAmt = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToSalesAmt() As Decimal
         Get
            Return _XferToSalesAmt
         End Get
         Set(ByVal value As Decimal)
            _XferToSalesAmt = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToShipMasterCustomerId() As String
         Get
            Return _XferToShipMasterCustomerId
         End Get
         Set(ByVal value As String)
            _XferToShipMasterCustomerId = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToShipSubCustomerId() As Int32
         Get
            Return _XferToShipSubCustomerId
         End Get
         Set(ByVal value As Int32)
            _XferToShipSubCustomerId = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToShipToName() As String
         Get
            Return _XferToShipToName
         End Get
         Set(ByVal value As String)
            _XferToShipToName = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferToTransferAmt() As Decimal
         Get
            Return _XferToTransferAmt
         End Get
         Set(ByVal value As Decimal)
            _XferToTransferAmt = value
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XferTransferMode() As String
         Get
            Return _XferTransferMode
         End Get
         Set(ByVal value As String)
            _XferTransferMode = value
         End Set
      End Property

      ''' <summary>
      ''' From here on, each property reads an Object from Getter and converts it with CDec, CStr,
      ''' CDate, CInt, CLng or CBool. A Nothing from Getter becomes 0, Nothing, the zero Date, 0 or
      ''' False. A value that cannot be converted to the target type throws InvalidCastException.
      ''' Setter receives the typed value boxed, under the same string key that Getter reads, so
      ''' both strings must stay identical.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property ActualAmount() As Decimal
         Get
            ' Besides unboxing a Decimal, CDec also parses a string from Getter using the current
            ' culture. The same text, such as "1,5", can therefore give different numbers
            ' depending on whether the comma is the decimal or the group separator.
            Return CDec(Getter("ActualAmount"))
         End Get
         Set(ByVal value As Decimal)
            ' This setter passes only the "ActualAmount" key. The code here does not itself assign
            ' BaseAmount or the deferred and deposit amounts.
            Setter("ActualAmount", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property ActualDeferredAmount() As Decimal
         Get
            Return CDec(Getter("ActualDeferredAmount"))
         End Get
         Set(ByVal value As Decimal)
            Setter("ActualDeferredAmount", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property ActualDepositAmount() As Decimal
         Get
            Return CDec(Getter("ActualDepositAmount"))
         End Get
         Set(ByVal value As Decimal)
            Setter("ActualDepositAmount", value)
         End Set
      End Property

      ''' <summary>
      ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have getters only. This class
      ''' offers no way to write them.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable ReadOnly Property AddedBy() As String
         Get
            ' CStr passes a Nothing from Getter through as Nothing. The VB = operator treats
            ' Nothing and "" as equal, but calling AddedBy.Equals on a Nothing value throws
            ' NullReferenceException, so check for Nothing or use the VB operator.
            Return CStr(Getter("AddedBy"))
         End Get
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable ReadOnly Property AddedOn() As Date
         Get
            ' CDate of Nothing gives Date.MinValue, so an object whose storage holds no value
            ' under this key reports that date instead of throwing. ChangedOn behaves the same
            ' way.
            Return CDate(Getter("AddedOn"))
         End Get
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property Application() As String
         Get
            Return CStr(Getter("Application"))
         End Get
         Set(ByVal value As String)
            Setter("Application", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property AuthorizationRecyclingEndDate() As Date
         Get
            Return CDate(Getter("AuthorizationRecyclingEndDate"))
         End Get
         Set(ByVal value As Date)
            Setter("AuthorizationRecyclingEndDate", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property BankAccountNumber() As String
         Get
            ' Kept as a String, so leading zeros in an account number are preserved as stored. The
            ' getter does no masking or trimming of its own.
            Return CStr(Getter("BankAccountNumber"))
         End Get
         Set(ByVal value As String)
            Setter("BankAccountNumber", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property BankRoutingNumber() As String
         Get
            Return CStr(Getter("BankRoutingNumber"))
         End Get
         Set(ByVal value As String)
            Setter("BankRoutingNumber", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property BaseAmount() As Decimal
         Get
            ' No code in this class computes BaseAmount from ActualAmount and Xrate. With an
            ' ActualAmount of 100 and an Xrate of 1.25, nothing here produces 125 or 80, so a
            ' caller that needs the base figure must set it.
            Return CDec(Getter("BaseAmount"))
         End Get
         Set(ByVal value As Decimal)
            Setter("BaseAmount", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property BaseDeferredAmount() As Decimal
         Get
            Return CDec(Getter("BaseDeferredAmount"))
         End Get
         Set(ByVal value As Decimal)
            Setter("BaseDeferredAmount", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property BaseDepositAmount() As Decimal
         Get
            Return CDec(Getter("BaseDepositAmount"))
         End Get
         Set(ByVal value As Decimal)
            Setter("BaseDepositAmount", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property Batch() As String
         Get
            ' Batch and BatchDetailInfo read different keys, and this setter passes only "Batch".
            ' This class does not itself refresh BatchDetailInfo when the batch string changes.
            Return CStr(Getter("Batch"))
         End Get
         Set(ByVal value As String)
            Setter("Batch", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property BillMasterCustomerId() As String
         Get
            ' BillMasterCustomerId and MasterCustomerId use separate keys, and this class never
            ' copies one into the other, so the two can hold different ids.
            Return CStr(Getter("BillMasterCustomerId"))
         End Get
         Set(ByVal value As String)
            Setter("BillMasterCustomerId", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property BillSubCustomerId() As Int32
         Get
            ' CInt turns a Nothing from Getter into 0, so a missing sub id reads as 0. A Decimal
            ' or Long from Getter outside the Int32 range throws OverflowException.
            Return CInt(Getter("BillSubCustomerId"))
         End Get
         Set(ByVal value As Int32)
            Setter("BillSubCustomerId", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCAddress1() As String
         Get
            Return CStr(Getter("CCAddress1"))
         End Get
         Set(ByVal value As String)
            Setter("CCAddress1", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCAuthorization() As String
         Get
            Return CStr(Getter("CCAuthorization"))
         End Get
         Set(ByVal value As String)
            Setter("CCAuthorization", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCBatch() As String
         Get
            Return CStr(Getter("CCBatch"))
         End Get
         Set(ByVal value As String)
            Setter("CCBatch", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCBillingDescription() As String
         Get
            Return CStr(Getter("CCBillingDescription"))
         End Get
         Set(ByVal value As String)
            Setter("CCBillingDescription", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCCity() As String
         Get
            Return CStr(Getter("CCCity"))
         End Get
         Set(ByVal value As String)
            Setter("CCCity", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCCityBillingDescription() As String
         Get
            Return CStr(Getter("CCCityBillingDescription"))
         End Get
         Set(ByVal value As String)
            Setter("CCCityBillingDescription", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCCountryCode() As String
         Get
            Return CStr(Getter("CCCountryCode"))
         End Get
         Set(ByVal value As String)
            Setter("CCCountryCode", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCExpirationDate() As Date
         Get
            ' This is a full Date rather than a month and year. SetCreditCardInfo takes
            ' ExpirationMonth and ExpirationYear as separate Integers but throws before combining
            ' them, so whoever sets this property chooses which day of the month to store.
            Return CDate(Getter("CCExpirationDate"))
         End Get
         Set(ByVal value As Date)
            Setter("CCExpirationDate", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCIssuerNumber() As Int32
         Get
            ' Read with CInt. A Nothing from Getter becomes 0, the same value a caller sees for an
            ' issuer number that was explicitly set to 0.
            Return CInt(Getter("CCIssuerNumber"))
         End Get
         Set(ByVal value As Int32)
            Setter("CCIssuerNumber", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCManualAuthFlag() As Boolean
         Get
            ' If Getter yields a number rather than a Boolean, CBool returns True for any nonzero
            ' value, such as 1 or -1, and False only for 0.
            Return CBool(Getter("CCManualAuthFlag"))
         End Get
         Set(ByVal value As Boolean)
            Setter("CCManualAuthFlag", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCName() As String
         Get
            Return CStr(Getter("CCName"))
         End Get
         Set(ByVal value As String)
            Setter("CCName", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCPhoneBillingDescription() As String
         Get
            Return CStr(Getter("CCPhoneBillingDescription"))
         End Get
         Set(ByVal value As String)
            Setter("CCPhoneBillingDescription", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCPostalCode() As String
         Get
            Return CStr(Getter("CCPostalCode"))
         End Get
         Set(ByVal value As String)
            Setter("CCPostalCode", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCReference() As String
         Get
            Return CStr(Getter("CCReference"))
         End Get
         Set(ByVal value As String)
            Setter("CCReference", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCRejectReason() As String
         Get
            Return CStr(Getter("CCRejectReason"))
         End Get
         Set(ByVal value As String)
            Setter("CCRejectReason", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCSettlementNumber() As String
         Get
            Return CStr(Getter("CCSettlementNumber"))
         End Get
         Set(ByVal value As String)
            Setter("CCSettlementNumber", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCStartDate() As Date
         Get
            Return CDate(Getter("CCStartDate"))
         End Get
         Set(ByVal value As Date)
            Setter("CCStartDate", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCState() As String
         Get
            Return CStr(Getter("CCState"))
         End Get
         Set(ByVal value As String)
            Setter("CCState", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCTransactionId() As String
         Get
            Return CStr(Getter("CCTransactionId"))
         End Get
         Set(ByVal value As String)
            Setter("CCTransactionId", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CCURLBillingDescription() As String
         Get
            Return CStr(Getter("CCURLBillingDescription"))
         End Get
         Set(ByVal value As String)
            Setter("CCURLBillingDescription", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable ReadOnly Property ChangedBy() As String
         Get
            Return CStr(Getter("ChangedBy"))
         End Get
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable ReadOnly Property ChangedOn() As Date
         Get
            Return CDate(Getter("ChangedOn"))
         End Get
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CheckReference() As String
         Get
            Return CStr(Getter("CheckReference"))
         End Get
         Set(ByVal value As String)
            Setter("CheckReference", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property Comments() As String
         Get
            Return CStr(Getter("Comments"))
         End Get
         Set(ByVal value As String)
            Setter("Comments", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable ReadOnly Property ConcurrencyId() As Long
         Get
            ' CLng widens a boxed Int32 to Long and rounds a Decimal or Double to the nearest
            ' whole number, with halves going to even. A value above 9,223,372,036,854,775,807
            ' throws OverflowException.
            Return CLng(Getter("ConcurrencyId"))
         End Get
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CreditCardFlag() As Boolean
         Get
            Return CBool(Getter("CreditCardFlag"))
         End Get
         Set(ByVal value As Boolean)
            Setter("CreditCardFlag", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property DeferredCCAuthExpDate() As Date
         Get
            Return CDate(Getter("DeferredCCAuthExpDate"))
         End Get
         Set(ByVal value As Date)
            Setter("DeferredCCAuthExpDate", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property MasterCustomerId() As String
         Get
            Return CStr(Getter("MasterCustomerId"))
         End Get
         Set(ByVal value As String)
            Setter("MasterCustomerId", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property OrganizationId() As String
         Get
            Return CStr(Getter("OrganizationId"))
         End Get
         Set(ByVal value As String)
            Setter("OrganizationId", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property OrganizationUnitId() As String
         Get
            Return CStr(Getter("OrganizationUnitId"))
         End Get
         Set(ByVal value As String)
            Setter("OrganizationUnitId", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property OriginalReceiptNumber() As Long
         Get
            ' OriginalReceiptNumber and ReceiptNumber are separate Long keys. Nothing here sets
            ' one from the other or checks that they differ.
            Return CLng(Getter("OriginalReceiptNumber"))
         End Get
         Set(ByVal value As Long)
            Setter("OriginalReceiptNumber", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property PartialCCAccountNumber() As String
         Get
            ' Stored as given. This class does not derive it from a card number, and
            ' SetCreditCardInfo, which takes CardNumber, throws before reading it.
            Return CStr(Getter("PartialCCAccountNumber"))
         End Get
         Set(ByVal value As String)
            Setter("PartialCCAccountNumber", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property PaypalTransactionId() As String
         Get
            Return CStr(Getter("PaypalTransactionId"))
         End Get
         Set(ByVal value As String)
            Setter("PaypalTransactionId", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property POReference() As String
         Get
            Return CStr(Getter("POReference"))
         End Get
         Set(ByVal value As String)
            Setter("POReference", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property PostedFlag() As Boolean
         Get
            Return CBool(Getter("PostedFlag"))
         End Get
         Set(ByVal value As Boolean)
            Setter("PostedFlag", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property ReceiptDate() As Date
         Get
            Return CDate(Getter("ReceiptDate"))
         End Get
         Set(ByVal value As Date)
            Setter("ReceiptDate", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property ReceiptNumber() As Long
         Get
            ' A Nothing from Getter reads as 0 through CLng, so a receipt whose storage has no
            ' number yet reports a ReceiptNumber of 0.
            Return CLng(Getter("ReceiptNumber"))
         End Get
         Set(ByVal value As Long)
            Setter("ReceiptNumber", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property ReceiptReference() As String
         Get
            Return CStr(Getter("ReceiptReference"))
         End Get
         Set(ByVal value As String)
            Setter("ReceiptReference", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property ReceiptStatusDate() As Date
         Get
            Return CDate(Getter("ReceiptStatusDate"))
         End Get
         Set(ByVal value As Date)
            Setter("ReceiptStatusDate", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property SubCustomerId() As Int32
         Get
            Return CInt(Getter("SubCustomerId"))
         End Get
         Set(ByVal value As Int32)
            Setter("SubCustomerId", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property TotalDeferredTax() As Decimal
         Get
            Return CDec(Getter("TotalDeferredTax"))
         End Get
         Set(ByVal value As Decimal)
            Setter("TotalDeferredTax", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property TotalDepositTax() As Decimal
         Get
            Return CDec(Getter("TotalDepositTax"))
         End Get
         Set(ByVal value As Decimal)
            Setter("TotalDepositTax", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property Xrate() As Decimal
         Get
            ' Xrate and XrateDate are read here but never applied to any amount in this class. The
            ' XferFromOrderXrate and XferToOrderXrate fields are not kept in step with them.
            Return CDec(Getter("Xrate"))
         End Get
         Set(ByVal value As Decimal)
            Setter("Xrate", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property XrateDate() As Date
         Get
            Return CDate(Getter("XrateDate"))
         End Get
         Set(ByVal value As Date)
            Setter("XrateDate", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CheckTypeCode() As String
         Get
            ' The CheckType parameter of SetECheckInfo never reaches this property, because that
            ' method throws first. In this class the code changes only through this setter.
            Return CStr(Getter("CheckTypeCode"))
         End Get
         Set(ByVal value As String)
            Setter("CheckTypeCode", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property CurrencyCode() As String
         Get
            ' CurrencyCode is not compared with XferFromOrderCurrencyCode or
            ' XferToOrderCurrencyCode, so a receipt can carry Xfer amounts labeled with a
            ' different code from its own.
            Return CStr(Getter("CurrencyCode"))
         End Get
         Set(ByVal value As String)
            Setter("CurrencyCode", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property ReceiptStatusCode() As String
         Get
            ' This setter passes only the status code. The code here does not stamp
            ' ReceiptStatusDate when the code changes.
            Return CStr(Getter("ReceiptStatusCode"))
         End Get
         Set(ByVal value As String)
            Setter("ReceiptStatusCode", value)
         End Set
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable Property ReceiptTypeCode() As String
         Get
            ' Writing a new code does not refresh ReceiptTypeInfo in this class, because that
            ' object comes from its own "ReceiptTypeInfo" key.
            Return CStr(Getter("ReceiptTypeCode"))
         End Get
         Set(ByVal value As String)
            Setter("ReceiptTypeCode", value)
         End Set
      End Property

      ''' <summary>
      ''' CType returns Nothing when Getter returns Nothing, and it throws InvalidCastException for
      ''' an object that is not an ARBatchDetail or a type derived from it. CreditCardReqAnswers,
      ''' PayorCustomer, ReceiptTypeInfo and Transactions below follow the same rule with their own
      ''' types.
      ''' </summary>
      <System.ComponentModel.Bindable(True)> _
      Public Overridable ReadOnly Property BatchDetailInfo() As ARBatchDetail
         Get
            Return CType(Getter("BatchDetailInfo"), ARBatchDetail)
         End Get
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable ReadOnly Property CreditCardReqAnswers() As CreditCardInfo.CreditCardReqAnswers
         Get
            Return CType(Getter("CreditCardReqAnswers"), CreditCardInfo.CreditCardReqAnswers)
         End Get
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable ReadOnly Property PayorCustomer() As CustomerInfo.Customer
         Get
            Return CType(Getter("PayorCustomer"), CustomerInfo.Customer)
         End Get
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable ReadOnly Property ReceiptTypeInfo() As ARReceiptType
         Get
            Return CType(Getter("ReceiptTypeInfo"), ARReceiptType)
         End Get
      End Property

      <System.ComponentModel.Bindable(True)> _
      Public Overridable ReadOnly Property Transactions() As ARTransactions
         Get
            ' The property has no setter, so callers cannot swap the collection through it.
            ' Whatever the returned ARTransactions lets them change inside it is not restricted by
            ' this class.
            Return CType(Getter("Transactions"), ARTransactions)
         End Get
      End Property

      ''' <summary>
      ''' Shared, so the order it returns belongs to the type, not to an instance. It collects the
      ''' Bindable(True) properties and sorts them so that the 63 names in strArray come first, in
      ''' array order. Bindable properties not named in the array follow in alphabetical order.
      ''' These include Autorenew, the Xfer properties, the other field-backed ones and the
      ''' object-valued ones such as Transactions.
      ''' </summary>
      Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
         ' pdc is declared without a value and assigned once below from GetProperties. If that
         ' call returned Nothing, the Sort call at the end would throw NullReferenceException.
         Dim pdc As System.ComponentModel.PropertyDescriptorCollection 
         ' The upper bound of 63 gives 64 slots, and the names fill indexes 0 through 62. A 64th
         ' name fits at index 63. A 65th needs a larger bound, or its assignment throws
         ' IndexOutOfRangeException.
         Dim strArray(63) As String
         ' An upper bound of 0 gives one slot, which holds the single BindableAttribute filter set
         ' below.
         Dim attributeArray(0) As Attribute

         ' The array follows case-insensitive alphabetical order, not the order in which the
         ' properties are declared. CheckTypeCode, CurrencyCode, ReceiptStatusCode and
         ' ReceiptTypeCode are declared last but sit at 38, 42, 55 and 57, and PaypalTransactionId
         ' precedes POReference. Display order comes from this array, so reordering the
         ' declarations changes nothing.
         strArray(0) = "ActualAmount"
         ' Each name must match a property name exactly as GetProperties reports it. A misspelling
         ' such as "ActualAmmount" would not pull ActualAmount to the front; that property would
         ' drop into the alphabetical tail instead.
         strArray(1) = "ActualDeferredAmount"
         strArray(2) = "ActualDepositAmount"
         ' Read-only properties such as AddedBy are listed like the writable ones. The array only
         ' sets display order and says nothing about whether a property can be written.
         strArray(3) = "AddedBy"
         strArray(4) = "AddedOn"
         strArray(5) = "Application"
         strArray(6) = "AuthorizationRecyclingEndDate"
         strArray(7) = "BankAccountNumber"
         strArray(8) = "BankRoutingNumber"
         strArray(9) = "BaseAmount"
         strArray(10) = "BaseDeferredAmount"
         strArray(11) = "BaseDepositAmount"
         strArray(12) = "Batch"
         strArray(13) = "BillMasterCustomerId"
         strArray(14) = "BillSubCustomerId"
         strArray(15) = "CCAddress1"
         strArray(16) = "CCAuthorization"
         strArray(17) = "CCBatch"
         strArray(18) = "CCBillingDescription"
         strArray(19) = "CCCity"
         ' CCCityBillingDescription follows CCCity because a name that is a prefix of another
         ' sorts before it in this array's order.
         strArray(20) = "CCCityBillingDescription"
         strArray(21) = "CCCountryCode"
         strArray(22) = "CCExpirationDate"
         strArray(23) = "CCIssuerNumber"
         strArray(24) = "CCManualAuthFlag"
         strArray(25) = "CCName"
         strArray(26) = "CCPhoneBillingDescription"
         strArray(27) = "CCPostalCode"
         strArray(28) = "CCReference"
         strArray(29) = "CCRejectReason"
         strArray(30) = "CCSettlementNumber"
         strArray(31) = "CCStartDate"
         strArray(32) = "CCState"
         strArray(33) = "CCTransactionId"
         strArray(34) = "CCURLBillingDescription"
         strArray(35) = "ChangedBy"
         strArray(36) = "ChangedOn"
         strArray(37) = "CheckReference"
         ' CheckTypeCode sits between CheckReference and Comments because "Che" sorts before
         ' "Com". Its declaration near the end of the class does not affect where it appears.
         strArray(38) = "CheckTypeCode"
         strArray(39) = "Comments"
         strArray(40) = "ConcurrencyId"
         strArray(41) = "CreditCardFlag"
         strArray(42) = "CurrencyCode"
         strArray(43) = "DeferredCCAuthExpDate"
         ' The array jumps from D to M here because no Getter-backed property name starts with E
         ' through L. Field-backed names in that range, such as EmailAddress, FederalTaxId and
         ' IPAddress, are left to the alphabetical tail after XrateDate.
         strArray(44) = "MasterCustomerId"
         strArray(45) = "OrganizationId"
         strArray(46) = "OrganizationUnitId"
         strArray(47) = "OriginalReceiptNumber"
         strArray(48) = "PartialCCAccountNumber"
         strArray(49) = "PaypalTransactionId"
         strArray(50) = "POReference"
         strArray(51) = "PostedFlag"
         strArray(52) = "ReceiptDate"
         strArray(53) = "ReceiptNumber"
         strArray(54) = "ReceiptReference"
         strArray(55) = "ReceiptStatusCode"
         strArray(56) = "ReceiptStatusDate"
         strArray(57) = "ReceiptTypeCode"
         strArray(58) = "SubCustomerId"
         strArray(59) = "TotalDeferredTax"
         strArray(60) = "TotalDepositTax"
         strArray(61) = "Xrate"
         ' The 63 names match, one for one, the 63 scalar properties read through Getter in this
         ' class. The five object-valued Getter properties, BatchDetailInfo through Transactions,
         ' are left out, as are all the field-backed properties.
         strArray(62) = "XrateDate"

        ' Bindable(True) is the only attribute passed as the filter for GetProperties.
        attributeArray(0) = New System.ComponentModel.BindableAttribute(True)
        ' GetType(ARReceipt) is fixed at compile time, so even when a derived type exists, the
        ' type handed to GetProperties comes from GetAPITypeForInterface and not from an
        ' instance's runtime type. This Shared function has no instance to ask.
        pdc = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ARReceipt)), attributeArray)

        ' Sort returns a new collection, and pdc keeps its original order.
        Return pdc.Sort(strArray)

      End Function
#End Region

#Region " Exposed Methods "
      ''' <summary>
      ''' Every call throws NotImplementedException, and nothing on the receipt is changed first.
      ''' The method is Overridable so that a derived type can supply a working body. Each overload
      ''' throws on its own, so each needs its own override.
      ''' </summary>
      Public Overridable Function AddOrderLineToPayWithReceipt(ByVal OrderNumber As String, ByVal OrderLineNumber As Integer, ByVal PaymentAmount As Decimal) As Boolean
         ' The throw is the first statement, so no argument is checked. A Nothing OrderNumber, a
         ' line number of 0 or a negative PaymentAmount all produce the same
         ' NotImplementedException as valid input.
         Throw New NotImplementedException(" AddOrderLineToPayWithReceipt is not implemeted in the generated layer.  Please use the base layer method.")
      End Function

      ''' <summary>
      ''' Throws NotImplementedException like the shorter overload. Overriding one overload does not
      ''' cover the other.
      ''' </summary>
      Public Overridable Function AddOrderLineToPayWithReceipt(ByVal OrderNumber As String, ByVal OrderLineNumber As Integer, ByVal PaymentAmount As Decimal, ByVal ShipMasterCustomerId As String, ByVal ShipSubCustomerId As Integer, ByVal ProductId As Long, ByVal Subsystem As String, ByVal InvoiceNumber As String, ByVal InvoiceDate As Date, ByVal CurrencyCode As String, ByVal XRate As Decimal, ByVal XRateDate As Date) As Boolean
         ' None of the twelve parameters is read, so an override must handle each one itself. That
         ' includes CurrencyCode, XRate and XRateDate, which this class does not compare with its
         ' own CurrencyCode, Xrate or XrateDate.
         Throw New NotImplementedException(" AddOrderLineToPayWithReceipt is not implemeted in the generated layer.  Please use the base layer method.")
      End Function

      ''' <summary>
      ''' Throws NotImplementedException on every call. The Boolean result is never produced here.
      ''' </summary>
      Public Overridable Function AddOrderToPayWithReceipt(ByVal OrderNumber As String, ByVal PaymentAmount As Decimal) As Boolean
         ' The exception is thrown before OrderNumber is used, so the OrderNumber property and its
         ' field keep their values. A caller that catches the exception finds the receipt exactly
         ' as it was.
         Throw New NotImplementedException(" AddOrderToPayWithReceipt is not implemeted in the generated layer.  Please use the base layer method.")
      End Function

      ''' <summary>
      ''' Throws NotImplementedException on every call. The Xfer properties above are not touched.
      ''' </summary>
      Public Overridable Function CreateReceiptTransferLineLevel(ByVal FromOrderNumber As String, ByVal FromOrderLineNumber As Integer, ByVal ToOrderNumber As String, ByVal ToOrderLineNumber As Integer, ByVal Amount As Decimal) As Boolean
         ' A caller that catches this exception finds XferOrderNumberFrom, XferOrderLineNumberFrom
         ' and the matching To values unchanged. Nothing is recorded about the attempted transfer.
         Throw New NotImplementedException(" CreateReceiptTransferLineLevel is not implemeted in the generated layer.  Please use the base layer method.")
      End Function

      ''' <summary>
      ''' Throws NotImplementedException on every call. The String result is never produced here,
      ''' and no save takes place.
      ''' </summary>
      Public Overridable Function ReverseReceiptAndSave(ByVal TransactionDate As Date, ByVal comments As String) As String
         ' The message text names the method in a string literal. Renaming the method leaves the
         ' message showing the old name unless the literal is changed too.
         Throw New NotImplementedException(" ReverseReceiptAndSave is not implemeted in the generated layer.  Please use the base layer method.")
      End Function

      ''' <summary>
      ''' Throws NotImplementedException on every call. ActualAmount and BaseAmount are left
      ''' unchanged.
      ''' </summary>
      Public Overridable Function SetAmount(ByVal Amount As Decimal) As Boolean
         ' Amount is never read, so even 0 or a negative value raises the same exception. Any rule
         ' about which amounts are allowed exists only in an override.
         Throw New NotImplementedException(" SetAmount is not implemeted in the generated layer.  Please use the base layer method.")
      End Function

      ''' <summary>
      ''' Throws NotImplementedException on every call. Several parameters share names with
      ''' properties of this class, such as Autorenew and SaveCreditCard, but this body assigns none
      ''' of them.
      ''' </summary>
      Public Overridable Function SetCreditCardInfo(ByVal CardNumber As String, ByVal ExpirationMonth As Integer, ByVal ExpirationYear As Integer, ByVal Cvv2 As String, ByVal IssuerNumber As Integer, ByVal StartDate As Date, ByVal ProfileId As Long, ByVal ManualAuthorization As Boolean, ByVal ManualAuthorizationCode As String, ByVal NameOnCard As String, ByVal BillingAddressStreet As String, ByVal BillingAddressCity As String, ByVal BillingAddressState As String, ByVal BillingAddressPostalCode As String, ByVal BillingAddressCountryCode As String, ByVal Autorenew As Boolean, ByVal SaveCreditCard As Boolean) As Boolean
         ' No argument is read, so out-of-range input such as an ExpirationMonth of 13 or an
         ' ExpirationYear of 0 raises the same NotImplementedException as valid input. Range
         ' checks happen only in an override.
         Throw New NotImplementedException(" SetCreditCardInfo is not implemeted in the generated layer.  Please use the base layer method.")
      End Function

      ''' <summary>
      ''' Throws NotImplementedException on every call. DriversLicenseNumber, FederalTaxId,
      ''' EmailAddress and PhoneNumber keep their current values.
      ''' </summary>
      Public Overridable Function SetECheckInfo(ByVal RoutingNumber As String, ByVal AccountNumber As String, ByVal CheckType As String, ByVal CheckNumber As String, ByVal PersonalIDType As String, ByVal DriversLicenseNumber As String, ByVal DriversLicenseState As String, ByVal FederalTaxId As String, ByVal DateOfBirth As Date, ByVal AccountHolderName As String, ByVal BillingAddressStreet As String, ByVal BillingAddressCity As String, ByVal BillingAddressState As String, ByVal BillingAddressPostalCode As String, ByVal BillingAddressCountryCode As String, ByVal EmailAddress As String, ByVal PhoneNumber As String) As Boolean
         ' The throw comes first, so none of the seventeen arguments is validated or stored. The
         ' Getter-backed BankRoutingNumber, BankAccountNumber and CheckTypeCode are not written by
         ' this body either.
         Throw New NotImplementedException(" SetECheckInfo is not implemeted in the generated layer.  Please use the base layer method.")
      End Function

      ''' <summary>
      ''' Throws NotImplementedException on every call. MasterCustomerId and SubCustomerId are left
      ''' unchanged.
      ''' </summary>
      Public Overridable Function SetPayorCustomer(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer) As Boolean
         ' PayorCustomer, which reads its own Getter key, is not touched either. A caller cannot
         ' use this call to change the payor until an override supplies a body.
         Throw New NotImplementedException(" SetPayorCustomer is not implemeted in the generated layer.  Please use the base layer method.")
      End Function

      ''' <summary>
      ''' Throws NotImplementedException on every call, as does the two-argument overload below.
      ''' Each needs its own override.
      ''' </summary>
      Public Overridable Function SetReceiptType(ByVal ReceiptType As String) As Boolean
         ' The overloads of this name differ only in argument count, one string or two, so the
         ' count alone decides which body runs.
         Throw New NotImplementedException(" SetReceiptType is not implemeted in the generated layer.  Please use the base layer method.")
      End Function

      ''' <summary>
      ''' Throws NotImplementedException on every call. CurrencyCode is left unchanged.
      ''' </summary>
      Public Overridable Function SetReceiptType(ByVal ReceiptType As String, ByVal CurrencyCode As String) As Boolean
         ' CurrencyCode is a parameter here, so inside this method the name refers to the
         ' argument, not the CurrencyCode property. An override that means the property must write
         ' Me.CurrencyCode.
         Throw New NotImplementedException(" SetReceiptType is not implemeted in the generated layer.  Please use the base layer method.")
      End Function

      ''' <summary>
      ''' Throws NotImplementedException on every call, as does the line-level overload below. Each
      ''' needs its own override.
      ''' </summary>
      Public Overridable Function TransferToOrder(ByVal FromOrderNumber As String, ByVal ToOrderNumber As String, ByVal Amount As Decimal) As Boolean
         ' The two overloads take three and five arguments, so argument count alone selects
         ' between them. A call that passes line numbers always reaches the line-level version
         ' below.
         Throw New NotImplementedException(" TransferToOrder is not implemeted in the generated layer.  Please use the base layer method.")
      End Function

      ''' <summary>
      ''' Throws NotImplementedException on every call. No order line numbers are stored.
      ''' </summary>
      Public Overridable Function TransferToOrder(ByVal FromOrderNumber As String, ByVal FromOrderLineNumber As Integer, ByVal ToOrderNumber As String, ByVal ToOrderLineNumber As Integer, ByVal Amount As Decimal) As Boolean
         ' No argument is read, so a FromOrderNumber equal to ToOrderNumber, or an Amount of 0,
         ' throws the same exception as any other call.
         Throw New NotImplementedException(" TransferToOrder is not implemeted in the generated layer.  Please use the base layer method.")
      End Function

      ''' <summary>
      ''' Throws NotImplementedException on every call, as does the line-level overload below. Each
      ''' needs its own override.
      ''' </summary>
      Public Overridable Function TransferToUnappliedReceipt(ByVal FromOrderNumber As String, ByVal Amount As Decimal) As Boolean
         ' Amount is never compared with XferFromAvailForTransferAmt or any other stored figure;
         ' the call throws before any such comparison.
         Throw New NotImplementedException(" TransferToUnappliedReceipt is not implemeted in the generated layer.  Please use the base layer method.")
      End Function

      ''' <summary>
      ''' Throws NotImplementedException on every call. The Boolean result is never produced here.
      ''' </summary>
      Public Overridable Function TransferToUnappliedReceipt(ByVal FromOrderNumber As String, ByVal FromOrderLineNumber As Integer, ByVal Amount As Decimal) As Boolean
         ' The two overloads take two and three arguments, so argument count alone selects between
         ' them. Neither body reads FromOrderNumber, so a Nothing value throws
         ' NotImplementedException rather than NullReferenceException.
         Throw New NotImplementedException(" TransferToUnappliedReceipt is not implemeted in the generated layer.  Please use the base layer method.")
      End Function

#End Region

   End Class
End Namespace
