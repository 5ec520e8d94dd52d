/*
 * A collection of customer related documents that uploads files after a successful save. Each
 * document flagged for upload is sent to the server, and on a reported success its local file is
 * deleted and the flag cleared. Every constructor hooks the same after-save handler, so the upload
 * runs however the collection was created, including after deserialization.
 */
using System;
using System.IO;
using Milerel.API.Core;
using TIMSS.Enumerations;
using Milerel.API.Core.Validation;
using TIMSS.Server.BusinessMessages;
using Milerel.DataAccess;
using TIMSS.Server.BusinessMessages.FileUploadDownload;
using Milerel.ThirdPartyInterfaces;
using Milerel.API.Generated.GlobalDataCacheInfo;
using System.Runtime.Serialization;
using Milerel.API.Generated.CustomerInfo;
using System.Globalization;
using Milerel.Logging;

namespace Milerel.API.Community.CustomerInfo
{
    [Serializable()]
    class CustomerRelatedDocuments : Milerel.API.Generated.CustomerInfo.CustomerRelatedDocuments
    {
        public CustomerRelatedDocuments(SerializationInfo info, StreamingContext context) : base(info, context)
        {
            // Each constructor subscribes the handler once, so every instance has exactly one
            // upload handler.
            AfterSave += new AfterSaveEventHandler(CustomerRelatedDocuments_AfterSave);
        }

        public CustomerRelatedDocuments() : base()
        {
            AfterSave += new AfterSaveEventHandler(CustomerRelatedDocuments_AfterSave);
        }

        public CustomerRelatedDocuments(string UserId, string OrgId, String OrgUnitId) : base(UserId, OrgId, OrgUnitId)
        {
            AfterSave += new AfterSaveEventHandler(CustomerRelatedDocuments_AfterSave);
        }

        public CustomerRelatedDocuments(string Name, BusinessObject ParentObject) : base(Name, ParentObject)
        {
            AfterSave += new AfterSaveEventHandler(CustomerRelatedDocuments_AfterSave);
        }
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Community");

        /// <summary>
        /// A failed save uploads nothing. After a successful save, every member of the collection
        /// is checked.
        /// </summary>
        void CustomerRelatedDocuments_AfterSave(bool SaveSuccessful)
        {
            if (SaveSuccessful)
            {
                foreach (BusinessObject relatedDocument in this)
                {
                    //Upload file
                    CustomerRelatedDocument crd = (CustomerRelatedDocument)relatedDocument;
                    string uploadResult = "";

                    TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType UploadType = default(TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType);
                    if (crd.IsFileUploadRequired)
                    {
                        // The document code "COMMITTEEMINUTES" in any letter case is uploaded as
                        // committee minutes. Any other code is uploaded as a customer related
                        // document.
                        if (string.Equals(crd.RelatedDocumentCode, "COMMITTEEMINUTES", StringComparison.InvariantCultureIgnoreCase))
                        {
                            UploadType = UploadResourceType.CommitteeMinutes;
                        }
                        else
                        {
                            UploadType = UploadResourceType.CustomerRelatedDocument;
                        }

                        // The upload key joins the master id, a hyphen and the sub id, formatted
                        // in the invariant culture. For example, master "000123" with sub 0 gives
                        // "000123-0".
                        uploadResult = FileOperation.UploadFile(BusinessContext, UploadType, crd.RelatedDocumentPath, crd.MasterCustomerId + "-" + crd.SubCustomerId.ToString(CultureInfo.InvariantCulture), true, "");
                        // Success is recognised only by this text in the returned message. Any
                        // other result leaves IsFileUploadRequired set, so the file is tried again
                        // the next time this collection is saved.
                        if (uploadResult.Contains("has successfully been uploaded"))
                        {
                            //After successful file uploading, delete uploaded file from local path
                            try
                            {
                                // An error while deleting the local file is swallowed. The flag is
                                // still cleared below, even if the file stays on disk.
                                File.Delete(crd.RelatedDocumentPath);
                            }
                            catch (Exception)
                            {
                            }

                            crd.IsFileUploadRequired = false;
                        }

                    }
                    
                }
            }
        }

    }
}
