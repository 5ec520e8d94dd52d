using System;
using System.Linq;
using System.Text;
using System.Data;

using Milerel.API.Core;
using Milerel.API.Generated.ReportingInfo;
using TIMSS.Common;
using TIMSS.Interfaces;
using Milerel.DataAccess;

namespace Milerel.API.Base.ReportingInfo
{
    /// <summary>
    /// Online report view with the user's favourite-report ordering actions: move up, move down and
    /// remove.
    /// </summary>
    [Serializable()]
    public class ReportingUserPersonaSecurityOnlineReportView : Milerel.API.Generated.ReportingInfo.ReportingUserPersonaSecurityOnlineReportView
    {
        public ReportingUserPersonaSecurityOnlineReportView(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {

        }

        /// <summary>
        /// Constructor when creating a new object from scratch in the code
        /// </summary>
        public ReportingUserPersonaSecurityOnlineReportView()
            : base()
        {

        }

        /// <summary>
        /// Constructor when creating a new object in a Collection
        /// </summary>
        /// <param name="Container"></param>
        public ReportingUserPersonaSecurityOnlineReportView(BusinessObjectCollection Container) : base(Container) { }

        /// <summary>
        /// Constructor for when creating business objects from Query results
        /// </summary>
        /// <param name="Container"></param>
        /// <param name="Row"></param>
        public ReportingUserPersonaSecurityOnlineReportView(BusinessObjectCollection Container, DataRow Row) : base(Container, Row) { }

        /// <summary>
        /// Constructor when you need a detached business object 
        /// You should always prefer to use the other constructors 
        /// (with a Container) if one is available
        /// </summary>
        /// <param name="Schema"></param>
        public ReportingUserPersonaSecurityOnlineReportView(Schema Schema) : base(Schema) { }

        /// <summary>
        /// Swaps this report with the one below it. Example: at order 3, the row at order 4 becomes
        /// 3 and this row becomes 4.
        /// </summary>
        public override void MoveDown()
        {
            IRequestSet requests = new RequestSet();

            StringBuilder sb = new StringBuilder();

            // Runs before the second update; if it ran after, this row would already be at the new
            // order and would be moved back.
            SimpleRequest req1 = new SimpleRequest("UpdateDisplayOrder1", string.Format(String.Format(" UPDATE TRS_USER_ONLINE_REPORT_MASTER SET DISPLAY_ORDER = DISPLAY_ORDER - 1 " +
            "Where " +
            "USERID = {0} and DISPLAY_ORDER = {1} + 1", Functions.QuoteString(Userid), DisplayOrder)));

            SimpleRequest req2 = new SimpleRequest("UpdateDisplayOrder2", string.Format(String.Format(" UPDATE TRS_USER_ONLINE_REPORT_MASTER SET DISPLAY_ORDER = DISPLAY_ORDER + 1 " +
            "Where " +
            "ONLINE_REPORT_MASTER_ID = {0}", OnlineReportMasterId)));

            // Both updates go into one request set, in this order.
            requests.Add(req1);
            requests.Add(req2);

            Global.SaveData(this.BusinessContext, requests);
        }
        /// <summary>
        /// Method to contain the logic to MoveUp.
        /// </summary>
        public override void MoveUp()
        {
            IRequestSet requests = new RequestSet();

            StringBuilder sb = new StringBuilder();

            SimpleRequest req1 = new SimpleRequest("UpdateDisplayOrder1", string.Format(String.Format(" UPDATE TRS_USER_ONLINE_REPORT_MASTER SET DISPLAY_ORDER = DISPLAY_ORDER + 1 " +
            "Where " +
            "USERID = {0} and DISPLAY_ORDER = {1} - 1", Functions.QuoteString(Userid), DisplayOrder)));

            SimpleRequest req2 = new SimpleRequest("UpdateDisplayOrder2", string.Format(String.Format(" UPDATE TRS_USER_ONLINE_REPORT_MASTER SET DISPLAY_ORDER = DISPLAY_ORDER - 1 " +
            "Where " +
            "ONLINE_REPORT_MASTER_ID = {0}", OnlineReportMasterId)));

            requests.Add(req1);
            requests.Add(req2);

            Global.SaveData(this.BusinessContext, requests);
        }
        /// <summary>
        /// Method to delete the given report
        /// </summary>
        public override void DeleteReport()
        {
            IRequestSet requests = new RequestSet();

            StringBuilder sb = new StringBuilder();

            // Every favourite after this one moves up by one. Example: removing order 2 of 4 turns
            // orders 3 and 4 into 2 and 3.
            SimpleRequest req1 = new SimpleRequest("UpdateDisplayOrder1", string.Format(String.Format(" UPDATE TRS_USER_ONLINE_REPORT_MASTER SET DISPLAY_ORDER = DISPLAY_ORDER - 1 " +
            "Where " +
            "USERID = {0} and DISPLAY_ORDER > {1} ", Functions.QuoteString(Userid), DisplayOrder)));

            SimpleRequest req2 = new SimpleRequest("UpdateDisplayOrder2", string.Format(String.Format(" UPDATE TRS_USER_ONLINE_REPORT_MASTER SET FAVORITE_FLAG = 'N', DISPLAY_ORDER = NULL " +
            "WHERE " +
            "ONLINE_REPORT_MASTER_ID ={0}", OnlineReportMasterId)));

            requests.Add(req1);
            requests.Add(req2);

            Global.SaveData(this.BusinessContext, requests);
        }
    }

}
