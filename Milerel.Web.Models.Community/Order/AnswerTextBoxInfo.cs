/*
 * Subclasses Question for the text-box kind; it adds nothing, so only its runtime type differs
 * from Question.
 */
using System;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class AnswerTextBoxInfo : Question
    {
        #region Constructors
        /// <summary>
        /// constructor
        /// </summary>
        public AnswerTextBoxInfo()
        {

        }
        #endregion
    }
}
