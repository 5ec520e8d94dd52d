namespace Milerel.Web.Repositories.Generated.Base
{
    using Milerel.API.Core;
    using Milerel.Web.Common.Models;
    using Milerel.Web.UI.Action;
    using Utility = Milerel.Web.Models.Core.Utility;

    /// <summary>
    /// The copies the repositories make between view models, and from a view model to its
    /// business object, written on the model itself.
    /// </summary>
    public static class ViewModelExtensions
    {
        /// <summary>The model's values copied onto target (Utility.CopyValues).</summary>
        public static void CopyValues<T>(this T source, T target) where T : BaseViewModel
        {
            Utility.CopyValues(source, target);
        }

        /// <summary>The values of source copied onto the model (Utility.CopyValues).</summary>
        public static void CopyValuesFrom<T>(this T target, T source) where T : BaseViewModel
        {
            Utility.CopyValues(source, target);
        }

        /// <summary>The model's mapped values written to the business object (CommonHelper.UpdateBusinessObject).</summary>
        public static void UpdateBusinessObject(this BaseViewModel viewModel, BusinessObject businessObject)
        {
            CommonHelper.UpdateBusinessObject(viewModel, businessObject);
        }
    }
}
