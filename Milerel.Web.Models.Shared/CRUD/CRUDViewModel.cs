/*
 * Serializable detail-screen model that adds one record's values, chooser field names, a lookup
 * model and attachments to the CRUD base. The constructor creates these objects and the inherited
 * ApiAttributes and code-list maps. It sets ReadonlyPropertiesExists to true, so that flag reads
 * true until a caller clears it.
 */
#region

using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.FileUpload;
using System;
using System.Collections;
using System.Collections.Generic;

#endregion

namespace Milerel.Web.Models.Shared.CRUD
{
    [Serializable]
    public class CRUDViewModel : CRUDBaseModel
    {
        public CRUDViewModel()
        {
            ApiAttributes = new Dictionary<string, Hashtable>();
            RecordDetail = new Record();
            CodeListProps = new Dictionary<string, List<LookUpTypeViewModel>>();
            GenericLookUpViewModel = new GenericLookUpViewModel();
            ChooserFields = new List<string>();
            ReadonlyPropertiesExists = true;
            Attachments = new List<FileDetailViewModel>();
        }

        public Record RecordDetail { get; set; }

        public List<String> ChooserFields { get; set; }

        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }

        public string RedirectToChooser { get; set; }

        public bool? ReturnListViewOnUpdate { get; set; }

        public bool ReadonlyPropertiesExists { get; set; }

        public bool? IsUpdatedSucessfully { get; set; }

        public List<FileDetailViewModel> Attachments { get; set; }

        #region Nested Type

        /// <summary>
        /// Holds one record: its ObjectID and a public Values field that maps each key to an array
        /// of strings, so a key can carry several values; the initializer makes Values non-null on
        /// construction.
        /// </summary>
        [Serializable]
        public class Record
        {
            public string ObjectID { get; set; }

            public Dictionary<string, string[]> Values = new Dictionary<string, string[]>();
        }

        #endregion Nested Type
    }
}
