/*
 * Serializable model for a parent constituent: its two IDs and name, nullable flags for linking
 * addresses and creating an employee-employer relationship, and a selected address ID.
 */
#region Using directives

using System;

#endregion

namespace Milerel.Web.Models.Shared.CustomerAddress
{
    [Serializable]
    public class ParentConstituentInfoVM : ModuleContext
    {
        public ParentConstituentInfoVM()
        {
        }

        public string ParentConstituentMSID { get; set; }

        public int ParentConstituentSubID { get; set; }

        public string ParentConstituentName { get; set; }

        public bool? LinkCustToParentAddrs { get; set; }

        public bool? CreateEmployeeEmployerRel { get; set; }

        public bool? IsParentConstituentSelected { get; set; }

        public long SelectedAddressId { get; set; }
    }
}
