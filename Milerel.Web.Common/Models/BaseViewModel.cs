using System.Collections.Generic;
using System.Web.Script.Serialization;

namespace Milerel.Web.Common.Models
{
    /// <summary>
    /// base class for all view models
    /// </summary>
    [System.SerializableAttribute()]
    public class BaseViewModel
    {
        public BaseViewModel()
        {
            // random guid for each view model
            this.ViewModelGuid = Utils.GenerateGuidCombo().ToString();
        }
        public int MaxRequestLength { get; set; }
        /// <summary>
        /// This constructor sets no ViewModelGuid, so instances built through it have a null guid.
        /// </summary>
        public BaseViewModel(BaseViewModel parentViewModel)
        {
            this.ParentViewModel = parentViewModel;
        }
        // guid of the child/identifier view models, the view model can host.
        public string ViewModelGuid { get; set; }
        // guid of the caller view model. e.g., add phone number view model will have the below guid set as the 'Add Contact View Model Guid'
        // as it was created and added in the collection of of contact info view model. The purpose is when the child submits it can fetch the parent and assigns
        // the new data if needed.
        public string CallerViewModelGuid { get; set; }
        // flags whether the person is in 'edit mode'. e.g., there are two views create and edit sharing the same VM. The flag can be used whether
        // to create or update existing customer.
        public bool IsEditMode { get; set; }

        public string ORGID
        {
            get
            {
                // Read fresh on each access and not stored; the value depends on the current user
                // context.
                return Utils.CurrentOrgId;
            }
        }
        public string ORGUNITID
        {
            get
            {
                return Utils.CurrentOrgUnitId;
            }
        }
        public string UserID
        {
            get
            {
                return Utils.LoggedInUserId;
            }
        }

        /// <summary>
        /// Excluded from JSON serialization so the parent back-reference does not form a cycle.
        /// </summary>
        [ScriptIgnore]
        public BaseViewModel ParentViewModel { get; set; }
        public string VmPath { get; set; }
        public string GetCtrlUnqId(string existingId)
        {
            // Example: VmPath "Contact.Phone" with "Number" gives id "Contact_Phone_Number".
            return string.IsNullOrEmpty(this.VmPath) ? existingId : this.VmPath.Replace(".", "_") + "_" + existingId;
        }

        public string GetCtrlUnqName(string existingName)
        {
            // Example: VmPath "Contact_Phone" with "Number" gives name "Contact.Phone.Number",
            // which suits nested model binding.
            return string.IsNullOrEmpty(this.VmPath) ? existingName : this.VmPath.Replace("_", ".") + "." + existingName;
        }

        public Dictionary<string, System.Collections.Hashtable> ApiAttributes { get; set; }

        public bool ApiIsRequired(string propertyName)
        {
            bool retval = false;
            if (ApiAttributes != null && ApiAttributes.ContainsKey(propertyName) &&
                ApiAttributes[propertyName].ContainsKey("IsRequired"))
            {
                // Convert.ToBoolean on the text throws FormatException unless it reads "True" or
                // "False".
                retval = System.Convert.ToBoolean(ApiAttributes[propertyName]["IsRequired"].ToString());
            }
            return retval;
        }

        public bool ApiIsReadonly(string propertyName)
        {
            bool retval = false;
            if (ApiAttributes != null && ApiAttributes.ContainsKey(propertyName) &&
                ApiAttributes[propertyName].ContainsKey("IsReadonly"))
            {
                retval = System.Convert.ToBoolean(ApiAttributes[propertyName]["IsReadonly"].ToString());
            }
            return retval;
        }
    }
}
