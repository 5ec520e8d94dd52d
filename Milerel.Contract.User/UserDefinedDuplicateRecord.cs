/*
 * Describes one duplicate record by extending DuplicateRecord with a customer class code, a label
 * name and string fields Option6 through Option10. UserDefinedDuplicateMatchingResponse holds
 * these in its UserDefinedDuplicateRecords list. Marked Serializable, like that response.
 */
using System;
using Milerel.Contract;

namespace Milerel.Contract.User
{
    [Serializable]
    public partial class UserDefinedDuplicateRecord : DuplicateRecord
    {
                /// <summary>
                /// Each property here stores and returns its value unchanged, with no checks, so
                /// null or empty strings pass straight through.
                /// </summary>
                public string CustomerClassCode
                {
                            get { return _CustomerClassCode; }
                            set { _CustomerClassCode = value; }
                }

                public string LabelName
                {
                            get { return _LabelName; }
                            set { _LabelName = value; }
                }

                public string Option6
                {
                            get { return _Option6; }
                            set { _Option6 = value; }
                }

                public string Option7
                {
                            get { return _Option7; }
                            set { _Option7 = value; }
                }

                public string Option8
                {
                            get { return _Option8; }
                            set { _Option8 = value; }
                }

                public string Option9
                {
                            get { return _Option9; }
                            set { _Option9 = value; }
                }

                public string Option10
                {
                            get { return _Option10; }
                            set { _Option10 = value; }
                }

                /// <summary>
                /// Sets no values itself; the DuplicateRecord base constructor still runs first.
                /// </summary>
                public UserDefinedDuplicateRecord()
                {
                }

    }
}
