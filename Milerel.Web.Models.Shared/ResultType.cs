namespace Milerel.Web.Models.Shared
{
    /// <summary>
    /// The enums that represents the result type based on which the UI would display the messages to the end user
    /// </summary>
    public enum ResultType
    {
        /// <summary>
        /// Failure is first, so an unset ResultType (value 0) reads as Failure.
        /// </summary>
        Failure,
        Success,
        Warning,
        Redirect,
        DetailsRefreshAndClose,
        error = Failure, success = Success, CustomerRedirectToPortal = Redirect
    }
}
