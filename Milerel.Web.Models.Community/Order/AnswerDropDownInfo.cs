/*
 * Subclasses Question for the drop-down kind, adding no members and doing nothing in its
 * constructor.
 */
using System;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class AnswerDropDownInfo : Question
    {
        #region Constructors
        /// <summary>
        /// constructor
        /// </summary>
        public AnswerDropDownInfo()
        {

        }
        #endregion
    }
}
