/*
 * Carries the result of a duplicate-matching request. It extends DuplicateMatchingResponse with a
 * list of UserDefinedDuplicateRecord entries.
 */
using System;
using System.Collections.Generic;

namespace Milerel.Contract.User
{
        [Serializable]
        public partial class UserDefinedDuplicateMatchingResponse : DuplicateMatchingResponse
        {
                        public List<UserDefinedDuplicateRecord> UserDefinedDuplicateRecords
                        {
                                    get { return _UserDefinedDuplicateRecords; }
                                    set { _UserDefinedDuplicateRecords = value; }
                        }
        
            public UserDefinedDuplicateMatchingResponse() : base()
            {
                        // The list starts empty so callers can add records at once, though the
                        // setter can still replace it, even with null.
                        _UserDefinedDuplicateRecords = new List<UserDefinedDuplicateRecord>();
            }
    }
}
