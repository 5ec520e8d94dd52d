/*
 * Drives the profile picture steps for a customer through session-cached state. The picture view
 * model lives under SessionKey plus the view model guid, and the customer collection lives under
 * the same key with "_APIObj". GetPictureContainer loads the customer by master and sub id and
 * downloads an existing picture, while GetImageFromHttpUrl fetches an image from a user-given URL.
 * CreateImage decodes the edited base64 image and uploads it, and DeleteProfileImage removes the
 * picture. Both of these read the customer collection only from session, so they rely on an
 * earlier call with persistState having stored it under the same key.
 */
using LogManager = Milerel.Logging.LogManager;
using Logger = Milerel.Logging.Logger;
using Milerel.Web.Common;
using System;
using System.IO;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared.Picture;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Base.CustomerInfo;
using System.Net;
using System.Drawing.Imaging;
using System.Drawing;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.API.Core;
using Milerel.Web.UI.Action;

namespace Milerel.Web.Repositories.Shared
{
    /// <summary>
    /// Picture repository
    /// </summary>
    public class PictureRepository : BaseControllerRepository, IPictureRepository
    {
        private readonly Logger _logger = LogManager.GetCurrentClassLogger();
        private SharedRepository sharedRepository = new SharedRepository();

        /// <summary>
        /// Gets the state of the picture container.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="contextData">The context data.</param>
        /// <returns></returns>
        public PictureContainerViewModel GetPictureContainer(string vmPath, bool persistState, PictureContainerViewModel contextData)
        {
            var key = SessionKey + "." + contextData.ViewModelGuid;
            PictureContainerViewModel model = null;
            Milerel.API.Generated.CustomerInfo.Customers customerCollection = null;
            // Without persistState, nothing is read from or written to session, and the customer
            // is always loaded fresh.
            if (persistState)
            {
                model = this.State.Session.Get<PictureContainerViewModel>(key);
                customerCollection = this.State.Session.Get<Milerel.API.Generated.CustomerInfo.Customers>(key + "_APIObj");
            }

            // A missing cached model triggers a full reload, while a cached model reuses the
            // cached collection and skips the API call.
            if (model == null)
            {
                model = new PictureContainerViewModel();
                // The limit is in megabytes, read from "MaxImageSizeForCrop". GetImageData
                // compares it with the response length in bytes, so 10 allows responses below
                // 10485760 bytes.
                model.MaxImageSize = Milerel.Web.Common.Utils.GetAppConfigValue<int>("MaxImageSizeForCrop", 10);
                // api call to get picture container data
                customerCollection = (Milerel.API.Generated.CustomerInfo.Customers)Global.GetCollection(new Milerel.API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "Customers");
                // Filtering on both ids narrows the fill to one customer, and only the first row
                // is consulted.
                customerCollection.Filter.Add("MasterCustomerId", contextData.MasterCustomerId);
                customerCollection.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
                customerCollection.Fill();

                if (customerCollection != null && customerCollection.Count > 0)
                {  
                    // An ImageId above zero means a stored picture exists. It is downloaded and
                    // labelled as PNG data, and success moves the step on to cropping.
                    if (customerCollection[0].ImageId > 0)
                    {
                        model.ImageURL = Milerel.Web.Common.Utils.GetImageUrl(customerCollection[0].ImageId, customerCollection[0].RecordType);

                        GetImageData(model, ImageFormat.Png.ToString().ToLower());

                        model.IsProfileImagePresent = true;
                    }
                    else
                    {
                        // Without a picture, the user starts at the upload step.
                        model.PictureStep = PictureStep.Upload;
                    }
                }

                // The session key is rebuilt from the newly created model's guid, read before the
                // contextData values are copied onto it.
                key = SessionKey + "." + model.ViewModelGuid;
            }

            Utility.CopyValues<PictureContainerViewModel>(contextData, model, false);

            // This also clears any size issue GetImageData added above, so the returned model
            // carries no issues.
            model.Issues.Clear();

            // Dashes in the incoming path become dots, so "Contact-Picture" becomes
            // "Contact.Picture".
            model.VmPath = vmPath.Replace("-", ".");

            if (persistState)
            {
                // The collection is stored even when the cached model was reused, so later
                // CreateImage and DeleteProfileImage calls find it under the same key suffix.
                this.State.Session.Set(key, model);
                this.State.Session.Set(key + "_APIObj", customerCollection);
            }

            return model;
        }

        /// <summary>
        /// Creates the image.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="contextData">The context data.</param>
        /// <returns></returns>
        public PictureContainerViewModel CreateImage(string vmPath, bool persistState, PictureContainerViewModel contextData)
        {
            var key = SessionKey + "." + contextData.ViewModelGuid;
            PictureContainerViewModel model = null;
            Milerel.API.Generated.CustomerInfo.Customers customerCollection = null;
            if (persistState)
            {
                model = this.State.Session.Get<PictureContainerViewModel>(key);
                customerCollection = this.State.Session.Get<Milerel.API.Generated.CustomerInfo.Customers>(key + "_APIObj");
            }

            // Without a cached model, the customer collection stays null and is passed to the
            // upload helper as null.
            if (model == null)
            {
                model = new PictureContainerViewModel();
                key = SessionKey + "." + model.ViewModelGuid;
            }

            Utility.CopyValues<PictureContainerViewModel>(contextData, model, false);

            try
            {
                model.Issues.Clear();

                string fileExtension = Path.GetExtension(model.FileName);

                // Get encode image data
                string encode = model.EncodeImageData.Replace(string.Format("data:{0};base64,", model.ImageType), string.Empty);
                // These format strings have no placeholder, so each call strips that literal
                // data-URL prefix. Together with the model's own ImageType prefix, this leaves
                // bare base64 for jpeg, png and gif input.
                encode = encode.Replace(string.Format("data:image/jpeg;base64,", fileExtension), string.Empty);
                encode = encode.Replace(string.Format("data:image/png;base64,", fileExtension), string.Empty);
                encode = encode.Replace(string.Format("data:image/gif;base64,", fileExtension), string.Empty);

                // Convert from string to byte array
                byte[] buffer = Convert.FromBase64String(encode);

                // The bytes are always sent with the fixed format "png", and a non-empty returned
                // string is an error message that is shown to the user.
                string error = CustomerCommon.HelperObject.UploadProfileImage(new Milerel.API.Core.BusinessContext(model.UserID, model.ORGID, model.ORGUNITID), customerCollection, buffer, "png");
                if (!string.IsNullOrEmpty(error))
                {
                    model.Issues.Add(new ErrorIssueViewModel { Message = error });
                }
            }
            catch (Exception ex)
            {
                // Any failure, including malformed base64, is reported with this message and
                // logged together with the model's ImageURL.
                model.Issues.Add(new ErrorIssueViewModel { Message = "Unable to get Image from URL. Please enter a valid URL." });
                _logger.Error(string.Format("Unable to get image from URL - {0} and got following exception :- {1}", model.ImageURL, ex));
            }

            model.VmPath = vmPath.Replace("-", ".");

            if (persistState)
            {
                this.State.Session.Set(key, model);
                this.State.Session.Set(key + "_APIObj", customerCollection);
            }

            return model;
        }


        /// <summary>
        /// Gets the image from HTTP URL.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="contextData">The context data.</param>
        /// <returns></returns>
        public PictureContainerViewModel GetImageFromHttpUrl(string vmPath, bool persistState, PictureContainerViewModel contextData)
        {
            var key = SessionKey + "." + contextData.ViewModelGuid;
            PictureContainerViewModel model = null;
            if (persistState)
            {
                model = this.State.Session.Get<PictureContainerViewModel>(key);
            }

            if (model == null)
            {
                model = new PictureContainerViewModel();
                key = SessionKey + "." + model.ViewModelGuid;
            }

            Utility.CopyValues<PictureContainerViewModel>(contextData, model, false);

            try
            {
                model.Issues.Clear();
                // The step is reset to Upload first and moves to cropping only when GetImageData
                // succeeds.
                model.PictureStep = PictureStep.Upload;
                // The defaults are a jpeg data type and a png extension, and both are kept when
                // the URL yields no extension.
                string imageDataType = ImageFormat.Jpeg.ToString().ToLower();
                model.FileExtension = ImageFormat.Png.ToString().ToLower();

                // The text after the last dot is taken as the extension, so ".../photo.jpg" gives
                // "jpg". A URL with no dot yields the whole URL, because LastIndexOf returns -1.
                string imageExtension = model.ImageURL.Substring(model.ImageURL.LastIndexOf(".") + 1);

                if (!string.IsNullOrEmpty(imageExtension))
                {
                    // Set image Extension
                    switch (imageExtension)
                    {
                        // Matching is case-sensitive, so "PNG" or "jpeg" fall through and keep the
                        // jpeg data type.
                        case "png":
                            imageDataType = ImageFormat.Png.ToString().ToLower();
                            break;
                        case "jpg":
                            imageDataType = ImageFormat.Jpeg.ToString().ToLower();
                            break;
                        case "gif":
                            imageDataType = ImageFormat.Gif.ToString().ToLower();
                            break;
                    }

                    // The raw URL suffix is stored as the extension even when it matched no case
                    // above.
                    model.FileExtension = imageExtension;
                }

                // Get Image data
                GetImageData(model, imageDataType);
            }
            catch (Exception ex)
            {
                model.Issues.Add(new ErrorIssueViewModel { Message = "Unable to get Image from URL. Please enter a valid URL." });
                _logger.Error(string.Format("Unable to get image from URL - {0} and got following exception :- {1}", model.ImageURL, ex));

                // On failure, the image data is set to "#".
                model.EncodeImageData = "#";
            }

            model.VmPath = vmPath.Replace("-", ".");

            if (persistState)
            {
                // Only the model is stored here, and the cached customer collection is left as it
                // was.
                this.State.Session.Set(key, model);
            }

            return model;
        }

        /// <summary>
        /// Deletes the profile image.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="contextData">The context data.</param>
        /// <returns></returns>
        public PictureContainerViewModel DeleteProfileImage(string vmPath, bool persistState, PictureContainerViewModel contextData)
        {
            var key = SessionKey + "." + contextData.ViewModelGuid;
            PictureContainerViewModel model = null;
            Milerel.API.Generated.CustomerInfo.Customers customerCollection = null;
            if (persistState)
            {
                model = this.State.Session.Get<PictureContainerViewModel>(key);
                customerCollection = this.State.Session.Get<Milerel.API.Generated.CustomerInfo.Customers>(key + "_APIObj");
            }

            if (model == null)
            {
                model = new PictureContainerViewModel();
                key = SessionKey + "." + model.ViewModelGuid;
            }

            Utility.CopyValues<PictureContainerViewModel>(contextData, model, false);

            try
            {
                model.Issues.Clear();

                // Call Delete Method
                if (!CustomerCommon.HelperObject.DeleteProfileImage(new Milerel.API.Core.BusinessContext(model.UserID, model.ORGID, model.ORGUNITID), customerCollection))
                {
                    // A false result and an exception lead to the same user message, and only the
                    // exception is logged.
                    model.Issues.Add(new ErrorIssueViewModel { Message = "Unable to delete profile image of Constituent. Please check log for more details." });
                }
            }
            catch (Exception ex)
            {
                model.Issues.Add(new ErrorIssueViewModel { Message = "Unable to delete profile image of Constituent. Please check log for more details." });
                _logger.Error(string.Format("Unable to delete profile image of Constituent - {0} and got following exception :- {1}", (model as PictureContext).MasterCustomerId, ex));
            }

            model.VmPath = vmPath.Replace("-", ".");

            if (persistState)
            {
                // State is saved whether or not the delete succeeded.
                this.State.Session.Set(key, model);
                this.State.Session.Set(key + "_APIObj", customerCollection);
            }

            return model;
        }

        #region Private Methods
        /// <summary>
        /// Gets the image data.
        /// </summary>
        /// <param name="model">The model.</param>
        /// <param name="imageDataType">Type of the image data.</param>
        private void GetImageData(PictureContainerViewModel model, string imageDataType)
        {
            // Exceptions from building the URL, sending the request or decoding the image
            // propagate to the caller.
            WebRequest request = WebRequest.Create(new System.Uri(model.ImageURL));
            // The response is closed once read: an open one holds one of the few connections to the site.
            using (WebResponse response = request.GetResponse())
            using (Stream responseStream = response.GetResponseStream())
            // Check max File size
            if (response.ContentLength < model.MaxImageSize * 1024 * 1024)
            {
                // Reached only when the declared length is below MaxImageSize megabytes. A
                // response that reports no length gives -1 and passes the check.
                using (System.Drawing.Image image = System.Drawing.Image.FromStream(responseStream))
                {
                    using (System.IO.MemoryStream m = new System.IO.MemoryStream())
                    {
                        // The image is re-saved in its own decoded format, while the data URL
                        // below is labelled with imageDataType, which may name a different format.
                        image.Save(m, image.RawFormat);
                        byte[] imageBytes = m.ToArray();

                        // Convert byte[] to Base64 String
                        string base64String = Convert.ToBase64String(imageBytes);
                        // For example, imageDataType "png" gives "data:image/png;base64,...",
                        // which CreateImage later strips back to bare base64.
                        model.EncodeImageData = string.Format("data:image/{0};base64,{1}", imageDataType, base64String);
                        model.PictureStep = PictureStep.CropText;
                        model.Issues.Clear();
                    }
                }
            }
            else
            {
                // Oversized images leave EncodeImageData and PictureStep unchanged.
                model.Issues.Add(new ErrorIssueViewModel { Message = string.Format("Image size must be less than {0} MB", model.MaxImageSize) });
            }
        }
        #endregion
    }
}
