/*
 * Enumerates 54 question answer types with fixed values: 0 to 13 in upper case with underscores,
 * and 14 to 53 in mixed case.
 */
using System;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public enum QuestionAnswerEnum
    {
        /// <summary>
        /// Several upper-case names have a mixed-case twin, such as DATE and Date, TIME and Time,
        /// PHONE and Phone. Enum.Parse is case-sensitive by default and keeps them apart, but a
        /// case-insensitive parse cannot.
        /// </summary>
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
        EMPLOYER = 13,
        // The answer type codes the order and application questions store, parsed by name.
        Text = 14, LongText = 15, Number = 16, Decimal = 17, Currency = 18,
        ExpDate = 19, Phone = 20, PhoneText = 21, PostalCodeText = 22, Date = 23,
        Time = 24, DatePicker = 25, DateTimePicker = 26, Pricelist = 27, MultiPriceList = 28,
        DropList = 29, MultiDropList = 30, PickListMulti = 31, DropDownList = 32, CheckboxList = 33,
        RadioButton = 34, TextBox = 35, TextArea = 36, EmailBox = 37, PasswordBox = 38,
        ConfirmationPasswordBox = 39, YesNo = 40, DropdownYesNo = 41, CllPIN = 42, SchoolDropdown = 43,
        Employers = 44, MemberTypeGroup = 45, Membership = 46, Chapter = 47, Committee = 48,
        Section = 49, Event = 50, MiscCharge = 51, OtherProduct = 52, Survey = 53
    }

}
