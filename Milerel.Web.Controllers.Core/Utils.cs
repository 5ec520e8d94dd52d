/*
 * Two controller helpers. One returns a view model for a path, built by a function the caller
 * passes in and optionally kept in session between requests. The other reads an image file as
 * Base64 and resizes it first when the cached application code gives a nonzero size.
 */
using Milerel.API.Core;
using Milerel.API.Generated;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.UserManagement;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Common.State;
using TIMSS.Common;
using System;
using System.IO;


namespace Milerel.Web.Controllers.Core
{
    public static class Utils
    {
        /// <summary>
        /// Returns the session copy when persistState is set and one exists; otherwise it calls
        /// populateAction and, if persisting, stores the result. A session copy is returned as it
        /// is, so its ParentViewModel and VmPath keep the values from when it was first built, not
        /// the arguments of this call.
        /// </summary>
        public static T GetViewModel<T>(BaseController ctlr, string vmPath, BaseViewModel parentViewModel, Func<string, BaseViewModel, T> populateAction, bool persistState = false) where T : BaseViewModel
        {
            // The key ties the cached model to both the controller's session key and the path, so
            // two paths on one controller never share an entry.
            var sessionKey = ctlr.ViewModelSessionKey + "_" + vmPath;
                        
            var vm = default(T);
            if (persistState)
                vm = ctlr.State.Session.Get<T>(sessionKey);

            if (vm == null)
            {
                vm = populateAction(vmPath, parentViewModel);
                // These are set after populateAction returns, so they override whatever the
                // populate function put in them.
                vm.ParentViewModel = parentViewModel;
                vm.VmPath = vmPath;


                if(persistState)
                    ctlr.State.Session.Set<T>(sessionKey, vm);
            }
            return vm;
        }

        /// <summary>
        /// Returns an empty string when the file does not exist.
        /// </summary>
        public static string GetImageBytesAsString(BusinessContext bContext, string appType, string appCode, string filepath)
        {
            string imagebytes = string.Empty;
            if (File.Exists(filepath))
            {
                FileStream fs = new FileStream(filepath, FileMode.Open, FileAccess.Read);
                Byte[] bytes = new Byte[fs.Length];

                fs.Read(bytes, 0, (int)fs.Length);
                fs.Close();

                //Resize the Image
                var cachedCode = CachedApplicationCode.GetCachedData(bContext, "APP", appType, appCode);
                int width = 0;
                int height = 0;
                // Option1 may hold both sizes as "height,width", or the height alone with the
                // width in Option2. For "120,80" the image is resized with width 80 and height
                // 120.
                if (cachedCode != null && !string.IsNullOrEmpty(cachedCode.Option1))
                {
                    if ((cachedCode.Option1.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries)) != null &&
                       (cachedCode.Option1.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries)).Length > 1)
                    {
                        // Convert.ToInt32 throws if a part is not a whole number.
                        height = Convert.ToInt32(cachedCode.Option1.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries)[0]);
                        width = Convert.ToInt32(cachedCode.Option1.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries)[1]);
                        if (height != 0 && width != 0)
                        {
                            imagebytes = Convert.ToBase64String(ImageManager.ResizeImage(bytes, width, height));
                        }
                    }
                    else
                    {
                        // Reached when Option1 has fewer than two comma-separated parts.
                        if (!string.IsNullOrEmpty(cachedCode.Option1) && !string.IsNullOrEmpty(cachedCode.Option2))
                        {
                            height = Convert.ToInt32(cachedCode.Option1);
                            width = Convert.ToInt32(cachedCode.Option2);
                            if (height != 0 && width != 0)
                            {
                                imagebytes = Convert.ToBase64String(ImageManager.ResizeImage(bytes, width, height));
                            }
                        }
                    }
                }
                // Either size being zero, or no usable option, leaves imagebytes empty, so the
                // unresized bytes are encoded instead.
                if (string.IsNullOrWhiteSpace(imagebytes))
                    imagebytes = Convert.ToBase64String(bytes);
            }
            return imagebytes;
        }
    }
}
