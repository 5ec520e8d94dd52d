/*
 * Declares the meeting operations that a controller repository must supply. These load home,
 * upcoming events, detail and summary models. They also get, add, save or delete product, category
 * and meeting setup models, plus description, SEO, e-business and online image models. Nearly
 * every member takes vmPath, a persistState flag and a context of the same type it returns.
 * GetUpcomingEvents, GetResizedProductImageDataFromUploadedImage and GetSearchBoxViewModel break
 * that pattern.
 */
using Milerel.Web.Models.Generated.Meeting;
using Milerel.Web.Models.Generated.Meeting.Contexts;
using Milerel.Web.Models.Shared.Search;
namespace Milerel.Web.Repositories.Generated.Interfaces
{
    public interface IMeetingRepository : Controllers.Core.IControllerRepository
    {
        #region Get ViewModels

        HomeViewModel GetHomeViewModel(
            string vmPath, bool persistState, HomeViewModel context);

        /// <summary>
        /// Takes no persistState, only vmPath and the context model.
        /// </summary>
        UpcomingEventsViewModel GetUpcomingEvents(
            string vmPath, UpcomingEventsViewModel context);

        DetailViewModel GetDetailViewModel(
            string vmPath, bool persistState, DetailViewModel context);

        SummaryModel GetMeetingSummaryModel(string vmPath,
            bool persistState, SummaryModel context);

        OrderDescriptionModel GetOrderDescriptionModel(string vmPath,
            bool persistState, OrderDescriptionModel context);
        OrderDescriptionModel SaveOrderDescriptionModel(string vmPath,
            bool persistState, OrderDescriptionModel context);
        
        ProductMobileControlModel GetProductMobileControlModel(string vmPath,
            bool persistState, ProductMobileControlModel context);
        ProductMobileControlModel SaveProductMobileControlModel(string vmPath,
            bool persistState, ProductMobileControlModel context);
        /// <summary>
        /// Like the save and getter beside it, takes and returns a ProductMobileControlModel, so
        /// the caller passes a model and gets one of that type back.
        /// </summary>
        ProductMobileControlModel AddProductMobileControlModel(string vmPath,
            bool persistState, ProductMobileControlModel context);

        ProductCategoryModel GetProductCategoryModel(string vmPath,
            bool persistState, ProductCategoryModel context);
        /// <summary>
        /// Add, save and delete for categories all share the getter's signature and differ only by
        /// name.
        /// </summary>
        ProductCategoryModel AddProductCategoryModel(string vmPath,
            bool persistState, ProductCategoryModel context);
        ProductCategoryModel SaveProductCategoryModel(string vmPath,
            bool persistState, ProductCategoryModel context);
        ProductCategoryModel DeleteProductCategoryModel(string vmPath,
            bool persistState, ProductCategoryModel context);
        ProductCategoryListModel GetProductCategoryListModel(string vmPath,
            bool persistState, ProductCategoryListModel context);
        /// <summary>
        /// GetProductSetupModel and GetMeetingSetupModel share parameters and return type, so only
        /// the name tells them apart. SaveProductMeeting takes the same ProductMeetingModel.
        /// </summary>
        ProductMeetingModel GetProductSetupModel(string vmPath,
            bool persistState, ProductMeetingModel context);
        ProductMeetingModel GetMeetingSetupModel(string vmPath,
            bool persistState, ProductMeetingModel context);
        ProductMeetingModel SaveProductMeeting(string vmPath,
            bool persistState, ProductMeetingModel context);

        DescriptionModel GetDescriptionModel(string vmPath, bool persistState, DescriptionModel context);

        ProductSeoModel GetProductSeoAndMetadataModel(string vmPath,
            bool persistState, ProductSeoModel context);
        EBusinessControlModel GetEBusinessControlModel(string vmPath,
            bool persistState, EBusinessControlModel context);
        ProductImageModel GetProductOnlineImageModel(string vmPath,
            bool persistState, ProductImageModel context);
        /// <summary>
        /// Takes only the file detail view model, with no vmPath or persistState, and returns the
        /// same type.
        /// </summary>
        ProductImageFileDetailViewModel GetResizedProductImageDataFromUploadedImage(ProductImageFileDetailViewModel context);
        ProductImageModel SaveProductOnlineImages(string vmPath,
            bool persistState, ProductImageModel context);
        #endregion
        /// <summary>
        /// Declared outside the view model getters region, and takes no context model.
        /// </summary>
        BaseSearchVM GetSearchBoxViewModel(string vmPath, bool persistState);
        /// <summary>
        /// Takes and returns a MeetingEducationModel along with the usual vmPath and persistState.
        /// </summary>
        MeetingEducationModel GetProductEducationModel(string vmPath, bool persistState, MeetingEducationModel context);
    }
}
