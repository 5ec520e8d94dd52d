using System;
using Milerel.API.Base.OrderInfo;

namespace Milerel.API.Community.OrderInfo
{
    [Serializable]
    public class CancellationDetailDTO : Milerel.API.Base.OrderInfo.CancellationDetailDTO
    {
        /// <summary>
        /// Copied onto the order detail's DRATATIXExitComments during recalculation, when not empty.
        /// </summary>
        public string ExitInterviewComments { get; set; }
    }
}
