using System;
using System.Collections.Generic;
using System.Diagnostics.Contracts;
using System.Linq;
using System.IO;
using Milerel.API.Core;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.MeetingInfo;
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.Meeting;
using Milerel.Web.Models.Generated.Meeting.Contexts;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.FileUpload;
using Milerel.Web.Models.Shared.Search;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.UI.Action;
using TIMSS.Enumerations;
using System.Collections;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Web;
using Utility = Milerel.Web.Models.Core.Utility;
using System.Data;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using DateTime = System.DateTime;
using Milerel.API.Community;
using Milerel.CacheStore.Proxy;
using ProductInfo = Milerel.API.Generated.ProductInfo;
using Utils = Milerel.Web.Common.Utils;
using CachedApplicationInterfaceParameter = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter;
using CachedApplicationParameter = Milerel.CacheStore.Proxy.CachedApplicationParameter;
using MeetingInfo = Milerel.API.Generated.MeetingInfo;
using TIMSS.Common;

namespace Milerel.Web.Repositories.Generated.Base
{
    /// <summary>
    /// Controller Repository class for the Meeting Controller
    /// </summary>
    public class MeetingRepository : BaseControllerRepository, IMeetingRepository
    {
        #region Fields

        /// <summary>
        /// The logger instance
        /// </summary>
        private Logger _logger = LogManager.GetCurrentClassLogger();

        // ReSharper disable once InconsistentNaming
        /// <summary>
        /// The shared repository
        /// </summary>
        private ISharedRepository sharedRepository = new SharedRepository();

        // ReSharper disable once InconsistentNaming
        /// <summary>
        /// The search repository
        /// </summary>
        private IMeetingSearchRepository searchRepository = new MeetingSearchRepository();

        /// <summary>
        /// The chooser repostiory
        /// </summary>
        private IChooserRepository chooserRepostiory = new ChooserRepository();
        #endregion
        #region Methods

        #region OrgGroups

        public string ORGID {
            get { return HttpContext.Current.User.Identity.GetOrgId(); }
        }
        public string ORGUNITID {
            get { return HttpContext.Current.User.Identity.GetOrgUnitId(); }
        }
        public string UserID {
            get { return HttpContext.Current.User.Identity.GetUserId(); }
        }

        /// <summary>
        /// Gets the business context.
        /// </summary>
        /// <value>
        /// The business context.
        /// </value>
        public BusinessContext BusinessContext
        {
            get { return new BusinessContext(UserID, ORGID, ORGUNITID); }
        }

        #region HomeViewModel



        /// <summary>
        /// Gets Meeting Home.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="contextData">The context data.</param>
        /// <returns>The Home.View.Model</returns>
        public HomeViewModel GetHomeViewModel(string vmPath, bool persistState, HomeViewModel contextData)
        {
            // Build session key
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            HomeViewModel viewModel = null;
            viewModel = FetchModel<HomeViewModel>(persistState, sessionKey);

            viewModel.ViewModelGuid = contextData.ViewModelGuid;

            viewModel.FavoriteMeetings = GetFavoriteMeetings();
            viewModel.VmPath = vmPath;
            if (persistState)
                State.Session.Set(sessionKey, viewModel);

            return viewModel;
        }

        private List<FavoriteMeeting> GetFavoriteMeetings() {
            var favorites = Milerel.API.Generated.DatabaseInfo.Functions.TableValued.GetFavoriteMeetings.GetData(new BusinessContext(this.UserID, this.ORGID, this.ORGUNITID), this.UserID, this.ORGID, this.ORGUNITID, "N");
            var timeZoneDictionary = CachedApplicationCode.GetCachedData(this.BusinessContext, "MTG", "TIME_ZONE").ToDictionary(code => code.Code, code => code.Option3);
            return favorites.OrderByDescending(f => f.SortOrder).Select(meeting => new FavoriteMeeting() {
                ProductId = meeting.ProductId,
                Location = meeting.Location.GetNullAsEmptyString(),
                Description = meeting.ShortName.GetNullAsEmptyString(),
                ProductName = meeting.LongName.GetNullAsEmptyString(),
                ProductType = meeting.ProductTypeCode.GetNullAsEmptyString(),
                StartDate = meeting.StartDate.GetNullAsDefaultDate(),
                EndDate = meeting.EndDate.GetNullAsDefaultDate(),
                IsMultiDay = meeting.MultiDayFlag,
                Timezone = timeZoneDictionary.ContainsKey(meeting.TimeZoneCode.GetNullAsEmptyString()) ? timeZoneDictionary[meeting.TimeZoneCode.GetNullAsEmptyString()] : "",
                ImageUrl = Utils.GetProductImageUrl("MTG", meeting.DRATATIXCccFlag).GetNullAsEmptyString(),
                IsMemberOnly = meeting.MembersOnlyFlag,
                IsMasterProduct = meeting.MasterProductFlag
            }).ToList();

        }


        #endregion //HomeViewModel

        #region DetailModel



        /// <summary>
        /// Gets the detail part of the product
        /// </summary>
        public DetailViewModel GetDetailViewModel(string vmPath, bool persistState, DetailViewModel contextData)
        {
            string sessionKey = string.Format("{0}.{1}", SessionKey, contextData.ViewModelGuid);
            DetailViewModel viewModel = persistState ? State.Session.Get<DetailViewModel>(sessionKey) : null;

            if (viewModel == null)
            {
                viewModel = new DetailViewModel();
                viewModel.ViewModelGuid = contextData.ViewModelGuid;
                var apiMeetingList = ((MeetingInfo.ProductMeetings)Global.GetCollectionReadOnly(BusinessContext, @"MeetingInfo.ProductMeetings"));
                apiMeetingList.Filter.Add(@"ProductId", contextData.ProductId.ToString());
                apiMeetingList.Fill();
                if (apiMeetingList.Count > 0)
                {
                    var apiMeeting = apiMeetingList[0];
                    var timeZoneDictionary = CachedApplicationCode.GetCachedData(this.BusinessContext, "MTG", "TIME_ZONE").ToDictionary(code => code.Code, code => code.Option3);
                    viewModel.MeetingName = apiMeeting.LongName;
                    viewModel.StartDateTime = apiMeeting.StartDate.ToString("MM/dd/yyyy hh:mm:sstt") + " " + (timeZoneDictionary.ContainsKey(apiMeeting.TimeZoneCode.GetNullAsEmptyString()) ? timeZoneDictionary[apiMeeting.TimeZoneCode.GetNullAsEmptyString()] : "");
                    viewModel.IsMasterProduct = apiMeeting.MasterProductFlag;
                    viewModel.ParentProduct = apiMeeting.ParentProduct;
                    viewModel.ProductCode = apiMeeting.ProductCode;
                    viewModel.IsZeroPriceProduct = apiMeeting.ZeroPriceFlag;
                    viewModel.IsCCCProduct = apiMeeting.Product_DRATATIXCccFlag;
                }
            }

            viewModel.VmPath = vmPath;
            if (persistState)
                State.Session.Set(sessionKey, viewModel);
            return viewModel;
        }




        #endregion //DetailModel

        #region Summary

        /// <summary>
        /// Given the vm and model, get a Summary model
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">Flag to tell whether data needs to be kept in session</param>
        /// <param name="context">View model instance</param>
        public SummaryModel GetMeetingSummaryModel(string vmPath, bool persistState, SummaryModel context)
        {
            var summaryModel = new SummaryModel();

            var productMeetingCollection = (MeetingInfo.ProductMeetings)Global.GetCollectionReadOnly(BusinessContext, NamespaceEnum.MeetingInfo, @"ProductMeetings");
            productMeetingCollection.Filter.Add(@"ProductId", context.ProductId.ToString());
            productMeetingCollection.Fill();
            var productMeeting = productMeetingCollection[0];

            var webControlsCollection = (ProductInfo.ProductWebControls)Global.GetCollectionReadOnly(BusinessContext, NamespaceEnum.ProductInfo, @"ProductWebControls");
            webControlsCollection.Filter.Add("ProductId", context.ProductId.ToString());
            webControlsCollection.Fill();
            var webControl = webControlsCollection[0];

            var productCategoryCollection = (ProductInfo.ProductCategories)Global.GetCollectionReadOnly(BusinessContext, NamespaceEnum.ProductInfo, @"ProductCategories");
            productCategoryCollection.Filter.Add("ProductId", context.ProductId.ToString());
            productCategoryCollection.Fill();

            summaryModel.CategoryCount = productCategoryCollection.Count;

            var baseCurrenCode = CachedApplicationOrganization.GetCachedData(this.BusinessContext, this.ORGID).CurrencyCode;
            var currencyformat = this.GetCurrencyFormat(UserID, ORGID, ORGUNITID, baseCurrenCode);

            var timeZoneDictionary = CachedApplicationCode.GetCachedData(this.BusinessContext, "MTG", "TIME_ZONE").ToDictionary(code => code.Code, code => code.Option3);
            summaryModel.ProductId = context.ProductId;
            summaryModel.ProductName = productMeeting.LongName.GetNullAsEmptyString();
            summaryModel.IsMemberProduct = productMeeting.MembersOnlyFlag;
            summaryModel.ProductStatus = productMeeting.GetCodeDetail("ProductStatusCode").Description;
            summaryModel.IsMasterProduct = productMeeting.MasterProductFlag;
            summaryModel.ProductClass = productMeeting.GetCodeDetail("ProductClassCode").Description;
            summaryModel.ProductManagerEmail = productMeeting.ProductManagerEmail.GetNullAsEmptyString();
            summaryModel.ListPrice = GetProductListPrice(BusinessContext, context.ProductId, currencyformat, baseCurrenCode);
            summaryModel.IsZeroPrice = productMeeting.ZeroPriceFlag;
            summaryModel.IsAvailableToOrder = productMeeting.AvailableToOrdersFlag;
            summaryModel.IsInviteOnly = productMeeting.InviteOnlyFlag;
            summaryModel.Registered = productMeeting.Registrations;
            summaryModel.FillDate = productMeeting.FillDate.GetNullAsDefaultDate();
            summaryModel.SpaceAvailable = productMeeting.Capacity - productMeeting.Registrations;
            summaryModel.WaitlistAvailable = productMeeting.WaitListCapacity - productMeeting.WaitListRegistrations;
            summaryModel.StartDateTime = productMeeting.StartDate.GetNullAsDefaultDate();
            summaryModel.EndDateTime = productMeeting.EndDate.GetNullAsDefaultDate();
            summaryModel.Location = productMeeting.Location.GetNullAsEmptyString();
            summaryModel.TimeZone = timeZoneDictionary.ContainsKey(productMeeting.TimeZoneCode.GetNullAsEmptyString()) ? timeZoneDictionary[productMeeting.TimeZoneCode.GetNullAsEmptyString()].GetNullAsEmptyString() : "";
            if(webControl != null)
            {
                summaryModel.ProductUrl = webControl.ProductUrl.GetNullAsEmptyString();
                summaryModel.DisplayOnWeb = webControl.EcommerceFlag;
            }
            else
            {
                summaryModel.DisplayOnWeb = false;
            }
            summaryModel.LastRegistrationDate = productMeeting.LastRegistrationDate.GetNullAsDefaultDate();
            summaryModel.LastRefundDate = productMeeting.LastRefundDate.GetNullAsDefaultDate();
            summaryModel.ProductImageUrl = Utils.GetProductImageUrl("MTG",false).GetNullAsEmptyString();

            if (productCategoryCollection.Count > 0)
            {
                summaryModel.Category1 = productCategoryCollection[0].GetCodeDetail("Category").Description;
                summaryModel.Category1ImageUrl = productCategoryCollection[0].ImageURL;
                if (productCategoryCollection.Count > 1)
                {
                    summaryModel.Category2 = productCategoryCollection[1].GetCodeDetail("Category").Description;
                    summaryModel.Category2ImageUrl = productCategoryCollection[1].ImageURL;
                    if (productCategoryCollection.Count > 2)
                    {
                        summaryModel.Category3 = productCategoryCollection[2].GetCodeDetail("Category").Description;
                        summaryModel.Category3ImageUrl = productCategoryCollection[2].ImageURL;
                    }
                }
            }
            return summaryModel;
        }

        /// <summary>
        /// Returns the list price from list pricing table
        /// </summary>
        /// <param name="businessContext"></param>
        /// <param name="productId"></param>
        /// <param name="defaultCurrencyFormat"></param>
        /// <param name="currency"></param>
        /// <returns></returns>
        private string GetProductListPrice(BusinessContext businessContext, long productId, string defaultCurrencyFormat, string currency)
        {
            string productListPrice = "";
            var prodRateCodes = ((ProductRateCodes)Global.GetCollectionReadOnly(businessContext, "ProductInfo.ProductRateCodes"));
            prodRateCodes.Filter.Add("ProductId", productId.ToString());
            prodRateCodes.Filter.Add("DefaultRateFlag", "Y");
            prodRateCodes.Filter.Add("RateStructure", "LIST");
            prodRateCodes.Fill();

            if (prodRateCodes.Count > 0)
            {
                var prodPriceCol = ((ProductPricingList)Global.GetCollectionReadOnly(businessContext, "ProductInfo.ProductPricingList"));
                prodPriceCol.Filter.Add("ProductId", productId.ToString());
                prodPriceCol.Filter.Add("RateCode", prodRateCodes[0].RateCode);
                prodPriceCol.Filter.Add("RateStructure", "LIST");
                prodPriceCol.Filter.Add("PriceBeginDate", QueryOperatorEnum.LessThanEqual, Global.App.ServerDateTime.Date.ToShortDateString());
                prodPriceCol.Fill();
                if (prodPriceCol.Count > 0)
                {
                    var prodPriceList = prodPriceCol.Cast<ProductPricing>().Where(p => p.PriceEndDate == DateTime.MinValue || p.PriceEndDate >= Global.App.ServerDateTime.Date).ToList();
                    if (prodPriceList.Count > 0)
                    {
                        var product = prodPriceList.FirstOrDefault(p => string.Equals(p.CurrencyCode, currency, StringComparison.InvariantCultureIgnoreCase));
                        if (product == null)
                        {
                            // if price does not exists in base defined currency then take the price from list
                            var currencyformat = this.GetCurrencyFormat(businessContext.UserId, businessContext.OrgId, businessContext.OrgUnitId, prodPriceList[0].CurrencyCode);
                            return string.Format(("{0:" + currencyformat + "}"), prodPriceList[0].Price);
                        }
                        else
                        {
                            // if price exists in base defined currency then take it
                            return string.Format(("{0:" + defaultCurrencyFormat + "}"), product.Price);
                        }
                    }
                }
            }
            return productListPrice;
        }
        #endregion //Summary

        #region OrderDescription


        /// <summary>
        /// Gets the class order form confirmation text model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>Class order confirmation text view model</returns>
        public OrderDescriptionModel GetOrderDescriptionModel(string vmPath, bool persistState, OrderDescriptionModel context)
        {

            // Build session key
            string sessionKey = SessionKey + "." + context.ViewModelGuid;
            // Create dictionary to store the passed in key fields
            var containedKeyFields = new Dictionary<string, string>() { { "ProductId", context.ProductId.ToString() } };

            // Fetch the object from session or instantiate it from the database
            MeetingInfo.ProductMeetings productMeetingCollection = FetchCollection<MeetingInfo.ProductMeetings>(persistState, sessionKey + "_APIProductMeeting", BusinessContext, NamespaceEnum.MeetingInfo, containedKeyFields);
            MeetingInfo.ProductMeeting productMeeting = productMeetingCollection[0];
            // Create dictionary to store the passed in key fields
            containedKeyFields = new Dictionary<string, string>() { { "ProductClassCode", productMeeting.ProductClassCode }, { "Subsystem", "MTG"} };

            ProductInfo.ProductClassTextList AClassTexts = FetchCollection<Milerel.API.Generated.ProductInfo.ProductClassTextList>(persistState, sessionKey + "_APIClassText", BusinessContext, NamespaceEnum.ProductInfo, containedKeyFields);
            // Fetch the model from session or instantiate an instance of the model class
            OrderDescriptionModel retVal = FetchModel<OrderDescriptionModel>(persistState, sessionKey);

            ProductClassText AClassText = AClassTexts[0];
            retVal.ApiAttributes = new Dictionary<string, Hashtable>();
            CommonHelper.UpdateViewModel(productMeeting, retVal, true);
            if (AClassText != null)
            {
                CommonHelper.UpdateViewModel(AClassText, retVal, true);
            }
            retVal.ClassOrderConfirmationText = string.IsNullOrEmpty(retVal.ClassOrderConfirmationText) ? "" : retVal.ClassOrderConfirmationText;
            retVal.VantivImplemented = (CachedApplicationInterfaceParameter.GetParamValues("VANTIV", BusinessContext).Count > 0);
            retVal.ViewModelGuid = context.ViewModelGuid;
            retVal.VmPath = vmPath;

            // Store the object we instantiated in session to be returned when the view model is re-created
            if (persistState)
            {
                State.Session.Set(sessionKey + "_APIClassText", AClassTexts);
                State.Session.Set(sessionKey + "_APIProductMeeting", productMeetingCollection);
                State.Session.Set(sessionKey, retVal);
            }

            return retVal;
        }

        /// <summary>
        /// Saves the class order form confirmation text model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>Class order confirmation text view model</returns>
        public OrderDescriptionModel SaveOrderDescriptionModel(string vmPath, bool persistState, OrderDescriptionModel context)
        {

            // Build session key
            string sessionKey = SessionKey + "." + context.ViewModelGuid;
            // Create dictionary to store the passed in key fields
            var containedKeyFields = new Dictionary<string, string>() { { "ProductId", context.ProductId.ToString() } };

            // Fetch the object from session or instantiate it from the database
            MeetingInfo.ProductMeetings productMeetings = FetchCollection<MeetingInfo.ProductMeetings>(persistState, sessionKey + "_APIProductMeeting", BusinessContext, NamespaceEnum.MeetingInfo, containedKeyFields);
            ProductInfo.ProductClassTextList AClassText = null;
            MeetingInfo.ProductMeeting productMeeting = productMeetings[0];
            // Fetch the model from session or instantiate an instance of the model class
            OrderDescriptionModel retVal = FetchModel<OrderDescriptionModel>(persistState, sessionKey);


            // if the caller passed in an object to use as a basis for retVal, copy its properties over to retVal
            // otherwise, if the user provided input that's reflected in retVal, copy those input-driven updates to the business object
            Utility.CopyValues(context, retVal);
            retVal.ClassOrderConfirmationText = Utils.HtmlDecode(retVal.ClassOrderConfirmationText);
            retVal.OrderConfirmationText = Utils.HtmlDecode(retVal.OrderConfirmationText);

            // Copy any current values in the model back to the Business Object            
            CommonHelper.UpdateBusinessObject(retVal, productMeeting);


            var useClassConfText = retVal.UseProductClassConfTextFlag.Value;
            if (useClassConfText)
            {
                // Create dictionary to store the passed in key fields
                containedKeyFields = new Dictionary<string, string>() { { "ProductClassCode", productMeeting.ProductClassCode }, { "Subsystem", "MTG"} };
                AClassText = FetchCollection<Milerel.API.Generated.ProductInfo.ProductClassTextList>(persistState, sessionKey + "_APIClassText", BusinessContext, NamespaceEnum.ProductInfo, containedKeyFields);

                if (AClassText[0] == null)
                {
                    ProductInfo.ProductClassText productClassText = AClassText.Add();
                    productClassText.Subsystem = "MTG";
                    productClassText.ProductClassCode = productMeeting.ProductClassCode;
                }
                // Copy any current values in the model back to the Business Object            
                CommonHelper.UpdateBusinessObject(retVal, AClassText[0]);

                sharedRepository.CopyValidationQuestionAnswersToAPI(retVal.Issues, AClassText.ValidationIssues);
            }
            retVal.VmPath = vmPath;

            // Store the object we instantiated in session, in case the call follows the create path and save fails
            // The object will be returned to session if needed (model part code behind can check for existence of object in session to determine create mode)
            sharedRepository.CopyValidationQuestionAnswersToAPI(retVal.Issues, productMeetings.ValidationIssues);

            retVal.Issues.Clear();

            if ((!productMeetings.IsDirty || productMeetings.Save()) && (!useClassConfText || ((!AClassText.IsDirty || AClassText.Save()))))
            {
                // API object saved
                State.Session.Remove(sessionKey + "_APIClassText");
                State.Session.Remove(sessionKey + "_APIProductMeeting");
                State.Session.Remove(sessionKey);
            }
            else
            {
                retVal.Issues.AddRange(Enumerable.Range(0, productMeetings.ValidationIssues.Count).Select(i => productMeetings.ValidationIssues[i]).Select(validationIssue => sharedRepository.ConvertValidationIssue(validationIssue)));
                if (useClassConfText)
                {
                    retVal.Issues.AddRange(Enumerable.Range(0, AClassText.ValidationIssues.Count).Select(i => AClassText.ValidationIssues[i]).Select(validationIssue => sharedRepository.ConvertValidationIssue(validationIssue)));
                }
                // Store the objects we instantiated in session to be returned when the view model is re-created
                State.Session.Set(sessionKey + "_APIClassText", AClassText);
                State.Session.Set(sessionKey + "_APIProductMeeting", productMeetings);
                State.Session.Set(sessionKey, retVal);
            }

            return retVal;
        }
        #endregion

        #region ProductMobileControlModel

        /// <summary>
        /// Adds Product Mobile Control Model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>The product mobile control view model</returns>
        public ProductMobileControlModel AddProductMobileControlModel(string vmPath, bool persistState, ProductMobileControlModel context)
        {
            // Build session key
            string sessionKey = SessionKey + "." + context.ViewModelGuid;

            // Create dictionary to store the passed in key fields
            var containedKeyFields = new Dictionary<string, string>() { { "ProductId", context.ProductId.ToString() } };

            ProductMobileControls mobileControlCollection = FetchCollection<Milerel.API.Generated.ProductInfo.ProductMobileControls>(persistState, sessionKey + "_APIMobileControl", BusinessContext, NamespaceEnum.ProductInfo, containedKeyFields);
            ProductMobileControl mobileControl = mobileControlCollection.Add();
            mobileControl.ProductId = context.ProductId;
            mobileControl.SetDefaults();

            ProductMobileControlModel retVal = FetchModel<ProductMobileControlModel>(persistState, sessionKey);
            retVal.ApiAttributes = new Dictionary<string, Hashtable>();

            retVal.ProductId = context.ProductId;

            CommonHelper.UpdateViewModel(mobileControl, retVal, true);

            var cachedMobImageSize = CachedApplicationCode.GetCachedData(this.BusinessContext, "APP", "PROD_MOBILE_IMAGE_SIZE", "LARGE");

            retVal.ImageWidth = System.Convert.ToInt32(cachedMobImageSize.Option1);
            retVal.ImageHeight = System.Convert.ToInt32(cachedMobImageSize.Option2);

            retVal.MobileControlExists = true;
            retVal.UploadMobileImage = false;
            retVal.MobileImageExists = false;

            retVal.ViewModelGuid = context.ViewModelGuid;
            retVal.VmPath = vmPath;

            // Store the object we instantiated in session to be returned when the view model is re-created
            if (persistState)
            {
                State.Session.Set(sessionKey + "_APIMobileControl", mobileControlCollection);
                State.Session.Set(sessionKey, retVal);
            }

            return retVal;
        }

        /// <summary>
        /// Fetches Product Mobile Control Model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>The product mobile control view model</returns>
        public ProductMobileControlModel GetProductMobileControlModel(string vmPath, bool persistState, ProductMobileControlModel context)
        {
            // Build session key
            string sessionKey = SessionKey + "." + context.ViewModelGuid;

            // Create dictionary to store the passed in key fields
            var containedKeyFields = new Dictionary<string, string>() { { "ProductId", context.ProductId.ToString() } };

            ProductMobileControls mobileControlCollection = FetchCollection<Milerel.API.Generated.ProductInfo.ProductMobileControls>(persistState, sessionKey + "_APIMobileControl", BusinessContext, NamespaceEnum.ProductInfo, containedKeyFields);
            ProductMobileControl mobileControl = mobileControlCollection[0];

            ProductMobileControlModel retVal = FetchModel<ProductMobileControlModel>(persistState, sessionKey);
            Milerel.Web.Models.Core.Utility.CopyValues(context, retVal, false);
            if (mobileControl != null)
            {
                retVal.MobileControlExists = true;
                retVal.MobileImageExists = false;


                CommonHelper.UpdateViewModel(mobileControl, retVal, true);

                var cachedMobImageSize = CachedApplicationCode.GetCachedData(this.BusinessContext, "APP", "PROD_MOBILE_IMAGE_SIZE", "LARGE");

                retVal.ImageWidth = System.Convert.ToInt32(cachedMobImageSize.Option1);
                retVal.ImageHeight = System.Convert.ToInt32(cachedMobImageSize.Option2);

                retVal.ApiAttributes = new Dictionary<string, Hashtable>();

                retVal.UploadMobileImage = false;
                retVal.Attachments = new List<FileDetailViewModel>();
                ProductMobileImages mobileImages = FetchCollection<ProductMobileImages>(persistState, sessionKey + "_APIMobileImages", BusinessContext, NamespaceEnum.ProductInfo, containedKeyFields);
                ProductMobileImage mobileImage = mobileImages[0];
                if(mobileImage != null)
                {
                    var cachedMobImageSize1 = CachedApplicationCode.GetCachedData(this.BusinessContext, "APP", "PROD_MOBILE_IMAGE_SIZE", "LARGE");
                    var bitmap = mobileImage.BitmapLargeImage as byte[];
                    if (bitmap != null && bitmap.Length > 0)
                    {
                        var resizedImage = ImageManager.ResizeImage(bitmap, Convert.ToInt32(cachedMobImageSize1.Option2), Convert.ToInt32(cachedMobImageSize1.Option1));
                        retVal.ImageByte = Convert.ToBase64String(resizedImage);

                        retVal.MobileImageExists = true;
                    }

                    var fileDetailViewModel = new FileDetailViewModel {IsDeleted = false, FileName = "MobileImageBitmap"};
                    retVal.Attachments.Add(fileDetailViewModel);
                }

                if (persistState)
                {
                    State.Session.Set(sessionKey + "_APIMobileImages", mobileImages);
                }
            }
            else
            {
                retVal.MobileControlExists = false;
                retVal.MobileImageExists = false;
            }

            retVal.ViewModelGuid = context.ViewModelGuid;
            retVal.VmPath = vmPath;

            // Store the object we instantiated in session to be returned when the view model is re-created
            if (persistState)
            {
                State.Session.Set(sessionKey + "_APIMobileControl", mobileControlCollection);
                State.Session.Set(sessionKey, retVal);
            }

            return retVal;
        }

        /// <summary>
        /// Saves Product Mobile Control Model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>The product mobile control view model</returns>
        public ProductMobileControlModel SaveProductMobileControlModel(string vmPath, bool persistState, ProductMobileControlModel context)
        {
            // Build session key
            string sessionKey = SessionKey + "." + context.ViewModelGuid;

            // Create dictionary to store the passed in key fields
            var containedKeyFields = new Dictionary<string, string>() { { "ProductId", context.ProductId.ToString() } };

            ProductMobileControls mobileControlCollection = FetchCollection<Milerel.API.Generated.ProductInfo.ProductMobileControls>(persistState, sessionKey + "_APIMobileControl", BusinessContext, NamespaceEnum.ProductInfo, containedKeyFields);
            ProductMobileControl mobileControl = mobileControlCollection[0];
            ProductMobileControlModel retVal = FetchModel<ProductMobileControlModel>(persistState, sessionKey);
            ProductMobileImages mobileImages = FetchCollection<ProductMobileImages>(persistState, sessionKey + "_APIMobileImages", BusinessContext, NamespaceEnum.ProductInfo, containedKeyFields);
            ProductMobileImage mobileImage = mobileImages[0];

            // if the caller passed in an object to use as a basis for retVal, copy its properties over to retVal
            // otherwise, if the user provided input that's reflected in retVal, copy those input-driven updates to the business object
            Utility.CopyValues(context, retVal, false);

            retVal.MobileShortText = Utils.HtmlDecode(retVal.MobileShortText);
            retVal.MobileLongText = Utils.HtmlDecode(retVal.MobileLongText);

            CommonHelper.UpdateBusinessObject(retVal, mobileControl);

            if (retVal.Attachments.Count > 0)
            {
                if (retVal.Attachments.Any(f => f.IsDeleted.GetValueOrDefault()))
                {
                    if (mobileImage != null) mobileImages.Remove(mobileImage);
                }

                var file = retVal.Attachments.Where(f => !f.IsDeleted.GetValueOrDefault()).FirstOrDefault(); //only one is expected
                if (file != null)
                {
                    mobileImage = mobileImages.Add();
                    mobileImage.ProductId = retVal.ProductId;

                    mobileImage.SetImagePath(file.FilePath);

                    // delete local/temporary file from upload file storage 
                    System.IO.File.Delete(file.FilePath);
                }
            }

            retVal.ApiAttributes = new Dictionary<string, Hashtable>();

            retVal.ProductId = retVal.ProductId;

            retVal.ViewModelGuid = retVal.ViewModelGuid;
            retVal.VmPath = vmPath;

            // Store the object we instantiated in session, in case the call follows the create path and save fails
            // The object will be returned to session if needed (model part code behind can check for existence of object in session to determine create mode)

            sharedRepository.CopyValidationQuestionAnswersToAPI(retVal.Issues, mobileControl.ValidationIssues);
            sharedRepository.CopyValidationQuestionAnswersToAPI(retVal.Issues, mobileImages.ValidationIssues);

            retVal.Issues.Clear();

            if ((!mobileControlCollection.IsDirty || mobileControlCollection.Save()) && (!mobileImages.IsDirty || mobileImages.Save()))
            {
                // API object saved
                State.Session.Remove(sessionKey);
                State.Session.Remove(sessionKey + "_APIMobileControl");
                State.Session.Remove(sessionKey + "_APIMobileImages");
            }
            else
            {
                retVal.Issues.AddRange(Enumerable.Range(0, mobileControlCollection.ValidationIssues.Count).Select(i => mobileControlCollection.ValidationIssues[i]).Select(validationIssue => sharedRepository.ConvertValidationIssue(validationIssue)));
                retVal.Issues.AddRange(Enumerable.Range(0, mobileImages.ValidationIssues.Count).Select(i => mobileImages.ValidationIssues[i]).Select(validationIssue => sharedRepository.ConvertValidationIssue(validationIssue)));

                // Store the objects we instantiated in session to be returned when the view model is re-created
                State.Session.Set(sessionKey + "_APIMobileControl", mobileControlCollection);
                State.Session.Set(sessionKey, retVal);
                State.Session.Set(sessionKey + "_APIMobileImages", mobileImages);
            }

            return retVal;
        }


        #endregion //ProductMobileControlModel

        #region ProductCategoryModel

        #region AddProductCategoryModel

        /// <summary>
        /// Add Product Category Model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>The product category view model</returns>
        public ProductCategoryModel AddProductCategoryModel(string vmPath, bool persistState, ProductCategoryModel context)
        {
            // Build session key
            string sessionKey = SessionKey + "." + context.ViewModelGuid;
            ProductCategoryModel retVal = context;

            if (retVal.IsSubCategory.Value)
            {
                ProductInfo.ProductSubCategories subCategoryCollection = (ProductInfo.ProductSubCategories)Global.GetCollection(BusinessContext, NamespaceEnum.ProductInfo, "ProductSubCategories");
                ProductInfo.ProductSubCategory subCategory = subCategoryCollection.Add();
                subCategory.ProductCategoryId = context.ProductCategoryId.Value;
                CommonHelper.UpdateViewModel(subCategory, retVal, true);
                if (persistState)
                {
                    State.Session.Set(sessionKey + "_APISubCategory", subCategoryCollection);
                }
                retVal.Category = context.Category;
                var cachedApplicationSubCodeList = CachedApplicationSubCode.GetCachedData(this.BusinessContext, context.Category, "ORD", "PRODUCT_CATEGORY");
                retVal.ProductSubCategoryCode = new List<LookUpTypeViewModel>();
                foreach (CachedApplicationSubCode cachedApplicationSubCode in cachedApplicationSubCodeList)
                {
                    retVal.ProductSubCategoryCode.Add(new LookUpTypeViewModel { Code = cachedApplicationSubCode.SubCode, Desc = cachedApplicationSubCode.Description });
                }
            }
            else
            {
                ProductInfo.ProductCategories categoryCollection = (ProductInfo.ProductCategories)Global.GetCollection(BusinessContext, NamespaceEnum.ProductInfo, "ProductCategories");
                ProductInfo.ProductCategory category = categoryCollection.Add();
                category.ProductId = context.ProductId;
                CommonHelper.UpdateViewModel(category, retVal, true);
                if (persistState)
                {
                    State.Session.Set(sessionKey + "_APICategory", categoryCollection);
                }
                var cachedAppCodeList = CachedApplicationCode.GetCachedData(new BusinessContext(this.UserID, this.ORGID, this.ORGUNITID), "ORD", "PRODUCT_CATEGORY").ToList();
                retVal.ProductCategoryCode = (from oProductCategoryCode in cachedAppCodeList select oProductCategoryCode).Where(a => string.IsNullOrWhiteSpace(a.DRATATIXClOption4) || a.DRATATIXClOption4.Contains(this.ORGID)).Select(a => new LookUpTypeViewModel { Code = a.Code, Desc = a.Description }).ToList();
            }
            retVal.VmPath = vmPath;
            if (persistState)
            {
                State.Session.Set(sessionKey, retVal);
            }
            return retVal;
        }

        #endregion

        #region SaveProductCategoryModel

        /// <summary>
        /// Save Product Category Model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>The product category view model</returns>
        public ProductCategoryModel SaveProductCategoryModel(string vmPath, bool persistState, ProductCategoryModel context)
        {
            // Build session key
            string sessionKey = SessionKey + "." + context.ViewModelGuid;

            // Fetch the model from session or instantiate an instance of the model class
            ProductCategoryModel retVal = FetchModel<ProductCategoryModel>(persistState, sessionKey);

            // Create dictionary to store the passed in key fields
            var containedKeyFields = new Dictionary<string, string>() { { "ProductId", context.ProductId.ToString() } };

            retVal.VmPath = vmPath;
            ProductCategoryModel productCategoryModel = context.IsSubCategory != null ? context : retVal;
            if (productCategoryModel.IsSubCategory.Value)
            {
                ProductInfo.ProductSubCategories subCategoryCollection = FetchCollection<ProductInfo.ProductSubCategories>(persistState, sessionKey + "_APISubCategory", BusinessContext, NamespaceEnum.ProductInfo, containedKeyFields);
                ProductInfo.ProductSubCategory subCategory = subCategoryCollection[0];
                // if the caller passed in an object to use as a basis for retVal, copy its properties over to retVal
                // otherwise, if the user provided input that's reflected in retVal, copy those input-driven updates to the business object
                Utility.CopyValues(context, productCategoryModel, false);

                CommonHelper.UpdateBusinessObject(productCategoryModel, subCategory);

                sharedRepository.CopyValidationQuestionAnswersToAPI(retVal.Issues, subCategory.ValidationIssues);

                retVal.Issues.Clear();

                if (!subCategoryCollection.IsDirty || subCategoryCollection.Save())
                {
                    // API object saved
                    State.Session.Remove(sessionKey + "_APISubCategory");
                    State.Session.Remove(sessionKey);
                }
                else
                {
                    retVal.Issues.AddRange(Enumerable.Range(0, subCategoryCollection.ValidationIssues.Count).Select(i => subCategoryCollection.ValidationIssues[i]).Select(validationIssue => sharedRepository.ConvertValidationIssue(validationIssue)));
                    // Store the objects we instantiated in session to be returned when the view model is re-created
                    State.Session.Set(sessionKey + "_APISubCategory", subCategoryCollection);
                    State.Session.Set(sessionKey, retVal);
                }
            }
            else
            {
                ProductInfo.ProductCategories categoryCollection = FetchCollection<ProductInfo.ProductCategories>(persistState, sessionKey + "_APICategory", BusinessContext, NamespaceEnum.ProductInfo, containedKeyFields);
                ProductInfo.ProductCategory category = categoryCollection[0];
                // if the user provided input that's reflected in retVal, copy those input-driven updates to the business object
                CommonHelper.UpdateBusinessObject(productCategoryModel, category);

                sharedRepository.CopyValidationQuestionAnswersToAPI(retVal.Issues, category.ValidationIssues);

                retVal.Issues.Clear();

                if (!categoryCollection.IsDirty || categoryCollection.Save())
                {
                    // API object saved
                    State.Session.Remove(sessionKey + "_APICategory");
                    State.Session.Remove(sessionKey);
                }
                else
                {
                    retVal.Issues.AddRange(Enumerable.Range(0, categoryCollection.ValidationIssues.Count).Select(i => categoryCollection.ValidationIssues[i]).Select(validationIssue => sharedRepository.ConvertValidationIssue(validationIssue)));
                    // Store the objects we instantiated in session to be returned when the view model is re-created
                    State.Session.Set(sessionKey + "_APICategory", categoryCollection);
                    State.Session.Set(sessionKey, retVal);
                }
            }
            return retVal;
        }

        #endregion

        #region DeleteProductCategoryModel

        /// <summary>
        /// Deletes Product Category Model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>The product category view model</returns>
        public ProductCategoryModel DeleteProductCategoryModel(string vmPath, bool persistState, ProductCategoryModel context)
        {
            if (context.IsSubCategory.Value)
            {
                ProductInfo.ProductSubCategories subCategoryCollection = (ProductInfo.ProductSubCategories)Global.GetCollection(BusinessContext, NamespaceEnum.ProductInfo, "ProductSubCategories");
                subCategoryCollection.Filter.Add("ProductCategoryId", context.ProductCategoryId.ToString());
                subCategoryCollection.Filter.Add("ProductSubCategory", context.SubCategory);
                subCategoryCollection.Fill();
                subCategoryCollection.RemoveAt(0);
                if (!subCategoryCollection.Save())
                {
                    context.Issues.AddRange(Enumerable.Range(0, subCategoryCollection.ValidationIssues.Count).Select(i => subCategoryCollection.ValidationIssues[i]).Select(validationIssue => sharedRepository.ConvertValidationIssue(validationIssue)));
                }
            }
            else
            {
                ProductInfo.ProductCategories categoryCollection = (ProductInfo.ProductCategories)Global.GetCollection(BusinessContext, NamespaceEnum.ProductInfo, "ProductCategories");
                categoryCollection.Filter.Add("ProductCategoryId", context.ProductCategoryId.ToString());
                categoryCollection.Fill();
                categoryCollection.RemoveAt(0);
                if (!categoryCollection.Save())
                {
                    context.Issues.AddRange(Enumerable.Range(0, categoryCollection.ValidationIssues.Count).Select(i => categoryCollection.ValidationIssues[i]).Select(validationIssue => sharedRepository.ConvertValidationIssue(validationIssue)));
                }
            }

            return context;
        }

        #endregion

        #region GetProductCategoryListModel

        /// <summary>
        /// Gets Product Category List Model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>The product category list view model</returns>
        public ProductCategoryListModel GetProductCategoryListModel(string vmPath, bool persistState, ProductCategoryListModel context)
        {
            // Build session key
            string sessionKey = SessionKey + "." + context.ViewModelGuid;
            // Fetch the model from session or instantiate an instance of the model class
            ProductCategoryListModel retVal = FetchModel<ProductCategoryListModel>(persistState, sessionKey);
            // Fetch the object from session or instantiate it from the database
            ProductInfo.ProductCategories categoryCollection = persistState ? State.Session.Get<ProductInfo.ProductCategories>(sessionKey + "_APIObj") : null;
            // if object is not kept in session we need to fetch the object
            retVal.Categories = new List<ProductCategoryModel>();
            categoryCollection = (ProductInfo.ProductCategories)Global.GetCollection(BusinessContext, NamespaceEnum.ProductInfo, "ProductCategories");
            categoryCollection.Filter.Add("ProductId", context.ProductId.ToString());
            categoryCollection.Fill();

            Milerel.Web.Models.Core.Utility.CopyValues(context, retVal);

            foreach (ProductInfo.ProductCategory productCategory in categoryCollection)
            {
                ProductInfo.ProductSubCategories subCategoryCollection = (ProductInfo.ProductSubCategories)Global.GetCollection(BusinessContext, NamespaceEnum.ProductInfo, "ProductSubCategories");
                subCategoryCollection.Filter.Add("ProductCategoryId", productCategory.ProductCategoryId.ToString());
                subCategoryCollection.Fill();

                ProductCategoryModel categoryModel = new ProductCategoryModel
                {
                    ProductId = context.ProductId,
                    Category = productCategory.Category,
                    CategoryDesc = productCategory.GetCodeDetail("Category", productCategory.Category).Description,
                    ProductCategoryId = productCategory.ProductCategoryId,
                    Url = productCategory.ImageURL,
                    IsSubCategory = false
                };
                retVal.Categories.Add(categoryModel);
                var cachedApplicationSubCodeList = CachedApplicationSubCode.GetCachedData(this.BusinessContext, productCategory.Category, "ORD", "PRODUCT_CATEGORY");
                foreach (ProductInfo.ProductSubCategory subCategory in subCategoryCollection)
                {
                    ProductCategoryModel subCategoryModel = new ProductCategoryModel
                    {
                        ProductId = context.ProductId,
                        ProductCategoryId = subCategory.ProductCategoryId,
                        Category = productCategory.Category,
                        SubCategory = subCategory.ProductSubCategory,
                        SubCategoryDesc = cachedApplicationSubCodeList.Find(code => code.SubCode == subCategory.ProductSubCategory).Description,
                        IsSubCategory = true
                    };
                    retVal.Categories.Add(subCategoryModel);
                }

            }


            // Store the object we instantiated in session to be returned when the view model is re-created
            if (persistState)
            {
                State.Session.Set(sessionKey, retVal);
                State.Session.Set(sessionKey + "_APIObj", categoryCollection);
            }
            retVal.VmPath = vmPath;
            return retVal;
        }
        #endregion

        #region GetProductCategoryModel

        /// <summary>
        /// Gets Product Category Model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>The product category view model</returns>
        public ProductCategoryModel GetProductCategoryModel(string vmPath, bool persistState, ProductCategoryModel context)
        {
            // Build session key
            string sessionKey = SessionKey + "." + context.ViewModelGuid;
            // Fetch the model from session or instantiate an instance of the model class
            ProductCategoryModel viewModel = FetchModel<ProductCategoryModel>(persistState, sessionKey);
            ProductInfo.ProductCategories productCategoryCollection;
            ProductInfo.ProductSubCategories productSubCategoryCollection;
            if (context.IsSubCategory.Value)
            {
                // Create dictionary to store the passed in key fields
                var containedKeyFields = new Dictionary<string, string>() { { "ProductCategoryId", context.ProductCategoryId.ToString() }, { "ProductSubCategory", context.SubCategory } };
                // Fetch the object from session or instantiate it from the database
                productSubCategoryCollection = FetchCollection<ProductInfo.ProductSubCategories>(persistState, sessionKey + "_APISubCategory", BusinessContext, NamespaceEnum.ProductInfo, containedKeyFields);
                if (persistState)
                {
                    State.Session.Set(sessionKey + "_APISubCategory", productSubCategoryCollection);
                }
                CommonHelper.UpdateViewModel(productSubCategoryCollection[0], viewModel, true);
                viewModel.Category = context.Category;
                var cachedApplicationSubCodeList = CachedApplicationSubCode.GetCachedData(this.BusinessContext, context.Category, "ORD", "PRODUCT_CATEGORY");
                viewModel.ProductSubCategoryCode = new List<LookUpTypeViewModel>();
                foreach (CachedApplicationSubCode cachedApplicationSubCode in cachedApplicationSubCodeList)
                {
                    viewModel.ProductSubCategoryCode.Add(new LookUpTypeViewModel { Code = cachedApplicationSubCode.SubCode, Desc = cachedApplicationSubCode.Description });
                }
            }
            else
            {
                // Create dictionary to store the passed in key fields
                var containedKeyFields = new Dictionary<string, string>() { { "ProductCategoryId", context.ProductCategoryId.ToString() } };
                // Fetch the object from session or instantiate it from the database
                productCategoryCollection = FetchCollection<ProductInfo.ProductCategories>(persistState, sessionKey + "_APICategory", BusinessContext, NamespaceEnum.ProductInfo, containedKeyFields);
                if (persistState)
                {
                    State.Session.Set(sessionKey + "_APICategory", productCategoryCollection);
                }
                CommonHelper.UpdateViewModel(productCategoryCollection[0], viewModel, true);
                var cachedAppCodeList = CachedApplicationCode.GetCachedData(new BusinessContext(this.UserID, this.ORGID, this.ORGUNITID), "ORD", "PRODUCT_CATEGORY").ToList();
                viewModel.ProductCategoryCode = (from oProductCategoryCode in cachedAppCodeList select oProductCategoryCode).Where(a => string.IsNullOrWhiteSpace(a.DRATATIXClOption4) || a.DRATATIXClOption4.Contains(this.ORGID)).Select(a => new LookUpTypeViewModel { Code = a.Code, Desc = a.Description }).ToList();

            }
            viewModel.VmPath = vmPath;
            viewModel.IsSubCategory = context.IsSubCategory;
            viewModel.IsEdit = context.IsEdit;
            viewModel.ViewModelGuid = context.ViewModelGuid;
            if (persistState)
            {
                State.Session.Set(sessionKey, viewModel);
            }
            return viewModel;
        }

        #endregion

        #endregion

        #region DescriptionModel

        /// <summary>
        /// Gets Description Model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>The Description.View.Model</returns>
        public DescriptionModel GetDescriptionModel(string vmPath, bool persistState, DescriptionModel context)
        {
            var descModel = new DescriptionModel();

            descModel.VmPath = vmPath;

            return descModel;
        }

        #endregion //DescriptionModel

        #region ProductSeoModel
        /// <summary>
        /// Gets ProductSeo Model
        /// </summary>
        /// <param name="vmPath">The vm path</param>
        /// <param name="persistState">True if to persist state</param>
        /// <param name="context">The context class instance</param>
        /// <returns></returns>
        public ProductSeoModel GetProductSeoAndMetadataModel(string vmPath, bool persistState, ProductSeoModel context)
        {
            var retVal = new ProductSeoModel();
            retVal.VmPath = vmPath;

            retVal.ProductSeoExists = false;

            return retVal;
        }
        #endregion ProductSeoModel

        #region EBusinessControlModel

        /// <summary>
        /// Gets EBusinessControl Model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>The EBusinessControl.View.Model</returns>
        public EBusinessControlModel GetEBusinessControlModel(string vmPath, bool persistState, EBusinessControlModel context)
        {
            var eControlModel = new EBusinessControlModel();
            eControlModel.VmPath = vmPath;

            return eControlModel;
        }

        #endregion //EBusinessControlModel

        #region ProductOnlineImageModel

        /// <summary>
        /// Gets ProductOnlineImage Model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>The ProductOnlineImage.View.Model</returns>
        public ProductImageModel GetProductOnlineImageModel(string vmPath, bool persistState, ProductImageModel context)
        {

            var sessionKey = SessionKey + "." + context.ViewModelGuid;
            var viewModel = FetchModel<ProductImageModel>(persistState, sessionKey);

            var containedKeyFields = new Dictionary<string, string> { { "ProductId", context.ProductId.ToString() } };
            ProductInfo.ProductWebControls webControls = FetchCollection<Milerel.API.Generated.ProductInfo.ProductWebControls>(persistState, sessionKey + "_APIObj", BusinessContext, NamespaceEnum.ProductInfo, containedKeyFields);
            viewModel.WebControlExists = webControls.Count > 0;
            if (viewModel.WebControlExists)
            {
                Milerel.API.Generated.ProductInfo.ProductWebControl webControl = webControls[0];

                viewModel.VmPath = vmPath;
                viewModel.ViewModelGuid = context.ViewModelGuid;

                var productImageUploadRootUrl = Utils.GetAppConfigValue<string>("UploadRootURL", "");
                if (!string.IsNullOrWhiteSpace(webControl.LargeImageFileName))
                {
                    viewModel.DefaultAttachments = new List<FileDetailViewModel>();
                    viewModel.DefaultImageFilePath = Path.Combine(productImageUploadRootUrl, "ProductImages", webControl.LargeImageFileName);
                    viewModel.DefaultThumbnailFilePath = Path.Combine(productImageUploadRootUrl, "ProductImages", webControl.SmallImageFileName);

                    var defAttach = new FileDetailViewModel
                    {
                        IsDeleted = false,
                        FileName = $"{viewModel.ProductId}.Def.S.png and {viewModel.ProductId}.Def.L.png",
                    };
                    defAttach.AdditionalData.Add("ImageType", "Default");

                    viewModel.DefaultAttachments.Clear();
                    viewModel.DefaultAttachments.Add(defAttach);
                }

                if (!string.IsNullOrWhiteSpace(webControl.Alt1LargeImageFileName))
                {
                    viewModel.Alt1Attachments = new List<FileDetailViewModel>();
                    viewModel.Alt1ImageFilePath = Path.Combine(productImageUploadRootUrl, "ProductImages", webControl.Alt1LargeImageFileName);
                    viewModel.Alt1ThumbnailFilePath = Path.Combine(productImageUploadRootUrl, "ProductImages", webControl.Alt1SmallImageFileName);
                    var alt1Attach = new FileDetailViewModel
                    {
                        IsDeleted = false,
                        FileName = $"{viewModel.ProductId}.Alt1.S.png and {viewModel.ProductId}.Alt1.L.png",
                    };
                    alt1Attach.AdditionalData.Add("ImageType", "Alt1");

                    viewModel.Alt1Attachments.Clear();
                    viewModel.Alt1Attachments.Add(alt1Attach);
                }

                if (!string.IsNullOrWhiteSpace(webControl.Alt2LargeImageFileName))
                {
                    viewModel.Alt2ImageFilePath = Path.Combine(productImageUploadRootUrl, "ProductImages", webControl.Alt2LargeImageFileName);
                    viewModel.Alt2ThumbnailFilePath = Path.Combine(productImageUploadRootUrl, "ProductImages", webControl.Alt2SmallImageFileName);
                    var alt2Attach = new FileDetailViewModel
                    {
                        IsDeleted = false,
                        FileName = $"{viewModel.ProductId}.Alt2.S.png and {viewModel.ProductId}.Alt2.L.png",
                    };
                    alt2Attach.AdditionalData.Add("ImageType", "Alt2");


                    viewModel.Alt2Attachments.Clear();
                    viewModel.Alt2Attachments.Add(alt2Attach);
                }

                CommonHelper.UpdateViewModel(webControl, viewModel, true);
                var cachedImageSizes = CachedApplicationCode.GetCachedData(BusinessContext, "APP", "PROD_IMAGE_SIZE");
                var smallImageSizeCode = cachedImageSizes.First(code => code.Code == "SMALL");
                var largeImageSizeCode = cachedImageSizes.First(code => code.Code == "LARGE");

                viewModel.SmallImageWidth = Convert.ToInt32(smallImageSizeCode.Option1);
                viewModel.SmallImageHeight = Convert.ToInt32(smallImageSizeCode.Option2);
                viewModel.LargeImageWidth = Convert.ToInt32(largeImageSizeCode.Option1);
                viewModel.LargeImageHeight = Convert.ToInt32(largeImageSizeCode.Option2);
                if (persistState)
                {
                    State.Session.Set(sessionKey + "_APIObj", webControls);
                    State.Session.Set(sessionKey, viewModel);
                }
            }
            return viewModel;
        }

        /// <summary>
        /// Get resized Image Data in Bytes from the Controller Base64 string in the Model
        /// </summary>
        /// <param name="context">The model</param>
        /// <returns></returns>
        public ProductImageFileDetailViewModel GetResizedProductImageDataFromUploadedImage(ProductImageFileDetailViewModel context)
        {
            // Build session key
            string sessionKey = SessionKey + "." + context.ViewModelGuid;
            var retVal = new ProductImageFileDetailViewModel();

            var model = FetchModel<ProductImageModel>(true, sessionKey);
            State.Session.Set<ProductImageModel>(sessionKey, model);

            retVal.ImageDataInBytes = Controllers.Core.Utils.GetImageBytesAsString(BusinessContext, "PROD_IMAGE_SIZE", "SMALL", context.FilePath);
            retVal.LargeImageByte = Controllers.Core.Utils.GetImageBytesAsString(BusinessContext, "PROD_IMAGE_SIZE", "LARGE", context.FilePath);
            retVal.ImageType = context.ImageType?? Milerel.Web.Models.Core.Utility.GetValueOrDefault(context.AdditionalData, "ImageType", string.Empty);
            retVal.ResultType = FileAttachmentResultType.SUCCESS;
            retVal.ResultMessage = "File uploaded successfully !";
            return retVal;
        }


        /// <summary>
        /// Saves ProductOnlineImage Model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>The ProductOnlineImage.View.Model</returns>
        public ProductImageModel SaveProductOnlineImages(string vmPath, bool persistState, ProductImageModel context)
        {
            var sessionKey = SessionKey + "." + context.ViewModelGuid;
            // Fetch the model from session or instantiate an instance of the model class
            var viewModel = FetchModel<ProductImageModel>(persistState, sessionKey);
            var containedKeyFields = new Dictionary<string, string> { { "ProductId", context.ProductId.ToString() } };
            var webControls = FetchCollection<Milerel.API.Generated.ProductInfo.ProductWebControls>(persistState, sessionKey + "_APIObj", BusinessContext, NamespaceEnum.ProductInfo, containedKeyFields);

            viewModel.VmPath = vmPath;
            var webControl = webControls[0];
            if (webControl != null)
            {
                // if the caller passed in an object to use as a basis for retVal, copy its properties over to retVal
                // otherwise, if the user provided input that's reflected in retVal, copy those input-driven updates to the business object
                Milerel.Web.Models.Core.Utility.CopyValues(context, viewModel);
                // Copy any current values in the model back to the Business Object            
                CommonHelper.UpdateBusinessObject(viewModel, webControl);
                UpdateAttachements(webControl, viewModel.DefaultAttachments);
                UpdateAttachements(webControl, viewModel.Alt1Attachments);
                UpdateAttachements(webControl, viewModel.Alt2Attachments);
            }
            // Store the object we instantiated in session, in case the call follows the create path and save fails
            // The object will be returned to session if needed (model part code behind can check for existence of object in session to determine create mode)
            sharedRepository.CopyValidationQuestionAnswersToAPI(context.Issues, webControls.ValidationIssues);
            viewModel.Issues.Clear();

            if (!webControls.IsDirty || webControls.Save())
            {
                // API object saved
                if (persistState)
                {
                    State.Session.Remove(sessionKey);
                    State.Session.Remove(sessionKey + "_APIObj");
                }
            }
            else
            {
                viewModel.Issues.AddRange(Enumerable.Range(0, webControls.ValidationIssues.Count).Select(i => webControls.ValidationIssues[i]).Select(validationIssue => sharedRepository.ConvertValidationIssue(validationIssue)));
                // Store the objects we instantiated in session to be returned when the view model is re-created
                if (persistState)
                {
                    State.Session.Set(sessionKey + "_APIObj", webControls);
                    State.Session.Set(sessionKey, viewModel);
                }
            }
            return viewModel;
        }

        private void UpdateAttachements(ProductInfo.ProductWebControl productWebControl, List<FileDetailViewModel> attachements)
        {
            foreach (var attach in attachements)
            {
                if (!string.IsNullOrEmpty(attach.FileName))
                {
                    var imageType = Milerel.Web.Models.Core.Utility.GetValueOrDefault(attach.AdditionalData,"ImageType", string.Empty);
                    if (imageType.Contains("Default"))
                    {
                        if (!attach.IsDeleted.GetValueOrDefault())
                        {
                            if (!string.IsNullOrEmpty(attach.FilePath))
                            {
                                productWebControl.SetDefaultImage(attach.FilePath);
                                try
                                {
                                    System.IO.File.Delete(attach.FilePath);
                                }
                                catch (UnauthorizedAccessException e)
                                {
                                    _logger.Error(string.Format("Error occurred in delete operation for file - {0} with error {1}", attach.FilePath, e.Message));
                                }
                                catch (DirectoryNotFoundException e)
                                {
                                    _logger.Error(string.Format("Error occurred in delete operation for file - {0} with error {1}", attach.FilePath, e.Message));
                                }
                                catch (IOException e)
                                {
                                    _logger.Error(string.Format("Error occurred in delete operation for file - {0} with error {1}", attach.FilePath, e.Message));
                                }
                                
                            }
                        }
                        else
                        {
                            productWebControl.ClearDefaultImage();
                        }
                    }
                    else
                    {
                        if (imageType.Contains("Alt1"))
                        {
                            if (!attach.IsDeleted.GetValueOrDefault())
                            {
                                if (!string.IsNullOrEmpty(attach.FilePath))
                                {
                                    productWebControl.SetAlt1Image(attach.FilePath);
                                    try
                                    {
                                        System.IO.File.Delete(attach.FilePath);
                                    }
                                    catch (UnauthorizedAccessException e)
                                    {
                                        _logger.Error(string.Format("Error occurred in delete operation for file - {0} with error -{1}", attach.FilePath, e.Message));
                                    }
                                    catch (DirectoryNotFoundException e)
                                    {
                                        _logger.Error(string.Format("Error occurred in delete operation for file - {0} with error -{1}", attach.FilePath, e.Message));

                                    }
                                    catch (IOException e)
                                    {
                                        _logger.Error(string.Format("Error occurred in delete operation for file - {0} with error -{1}", attach.FilePath, e.Message));
                                    }
                                }
                            }
                            else
                            {
                                productWebControl.ClearAlt1Image();
                            }
                        }
                        else
                        {
                            if (imageType.Contains("Alt2"))
                            {
                                if (!attach.IsDeleted.GetValueOrDefault())
                                {
                                    if (!string.IsNullOrEmpty(attach.FilePath))
                                    {
                                        productWebControl.SetAlt2Image(attach.FilePath);
                                        try
                                        {
                                            System.IO.File.Delete(attach.FilePath);
                                        }
                                        catch (UnauthorizedAccessException e)
                                        {
                                            _logger.Error(string.Format("Error occurred in delete operation for file - {0} with error -{1}", attach.FilePath, e.Message));
                                        }
                                        catch (DirectoryNotFoundException e)
                                        {
                                            _logger.Error(string.Format("Error occurred in delete operation for file - {0} with error -{1}", attach.FilePath, e.Message));

                                        }
                                        catch (IOException e)
                                        {
                                            _logger.Error(string.Format("Error occurred in delete operation for file - {0} with error -{1}", attach.FilePath, e.Message));
                                        }
                                    }
                                    
                                }
                                else
                                {
                                    productWebControl.ClearAlt2Image();
                                }
                            }
                        }
                    }
                }
            }
        }

        public UpcomingEventsViewModel GetUpcomingEvents(string vmPath, UpcomingEventsViewModel context) {
            var viewmodel = new UpcomingEventsViewModel();

            viewmodel.Today = Global.App.ServerDateTime.Date;
            DateTime start=(context.UpcomingStart == DateTime.MinValue)? viewmodel.Today : context.UpcomingStart;
            var end = start.AddDays(6);
            viewmodel.PreviousWeekDate = start.AddDays(-7);
            viewmodel.NextWeekDate = start.AddDays(7);
            viewmodel.UpcomingStart = start;
            viewmodel.UpcomingEnd = end;
            var searchobj = Global.GetSearchObject(this.BusinessContext);
            searchobj.Target = Global.GetCollectionReadOnly(this.BusinessContext, "MeetingInfo.ProductMeetings");
            searchobj.EnforceLimits = true;
            searchobj.WarningLimit = 999999999;
            searchobj.ErrorLimit = CachedApplicationParameter.GetParameterValue<int>("APP", "DEFAULT_MAX_QUERY_SIZE");
            if (searchobj.ErrorLimit == 0){
                searchobj.ErrorLimit = 5000;
            }
            searchobj.SetColumnNameToAPIProperties = false;
            searchobj.PageNumber = 1;
            searchobj.RowsPerPage = 5000;
            searchobj.Parameters.Add(GetSearchProperty("MeetingProduct.StartDate", "StartDate", QueryOperatorEnum.GreaterThanEqual, true, true, true, 1, SortDirection.ASC, start.ToString(CultureInfo.InvariantCulture), isDate: true));
            searchobj.Parameters.Add(GetSearchProperty("MeetingProduct.StartDate", "StartDate", QueryOperatorEnum.LessThanEqual, true, true, true, 0, SortDirection.ASC, end.ToString(CultureInfo.InvariantCulture), isDate: true));
            searchobj.Parameters.Add(GetSearchProperty("MasterProductFlag","MasterProductFlag", QueryOperatorEnum.Equal, true, true, true, 0, SortDirection.ASC, "Y"));
            searchobj.Parameters.Add(GetSearchProperty("LongName", "LongName", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.ASC, string.Empty));
            searchobj.Parameters.Add(GetSearchProperty("MeetingProduct.TimeZoneCode", "TimeZoneCode", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.ASC, string.Empty));
            searchobj.Parameters.Add(GetSearchProperty("MeetingProduct.EndDate", "EndDate", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.ASC, string.Empty));
            searchobj.Parameters.Add(GetSearchProperty("ProductId", "ProductId", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.ASC, string.Empty));
            searchobj.Parameters.Add(GetSearchProperty("MeetingProduct.MultiDayFlag", "MultiDayFlag", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.ASC, string.Empty));
            searchobj.Search();

            var timeZoneDictionary = CachedApplicationCode.GetCachedData(this.BusinessContext, "MTG", "TIME_ZONE").ToDictionary(code => code.Code, code => code.Option3);
            string timeZone;

            foreach (DataRowView row in searchobj.Results) {
                timeZoneDictionary.TryGetValue(row["TimeZoneCode"].GetNullAsEmptyString(), out timeZone);
                viewmodel.UpcomingEvents.Add(new UpcomingEvent()
                {
                    Date = row["StartDate"].GetNullAsDefaultDate().Day,
                    Day = row["StartDate"].GetNullAsDefaultDate().DayOfWeek.ToString(),
                    MonthYear = row["StartDate"].GetNullAsDefaultDate().ToString("MMMM") + ", " + row["StartDate"].GetNullAsDefaultDate().Year,
                    StartTime = row["StartDate"].GetNullAsDefaultDate(),
                    EndTime = row["EndDate"].GetNullAsDefaultDate(),
                    EventName = row["LongName"].GetNullAsEmptyString(),
                    Timezone = timeZone,
                    ProductId = Convert.ToInt64(row["ProductId"]),
                    IsMultiDay = row["MultiDayFlag"].GetNullYNBoolAsFalse()
                });
            }

            viewmodel.VmPath = vmPath;
            return viewmodel;
        }
        #endregion

        #region ProductMeetingModel

        /// <summary>
        /// Get ProductSetup Model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>Product setup Model</returns>
        public ProductMeetingModel GetProductSetupModel(string vmPath, bool persistState, ProductMeetingModel context)
        {
            // Build session key
            var sessionKey = string.Format("{0}.{1}", SessionKey, context.ViewModelGuid);

            MeetingInfo.ProductMeetings productMeetingCollection = persistState ? State.Session.Get<MeetingInfo.ProductMeetings>(sessionKey + "_APIObj") : null;
            var retVal = FetchModel<ProductMeetingModel>(persistState, sessionKey);
            MeetingInfo.ProductMeeting productMeeting = null;
            if (productMeetingCollection == null)
            {
                productMeetingCollection = (MeetingInfo.ProductMeetings)Global.GetCollection(BusinessContext, NamespaceEnum.MeetingInfo, "ProductMeetings");
                productMeeting = productMeetingCollection.Add();
            }
            else
            {
                productMeeting = productMeetingCollection[0];
            }

            CommonHelper.UpdateViewModel(productMeeting, retVal, true);
            var prodCodes = CachedApplicationCode.GetCachedData(BusinessContext, retVal.Subsystem, "PRODUCT_CLASS")
                .Where(code => code.Option1.Split(',').Any(validType => validType == retVal.ProductType)
                    && (string.IsNullOrWhiteSpace(code.DRATATIXClOption4) || code.DRATATIXClOption4.Contains(this.ORGID)));
            List<LookUpTypeViewModel> result = new List<LookUpTypeViewModel>(prodCodes.Select(code => new LookUpTypeViewModel() { Code = code.Code, Desc = code.Description }));
            retVal.ProductClassCode = result;

            retVal.ProductStatusCode = this.GetCodeListByProperty(this.UserID, this.ORGID, this.ORGUNITID, "ProductInfo.Products.ProductStatusCode", new Dictionary<string, object> { { "Subsystem", "ORD" }, { "Type", "PRODUCT_STATUS" } }).Collection;
            retVal.EventFormatCode = this.GetCodeListByProperty(this.UserID, this.ORGID, this.ORGUNITID, "MeetingInfo.MeetingProducts.EventFormatCode", new Dictionary<string, object> { { "Subsystem", "MTG" }, { "Type", "EVENT_FORMAT" } }).Collection;

            retVal.ApiAttributes.Add("ProductCode", CommonHelper.GetApiAttributes(productMeeting, productMeeting.Schema.ValueProperties["ProductCode"]));
            retVal.ApiAttributes.Add("ParentProduct", CommonHelper.GetApiAttributes(productMeeting, productMeeting.Schema.ValueProperties["ParentProduct"]));

            retVal.ViewModelGuid = context.ViewModelGuid;
            retVal.VmPath = vmPath;
            if (persistState)
            {
                State.Session.Set(sessionKey + "_APIObj", productMeetingCollection);
                State.Session.Set(sessionKey, retVal);
            }
            return retVal;
        }

        /// <summary>
        /// Gets the meeting setup model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>Meeting setup model</returns>
        public ProductMeetingModel GetMeetingSetupModel(string vmPath, bool persistState, ProductMeetingModel context)
        {
            // Build session key
            var sessionKey = string.Format("{0}.{1}", SessionKey, context.ViewModelGuid);

            MeetingInfo.ProductMeetings productMeetingCollection = persistState ? State.Session.Get<MeetingInfo.ProductMeetings>(sessionKey + "_APIObj") : null;
            var retVal = FetchModel<ProductMeetingModel>(persistState, sessionKey);

            MeetingInfo.ProductMeeting productMeeting = null;
            if (productMeetingCollection == null)
            {
                productMeetingCollection = (MeetingInfo.ProductMeetings)Global.GetCollection(BusinessContext, NamespaceEnum.MeetingInfo, "ProductMeetings");
                productMeeting = productMeetingCollection.Add();
            }
            else
            {
                productMeeting = productMeetingCollection[0];
            }

            Milerel.Web.Models.Core.Utility.CopyValues(context, retVal);

            // Copy any current values in the model back to the Business Object            
            CommonHelper.UpdateBusinessObject(retVal, productMeeting);

            retVal.TimeZoneCode = this.GetCodeListByProperty(this.UserID, this.ORGID, this.ORGUNITID, "MeetingInfo.MeetingProducts.TimeZoneCode", new Dictionary<string, object> { { "Subsystem", "MTG" }, { "Type", "TIME_ZONE" } }).Collection;

            retVal.ViewModelGuid = context.ViewModelGuid;
            retVal.VmPath = vmPath;
            if (persistState)
            {
                State.Session.Set(sessionKey + "_APIObj", productMeetingCollection);
                State.Session.Set(sessionKey, retVal);
            }
            return retVal;
        }

        /// <summary>
        /// Save Product Meeting
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>Product meeting view model</returns>
        public ProductMeetingModel SaveProductMeeting(string vmPath, bool persistState, ProductMeetingModel context)
        {
            // Build session key
            string sessionKey = SessionKey + "." + context.ViewModelGuid;
            var productCollection = persistState ? State.Session.Get<Milerel.API.Generated.MeetingInfo.ProductMeetings>(sessionKey + "_APIObj") : null;

            // Fetch the model from session or instantiate an instance of the model class
            var retVal = FetchModel<ProductMeetingModel>(persistState, sessionKey);
            MeetingInfo.ProductMeeting product = null;
            if (productCollection == null)
            {
                productCollection = (MeetingInfo.ProductMeetings)Global.GetCollection(BusinessContext, NamespaceEnum.MeetingInfo, "ProductMeetings");
                product = productCollection.Add();
            }
            else
            {
                product = productCollection[0];
            }
            // if the caller passed in an object to use as a basis for retVal, copy its properties over to retVal
            // otherwise, if the user provided input that's reflected in retVal, copy those input-driven updates to the business object
            Milerel.Web.Models.Core.Utility.CopyValues(context, retVal);
            // Copy any current values in the model back to the Business Object            
            CommonHelper.UpdateBusinessObject(retVal, product);
            // Cant blank the parent product.We better not update it
            //Deleted products still on the dropdowns, if they are not selected then save fails 
            if (retVal.ParentProduct != null)
            {
                product.SetParentProduct(retVal.ParentProduct);
            }
            if(retVal.ProductCode != null)
            {
                product.SetProductCode(retVal.ProductCode);
            }

            sharedRepository.CopyValidationQuestionAnswersToAPI(retVal.Issues, productCollection.ValidationIssues);
            retVal.Issues.Clear();

            if (!productCollection.IsDirty || productCollection.Save())
            {
                // API object saved
                State.Session.Remove(sessionKey + "_APIObj");
                State.Session.Remove(sessionKey);
            }
            else
            {
                retVal.Issues.AddRange(Enumerable.Range(0, productCollection.ValidationIssues.Count).Select(i => productCollection.ValidationIssues[i]).Select(validationIssue => sharedRepository.ConvertValidationIssue(validationIssue)));
                // Store the objects we instantiated in session to be returned when the view model is re-created
                State.Session.Set(sessionKey + "_APIObj", productCollection);
                State.Session.Set(sessionKey, retVal);
            }

            retVal.VmPath = vmPath;
            return retVal;
        }

        #endregion

        #region Private Generated Code
        /// <summary>
        /// Get better search property.
        /// </summary>
        /// <param name="propertyName">The property name.</param>
        /// <param name="caption">The caption.</param>
        /// <param name="queryOperator">The query operator.</param>
        /// <param name="useInQuery">if set to <c>true</c> [use in query].</param>
        /// <param name="showInQuery">if set to <c>true</c> [show in query].</param>
        /// <param name="showInResults">if set to <c>true</c> [show in results].</param>
        /// <param name="sortOrder">The sort order.</param>
        /// <param name="sortDirection">The sort direction.</param>
        /// <returns>
        /// Search Property Definition.
        /// </returns>
        private SearchProperty GetSearchProperty(string propertyName, string caption, QueryOperatorEnum queryOperator, bool useInQuery, bool showInQuery, bool showInResults, int sortOrder, SortDirection sortDirection, string searchValue, bool isDate)
        {
            SearchProperty searchProperty = this.GetSearchProperty(propertyName, caption, queryOperator, useInQuery, showInQuery, showInResults, sortOrder, sortDirection, searchValue);

            searchProperty.RenderAs = (isDate == true)
                ? SearchParameterRenderAsEnum.AsDateTime
                : searchProperty.RenderAs;
            return searchProperty;
        }

        /// <summary>
        /// Get better search property.
        /// </summary>
        /// <param name="propertyName">The property name.</param>
        /// <param name="caption">The caption.</param>
        /// <param name="queryOperator">The query operator.</param>
        /// <param name="useInQuery">if set to <c>true</c> [use in query].</param>
        /// <param name="showInQuery">if set to <c>true</c> [show in query].</param>
        /// <param name="showInResults">if set to <c>true</c> [show in results].</param>
        /// <param name="sortOrder">The sort order.</param>
        /// <param name="sortDirection">The sort direction.</param>
        /// <returns>
        /// Search Property Definition.
        /// </returns>
        private SearchProperty GetSearchProperty(string propertyName, string caption, QueryOperatorEnum queryOperator, bool useInQuery, bool showInQuery, bool showInResults, int sortOrder, SortDirection sortDirection, string searchValue)
        {
            SearchProperty searchProperty = new SearchProperty();
            searchProperty.PropertyName = propertyName;
            searchProperty.Caption = caption;
            searchProperty.Operator = queryOperator;
            searchProperty.UseInQuery = useInQuery;
            searchProperty.ShowInQuery = showInQuery;
            searchProperty.ShowInResults = showInResults;
            searchProperty.SortOrder = sortOrder;
            searchProperty.SortDirection = sortDirection;
            searchProperty.Value = searchValue;
            return searchProperty;
        }
        #region SearchBoxViewModel
        /// <summary>
        /// Gets the search box view model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <returns>Search Box View Model</returns>
        public BaseSearchVM GetSearchBoxViewModel(string vmPath, bool persistState)
        {
            return searchRepository.GetSearchBoxViewModel(vmPath, persistState);
        }

        #endregion
        #endregion
        #region ProductEducationModel

        /// <summary>
        /// Gets ProductEducation Model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="context">The context.</param>
        /// <returns>The ProductEducation.View.Model</returns>
        public MeetingEducationModel GetProductEducationModel(string vmPath, bool persistState, MeetingEducationModel context)
        {
            var retVal = new MeetingEducationModel();

            retVal.VmPath = vmPath;
            retVal.ShowProductCE = false;

            return retVal;
        }

        #endregion //ProductEducationModel

        #endregion

        #endregion
    }
}
