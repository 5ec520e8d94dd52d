/*
 * A customer relationships collection that adds extra commands when relationships are deleted.
 * After the base class's delete commands, it appends one family segment procedure call per deleted
 * relationship row, built by CustomerHelper.CommandForManageFamilySegment, to the same request
 * set.
 */
using System;
using Milerel.API.Base.CustomerInfo;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using TIMSS.Enumerations;
using TIMSS.Common;
using TIMSS.Interfaces;
using TIMSS.SqlObjects;
using TIMSS.Server.BusinessMessages;
using Milerel.DataAccess;
using System.Runtime.Serialization;
using System.Data;
using System.Linq;
using Milerel.API.Generated.GlobalDataCacheInfo;

namespace Milerel.API.Community.CustomerInfo
{
    [Serializable()]
    public class CustomerRelationships : Milerel.API.Base.CustomerInfo.CustomerRelationships
    {
        public CustomerRelationships(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
        
        public CustomerRelationships() : base()
        { }
        public CustomerRelationships(string UserId, string OrgId, String OrgUnitId) : base(UserId, OrgId, OrgUnitId)
        { }
        public CustomerRelationships(string Name, BusinessObject ParentObject) : base(Name, ParentObject)
        { }

        public override IRequestSet GetDeleteCommands()
        {
            // The base class's delete commands come first in the request set; the procedure calls
            // are appended after them.
            IRequestSet requestSet = base.GetDeleteCommands(); 
            SimpleRequest lsimpleRequest = null;

            DataTable lChildObjects = null;
            DataRow lRow = null;

            // GetChanges returns null when no row of the table is deleted, which is why the result
            // is checked before the loop.
            lChildObjects = this.Dataset.Tables["cus_relationship"].GetChanges(DataRowState.Deleted);

            if (lChildObjects != null)
            {
                for (int i = 0; i <= lChildObjects.Rows.Count - 1; i++)
                {

                    // A deleted DataRow keeps only its Original version. Reading the ids without
                    // DataRowVersion.Original would throw, so both customer ids are taken from
                    // that version. The organization ids come from this collection's business
                    // context. The sub id is passed as text; the helper writes NULL when it does
                    // not parse as an integer.
                    lRow = lChildObjects.Rows[i];

                    //Deleting Source and Target Customer of relatioship will delete family member from entire family.
                    //This will trigger USR_USP_Y_ManageFamilySegment to recalculate family membership.                        
                    lsimpleRequest = new SimpleRequest("UserDefinedStoredProceduureYManageFamilySegment",
                                            CustomerHelper.CommandForManageFamilySegment(
                                                                                lRow["MASTER_CUSTOMER_ID", DataRowVersion.Original].ToString(),
                                                                                lRow["SUB_CUSTOMER_ID", DataRowVersion.Original].ToString(),
                                                                                BusinessContext.OrgId, BusinessContext.OrgUnitId), null); 
                    // Deleted rows are handled one by one, so a request set with three deleted
                    // relationships gets three procedure calls.
                    requestSet.Add(lsimpleRequest);
                }
            }

            // Return the commands
            return requestSet;
        }

    }
}
