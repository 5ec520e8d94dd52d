Imports System.ComponentModel
Imports Milerel.API.Core

Namespace OrderInfo
    Partial Public Class OrderAdvertisingDetail
        Inherits BusinessObject

        ''' <summary>
        ''' Returns descriptors for the Bindable(True) properties, ordered by _props instead of
        ''' alphabetically. Bound grids and editors show fields in this order.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Holds the descriptors exactly as the type cache returns them, before any reordering;
            ' it is assigned only once, after both the name list and the attribute filter are
            ' ready.
            Dim _coll As PropertyDescriptorCollection
            ' The 74 is the upper bound, not the count, so the array has slots 0 through 74;
            ' adding a name means assigning the next free index and raising this bound once the
            ' slots run out.
            Dim _props(74) As String
            ' A single-element filter array: only descriptors matching BindableAttribute(True) are
            ' requested.
            Dim _attrs() As Attribute = New Attribute(0) {}

            ' Each name must match a property exactly. Sort puts any property not named here after
            ' the listed ones, in alphabetical order. That includes Advertisement,
            ' AdvertisingAdSize, AgencyCustomerInfo and LinkedProductInfo if they are returned.
            _props(0) = "AdColorWebmediaCode"
            ' The names run in case-insensitive alphabetical order, for instance AddedOn before
            ' AdPremiumPositionCode, and each index is one more than the previous, so inserting a
            ' new name in its alphabetical place means shifting every later index up by one.
            _props(1) = "AdDate"
            _props(2) = "AddedBy"
            _props(3) = "AddedOn"
            _props(4) = "AdPremiumPositionCode"
            _props(5) = "AdSizeCode"
            _props(6) = "AdSizePercent"
            _props(7) = "AdTypeCode"
            _props(8) = "AdvertisementDescription"
            _props(9) = "AdvertisementId"
            _props(10) = "AdvertisementStatusCode"
            _props(11) = "AdvertisementText"
            _props(12) = "AdvertisementTypeCode"
            _props(13) = "AdvertiserTearSheetQuantity"
            _props(14) = "AdvertisingRateCardYearCode"
            _props(15) = "AgencyMasterCustomerID"
            _props(16) = "AgencySubCustomerID"
            _props(17) = "AgencyTearSheetQuantity"
            _props(18) = "ArtDueDate"
            _props(19) = "ArtReceivedDate"
            _props(20) = "AssociatedProductTypeCode"
            _props(21) = "AvailableToInvoiceDate"
            _props(22) = "BleedInstructions"
            _props(23) = "BoothNumber"
            _props(24) = "CameraReadyDueDate"
            _props(25) = "CameraReadyReceivedDate"
            _props(26) = "ChangedBy"
            _props(27) = "ChangedOn"
            _props(28) = "Comments"
            _props(29) = "ConcurrencyId"
            _props(30) = "CopyDueDate"
            _props(31) = "CopyReceivedDate"
            _props(32) = "CreditsFulfillFreqFlag"
            _props(33) = "DigitalFileDueDate"
            _props(34) = "DigitalFileReceivedDate"
            _props(35) = "DirectoryDescription"
            _props(36) = "DirectoryName"
            _props(37) = "EarnedPagePercent"
            _props(38) = "EndPage"
            _props(39) = "ExhibitionCode"
            _props(40) = "FrequencyCreditQuantity"
            _props(41) = "HouseAdFlag"
            _props(42) = "InsertionOrderNumber"
            _props(43) = "InvoiceRuleCode"
            _props(44) = "IssueDate"
            _props(45) = "IssueDescription"
            _props(46) = "IssueSeq"
            _props(47) = "LinkedParentProduct"
            _props(48) = "LinkedProductCode"
            _props(49) = "LinkedProductId"
            _props(50) = "LinkedProductSubsystem"
            _props(51) = "LinkedProductTypeCode"
            _props(52) = "LinkedSubProductId"
            _props(53) = "MasterProductFlag"
            _props(54) = "NewReuseCode"
            _props(55) = "OrderLineNumber"
            _props(56) = "OrderNumber"
            _props(57) = "OrganizationId"
            _props(58) = "OrganizationUnitId"
            _props(59) = "PageOrientationCode"
            _props(60) = "PagePositionCode"
            _props(61) = "PositionRequest"
            _props(62) = "ProofSheetSentDate"
            _props(63) = "PsaAdFlag"
            _props(64) = "ReaderServiceCardNumber"
            _props(65) = "RedirectUrl"
            _props(66) = "SectionCode"
            _props(67) = "SignatureDate"
            _props(68) = "SpecialInstructions"
            _props(69) = "StartPage"
            _props(70) = "SupplementSeq"
            _props(71) = "TearSheetSentDate"
            _props(72) = "WebDeliveryMethodCode"
            _props(73) = "WordCount"
            ' The Bindable(True) filter fills the only slot of _attrs, index 0, and the lookup
            ' below receives the whole array as its attribute argument.
            _attrs(0) = New BindableAttribute(True)

            ' Descriptors are read through the cache from the type that App.GetAPITypeForInterface
            ' returns for OrderAdvertisingDetail, so the property names come from that type; a
            ' name listed above fixes a position only if a descriptor with exactly that name is
            ' among the returned ones.
            _coll = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderAdvertisingDetail)), _attrs)
            ' Sort returns a new collection and leaves _coll unchanged, so this returns the sorted
            ' copy.
            Return _coll.Sort(_props)
        End Function
    End Class
End Namespace
