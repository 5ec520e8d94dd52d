/*
 * Serializable base for the CRUD list and detail models below, carrying the target form, namespace
 * and type names, field names, code-list lookups and separate edit, delete and add permission
 * flags.
 */
#region

using System;
using System.Collections.Generic;
using Milerel.Web.Models.Core;

#endregion

namespace Milerel.Web.Models.Shared.CRUD
{
    [Serializable]
    public class CRUDBaseModel : BaseSharedViewModel
    {
        public string FormId { get; set; }

        public string NamespaceName { get; set; }

        public string TypeName { get; set; }

        public string[] Fields { get; set; }

        public Dictionary<string, List<LookUpTypeViewModel>> CodeListProps { get; set; }

        public bool HasEditPermission { get; set; }

        public bool HasDeletePermission { get; set; }

        public bool HasAddPermission { get; set; }
    }
}
