/*
 * Declares an empty address class that, unlike its neighbours, has no base type.
 */
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoCRM360Summary
{
    public class AddressViewModel 
    {      
    }
}
