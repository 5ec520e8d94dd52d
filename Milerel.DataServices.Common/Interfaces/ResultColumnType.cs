using System.Linq;
using Milerel.DataServices.Common.Helpers;

namespace Milerel.DataServices.Common.Interfaces
{
    /// <summary>
    /// Holds the Info about Column and AliasName
    /// This allows for our filter to operate without having namespace conflicts.
    /// Example:	
    ///     Select *
    ///     From customer
    ///     join xs_customer_attendDegree on <pk and its linked> 
    ///     where ConstituentID = ' 00-00223' and currentAttendee = 'True'
    ///     Without the AS in place, the filter would not be able to differentiate between the attendee 
    ///     CUST_DEGREE_STATUS status and the 'status' column of xs_customer
    /// </summary>
    public class ResultColumnType
    {
        private string _TableName;
        /// <summary>
        /// Name of the Table: Applicable only for Customer Page Table rows where associations exist
        /// </summary>
        public string TableName
        {
            get
            {
                return this._TableName;
            }
            set
            {
                // Every setter strips special characters on assignment, so no value set through
                // these properties keeps those characters, including values set by object
                // initializers.
                this._TableName = Utils.StripSpecialChars(value);
            }
        }

        private string _ColumnName;
        /// <summary>
        /// Name of the Column of the Table
        /// </summary>
        public string ColumnName
        {
            get
            {
                return this._ColumnName;
            }
            set
            {
                this._ColumnName = Utils.StripSpecialChars(value);
            }
        }

        private string _AliasName;
        /// <summary>
        /// In order to expand an entity that is related to the customer page. The primary key of the related entity table
        /// will be aliased to the column name of this table, this is what allows for the virtual expansion to be achieved
        /// when we project the columns AFTER the customer is broken into its entity for read ONLY operations
        /// </summary>
        public string AliasName
        {
            get
            {
                return this._AliasName;
            }
            set
            {
                this._AliasName = Utils.StripSpecialChars(value);
            }
        }

        private string _ConstantValue;
        /// <summary>
        /// For certain (mainly SubResource) queries, the Row Type is used as a criteria.
        /// For Example: if the Enrollment Application request does not have the CST_CUST_MASTER as a criteria or where clause
        /// it entity (modeled from xs_ev_cst_enrollment_app_sav), there would be no way to filter by the Row_Type as Person, Company, Others as
        /// the Row_Type is STRICTLY a PAGE/This Entity concept.  So, in such cases, we require a ConstantValue to get setup for the Where 
        /// clause as for example: and Row_Type = 'Person'
        /// </summary>
        public string ConstantValue
        {
            get
            {
                return this._ConstantValue;
            }
            set
            {
                this._ConstantValue = Utils.StripSpecialChars(value);
            }
        }

    }
}
