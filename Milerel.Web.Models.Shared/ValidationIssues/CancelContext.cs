/*
 * Names the event and business model id used when cancelling.
 */
namespace Milerel.Web.Models.Shared.ValidationIssues
{
    public class CancelContext
    {    
        public string EventName { get; set; }
        public string BusinessDataModelGuid { get; set; }
    }
}
