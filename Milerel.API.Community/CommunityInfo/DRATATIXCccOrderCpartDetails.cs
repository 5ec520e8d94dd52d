using System;
using System.Data;
using System.Runtime.Serialization;
using TIMSS;
using TIMSS.Common;
using TIMSS.Exceptions;
using TIMSS.SqlObjects;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Community.OrderInfo;

namespace Milerel.API.Community.CommunityInfo
{
    /// <summary>
    /// Represents the Community Usr_OrderCpartdetail Details 
    /// </summary>
    [Serializable]
    internal class DRATATIXCccOrderCpartDetails : Milerel.API.Generated.CommunityInfo.DRATATIXCccOrderCpartDetails
    {
         /// <summary>
        /// This constructor is used on serialization of this BO
        /// </summary>
        /// <param name="info"></param>
        /// <param name="context"></param>
        public DRATATIXCccOrderCpartDetails(SerializationInfo info, StreamingContext context)
            : base(info, context) 
        {
            // Every constructor, including deserialization, must attach the AfterSave handler;
            // otherwise calendar generation is silently skipped for instances built that way.
            this.AfterSave += new Milerel.API.Core.BusinessObjectCollection.AfterSaveEventHandler(this.DRATATIXCccOrderCpartDetails_AfterSave);   
        }

        /// <summary>
        /// This is a default constructor for the class
        /// </summary>
        /// 
        public DRATATIXCccOrderCpartDetails()
            : base() 
        {
            this.AfterSave += new Milerel.API.Core.BusinessObjectCollection.AfterSaveEventHandler(this.DRATATIXCccOrderCpartDetails_AfterSave);
        }

        /// <summary>
        /// This constructor is used to set the context to our custom implementations
        /// </summary>
        /// <param name="UserId"></param>
        /// <param name="OrgId"></param>
        /// <param name="OrgUnitId"></param>
        public DRATATIXCccOrderCpartDetails(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId) 
        {
            this.AfterSave += new Milerel.API.Core.BusinessObjectCollection.AfterSaveEventHandler(this.DRATATIXCccOrderCpartDetails_AfterSave);
        }

        /// <summary>
        /// This Constructor takes the name of the collection and the object that owns it. If you have a child collection 
        /// you should always use this constructor
        /// </summary>
        /// <param name="Name"></param>
        /// <param name="ParentObject"></param>
        public DRATATIXCccOrderCpartDetails(string Name, BusinessObject ParentObject)
            : base(Name, ParentObject)
         {
             this.AfterSave += new Milerel.API.Core.BusinessObjectCollection.AfterSaveEventHandler(this.DRATATIXCccOrderCpartDetails_AfterSave);
         }

        /// <summary>
        /// This event is triggered after save , used to re-generate Dratatix_Order_Service_Calendar if required
        /// </summary>
        /// <param name="SaveSuccessful"></param>
         public virtual void DRATATIXCccOrderCpartDetails_AfterSave(bool SaveSuccessful)
         {
             // The calendar is generated only after a successful save and only when the
             // collection's flag is set.
             if (SaveSuccessful)
             {
                 if (this.DRATATIXGenerateCalenderFlag)
                 {
                     GenerateCalendar();
                 }
             }
         }

        /// <summary>
         /// This Method is used to call procedure which generates the calenders for ship customers
        /// </summary>
         private void GenerateCalendar()
         {
             ExecuteGenerateOrdServiceCalendarSP();            
         }

        /// <summary>
        /// Utility method used to call Stored procedure USR_USP_Y_GenerateCalendarForShipCus
        /// </summary>
         private void ExecuteGenerateOrdServiceCalendarSP()
         {
             IStoredProcedureRequest CCGenerateSessionCalsp = null;
            int iErrorCode = 0;
             string sErrorMessage = string.Empty;
             DataSet oResponse = null;
             bool hasError = false;

             CCGenerateSessionCalsp = new StoredProcedureRequest("USR_USP_Y_GenerateCalendarForShipCus");
             CCGenerateSessionCalsp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_order_no", this.DRATATIXOrderNumber, System.Data.ParameterDirection.Input));
             CCGenerateSessionCalsp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_order_line_no", this.DRATATIXOrderLineNumber, System.Data.ParameterDirection.Input));
             CCGenerateSessionCalsp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_addoper", this.BusinessContext.UserId, System.Data.ParameterDirection.Input));
             // The output parameters are seeded with 0 and an empty string. Only the error message
             // is read back; the error number is ignored.
             CCGenerateSessionCalsp.InvocationParameters.Add(new StoredProcedureParameterItem("op_ErrorNo", iErrorCode, System.Data.ParameterDirection.Output));
             CCGenerateSessionCalsp.InvocationParameters.Add(new StoredProcedureParameterItem("op_ErrorMessage", sErrorMessage, System.Data.ParameterDirection.Output));

              oResponse = CommunityOrderCommon.HelperObject.ExecuteStoredProcedure(BusinessContext, CCGenerateSessionCalsp);

              if (oResponse != null && oResponse.Tables.Count > 0)
              {
                  // This takes the first matching row and throws if no '@op_Errormessage' row
                  // exists. Any non-blank message counts as a failure.
                  sErrorMessage = Convert.ToString(oResponse.Tables[0].Select("ParameterName = '@op_Errormessage'")[0]["ParameterValue"]);
                  hasError = !string.IsNullOrWhiteSpace(sErrorMessage);
                }
              // The issue is attached to the first item in the collection; when the collection is
              // empty, this[0] fails.
              this.ValidationIssues.Assert(hasError, new Milerel.API.Core.Validation.IssueBase("GENERATE_CALENDAR_ISSUE", this[0], string.Empty, new[] { sErrorMessage }));
        }
     }
}
