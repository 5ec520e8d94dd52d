/*
 * Subclasses Question for the radio-button kind; it adds no state, so all of its data and behavior
 * come from Question.
 */
using Milerel.Web.Models.Core;
using System;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class AnswerRadioButtonInfo : Question
    {
        #region Constructors
        /// <summary>
        /// constructor
        /// </summary>
        public AnswerRadioButtonInfo()
        {

        }
        #endregion
    }
}
