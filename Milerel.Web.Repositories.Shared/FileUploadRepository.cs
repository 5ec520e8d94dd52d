/*
 * Saves and removes files uploaded for a view model, keeping three stores in step. The files sit
 * on disk under a per-user, per-view-model folder. The view model cached in session under
 * SessionKey plus its guid holds an attachment list. The business object collection cached under
 * the same key with an "_APIObj" suffix holds a comma-separated path list in one of its
 * properties. UploadFile writes each posted file, appends its path to that property and adds it to
 * the attachment list, while DeleteFile flags the attachment, removes the file and drops its path
 * from the property; both confine paths with IsPathInside and choose the object to edit with
 * GetNewOrEditedApiObj.
 */
using Milerel.API.Core;
using Milerel.Web.Common;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.FileUpload;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.UI.Action;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Web;
using TIMSS.Enumerations;
using LogManager = Milerel.Logging.LogManager;
using Logger = Milerel.Logging.Logger;

namespace Milerel.Web.Repositories.Shared
{
    /// <summary>
    /// This class has responsibility to handle the file upload session state and actions from controller
    /// </summary>
    public class FileUploadRepository : BaseControllerRepository, IFileUpload
    {
        private readonly Logger _logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Gets the ORGID.
        /// </summary>
        /// <value>The ORGID.</value>
        private string ORGID
        {
            get
            {
                // Read from the identity of the current HTTP request, so this and the next two
                // properties need HttpContext.Current to be present.
                return HttpContext.Current.User.Identity.GetOrgId();
            }
        }

        /// <summary>
        /// Gets the ORGUNITID.
        /// </summary>
        /// <value>The ORGUNITID.</value>
        private string ORGUNITID
        {
            get
            {
                return HttpContext.Current.User.Identity.GetOrgUnitId();
            }
        }

        /// <summary>
        /// Gets the UserID .
        /// </summary>
        /// <value>The User Id.</value>
        private string UserID
        {
            get
            {
                return HttpContext.Current.User.Identity.GetUserId();
            }
        }

        /// <summary>
        /// Sets or gets business context used on page.
        /// </summary>
        /// <value>
        /// The business context.
        /// </value>
        private BusinessContext BusinessContext
        {
            get
            {
                // A new context is built on every read from the three identity values above, so it
                // follows the user of the request in progress.
                return new BusinessContext(UserID, ORGID, ORGUNITID);
            }
        }

        #region Public methods

        /// <summary>
        /// Method for performing the delete file operation
        /// </summary>
        /// <param name="contextData">The context data.</param>
        /// <returns>Returns updation result type</returns>
        public FileDetailViewModel DeleteFile(FileDetailViewModel contextData)
        {
            FileDetailViewModel retVal = null;
            // The same key names the session entry for the view model and, with an "_APIObj"
            // suffix, the cached business object collection. It is also the last folder level on
            // disk, so upload and delete for one view model meet in one folder.
            string key = SessionKey + "." + contextData.ViewModelGuid;

            BusinessObjectCollection businessObjectCollection = null;
            BusinessObject apiObj = null;
            string tobeDeletefilePath = string.Empty;

            // Lets get the model from Session
            BaseSharedViewModel model = this.FetchModel<BaseSharedViewModel>(true, key);

            if (model != null)
            {
                // The attachment list is read by property name, and when the caller names none the
                // "Attachments" property is used.
                var fileAttachments = model.GetPropValue<List<FileDetailViewModel>>(contextData.DSPropertyName ?? "Attachments");

                if (fileAttachments != null)
                {
                    // Matching is by exact, case-sensitive file name, and only the first match is
                    // flagged.
                    var fileDetailModel = fileAttachments.Find(f => f.FileName.Equals(contextData.FileName));

                    if (fileDetailModel != null)
                    {
                        // The entry stays in the list, flagged as deleted rather than removed, and
                        // its image bytes are dropped.
                        fileDetailModel.IsDeleted = true;
                        fileDetailModel.ImageDataInBytes = null;
                        retVal = fileDetailModel;
                    }
                }
            }

            // When no session model or matching attachment exists, an empty result is still
            // returned so the caller gets the result type and message below.
            if (retVal == null)
            {
                retVal = new FileDetailViewModel();
            }

            // Put additional data onto FileUploadResult
            retVal.AdditionalData.Merge<string, string>(contextData.AdditionalData, true);

            // Set final result
            retVal.ResultType = FileAttachmentResultType.Success;
            // Success is set before any disk work. The catch blocks below overwrite it with Fail,
            // and a missing folder leaves it as Success without touching the disk.
            retVal.ResultMessage = "File deleted successfully!";

            // Lets take saved file and delete it
            string appConfigUploadLocation = Milerel.Web.Common.Utils.GetAppConfigValue<string>("UploadFileFolder", "C:\\Projects\\Milerel.Web\\Current\\Web\\Milerel.Web\\Milerel.Web.App\\App_Data");
            string uploadFilePath = Path.Combine(appConfigUploadLocation, contextData.UserID, key);

            if (Directory.Exists(uploadFilePath))
            {
                try
                {
                    string filePath = Path.Combine(uploadFilePath, contextData.FileName);

                    // Both checks resolve ".." and other relative parts first. A user id, key or
                    // file name that climbs out of the root or the user's folder is therefore
                    // refused and reported as a failure instead of being deleted.
                    if (!IsPathInside(appConfigUploadLocation, uploadFilePath) || !IsPathInside(uploadFilePath, filePath))
                        throw new UnauthorizedAccessException("Access to the path '" + contextData.FileName + "' is denied.");

                    // Recorded only after the path checks pass. The business object update below
                    // runs only when this is set, and it still runs if File.Delete then throws.
                    tobeDeletefilePath = filePath;

                    // A file that is already gone is not an error, so the result stays Success.
                    if (File.Exists(tobeDeletefilePath))
                        File.Delete(tobeDeletefilePath);
                }
                catch (UnauthorizedAccessException ua)
                {
                    _logger.Error(ua.Message, ua);

                    retVal.ResultType = FileAttachmentResultType.Fail;
                    retVal.ResultMessage = "Unable to delete file - '" + contextData.FileName + "' with exception :- " + ua.Message;
                }
                catch (DirectoryNotFoundException dnf)
                {
                    _logger.Error(dnf.Message, dnf);

                    retVal.ResultType = FileAttachmentResultType.Fail;
                    retVal.ResultMessage = "Unable to delete file - '" + contextData.FileName + "' with exception :- " + dnf.Message;
                }
                catch (IOException ioex)
                {
                    _logger.Error(ioex.Message, ioex);

                    retVal.ResultType = FileAttachmentResultType.Fail;
                    retVal.ResultMessage = "Unable to delete file - '" + contextData.FileName + "' with exception :- " + ioex.Message;
                }
            }

            if (!string.IsNullOrEmpty(tobeDeletefilePath))
            {
                // The caller's property name wins over the one on the found attachment, and with
                // neither the business object is left alone.
                string propertyName = contextData.PropertyName ?? retVal.PropertyName;

                if (!string.IsNullOrEmpty(propertyName))
                {
                    Dictionary<string, string> attributeData = new Dictionary<string, string>();
                    // This path works against the CustomerInfo namespace, while UploadFile fetches
                    // with ApplicationInfo.
                    businessObjectCollection = this.FetchCollection<BusinessObjectCollection>(true, key + "_APIObj", BusinessContext, NamespaceEnum.CustomerInfo, attributeData);

                    if (businessObjectCollection != null && businessObjectCollection.Count > 0)
                    {
                        // When the collection holds several objects, the added or modified one is
                        // edited, as chosen by GetNewOrEditedApiObj.
                        apiObj = GetNewOrEditedApiObj(businessObjectCollection);

                        if (apiObj != null)
                        {
                            // The helper returns a tuple. Its second item is the property to write
                            // and its third is the object that owns it, which need not be apiObj
                            // itself.
                            var PropertyInfoWithObject = CommonHelper.GetPropertyInfo(propertyName, apiObj, businessObjectCollection);

                            if (PropertyInfoWithObject != null)
                            {
                                // Holds the APIObject Property
                                Milerel.API.Core.PropertyInfo apiProperty = PropertyInfoWithObject.Item2;

                                // Holds the apiobject which is responsible for setting value
                                BusinessObject setterObject = PropertyInfoWithObject.Item3;

                                // Final value assign
                                string apiFinalAssignedValue = setterObject.GetPropertyValue(apiProperty.Name)?.ToString();

                                if (!string.IsNullOrEmpty(apiFinalAssignedValue))
                                {
                                    var apiFinaValue = apiFinalAssignedValue.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries);

                                    if (apiFinaValue != null && apiFinaValue.Length > 0)
                                    {
                                        // Comparison is exact and case-sensitive against the full
                                        // path built above, so the stored entry must match it
                                        // character for character.
                                        apiFinaValue = apiFinaValue.Where(s => !s.Equals(tobeDeletefilePath)).ToArray();
                                    }

                                    setterObject.SetPropertyValue(apiProperty, string.Join(",", apiFinaValue), ValuePropogationFlags.Copy);
                                }
                            }

                            // The collection is stored back whenever an object was found, even
                            // when the property could not be resolved.
                            this.State.Session.Set(key + "_APIObj", businessObjectCollection);
                        }
                    }
                }
            }

            return retVal;
        }

        /// <summary>
        /// Method for performing the upload file operation
        /// </summary>
        /// <param name="contextData">The context data.</param>
        /// <returns>
        /// Returns updation result type
        /// </returns>
        public FileDetailViewModel UploadFile(FileDetailViewModel contextData)
        {
            // Only the result for the last file processed is returned, and with an empty Files
            // collection this empty model comes back.
            FileDetailViewModel retVal = new FileDetailViewModel();
            string key = SessionKey + "." + contextData.ViewModelGuid;

            BusinessObjectCollection businessObjectCollection = null;
            BusinessObject apiObj = null;

            string appConfigUploadLocation = Milerel.Web.Common.Utils.GetAppConfigValue<string>("UploadFileFolder", "C:\\Projects\\Milerel.Web\\Current\\Web\\Milerel.Web\\Milerel.Web.App\\App_Data");

            foreach (var file in contextData.Files)
            {
                // Each file gets its own result object, so a failure on one does not carry into
                // the next.
                retVal = new FileDetailViewModel();
                try
                {
                    string fileName;

                    // A caller-supplied name applies to every file in the batch, so with several
                    // files only the first can be saved and the rest find its path taken.
                    // Otherwise Path.GetFileName keeps only the last segment of the client's name,
                    // so C:\docs\cv.pdf becomes cv.pdf.
                    if (!string.IsNullOrEmpty(contextData.FileName))
                    {
                        fileName = contextData.FileName;
                    }
                    else
                        fileName = Path.GetFileName(file.FileName);

                    string uploadFilePath = Path.Combine(appConfigUploadLocation, contextData.UserID, key);

                    var path = Path.Combine(uploadFilePath, fileName);

                    // These are the same containment checks as in DeleteFile, and the folder is
                    // created only after they pass.
                    if (!IsPathInside(appConfigUploadLocation, uploadFilePath) || !IsPathInside(uploadFilePath, path))
                        throw new UnauthorizedAccessException("Access to the path '" + fileName + "' is denied.");

                    if (!Directory.Exists(uploadFilePath))
                    {
                        Directory.CreateDirectory(uploadFilePath);
                    }

                    // Existing files are never overwritten: a second upload with the same name
                    // fails with the message below.
                    if (!File.Exists(path))
                    {
                        file.SaveAs(path);

                        // Set output file settings
                        retVal.FileName = fileName;
                        retVal.FilePath = path;
                        retVal.FileSize = file.ContentLength;
                        retVal.DSPropertyName = contextData.DSPropertyName ?? retVal.DSPropertyName;

                        // Put additional data onto FileUploadResult
                        retVal.AdditionalData.Merge<string, string>(contextData.AdditionalData, true);

                        // A preview is built only when asked for and when both AppType and AppCode
                        // are in the additional data; their values go to the image helper along
                        // with the saved path.
                        if (contextData.IsPreviewNeeded && contextData.AdditionalData.ContainsKey("AppType") && contextData.AdditionalData.ContainsKey("AppCode"))
                        {
                            //Get Image bytes as string
                            retVal.ImageDataInBytes = Milerel.Web.Controllers.Core.Utils.GetImageBytesAsString(BusinessContext, contextData.AdditionalData.GetValueOrDefault<string, string>("AppType", string.Empty), contextData.AdditionalData.GetValueOrDefault<string, string>("AppCode", string.Empty), path);

                            retVal.IsPreviewNeeded = contextData.IsPreviewNeeded;
                        }

                        retVal.ResultType = FileAttachmentResultType.Success;
                        retVal.ResultMessage = "File uploaded successfully !";

                        string propertyName = contextData.PropertyName ?? retVal.PropertyName;

                        if (!string.IsNullOrEmpty(propertyName))
                        {
                            Dictionary<string, string> attributeData = new Dictionary<string, string>();
                            // The business context here is built from the Utils values rather than
                            // from the BusinessContext property.
                            businessObjectCollection = this.FetchCollection<BusinessObjectCollection>(true, key + "_APIObj", new BusinessContext(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId), NamespaceEnum.ApplicationInfo, attributeData);
                            if (businessObjectCollection != null && businessObjectCollection.Count > 0)
                            {
                                apiObj = GetNewOrEditedApiObj(businessObjectCollection);

                                if (apiObj != null)
                                {
                                    var PropertyInfoWithObject = CommonHelper.GetPropertyInfo(propertyName, apiObj, businessObjectCollection);

                                    if (PropertyInfoWithObject != null)
                                    {
                                        // Holds the APIObject Property
                                        Milerel.API.Core.PropertyInfo apiProperty = PropertyInfoWithObject.Item2;

                                        // Holds the apiobject which is responsible for setting value
                                        BusinessObject setterObject = PropertyInfoWithObject.Item3;

                                        // Final value assign
                                        string apiFinalAssignedValue = setterObject.GetPropertyValue(apiProperty.Name)?.ToString();
                                        if (!string.IsNullOrEmpty(apiFinalAssignedValue))
                                            setterObject.SetPropertyValue(apiProperty, string.Join(",", new[] { apiFinalAssignedValue, retVal.FilePath }), ValuePropogationFlags.Copy);
                                        else
                                            setterObject.SetPropertyValue(apiProperty, retVal.FilePath, ValuePropogationFlags.Copy);
                                    }

                                    this.State.Session.Set(key + "_APIObj", businessObjectCollection);
                                }
                            }
                        }

                        // The attachment list is updated after the file is on disk and the
                        // business object is stored. The model is written back to session only
                        // when an entry was added.
                        BaseSharedViewModel model = this.FetchModel<BaseSharedViewModel>(true, key);

                        if (model != null)
                        {
                            var fileAttachments = model.GetPropValue<List<FileDetailViewModel>>(contextData.DSPropertyName ?? "Attachments");

                            if (fileAttachments != null)
                            {
                                // A name already in the list, including one flagged as deleted,
                                // prevents a second entry from being added.
                                var fileDetailModel = fileAttachments.Find(f => f.FileName.Equals(retVal.FileName));

                                if (fileDetailModel == null)
                                {
                                    fileAttachments.Add(retVal);
                                    this.State.Session.Set(key, model);
                                }
                            }
                        }
                    }
                    else
                    {
                        // File already exists
                        retVal.ResultType = FileAttachmentResultType.Fail;
                        retVal.ResultMessage = string.Format("File - {0} already exists at location.", fileName);
                    }
                }
                catch (UnauthorizedAccessException ua)
                {
                    _logger.Error(ua.Message, ua);

                    // Access and missing-folder failures mark this file as failed, and the loop
                    // moves on to the next file.
                    retVal.ResultType = FileAttachmentResultType.Fail;
                    retVal.ResultMessage = "Unable to upload file - '" + file + "' with exception :- " + ua.Message;
                }
                catch (DirectoryNotFoundException dnf)
                {
                    _logger.Error(dnf.Message, dnf);

                    retVal.ResultType = FileAttachmentResultType.Fail;
                    retVal.ResultMessage = "Unable to upload file - '" + file + "' with exception :- " + dnf.Message;
                }
                catch (IOException ioex)
                {
                    _logger.Error(ioex.Message, ioex);

                    retVal.ResultType = FileAttachmentResultType.Fail;
                    retVal.ResultMessage = "Unable to upload file - '" + file + "' with exception :- " + ioex.Message;
                    // An I/O failure stops the loop, so later files in the batch are not attempted
                    // and this failure becomes the returned result.
                    break;
                }
            }

            return retVal;
        }
        #endregion

        #region Private Methods 
        /// <summary>
        /// Determines whether the path lies below the given folder.
        /// </summary>
        /// <param name="folder">The folder.</param>
        /// <param name="path">The path.</param>
        /// <returns>True if the path is inside the folder</returns>
        private static bool IsPathInside(string folder, string path)
        {
            string fullFolder = Path.GetFullPath(string.IsNullOrEmpty(folder) ? "." : folder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
            string fullPath = Path.GetFullPath(string.IsNullOrEmpty(path) ? "." : path);
            return fullPath.StartsWith(fullFolder, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Gets the new or edited API object. New objects overwrite edited objects
        /// </summary>
        /// <param name="apiObjColl">The api object coll.</param>
        /// <returns>Returns API Object</returns>
        private BusinessObject GetNewOrEditedApiObj(BusinessObjectCollection apiObjColl)
        {
            //Get latest api obj - For One-to-Many scenarios
            if (apiObjColl != null)
            {
                // A single object is returned as is, whatever its state.
                if (apiObjColl.Count == 1)
                {
                    return apiObjColl[0];
                }
                else if (apiObjColl.Count > 1)
                {
                    // With several objects, the first added or modified one wins in collection
                    // order, and if none is, the last object is taken.
                    if (apiObjColl.Any(o => (o.ObjectState == BusinessObjectState.Added || o.ObjectState == BusinessObjectState.Modified)))
                    {
                        return apiObjColl.First(o => (o.ObjectState == BusinessObjectState.Added || o.ObjectState == BusinessObjectState.Modified));
                    }
                    else
                    {
                        return apiObjColl[apiObjColl.Count - 1];
                    }
                }
            }

            // Reached for a null or empty collection.
            return null;
        }
        #endregion
    }
}
