// Stand-in for the TIMSS application server: its request and response messages other than data
// access (file storage, payments, reporting, publishing, broadcasting, hotel bridge, e-mail).
// Plain data; the server's processor does the work and fills the responses.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using TIMSS.Messaging;

namespace TIMSS.Server.BusinessMessages.FileUploadDownload
{
    public enum UploadResourceType
    {
        ReportResource,
        CompanyLogo,
        TermLogo,
        CampaignLogo,
        CampaignCode,
        KMDocument,
        KMDocumentRevision,
        ManufacturerMedia,
        APP_CONFIG,
        CommitteeMinutes,
        CustomerActivityTracking,
        CustomerDocuments,
        CustomerImages,
        CustomerRelatedDocument,
        LinkedFile,
        MasterCustomer,
        PROFILE,
        Product,
        ProductWebImages,

        PRODUCT = Product, CustomerActivityDocument = CustomerDocuments, Attachment = CustomerActivityDocument,
        COMMITTEE_MINUTES_GC = CommitteeMinutes, CUSTOMER_RELATED_DOCUMENTS_GC = CustomerRelatedDocument
    }

    [Serializable]
    public class UploadResourceRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object Content { get; set; }
        public object FullRelativeName { get; set; }
        public object Overwrite { get; set; }
        public object ResourceType { get; set; }
    }

    [Serializable]
    public class UploadResourceResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
    }

    [Serializable]
    public class CopyResourceRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object SourceFullRelativeName { get; set; }
        public object SourceResourceType { get; set; }
        public object TargetFullRelativeName { get; set; }
        public object TargetOverwrite { get; set; }
        public object TargetResourceType { get; set; }
    }

    [Serializable]
    public class CopyResourceResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
    }

    [Serializable]
    public class DownloadResourceRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object FullRelativeName { get; set; }
        public object ResourceType { get; set; }
    }

    [Serializable]
    public class DownloadResourceResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object Content { get; set; }
    }

    [Serializable]
    public class ChunkedDownloadResourceRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object ChunkSize { get; set; }
        public object FullRelativeName { get; set; }
        public object ResourceType { get; set; }
        public object StartPosition { get; set; }
    }

    [Serializable]
    public class ChunkedDownloadResourceResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object Content { get; set; }
        public object TotalFileSize { get; set; }
    }

    [Serializable]
    public class DeleteResourceRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object FullRelativeName { get; set; }
        public object ResourceType { get; set; }
    }

    [Serializable]
    public class DeleteResourceResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
    }

    [Serializable]
    public class MergeResourcesRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object MergeData { get; set; }
    }

    [Serializable]
    public class MergeResourcesResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object ErrorMessage { get; set; }
        public object ResultData { get; set; }
    }

    [Serializable]
    public class ResourceExistRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object FullRelativeName { get; set; }
        public object ResourceName { get; set; }
        public object ResourceType { get; set; }
    }

    [Serializable]
    public class ResourceExistResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object resourceExist { get; set; }
    }

    [Serializable]
    public class DownloadZippedFolderResourceRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object CompressionLevel { get; set; }
        public object FileNames { get; set; }
        public object FolderName { get; set; }
        public object ResourceType { get; set; }
    }

}

namespace TIMSS.Server.UniversalPaymentHandler.Messages
{
    /// <summary>The card, customer, merchant and amount that most payment requests carry.</summary>
    [Serializable]
    public abstract class PaymentRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object CardType { get; set; }
        public object CreditCardCVV { get; set; }
        public object CreditCardExpMonth { get; set; }
        public object CreditCardExpYear { get; set; }
        public object CreditCardNumber { get; set; }
        public object CustomerCity { get; set; }
        public object CustomerCountry { get; set; }
        public object CustomerEMail { get; set; }
        public object CustomerFirstName { get; set; }
        public object CustomerIPAddress { get; set; }
        public object CustomerLastName { get; set; }
        public object CustomerPhone { get; set; }
        public object CustomerPostalCode { get; set; }
        public object CustomerState { get; set; }
        public object CustomerStreetLine1 { get; set; }
        public object CustomerStreetLine2 { get; set; }
        public object ExtendedData { get; set; }
        public object MerchantID { get; set; }
        public object MerchantLogon { get; set; }
        public object OriginalRequestToken { get; set; }
        public object PaymentHandler { get; set; }
        public object TimssCustomerIDReference { get; set; }
        public object TimssOrderNoReference { get; set; }
        public object TimssReferenceCode { get; set; }
        public object TransactionAmount { get; set; }
        public object TransactionCurrency { get; set; }
        public object htMerchant { get; set; }
        public object htPaymentHandler { get; set; }
    }

    [Serializable]
    public class AccountVerificationRequest : PaymentRequest
    {
        public object OriginalTransactionReference { get; set; }
    }

    [Serializable]
    public class AuthorizationRequest : PaymentRequest
    {
        public object TokenizeSale { get; set; }
    }

    [Serializable]
    public class CreditRequest : PaymentRequest
    {
        public object CaptureReference { get; set; }
    }

    [Serializable]
    public class CustomerProfileRequest : PaymentRequest
    {
        public object OriginalTransactionReference { get; set; }
    }

    [Serializable]
    public class InquireRequest : PaymentRequest
    {
        public object OriginalTransactionReference { get; set; }
    }

    [Serializable]
    public class ManualAuthorizationRequest : PaymentRequest
    {
        public object AuthReference { get; set; }
        public object TokenizeSale { get; set; }
        public object VerbalAuthorizationCode { get; set; }
    }

    [Serializable]
    public class RecurringBillingRequest : PaymentRequest
    {
        public object Action { get; set; }
        public object InstallmentBeginDate { get; set; }
        public object OptinalTransaction { get; set; }
        public object OptinalTransactionAmount { get; set; }
        public object OriginalTransactionReference { get; set; }
        public object PayPeriod { get; set; }
        public object ProfileName { get; set; }
        public object Term { get; set; }
    }

    [Serializable]
    public class ReferenceTransactionRequest : PaymentRequest
    {
        public object ProfileID { get; set; }
        public object ReferenceTransactionType { get; set; }
        public object TokenizeSale { get; set; }
    }

    [Serializable]
    public class SettlementRequest : PaymentRequest
    {
        public object AuthReference { get; set; }
    }

    [Serializable]
    public class VoidAuthorizationRequest : PaymentRequest
    {
        public object AuthReference { get; set; }
    }

    [Serializable]
    public class eCheckAuthorizationRequest : PaymentRequest
    {
        public object AccountNumber { get; set; }
        public object AccountType { get; set; }
        public object BirthDate { get; set; }
        public object CheckNumber { get; set; }
        public object CheckType { get; set; }
        public object DriverLicenseNumber { get; set; }
        public object DriverLicenseStateCode { get; set; }
        public object RoutingNumber { get; set; }
        public object SSN { get; set; }
    }

    [Serializable]
    public class Response : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object AVSResponseCode { get; set; }
        public object AuthorizationCode { get; set; }
        public object AuthorizationLog { get; set; }
        public object AuthorizationTime { get; set; }
        public object CVVResponseCode { get; set; }
        public object GetAdditionalResponse { get; set; }
        public object ProcessorReconciliationID { get; set; }
        public object ProcessorResponseCode { get; set; }
        public object ProcessorResponseMessage { get; set; }
        public object RequestToken { get; set; }
        public object ResponseCode { get; set; }
        public object ResponseMessage { get; set; }
        public object TransactionReference { get; set; }
        public object TransactionStatus { get; set; }
        public object ZIPResponseCode { get; set; }
    }

}

namespace TIMSS.Server.Reporting.Messages
{
    [Serializable]
    public class AddReportRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object ApplicationType { get; set; }
        public object BoParms { get; set; }
        public object CustomReport { get; set; }
        public object ReportName { get; set; }
        public object ReportPathName { get; set; }
    }

    [Serializable]
    public class AddReportResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object Status { get; set; }
    }

    [Serializable]
    public class CreateNewEnvironmentRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object OrgId { get; set; }
        public object OrgUnitId { get; set; }
    }

    [Serializable]
    public class DownloadReportRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object ReportName { get; set; }
        public object ReportParams { get; set; }
    }

    [Serializable]
    public class DownloadReportResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object FileContent { get; set; }
        public object Status { get; set; }
    }

    [Serializable]
    public class ExecuteGetWebiDocRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
    }

    [Serializable]
    public class ExecuteGetWebiDocResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
    }

    [Serializable]
    public class GenerateHTMLtoLaunchInfoViewRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
    }

    [Serializable]
    public class GenerateHTMLtoLaunchInfoViewResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object HTMLString { get; set; }
        public object Status { get; set; }
    }

    [Serializable]
    public class GeneratePDFStreamForEmailFaxRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object CurrentReportURL { get; set; }
    }

    [Serializable]
    public class GeneratePDFStreamForEmailFaxResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object PdfURL { get; set; }
        public object Status { get; set; }
        public object Token { get; set; }
    }

    [Serializable]
    public class GeneratePreviewReportURLRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BOJobId { get; set; }
        public object BoParms { get; set; }
        public object FileType { get; set; }
        public object ReportFileName { get; set; }
        public object SubmittedBy { get; set; }
        public object TrsJobId { get; set; }
    }

    [Serializable]
    public class GeneratePreviewReportURLResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object FileContent { get; set; }
        public object ReportURL { get; set; }
        public object Status { get; set; }
        public object StatusMessage { get; set; }
        public object Token { get; set; }
    }

    [Serializable]
    public class GenerateReportURLRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object ReportId { get; set; }
        public object ReportInstance { get; set; }
        public object ReportNameWithPath { get; set; }
    }

    [Serializable]
    public class GenerateReportURLResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object LastRunDateTime { get; set; }
        public object ReportKind { get; set; }
        public object ReportURL { get; set; }
        public object Status { get; set; }
    }

    [Serializable]
    public class GenerateTRSODBCReportRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object JobID { get; set; }
        public object LogFileHandler { get; set; }
        public object LogFileNamewithId { get; set; }
        public object ReportName { get; set; }
        public object ReportParams { get; set; }
    }

    [Serializable]
    public class GenerateTRSODBCReportResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object AllParameters { get; set; }
        public object MissingParameters { get; set; }
        public object Status { get; set; }
    }

    [Serializable]
    public class GenerateWebiReportHTMLRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object MilerelUserId { get; set; }
        public object MilerelUserPassword { get; set; }
        public object ReportName { get; set; }
        public object ReportParams { get; set; }
    }

    [Serializable]
    public class GenerateWebiReportHTMLResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object ReportHTML { get; set; }
        public object Status { get; set; }
    }

    [Serializable]
    public class GenerateWebiReportURLRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object MilerelUserId { get; set; }
        public object MilerelUserPassword { get; set; }
        public object ReportId { get; set; }
        public object ReportName { get; set; }
        public object ReportParams { get; set; }
    }

    [Serializable]
    public class GenerateWebiReportURLResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object ReportURL { get; set; }
        public object Status { get; set; }
    }

    [Serializable]
    public class GetAllAvailableGroupsRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
    }

    [Serializable]
    public class GetAllAvailableGroupsResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object GroupsListing { get; set; }
        public object Status { get; set; }
    }

    [Serializable]
    public class GetAllFolderandWEBIListRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object FolderId { get; set; }
        public object FolderName { get; set; }
    }

    [Serializable]
    public class GetAllFolderandWEBIListResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object Status { get; set; }
        public object WebiDataSet { get; set; }
    }

    [Serializable]
    public class GetListOfWebiDocumentsOnlyRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object FolderId { get; set; }
    }

    [Serializable]
    public class GetListOfWebiDocumentsOnlyResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object DocumentListing { get; set; }
        public object Status { get; set; }
    }

    [Serializable]
    public class GetListOfWebiDocumentsRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object FolderId { get; set; }
    }

    [Serializable]
    public class GetListOfWebiDocumentsResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object ColumnListing { get; set; }
        public object DocumentListing { get; set; }
        public object Status { get; set; }
    }

    [Serializable]
    public class GetListOfWebiFoldersRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
    }

    [Serializable]
    public class GetListOfWebiFoldersResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object FolderListing { get; set; }
        public object Status { get; set; }
    }

    [Serializable]
    public class GetListofWEBIDocumentsColumnsRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object ReportId { get; set; }
        public object ReportNames { get; set; }
    }

    [Serializable]
    public class GetListofWEBIDocumentsColumnsResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object ColumnListing { get; set; }
        public object DocumentListing { get; set; }
        public object Status { get; set; }
    }

    [Serializable]
    public class GetObjectGroupPrivilegeRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object Kind { get; set; }
        public object ObjectId { get; set; }
    }

    [Serializable]
    public class GetObjectGroupPrivilegeResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object AssignedRoles { get; set; }
        public object Status { get; set; }
    }

    [Serializable]
    public class GetReportsListRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object ReportType { get; set; }
    }

    [Serializable]
    public class GetReportsListResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object ErrorLog { get; set; }
        public object Status { get; set; }
        public object dsReport { get; set; }
    }

    [Serializable]
    public class GetUniverseListRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object UniverseFolderName { get; set; }
    }

    [Serializable]
    public class GetUniverseListResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object Status { get; set; }
        public object UniverseListing { get; set; }
    }

    [Serializable]
    public class ImportCrystalReportParametersRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object ReportName { get; set; }
    }

    [Serializable]
    public class ImportCrystalReportParametersResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object Status { get; set; }
        public object dsReportParameter { get; set; }
    }

    [Serializable]
    public class LogoffBOERequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object Token { get; set; }
    }

    [Serializable]
    public class LogoffBOEResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object Status { get; set; }
    }

    [Serializable]
    public class OnlineReportRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object ReportName { get; set; }
        public object ReportParams { get; set; }
    }

    [Serializable]
    public class OnlineReportResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object ReportURL { get; set; }
        public object Status { get; set; }
    }

    [Serializable]
    public class ReleaseTokenRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object Token { get; set; }
    }

    [Serializable]
    public class ReleaseTokenResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object Status { get; set; }
    }

    [Serializable]
    public class SetFoldersDSNRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
    }

    [Serializable]
    public class SetFoldersDSNResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
    }

    [Serializable]
    public class SetObjectGroupPrivilegeRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object Kind { get; set; }
        public object Roles { get; set; }
    }

    [Serializable]
    public class SetObjectGroupPrivilegeResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object Status { get; set; }
    }

    [Serializable]
    public class SetWebiDocumentDataProviderRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object Mode { get; set; }
        public object UniverseFolderId { get; set; }
        public object WebiDataSet { get; set; }
    }

    [Serializable]
    public class SetWebiDocumentDataProviderResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object Status { get; set; }
        public object WebiResultDataset { get; set; }
    }

    [Serializable]
    public class SyncGroupUsersRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BoParms { get; set; }
        public object dsGroupUsers { get; set; }
    }

    [Serializable]
    public class SyncGroupUsersResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
    }

}

namespace TIMSS.Server.BusinessMessages.PublishingServices
{
    public enum PublishingSourceType
    {
        WebScreenPath,
        WebPluginPath
    }

    public enum ScreenFileType
    {
        XML,
        Tasks,
        CSS,
        dll,
        RULEAPP
    }

    [Serializable]
    public class ScreenDownloadRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object PublishingSource { get; set; }
        public object ScreenName { get; set; }
    }

    [Serializable]
    public class ScreenDownloadResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object CssDefinition { get; set; }
        public object ScreenDefinition { get; set; }
        public object TaskDefinition { get; set; }
        public object WorkflowRuleApp { get; set; }
    }

    [Serializable]
    public class ScreenDownloadWebDllResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object DllContent { get; set; }
    }

    [Serializable]
    public class ScreenInformationRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object IncludeHashsum { get; set; }
        public object PublishingSource { get; set; }
        public object ScreenType { get; set; }
    }

    [Serializable]
    public class ScreenInformationResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object ScreenInfo { get; set; }
    }

    [Serializable]
    public class ScreenUploadRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object Content { get; set; }
        public object FileType { get; set; }
        public object Overwrite { get; set; }
        public object PublishingSource { get; set; }
        public object ScreenName { get; set; }
    }

    [Serializable]
    public class ScreenUploadResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
    }

}

namespace TIMSS.Server.BusinessMessages.BroadcastingServices
{
    [Serializable]
    public class BroadcastMessageReceiveRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object LastMessageId { get; set; }
        public object UserId { get; set; }
    }

    [Serializable]
    public class BroadcastMessageReceiveResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object Messages { get; set; }
    }

    [Serializable]
    public class BroadcastMessageSendRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object Message { get; set; }
    }

    [Serializable]
    public class BroadcastMessageSendResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object Result { get; set; }
    }

    [Serializable]
    public class BroadcastMessage
    {
        public object IsPrivate { get; set; }
        public object Message { get; set; }
        public object Receiver { get; set; }
        public object Sender { get; set; }
        public object Subject { get; set; }
    }

    [Serializable]
    public class BroadcastMessages
    {
    }

}

namespace TIMSS.Server.ResourceStorage.Authentication
{
    [Serializable]
    public class UserOptionsRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object SeatInformation { get; set; }
    }

    [Serializable]
    public class UserOptionsResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object InstanceId { get; set; }
        public object Language { get; set; }
        public object UserId { get; set; }
    }

}

namespace TIMSS.Server.ResourceStorage.InstallationDatabase
{
    [Serializable]
    public class ClientInstallationInfoUpdateRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object AccountExpirationDate { get; set; }
        public object Operation { get; set; }
        public object UserId { get; set; }
    }

}

namespace TIMSS.Server.HotelReservation.Messages
{
    [Serializable]
    public class CreateBridgeRequest : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object PartnerID { get; set; }
        public object Password { get; set; }
        public object RegistrantDetails { get; set; }
        public object URL { get; set; }
        public object UserName { get; set; }
        public object Version { get; set; }
    }

    [Serializable]
    public class CreateBridgeResponse : TIMSS.Messaging.Authentication.MessageWithAccessToken
    {
        public object BridgeId { get; set; }
        public object ErrorMessage { get; set; }
    }

}

namespace TIMSS.ThirdPartyInterfaces.HotelReservation
{
    [Serializable]
    public class RegistrantDetails
    {
        public object Address1 { get; set; }
        public object Address2 { get; set; }
        public object City { get; set; }
        public object CountryCode { get; set; }
        public object EmailAddress { get; set; }
        public object Employer { get; set; }
        public object Fax { get; set; }
        public object FirstName { get; set; }
        public object JobTitle { get; set; }
        public object LastName { get; set; }
        public object MeetingEventID { get; set; }
        public object MiddleName { get; set; }
        public object OrderLineNumber { get; set; }
        public object OrderNumber { get; set; }
        public object OrgID { get; set; }
        public object OrgUnitID { get; set; }
        public object Phone { get; set; }
        public object PostalCode { get; set; }
        public object RegistrantTypeCode { get; set; }
        public object State { get; set; }
    }

}
