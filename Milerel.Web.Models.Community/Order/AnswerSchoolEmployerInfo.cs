/*
 * Subclasses Question for the school/employer kind, adding no members; its constructor only runs
 * Question's parameterless one.
 */
using System;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class AnswerSchoolEmployerInfo : Question
    {
        #region Constructors
        /// <summary>
        /// constructor
        /// </summary>
        public AnswerSchoolEmployerInfo()
        {

        }
        #endregion
    }
}
