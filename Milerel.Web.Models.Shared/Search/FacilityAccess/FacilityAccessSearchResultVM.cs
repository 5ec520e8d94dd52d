/*
 * One person row in a facility access search result. The birth date is held as text.
 */
using System;

namespace Milerel.Web.Models.Shared.Search.FacilityAccess
{
    [Serializable]
    public class FacilityAccessSearchResultVM : ModuleContext
    {
        public string Mcid { get; set; }

        public int Scid { get; set; }

        public string FirstName { get; set; }

        public string LastName { get; set; }

        public string PrimaryPhone { get; set; }

        public string Branch { get; set; }

        public string BirthDate { get; set; }

        public string Address1 { get; set; }

        public string City { get; set; }
    }
}
