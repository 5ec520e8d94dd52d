/*
 * Private storage for extra fields on a user-defined duplicate record, including Option6 through
 * Option10, and for the record list that a matching response holds.
 */
namespace Milerel.Contract.User
{
    public partial class UserDefinedDuplicateRecord
    {
        private string _CustomerClassCode;
        private string _LabelName;
        private string _Option6;
        private string _Option7;
        private string _Option8;
        private string _Option9;
        private string _Option10;
    }

    public partial class UserDefinedDuplicateMatchingResponse
    {
        private System.Collections.Generic.List<UserDefinedDuplicateRecord> _UserDefinedDuplicateRecords;
    }
}
