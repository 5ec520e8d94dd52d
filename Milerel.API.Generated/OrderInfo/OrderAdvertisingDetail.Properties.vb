' Exposes each order advertising detail field as a typed, data-bindable, overridable property
' backed by the BusinessObject field store. Every getter fetches the raw value with Me.Getter
' under a key equal to the property name. It then converts that value with the Visual Basic
' conversion function for the declared type: CStr, CDate, CDec, CLng, CInt or CBool. Every setter
' passes the value to Me.Setter under the same key. The audit fields AddedBy, AddedOn, ChangedBy
' and ChangedOn, and the ConcurrencyId, have no setter, so callers can read them through these
' properties but not assign them. When Getter returns Nothing, each type converts to its own
' default, so the declared type decides what an unset field reads as.
Imports System.ComponentModel
Imports Milerel.API.Core

Namespace OrderInfo
    Partial Public Class OrderAdvertisingDetail
        Inherits BusinessObject

        ''' <summary>
        ''' Bindable(True) lets designers and binding sources list the property for data binding. If
        ''' Getter returns Nothing, CStr passes it through, so an unset code reads as a null String,
        ''' not an empty one.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AdColorWebmediaCode() As System.String
            Get
                Return CStr(Me.Getter("AdColorWebmediaCode"))
            End Get
            Set
                ' Setter and the getter share the literal key "AdColorWebmediaCode". Renaming the
                ' property does not rename the key, so both literals must change together to keep
                ' reads and writes on one field.
                Me.Setter("AdColorWebmediaCode", value)
            End Set
        End Property

        ''' <summary>
        ''' If Getter returns Nothing, CDate yields DateTime.MinValue rather than throwing. An unset
        ''' AdDate therefore cannot be told apart from a stored MinValue through this property
        ''' alone.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AdDate() As System.DateTime
            Get
                Return CDate(Me.Getter("AdDate"))
            End Get
            Set
                Me.Setter("AdDate", value)
            End Set
        End Property

        ''' <summary>
        ''' No Set block: this audit value is read from the store under "AddedBy" but cannot be
        ''' assigned through this property.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As System.String
            Get
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As System.DateTime
            Get
                ' Like the other read-only audit fields, this one comes back as DateTime.MinValue
                ' when Getter returns Nothing.
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property AdPremiumPositionCode() As System.String
            Get
                ' The premium position code, PagePositionCode and the free-text PositionRequest
                ' are three separate keys. Nothing here turns a request into a code.
                Return CStr(Me.Getter("AdPremiumPositionCode"))
            End Get
            Set
                Me.Setter("AdPremiumPositionCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Size is held in two forms: this String code and the Decimal AdSizePercent below. Nothing
        ''' here keeps the two consistent.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AdSizeCode() As System.String
            Get
                Return CStr(Me.Getter("AdSizeCode"))
            End Get
            Set
                Me.Setter("AdSizeCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AdSizePercent() As System.Decimal
            Get
                ' CDec converts whatever numeric form the store holds; for example, a Double 0.25
                ' becomes 0.25D. Nothing becomes 0, so an unset percent reads as zero.
                Return CDec(Me.Getter("AdSizePercent"))
            End Get
            Set
                Me.Setter("AdSizePercent", value)
            End Set
        End Property

        ''' <summary>
        ''' AdTypeCode and AdvertisementTypeCode are separate keys, and setting one leaves the other
        ''' untouched.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AdTypeCode() As System.String
            Get
                Return CStr(Me.Getter("AdTypeCode"))
            End Get
            Set
                Me.Setter("AdTypeCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AdvertisementDescription() As System.String
            Get
                Return CStr(Me.Getter("AdvertisementDescription"))
            End Get
            Set
                Me.Setter("AdvertisementDescription", value)
            End Set
        End Property

        ''' <summary>
        ''' CLng rounds a fractional stored value half to even: 2.5 gives 2 and 3.5 gives 4. Nothing
        ''' gives 0, so an unset id reads as 0.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AdvertisementId() As System.Int64
            Get
                Return CLng(Me.Getter("AdvertisementId"))
            End Get
            Set
                Me.Setter("AdvertisementId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AdvertisementStatusCode() As System.String
            Get
                Return CStr(Me.Getter("AdvertisementStatusCode"))
            End Get
            Set
                Me.Setter("AdvertisementStatusCode", value)
            End Set
        End Property

        ''' <summary>
        ''' The text is stored as given. WordCount further down is a separate stored value, not
        ''' computed from this text.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AdvertisementText() As System.String
            Get
                Return CStr(Me.Getter("AdvertisementText"))
            End Get
            Set
                Me.Setter("AdvertisementText", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AdvertisementTypeCode() As System.String
            Get
                Return CStr(Me.Getter("AdvertisementTypeCode"))
            End Get
            Set
                Me.Setter("AdvertisementTypeCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Quantities are Decimal, so a fractional value such as 1.5 comes through CDec unchanged
        ''' instead of being cut to an integer.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AdvertiserTearSheetQuantity() As System.Decimal
            Get
                Return CDec(Me.Getter("AdvertiserTearSheetQuantity"))
            End Get
            Set
                Me.Setter("AdvertiserTearSheetQuantity", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AdvertisingRateCardYearCode() As System.String
            Get
                ' The year is kept as a String code, so CStr returns it exactly as stored; a
                ' stored "07" keeps its leading zero.
                Return CStr(Me.Getter("AdvertisingRateCardYearCode"))
            End Get
            Set
                Me.Setter("AdvertisingRateCardYearCode", value)
            End Set
        End Property

        ''' <summary>
        ''' The agency is identified by this String master id and the Int32 sub id in the next
        ''' property. The AgencyCustomerInfo object is read from its own separate key.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AgencyMasterCustomerID() As System.String
            Get
                Return CStr(Me.Getter("AgencyMasterCustomerID"))
            End Get
            Set
                Me.Setter("AgencyMasterCustomerID", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AgencySubCustomerID() As System.Int32
            Get
                ' CInt throws OverflowException when the stored value is outside Int32 range, as
                ' with 3000000000, while 2147483647 still converts.
                Return CInt(Me.Getter("AgencySubCustomerID"))
            End Get
            Set
                Me.Setter("AgencySubCustomerID", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AgencyTearSheetQuantity() As System.Decimal
            Get
                ' Same Decimal handling as AdvertiserTearSheetQuantity. The agency and advertiser
                ' quantities are tracked under separate keys and are not summed here.
                Return CDec(Me.Getter("AgencyTearSheetQuantity"))
            End Get
            Set
                Me.Setter("AgencyTearSheetQuantity", value)
            End Set
        End Property

        ''' <summary>
        ''' Due and received dates are stored independently. Nothing in these properties checks that
        ''' ArtReceivedDate falls after ArtDueDate.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ArtDueDate() As System.DateTime
            Get
                Return CDate(Me.Getter("ArtDueDate"))
            End Get
            Set
                Me.Setter("ArtDueDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ArtReceivedDate() As System.DateTime
            Get
                Return CDate(Me.Getter("ArtReceivedDate"))
            End Get
            Set
                Me.Setter("ArtReceivedDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AssociatedProductTypeCode() As System.String
            Get
                Return CStr(Me.Getter("AssociatedProductTypeCode"))
            End Get
            Set
                Me.Setter("AssociatedProductTypeCode", value)
            End Set
        End Property

        ''' <summary>
        ''' This is a plain stored date, and no rule here ties it to IssueDate or AdDate.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AvailableToInvoiceDate() As System.DateTime
            Get
                Return CDate(Me.Getter("AvailableToInvoiceDate"))
            End Get
            Set
                Me.Setter("AvailableToInvoiceDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BleedInstructions() As System.String
            Get
                Return CStr(Me.Getter("BleedInstructions"))
            End Get
            Set
                Me.Setter("BleedInstructions", value)
            End Set
        End Property

        ''' <summary>
        ''' The value is kept as a String, so text such as "A-12" passes through CStr without any
        ''' numeric parsing.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property BoothNumber() As System.String
            Get
                Return CStr(Me.Getter("BoothNumber"))
            End Get
            Set
                Me.Setter("BoothNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Each due/received pair (camera-ready, copy, digital file, art) follows the same pattern:
        ''' two independent DateTime keys, each reading as MinValue when Getter returns Nothing.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CameraReadyDueDate() As System.DateTime
            Get
                Return CDate(Me.Getter("CameraReadyDueDate"))
            End Get
            Set
                Me.Setter("CameraReadyDueDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CameraReadyReceivedDate() As System.DateTime
            Get
                Return CDate(Me.Getter("CameraReadyReceivedDate"))
            End Get
            Set
                Me.Setter("CameraReadyReceivedDate", value)
            End Set
        End Property

        ''' <summary>
        ''' This is the read-only counterpart of AddedBy for the last change, and the property has
        ''' no setter.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As System.String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As System.DateTime
            Get
                ' If Getter returns Nothing, CDate turns it into DateTime.MinValue, so a record
                ' with no stored change time reads as MinValue.
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property

        ''' <summary>
        ''' Comments, BleedInstructions and SpecialInstructions are separate free-text keys, with no
        ''' length or content check here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Comments() As System.String
            Get
                Return CStr(Me.Getter("Comments"))
            End Get
            Set
                Me.Setter("Comments", value)
            End Set
        End Property

        ''' <summary>
        ''' This read-only Int64 is stored under "ConcurrencyId" and cannot be assigned through this
        ''' property. An unset value reads as 0 through CLng.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As System.Int64
            Get
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property CopyDueDate() As System.DateTime
            Get
                Return CDate(Me.Getter("CopyDueDate"))
            End Get
            Set
                Me.Setter("CopyDueDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CopyReceivedDate() As System.DateTime
            Get
                Return CDate(Me.Getter("CopyReceivedDate"))
            End Get
            Set
                Me.Setter("CopyReceivedDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CreditsFulfillFreqFlag() As System.Boolean
            Get
                ' CBool gives True for any non-zero number (5 gives True, 0 gives False). It also
                ' parses the strings "True" and "False", and gives False for Nothing.
                Return CBool(Me.Getter("CreditsFulfillFreqFlag"))
            End Get
            Set
                Me.Setter("CreditsFulfillFreqFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DigitalFileDueDate() As System.DateTime
            Get
                Return CDate(Me.Getter("DigitalFileDueDate"))
            End Get
            Set
                Me.Setter("DigitalFileDueDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DigitalFileReceivedDate() As System.DateTime
            Get
                Return CDate(Me.Getter("DigitalFileReceivedDate"))
            End Get
            Set
                Me.Setter("DigitalFileReceivedDate", value)
            End Set
        End Property

        ''' <summary>
        ''' The directory name and description are two separate String keys, and no link between
        ''' them is enforced here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DirectoryDescription() As System.String
            Get
                Return CStr(Me.Getter("DirectoryDescription"))
            End Get
            Set
                Me.Setter("DirectoryDescription", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DirectoryName() As System.String
            Get
                Return CStr(Me.Getter("DirectoryName"))
            End Get
            Set
                Me.Setter("DirectoryName", value)
            End Set
        End Property

        ''' <summary>
        ''' CDec keeps whatever scale was stored: 50 reads as 50D and 0.5 reads as 0.5D. No
        ''' normalization happens here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property EarnedPagePercent() As System.Decimal
            Get
                Return CDec(Me.Getter("EarnedPagePercent"))
            End Get
            Set
                Me.Setter("EarnedPagePercent", value)
            End Set
        End Property

        ''' <summary>
        ''' Page bounds are Strings, not numbers. Nothing here parses them or checks that StartPage
        ''' comes before EndPage.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property EndPage() As System.String
            Get
                Return CStr(Me.Getter("EndPage"))
            End Get
            Set
                Me.Setter("EndPage", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ExhibitionCode() As System.String
            Get
                Return CStr(Me.Getter("ExhibitionCode"))
            End Get
            Set
                Me.Setter("ExhibitionCode", value)
            End Set
        End Property

        ''' <summary>
        ''' This Int64 count is read with CLng and is separate from the Boolean
        ''' CreditsFulfillFreqFlag; setting one does not change the other.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property FrequencyCreditQuantity() As System.Int64
            Get
                Return CLng(Me.Getter("FrequencyCreditQuantity"))
            End Get
            Set
                Me.Setter("FrequencyCreditQuantity", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property HouseAdFlag() As System.Boolean
            Get
                ' An unset flag reads as False, because CBool(Nothing) is False.
                Return CBool(Me.Getter("HouseAdFlag"))
            End Get
            Set
                Me.Setter("HouseAdFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property InsertionOrderNumber() As System.String
            Get
                ' The order number is a String, not numeric, so CStr returns the stored text
                ' unchanged, with no parsing or padding.
                Return CStr(Me.Getter("InsertionOrderNumber"))
            End Get
            Set
                Me.Setter("InsertionOrderNumber", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property InvoiceRuleCode() As System.String
            Get
                Return CStr(Me.Getter("InvoiceRuleCode"))
            End Get
            Set
                Me.Setter("InvoiceRuleCode", value)
            End Set
        End Property

        ''' <summary>
        ''' IssueDate, IssueDescription and IssueSeq are three independent keys. IssueSeq is numeric
        ''' (Int64), while the description is free text.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IssueDate() As System.DateTime
            Get
                Return CDate(Me.Getter("IssueDate"))
            End Get
            Set
                Me.Setter("IssueDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property IssueDescription() As System.String
            Get
                Return CStr(Me.Getter("IssueDescription"))
            End Get
            Set
                Me.Setter("IssueDescription", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property IssueSeq() As System.Int64
            Get
                Return CLng(Me.Getter("IssueSeq"))
            End Get
            Set
                Me.Setter("IssueSeq", value)
            End Set
        End Property

        ''' <summary>
        ''' Several Linked* keys describe the linked product. Each is read and written on its own,
        ''' with no cross-checking between them.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property LinkedParentProduct() As System.String
            Get
                Return CStr(Me.Getter("LinkedParentProduct"))
            End Get
            Set
                Me.Setter("LinkedParentProduct", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LinkedProductCode() As System.String
            Get
                Return CStr(Me.Getter("LinkedProductCode"))
            End Get
            Set
                Me.Setter("LinkedProductCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LinkedProductId() As System.Int64
            Get
                ' Assigning this property writes through Setter directly. The separate
                ' SetLinkedProductId method throws NotImplementedException unless a subclass
                ' overrides it, so the two are not interchangeable.
                Return CLng(Me.Getter("LinkedProductId"))
            End Get
            Set
                Me.Setter("LinkedProductId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LinkedProductSubsystem() As System.String
            Get
                Return CStr(Me.Getter("LinkedProductSubsystem"))
            End Get
            Set
                Me.Setter("LinkedProductSubsystem", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LinkedProductTypeCode() As System.String
            Get
                Return CStr(Me.Getter("LinkedProductTypeCode"))
            End Get
            Set
                Me.Setter("LinkedProductTypeCode", value)
            End Set
        End Property

        ''' <summary>
        ''' This is a second Int64 identifier alongside LinkedProductId. CLng applies half-to-even
        ''' rounding if the stored value is fractional.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property LinkedSubProductId() As System.Int64
            Get
                Return CLng(Me.Getter("LinkedSubProductId"))
            End Get
            Set
                Me.Setter("LinkedSubProductId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MasterProductFlag() As System.Boolean
            Get
                Return CBool(Me.Getter("MasterProductFlag"))
            End Get
            Set
                Me.Setter("MasterProductFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property NewReuseCode() As System.String
            Get
                Return CStr(Me.Getter("NewReuseCode"))
            End Get
            Set
                Me.Setter("NewReuseCode", value)
            End Set
        End Property

        ''' <summary>
        ''' OrderLineNumber is Decimal while OrderNumber below is a String. A stored 3 reads as 3D,
        ''' with no rounding.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrderLineNumber() As System.Decimal
            Get
                Return CDec(Me.Getter("OrderLineNumber"))
            End Get
            Set
                Me.Setter("OrderLineNumber", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderNumber() As System.String
            Get
                Return CStr(Me.Getter("OrderNumber"))
            End Get
            Set
                Me.Setter("OrderNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' The organization and unit ids are Strings stored under separate keys.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrganizationId() As System.String
            Get
                Return CStr(Me.Getter("OrganizationId"))
            End Get
            Set
                Me.Setter("OrganizationId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As System.String
            Get
                Return CStr(Me.Getter("OrganizationUnitId"))
            End Get
            Set
                Me.Setter("OrganizationUnitId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PageOrientationCode() As System.String
            Get
                Return CStr(Me.Getter("PageOrientationCode"))
            End Get
            Set
                Me.Setter("PageOrientationCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PagePositionCode() As System.String
            Get
                Return CStr(Me.Getter("PagePositionCode"))
            End Get
            Set
                Me.Setter("PagePositionCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PositionRequest() As System.String
            Get
                Return CStr(Me.Getter("PositionRequest"))
            End Get
            Set
                Me.Setter("PositionRequest", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProofSheetSentDate() As System.DateTime
            Get
                Return CDate(Me.Getter("ProofSheetSentDate"))
            End Get
            Set
                Me.Setter("ProofSheetSentDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PsaAdFlag() As System.Boolean
            Get
                ' The same CBool rules as the other flags apply: non-zero numbers give True and
                ' Nothing gives False.
                Return CBool(Me.Getter("PsaAdFlag"))
            End Get
            Set
                Me.Setter("PsaAdFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Although it is called a number, this is a String key, so non-digit values pass through
        ''' unchanged.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ReaderServiceCardNumber() As System.String
            Get
                Return CStr(Me.Getter("ReaderServiceCardNumber"))
            End Get
            Set
                Me.Setter("ReaderServiceCardNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' The URL is stored as a plain String, and no format check is applied here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property RedirectUrl() As System.String
            Get
                Return CStr(Me.Getter("RedirectUrl"))
            End Get
            Set
                Me.Setter("RedirectUrl", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SectionCode() As System.String
            Get
                Return CStr(Me.Getter("SectionCode"))
            End Get
            Set
                Me.Setter("SectionCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SignatureDate() As System.DateTime
            Get
                ' This is a plain DateTime. Nothing here cuts an assigned value down to its date
                ' part.
                Return CDate(Me.Getter("SignatureDate"))
            End Get
            Set
                Me.Setter("SignatureDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SpecialInstructions() As System.String
            Get
                Return CStr(Me.Getter("SpecialInstructions"))
            End Get
            Set
                Me.Setter("SpecialInstructions", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property StartPage() As System.String
            Get
                Return CStr(Me.Getter("StartPage"))
            End Get
            Set
                Me.Setter("StartPage", value)
            End Set
        End Property

        ''' <summary>
        ''' This Int64 sequence is read with CLng, so a stored Int32 widens without loss.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property SupplementSeq() As System.Int64
            Get
                Return CLng(Me.Getter("SupplementSeq"))
            End Get
            Set
                Me.Setter("SupplementSeq", value)
            End Set
        End Property

        ''' <summary>
        ''' The sent date is tracked under its own key, apart from the two tear sheet quantity
        ''' properties.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property TearSheetSentDate() As System.DateTime
            Get
                Return CDate(Me.Getter("TearSheetSentDate"))
            End Get
            Set
                Me.Setter("TearSheetSentDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property WebDeliveryMethodCode() As System.String
            Get
                ' This String code is read with CStr, so an unset value can come back as Nothing
                ' rather than an empty String.
                Return CStr(Me.Getter("WebDeliveryMethodCode"))
            End Get
            Set
                Me.Setter("WebDeliveryMethodCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property WordCount() As System.Int64
            Get
                ' WordCount is stored, not derived from AdvertisementText, so the two values can
                ' disagree when only one is set.
                Return CLng(Me.Getter("WordCount"))
            End Get
            Set
                Me.Setter("WordCount", value)
            End Set
        End Property

    End Class
End Namespace
