using System;

namespace Milerel.Web.Models.Community.Order
{
    /// <summary>
    /// Kinds of order question. The numbers are fixed and may be stored, so existing values must
    /// not be renumbered.
    /// </summary>
    [Serializable]
    public enum QuestionAnswerEnum
    {
        CHECKBOX = 0,
        DATE = 1,
        DROP_DOWN = 2,
        RADIO_BUTTON = 3,
        TEXT_BOX = 4,
        SHORT_TEXT = 5,
        LONG_TEXT = 6,
        NUMBER_TEXT_BOX = 7,
        AMOUNT_TEXT_BOX = 8,
        TIME = 9,
        EMAIL = 10,
        PHONE = 11,
        SCHOOL = 12,
        EMPLOYER = 13
    }

}
