/*
 * Serializable holder for a DuplicateRecord list that starts empty, so readers need no null check
 * unless a setter assigned null.
 */
using System;
using System.Collections.Generic;

namespace Milerel.Contract
{
    [Serializable]
    public class DuplicateMatchingResponse
    {
        private List<DuplicateRecord> _DuplicateRecords = new List<DuplicateRecord>();
        public List<DuplicateRecord> DuplicateRecords
        {
            get { return _DuplicateRecords; }
            set {_DuplicateRecords=value; }
        }
    }
}
