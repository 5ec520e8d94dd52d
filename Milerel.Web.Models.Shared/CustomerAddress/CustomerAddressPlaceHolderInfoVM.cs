#region Using directives

using Milerel.Web.Common.Models;
using System;

#endregion Using directives

namespace Milerel.Web.Models.Shared.CustomerAddress
{
    /// <summary>
    /// The master view model (container for all sub view models) is also the view model for the placeholder partial view
    /// </summary>
    [Serializable]
    public class CustomerAddressPlaceHolderInfoVM : ModuleContext
    {
        #region Constructors

        /// <summary>
        /// Default constructor
        /// </summary>
        public CustomerAddressPlaceHolderInfoVM()
        {
            // The sub-models must exist before IsEditMode is assigned, because its setter
            // dereferences every one of them. Replacing any of them with null makes that setter
            // throw NullReferenceException.
            AddressDetailInfoVM = new AddressDetailInfoVM();
            ValidateAddressInfoVM = new ValidateAddressInfoVM();
            ParentConstituentInfoVM = new ParentConstituentInfoVM();
            GenericLookUpViewModel = new GenericLookUpViewModel();
        }

        #endregion Constructors

        #region Private Variables

        /// <summary>
        /// Null means edit mode was never set. Until then, the children keep their own values.
        /// </summary>
        private bool? _isEditMode = null;

        #endregion Private Variables

        #region Public Propeties

        /// <summary>
        /// exposed List of Address Details
        /// </summary>
        public AddressDetailInfoVM AddressDetailInfoVM { get; set; }

        /// <summary>
        /// exposed List of Validations for Adress
        /// </summary>
        public ValidateAddressInfoVM ValidateAddressInfoVM { get; set; }

        /// <summary>
        /// exposed List of Parent Constituent Information
        /// </summary>
        public ParentConstituentInfoVM ParentConstituentInfoVM { get; set; }

        /// <summary>
        /// Show Save Button
        /// </summary>
        public bool? ShowSaveCancelButton { get; set; }

        /// <summary>
        /// Show Address Status Row
        /// </summary>
        public bool? ShowAddressStatusRow { get; set; }

        /// <summary>
        /// GenericLookUpViewModel
        /// </summary>
        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }

        /// <summary>
        /// Result Type
        /// </summary>
        public ResultType ResultType { get; set; }

        /// <summary>
        /// Result Message
        /// </summary>
        public string ResultMessage { get; set; }

        /// <summary>
        /// Is Edit Mode set this property as well as set the other properties recursively too
        /// </summary>
        public bool? IsEditMode
        {
            get { return _isEditMode; }

            set
            {
                _isEditMode = value;
                // Null becomes false for every child, so only this property can tell "unset" from
                // false. All five targets always receive the same value, including AddressDetail
                // nested inside AddressDetailInfoVM.
                AddressDetailInfoVM.AddressDetail.IsEditMode = value.HasValue ? value.Value : false;
                AddressDetailInfoVM.IsEditMode = value.HasValue ? value.Value : false;
                ValidateAddressInfoVM.IsEditMode = value.HasValue ? value.Value : false;
                ParentConstituentInfoVM.IsEditMode = value.HasValue ? value.Value : false;
                GenericLookUpViewModel.IsEditMode = value.HasValue ? value.Value : false;
            }
        }

        #endregion Public Propeties
    }
}
