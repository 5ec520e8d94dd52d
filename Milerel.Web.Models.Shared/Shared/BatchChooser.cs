/*
 * Shared state for choosing a batch before an action continues: cancel and continue event names,
 * opened and target batches, and form and caller context dictionaries. Success has ScriptIgnore,
 * so JavaScriptSerializer leaves it out of JSON.
 */
using System;
using System.Collections.Generic;
using System.Web.Script.Serialization;

namespace Milerel.Web.Models.Shared.Shared
{
    [Serializable]
    public class BatchChooser : BaseSharedViewModel
    {

        public string Alert { get; set; }

        public string CancelEvent { get; set; }

        public string ContinueEvent { get; set; }

        public string ContinueViewModelGuid { get; set; }

        public string OpenedBatch { get; set; }

        public string BatchToOpen { get; set; }

        public bool? SkipQuestion { get; set; }

        public Dictionary<string, string> ChooserFormValues { get; set; }

        public Dictionary<string, string> CallerContext { get; set; }

        [ScriptIgnore]
        public bool? Success { get; set; }


    }
}
