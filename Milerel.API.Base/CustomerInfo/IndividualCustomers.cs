/*
 * Keeps a collection of individual customers whose pending profile images are pushed to the
 * application server once the collection saves successfully. Every constructor subscribes the
 * AfterSave handler, which calls UploadAllImagesToServer only when the save succeeded. That method
 * walks the customers and uploads each existing temporary image file as bytes, under a name built
 * from the image id. It compares the reply to an exact success message, then either deletes the
 * temporary file or logs the failure. The class also builds duplicate-match details lazily on
 * first read and hands sub-customer creation to the shared customer helper.
 */
using System;
using System.Linq;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Generated;
using System.IO;
using TIMSS.Client;
using TIMSS.Server.BusinessMessages.FileUploadDownload;
using Milerel.ThirdPartyInterfaces;
using Milerel.Logging;
using Milerel.API.Generated.CustomerInfo;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// Partial user defined class for IndividualCustomers
    /// You can create any number of partial User Defined Classes
    /// Please refer to the documentation in Developer Reference > API Usage > API Core Library for more information
    /// </summary>
    [Serializable]
    public class IndividualCustomers : Milerel.API.Generated.CustomerInfo.IndividualCustomers
    {
        /// <summary>
        /// One logger is shared by all instances and records only failed uploads and failed
        /// deletions of temporary files.
        /// </summary>
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

        #region serialaizable data code
        /// <summary>
        /// Hooking AfterSave here means a collection rebuilt from serialized data still uploads
        /// pending images after a save.
        /// </summary>
        public IndividualCustomers(SerializationInfo info, StreamingContext context)
            : base(info, context)
	    {

            /***************
             * Please note
             * *************
             * This region of the code is used to support .NET serialization. It needs to be here even if it does not have any code            * 
             **********/
            AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(IndividualCustomers_AfterSave);
	    }

        /// <summary>
        /// Public and virtual so a derived class can replace the after-save behavior; a failed save
        /// skips all uploads and leaves every temporary file in place.
        /// </summary>
        public virtual void IndividualCustomers_AfterSave(bool SaveSuccessful)
        {            
            if(SaveSuccessful)
            {
                UploadAllImagesToServer();
            }
        }

        /// <summary>
        /// Customers with an empty path, or whose file no longer exists, are skipped, so calling
        /// this again after a success does nothing for those whose temporary file was deleted.
        /// </summary>
        public virtual void UploadAllImagesToServer()
        {
            foreach (IndividualCustomer ic in this)
            {
                if (!string.IsNullOrEmpty(ic.CustomerProfileTempUploadSharedFilePath) && File.Exists(ic.CustomerProfileTempUploadSharedFilePath))
                {
                    // For example, an ImageId of 42 gives the server file name 42.profile.png.
                    var fileName = ic.ImageId + ".profile.png";
                    // The temporary file is read into a byte array first and uploaded under
                    // fileName, the same name the success message is checked against below.
                    var message = FileOperation.UploadFileAsBytes(ic.BusinessContext, UploadResourceType.CustomerImages,
                                                  Common.GetByteArrayFromFilePath(ic.CustomerProfileTempUploadSharedFilePath),
                                                  fileName, "", true);

                    // Success is an exact, case-sensitive match on this text, for example File
                    // 42.profile.png has successfully been uploaded.; any other reply is logged
                    // below and the temporary file is kept for a later save.
                    var expectedMessage = string.Format("File {0} has successfully been uploaded.", fileName);
                    if (message.Equals(expectedMessage))
                    {
                        try
                        {
                            // Every catch below logs the same message and moves on to the next
                            // customer, so one file that cannot be deleted does not stop the
                            // remaining uploads.
                            File.Delete(ic.CustomerProfileTempUploadSharedFilePath);
                        }
                        catch (UnauthorizedAccessException)
                        {
                            _logger.Error(string.Format("Error Occurred while deleting file {0} from path {1}", fileName,
                                                        ic.CustomerProfileTempUploadSharedFilePath));
                        }
                        catch (DirectoryNotFoundException)
                        {
                            _logger.Error(string.Format("Error Occurred while deleting file {0} from path {1}", fileName,
                                                        ic.CustomerProfileTempUploadSharedFilePath));
                        }
                        catch (IOException)
                        {
                            _logger.Error(string.Format("Error Occurred while deleting file {0} from path {1}", fileName,
                                                        ic.CustomerProfileTempUploadSharedFilePath));
                        }
                        catch (Exception)
                        {
                            _logger.Error(string.Format("Error Occurred while deleting file {0} from path {1}", fileName,
                                                        ic.CustomerProfileTempUploadSharedFilePath));
                        }
                    }
                    else
                    {
                        // The server reply is written into the log so the reason for a failed
                        // upload can be seen.
                        _logger.Error(string.Format("Error Occurred while upload file {0} from path {1}. Error :- {2}",
                                                    fileName, ic.CustomerProfileTempUploadSharedFilePath, message));
                    }
                }
            }
        }
        #endregion

        #region constructors
        /// <summary>
        /// Each constructor subscribes IndividualCustomers_AfterSave exactly once, so an instance
        /// runs one upload pass per AfterSave event.
        /// </summary>
        public IndividualCustomers()
            : base()
        {
            AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(IndividualCustomers_AfterSave);
        }

        public IndividualCustomers(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId)
        {
            AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(IndividualCustomers_AfterSave);
        }
        
        public IndividualCustomers(string Name, Milerel.API.Core.BusinessObject ParentObject)
            : base(Name, ParentObject)
          {
            AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(IndividualCustomers_AfterSave);
          }
          #endregion

        private Milerel.API.Generated.CustomerInfo.CustomerDuplicateMatchFunctionDetails _CustomerDuplicateMatchFunctionDetails;
        /// <summary>
        /// The value is cached: the getter asks the customer helper to build the details only while
        /// the field is null, and returns the same instance on every later read.
        /// </summary>
        internal Milerel.API.Generated.CustomerInfo.CustomerDuplicateMatchFunctionDetails CustomerDuplicateMatchFunctionDetails
        {
            get
            {
                if (_CustomerDuplicateMatchFunctionDetails == null)
                {
                    _CustomerDuplicateMatchFunctionDetails = CustomerCommon.HelperObject.ReturnCustomerDuplicateMatchFunctionDetails(_CustomerDuplicateMatchFunctionDetails, this);
                }
                return _CustomerDuplicateMatchFunctionDetails;
            }

        }

        /// <summary>
        /// Sub-customer creation is passed to the shared customer helper together with this
        /// collection and the master customer id.
        /// </summary>
        public override Milerel.API.Generated.CustomerInfo.Customer CreateNewSubCustomer(string MasterCustomerId)
        {
            return CustomerCommon.HelperObject.CreateNewSubCustomer(this,MasterCustomerId);
        }            
    }
}
