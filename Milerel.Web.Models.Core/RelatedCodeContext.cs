/*
 * Serializable context with organization, org unit and user ids, a view-model guid, a parent
 * field's name and value, a property path and named dependent values; DependentProperties stays
 * null until assigned.
 */
using System.Collections.Generic;

namespace Milerel.Web.Models.Core
{
    [System.Serializable]
    public class RelatedCodeContext : BaseContext
    {
        public string ORGID { get; set; }

        public string ORGUNITID { get; set; }

        public string UserID { get; set; }

        public string ViewModelGuid { get; set; }

        public string ParentFieldName { get; set; }

        public string ParentFieldValue { get; set; }

        public string PropertyPath { get; set; }

        public Dictionary<string, object> DependentProperties { get; set; }

    }

}
