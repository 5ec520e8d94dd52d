/*
 * Sort column and direction for an API query; the column name is passed through
 * Utils.StripSpecialChars on every assignment.
 */
using Milerel.DataServices.Common.Helpers;

namespace Milerel.DataServices.Common.Interfaces
{
    public class MilerelAPIOrderByParam
    {
        private string _ColumnName = string.Empty;
        public string ColumnName
        {
            get { return _ColumnName; }
            set
            {                
                _ColumnName = Utils.StripSpecialChars(value);
            }
        }
        public bool Ascending { get; set; }
    }
}
