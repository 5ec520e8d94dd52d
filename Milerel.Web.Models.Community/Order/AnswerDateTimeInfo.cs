/*
 * A Question subtype whose only addition is the IsDateTimeFormat flag, which starts false; the
 * constructor does no extra setup.
 */
using System;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class AnswerDateTimeInfo : Question
    {
        public bool IsDateTimeFormat { get; set; }
        #region Constructors
        /// <summary>
        /// constructor
        /// </summary>
        public AnswerDateTimeInfo()
        {

        }
        #endregion
    }
}
