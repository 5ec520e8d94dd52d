/*
 * Keeps a collection of customer activity documents that uploads pending files to the application
 * server after a successful save, and queues server-side deletion of removed items. Every
 * constructor, including the deserialization one, subscribes the same AfterSave handler. Before a
 * deletable item leaves the collection, its server resource is registered for deletion, keyed by
 * activity id and document description. After a successful save, each document flagged for upload
 * is sent under its activity id. When the reply reports success, the local file is deleted and the
 * flag cleared, so a later save does not send it again.
 */
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using TIMSS.Client;
using TIMSS.Server.BusinessMessages.FileUploadDownload;
using Milerel.API.Core;
using Milerel.API.Generated;
using Milerel.ThirdPartyInterfaces;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// Partial user defined class for CustomerActivityDocuments
    /// You can create any number of partial User Defined Classes
    /// Please refer to the documentation in Developer Reference > API Usage > API Core Library for more information
    /// </summary>
    [Serializable]
	public class CustomerActivityDocuments : Milerel.API.Generated.CustomerInfo.CustomerActivityDocuments
    {

	    #region serialaizable data code
	    /// <summary>
	    /// Subscribing here too means a collection rebuilt from serialized data still uploads
	    /// pending files after it is saved.
	    /// </summary>
	    public CustomerActivityDocuments(SerializationInfo info, StreamingContext context)
            : base(info, context)
	    {

            /***************
             * Please note
             * *************
             * This region of the code is used to support .NET serialization. It needs to be here even if it does not have any code            * 
             **********/
	        AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(CustomerActivityDocuments_AfterSave);
	    }
	    #endregion


	    public CustomerActivityDocuments()
            : base()
	    {
	        AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(CustomerActivityDocuments_AfterSave);
	    }

        public CustomerActivityDocuments(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId)
          {
            AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(CustomerActivityDocuments_AfterSave);
          }

        public CustomerActivityDocuments(string Name, Milerel.API.Core.BusinessObject ParentObject)
            : base(Name, ParentObject)
          {
            AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(CustomerActivityDocuments_AfterSave);
          }

        /// <summary>
        /// The server copy is registered for deletion before base.RemoveItem, while this[index]
        /// still refers to the item being removed; items whose CanDelete is false leave the
        /// collection without any server deletion being queued.
        /// </summary>
        protected override void RemoveItem(int index)
        {
            //delete the attachment on server
            if (this[index].CanDelete)
                base.AddAppServerResourceToBeDeleted(UploadResourceType.CustomerDocuments, this[index].CustomerActivityId.ToString(), this[index].DocumentDescription);

            base.RemoveItem(index);
        }

        /// <summary>
        /// When SaveSuccessful is false nothing happens, so flagged files stay pending until a
        /// later successful save.
        /// </summary>
        private void CustomerActivityDocuments_AfterSave(bool SaveSuccessful)
        {
            if (SaveSuccessful)
            {
                foreach (var documents in this)
                {
                    // The cast gives access to the upload flag and path on each element.
                    var document = (Milerel.API.Generated.CustomerInfo.CustomerActivityDocument)documents;

                    var uploadMessage = "";

                    //UPLOAD LOGIC
                    if (document.IsFileUploadRequired)
                    {
                        // The activity id is formatted with the invariant culture so the server
                        // key does not change with the current culture.
                        uploadMessage = FileOperation.UploadFile(BusinessContext,
                                             UploadResourceType.CustomerDocuments
                                            , document.DocumentUploadPath,
                                             document.CustomerActivityId.ToString(
                                                 System.Globalization.CultureInfo.InvariantCulture), true, "");

                        // Success is detected by a substring of the returned message; any other
                        // reply leaves IsFileUploadRequired set, so the file is sent again after
                        // the next successful save.
                        if (uploadMessage.Contains("has successfully been uploaded"))
                        {
                            try
                            {
                                // A failure to delete the local copy is ignored, and the flag is
                                // still cleared below because the upload itself succeeded.
                                System.IO.File.Delete(document.DocumentUploadPath);
                            }
                            catch (Exception)
                            {
                            }

                            document.IsFileUploadRequired = false;
                        }
                    }
                }
            }
        }
    }
}
