/*
 * Subclasses Question for the checkbox kind and adds no members; its empty constructor only runs
 * the base one.
 */
using System;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class AnswerCheckboxInfo : Question
    {
        #region Constructors
        /// <summary>
        /// constructor
        /// </summary>
        public AnswerCheckboxInfo()
        {

        }
        #endregion
    }
}
