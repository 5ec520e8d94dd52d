using System;

namespace Milerel.Web.Models.Shared.FileUpload
{
    /// <summary>
    /// Enum to hold the result of attachment.
    /// </summary>
    [Serializable]
    public enum FileAttachmentResultType
    {
        /// <summary>
        /// Failure is first, so the default value 0 means Failure.
        /// </summary>
        Failure,
        Success,
        Fail = Failure, Error = Failure, SUCCESS = Success
    }
}
