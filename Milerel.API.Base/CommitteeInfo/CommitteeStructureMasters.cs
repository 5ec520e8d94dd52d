/*
 * Looks up the committee structure record that is in effect on a given date for one committee,
 * identified by a master customer and a sub customer. The two-argument overload passes
 * DateTime.MinValue, and the three-argument overload then uses the server's current date instead.
 * That overload fills a filtered collection and scans it in order. It returns the first record
 * whose date range covers the date, or null.
 */
using System;
using System.Runtime.Serialization;
using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Generated.CommitteeInfo;
using Milerel.Logging;

namespace Milerel.API.Base.CommitteeInfo
{
    [Serializable]
    public class CommitteeStructureMasters : Milerel.API.Generated.CommitteeInfo.CommitteeStructureMasters
    {
        #region constructors

        public CommitteeStructureMasters(SerializationInfo info, StreamingContext context) : base(info, context) { }

        public CommitteeStructureMasters() : base()
        { }

        public CommitteeStructureMasters(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId)
        { }
        public CommitteeStructureMasters(string Name, BusinessObject ParentObject) : base(Name, ParentObject)
        { }


        #endregion

        #region Business Relations

        public override CommitteeStructureMaster GetCurrentCommitteeStructure(string CommitteeMasterCustomer, int CommitteeSubCustomer)
        {
            // DateTime.MinValue is the signal for "use the server's current date".
            return this.GetCurrentCommitteeStructure(CommitteeMasterCustomer, CommitteeSubCustomer, DateTime.MinValue);
        }

        public override CommitteeStructureMaster GetCurrentCommitteeStructure(string CommitteeMasterCustomer, int CommitteeSubCustomer, DateTime BeginDate)
        {
            Milerel.API.Generated.CommitteeInfo.CommitteeStructureMasters l_Structures = null;

            // Searches the collection that GetCollection returns, not the items already held by
            // this instance.
            l_Structures = (Milerel.API.Generated.CommitteeInfo.CommitteeStructureMasters)this.GetCollection(NamespaceEnum.CommitteeInfo, "CommitteeStructureMasters");
            // Set before Fill, so that the two filter entries below limit the rows that are
            // loaded.
            l_Structures.FillMode = CollectionFillModeEnum.Filter;

            l_Structures.Filter.Add("CommitteeMasterCustomer", CommitteeMasterCustomer);
            // The integer key is turned into a string for the filter, so 3 becomes "3".
            l_Structures.Filter.Add("CommitteeSubCustomer", CommitteeSubCustomer.ToString());

            l_Structures.Fill();

            int ctrl = 0;

            //retrieve the current date...
            System.DateTime CurrentDate = Global.App.ServerDateTime.Date;

            if (l_Structures.Count == 0)
            {
                return null;
            }
            else
            {
                //default to the current date...
                if (BeginDate == DateTime.MinValue)
                {
                    // Because MinValue is swapped out here, a caller can never search on
                    // DateTime.MinValue itself.
                    BeginDate = CurrentDate;
                }

                //Scroll through and find the structure record of the committee that was passed in
                //that is in effect on the BeginDate.
                for (ctrl = 0; ((ctrl) <= (l_Structures.Count - 1)); ctrl++)
                {
                    // Checks the keys again on each item, even though the filter has already been
                    // applied.
                    if (l_Structures[ctrl].CommitteeMasterCustomer == CommitteeMasterCustomer && l_Structures[ctrl].CommitteeSubCustomer == CommitteeSubCustomer)
                    {
                        if (l_Structures[ctrl].BeginDate <= BeginDate)
                        {
                            // An EndDate of DateTime.MinValue counts as open-ended, so a record
                            // with no end date matches any date on or after its BeginDate. If
                            // ranges overlap, the first matching record in the collection wins.
                            if (l_Structures[ctrl].EndDate >= BeginDate || l_Structures[ctrl].EndDate == System.DateTime.MinValue)
                            {
                                return l_Structures[ctrl];
                            }
                        }
                    }

                }
                // Returns null both when no record covers the date and, as above, when the
                // collection is empty.
                return null;
            }
        }

        #endregion

        #region Member variables

        static Logger logger = LogManager.GetLogger("Milerel.API.Base");

        #endregion

        #region Enumurations

        enum CommitteeMembershipEnum
        {
            Past = 0,
            Current = 1,
            Future = 2,
        }

        #endregion

    }
}
