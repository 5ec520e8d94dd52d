/*
 * Declares no members of its own; everything comes from BaseControlViewModel.
 */
using System.Runtime.Serialization;

namespace Milerel.Web.Models.Core
{
    
    [DataContract]
    public class AccountViewModel:BaseControlViewModel
    {
        public AccountViewModel() : base()
        {
        }
    }

}
