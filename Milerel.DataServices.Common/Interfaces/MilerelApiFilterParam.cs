/*
 * Filter criterion for an API query. Column and table names pass through Utils.StripSpecialChars,
 * and values pass through that and Utils.EscapeSingleQuote.
 */
using Milerel.DataServices.Common.Helpers;

namespace Milerel.DataServices.Common.Interfaces
{
    public class MilerelApiFilterParam
    {
        private string _ColumnName;
        public string ColumnName
        {
            get { return _ColumnName; }
            set
            {
                _ColumnName = Utils.StripSpecialChars(value);
            }
        }

        /// <summary>
        /// Groups are joined with AND unless the caller sets another operator.
        /// </summary>
        private string _ExpressionOperator = "AND";

        public string ExpressionOperator
        {
            get { return _ExpressionOperator; }
            set { _ExpressionOperator = value; }
        }

        private string _TableName;
        public string TableName
        {
            get { return _TableName; }
            set
            {
                _TableName = Utils.StripSpecialChars(value);                
            }
        }

        private string _Value;
        public string Value
        {
            get { return _Value; }
            set
            {
				// Assigning null is ignored, so any earlier value is kept.
				if (value != null)
				{
					_Value = Utils.EscapeSingleQuote(Utils.StripSpecialChars(value));
				}
            }
        }
        public string FilterOperator;
    }
}
