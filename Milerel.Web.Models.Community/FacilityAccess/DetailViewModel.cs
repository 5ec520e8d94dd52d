/*
 * Carries one facility-access record for a detail view, including the access time and result, all
 * kept as display strings. MainViewModel holds one of these as DetailView.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Community.FacilityAccess
{
    [Serializable]
    public class DetailViewModel : BaseViewModel
    {
        public string Name { get; set; }
        public string MasterCustomerId { get; set; }
        public string SubCustomerId { get; set; }
        public string AccessDateTime { get; set; }
        public string Access { get; set; }
        public string Branch { get; set; }
        public string AlertMessage { get; set; }
        public string RecordType { get; set; }
    }
}
