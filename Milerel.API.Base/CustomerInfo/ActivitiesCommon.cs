#region using
//<Using>
using System;
using System.Linq;
//
using TIMSS.Enumerations;
//
using Milerel.API.Core;
using Milerel.API.Generated;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.MarketingInfo;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.API.Generated.OrderInfo;
//</Using>
#endregion using

namespace Milerel.API.Base.CustomerInfo
{

        #region  Class ActivitiesCommon
        #region Class declaration
        /// <summary>
        /// Virtual helper methods that derive fields on a CustomerActivity when its customer or
        /// reference customer changes, plus lookups that report whether a marketing key code,
        /// market code, list code or order line exists for the context's organization and
        /// organization unit.
        /// </summary>
        [ Serializable()]
        public class ActivitiesCommon 
        {
            /// <summary>
            /// One static logger shared by every instance; it is used here only for Debug start and
            /// end tracing.
            /// </summary>
            private static Milerel.Logging.Logger _logger = Milerel.Logging.LogManager.GetLogger("Milerel.API.Base");
        #endregion

	        #region Helper Singleton Instance

	        public static ActivitiesCommon HelperObject
	        {
	           // Callers obtain the instance from Global under the CustomerInfo namespace and the
	           // key "ActivitiesCommon" instead of constructing it.
	           get { return Global.GetHelperSingleton<ActivitiesCommon> (TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "ActivitiesCommon"); }
	        }

	        #endregion Helper Singleton Instance

			#region Methods relating to Action code Enablement / Disablement 

			
			
			/// <summary>
            /// Performs operations on customer object change.
			/// </summary>
			/// <param name="oCusActivity">Customer activity object.</param>
			public virtual void ActionsOnCustomerChange(CustomerActivity oCusActivity)
			{
				_logger.Debug("Start method: ActionsOnCustomerChange");
               
                    // A database null sub customer id is set to 0 before the null-customer check,
                    // so this reset happens even when the method returns early.
                    if (oCusActivity.SourceRow["sub_customer_id"] == DBNull.Value)
                    {
                        oCusActivity.SubCustomerId = 0;
                    }
                    // With no customer loaded nothing else can be derived, and every other field
                    // on the activity stays as it was.
                    if (oCusActivity.Customer == null)
                    {
                        return;
                    }

                    if (oCusActivity.Customer.PrimaryAddress != null)
                    {
                       // The label joins the formatted detail and the formatted address directly,
                       // with no separator added between them.
                       oCusActivity.AddressLabel = oCusActivity.Customer.PrimaryAddress.FormattedDetail + oCusActivity.Customer.PrimaryAddress.Address.FormattedAddress;
                    }
                    oCusActivity.CustomerStatusCode = oCusActivity.Customer.CustomerStatusCode;
                    oCusActivity.CustomerClassCode = oCusActivity.Customer.CustomerClassCode;

                    // For record type "C" the reference comes from the primary contact, but only
                    // when one is set, and the employer and on-behalf fields are cleared to null
                    // and 0; every other record type looks up the primary employer instead.
                    if (oCusActivity.Customer.RecordType == "C")
                    {
                        if (!string.IsNullOrWhiteSpace(oCusActivity.Customer.PrimaryContactMasterCustomerId))
                        {
                            oCusActivity.ReferenceMasterCustomer = oCusActivity.Customer.PrimaryContactMasterCustomerId;
                            oCusActivity.ReferenceSubCustomer = oCusActivity.Customer.PrimaryContactSubCustomerId;
                        }
                        oCusActivity.EmployerMasterCustomer = null;
                        oCusActivity.EmployerSubCustomer = 0;
                        oCusActivity.OnBehalfMasterCustomer = null;
                        oCusActivity.OnBehalfSubCustomer = 0;
                    }
                    else
                    {
                        SetPrimaryEmployerAndOnBehalfOf(oCusActivity);
                    }

                    // Fallback applies only when both the person contacted and the reference are
                    // blank, and only for record type "I": the customer then becomes its own
                    // reference, for example customer 000123/0 with label name "Smith, Ann" fills
                    // the reference ids with 000123 and 0 and the person contacted with "Smith,
                    // Ann"; a "C" customer whose primary contact was copied above never reaches
                    // this branch.
                    if (string.IsNullOrWhiteSpace(oCusActivity.PersonContacted) && string.IsNullOrWhiteSpace(oCusActivity.ReferenceMasterCustomer))
                    {
                        if (oCusActivity.Customer.RecordType == "I")
                        {
                            oCusActivity.ReferenceMasterCustomer = oCusActivity.Customer.MasterCustomerId;
                            oCusActivity.ReferenceSubCustomer = oCusActivity.Customer.SubCustomerId;
                            oCusActivity.PersonContacted = oCusActivity.Customer.LabelName;
                        }
                    }
				_logger.Debug("End method: ActionsOnCustomerChange");
			}
            /// <summary>
            /// Performs the logic for a primary employer and on behalf of.
            /// </summary>
            /// <param name="oCusActivity">Customer activity object.</param>
			public virtual void ActionsOnReferenceCustomerChange(CustomerActivity oCusActivity)
			{
				_logger.Debug("Start method: ActionsOnReferenceCustomerChange");

                  
                    // Same normalization as for the customer: a database null reference sub
                    // customer becomes 0, so the id comparison below works with 0 instead of a
                    // missing value.
                    if (oCusActivity.SourceRow["Reference_Sub_Cust"] == DBNull.Value)
                    {
                        oCusActivity.ReferenceSubCustomer = 0;
                    }

                    if (oCusActivity.ReferenceCustomer != null)
                    {
                        // When the loaded reference customer no longer matches the stored
                        // reference ids, its child entry is flagged as not filled so it can be
                        // loaded again; the person contacted is still taken from the object loaded
                        // now.
                        if (oCusActivity.ReferenceCustomer.MasterCustomerId != oCusActivity.ReferenceMasterCustomer ||
                            oCusActivity.ReferenceCustomer.SubCustomerId != oCusActivity.ReferenceSubCustomer)
                        {
                            oCusActivity.Children["ReferenceCustomer"].IsFilled = false;
                        }
                        oCusActivity.PersonContacted = oCusActivity.ReferenceCustomer.LabelName;
                    }

				_logger.Debug("Start method: ActionsOnReferenceCustomerChange");
			}

            public virtual void SetPrimaryEmployerAndOnBehalfOf(CustomerActivity oCusActivity)
            {
                _logger.Debug("Start method: SetPrimaryEmployerAndOnBehalfOf");
                // Reads Customer.RecordType without a null check, so this needs a loaded customer,
                // which ActionsOnCustomerChange ensures before calling.
                GetPrimaryEmployerOutput oGetPrimaryEmployerResult = GetPrimaryEmployerInformation(oCusActivity.BusinessContext, oCusActivity.MasterCustomerId, oCusActivity.SubCustomerId, oCusActivity.Customer.RecordType);
                // A null result, meaning no employer row, leaves the employer and on-behalf fields
                // unchanged.
                if (oGetPrimaryEmployerResult != null)
                {
                    oCusActivity.EmployerMasterCustomer = oGetPrimaryEmployerResult.MasterCustomerId;
                    oCusActivity.EmployerSubCustomer = oGetPrimaryEmployerResult.SubcustomerId;

                    // An on-behalf customer that is already set is kept; the employer is copied
                    // into it only when it is empty and an employer id was found.
                    if (string.IsNullOrEmpty(oCusActivity.OnBehalfMasterCustomer) && !string.IsNullOrEmpty(oCusActivity.EmployerMasterCustomer))
                    {
                        oCusActivity.OnBehalfMasterCustomer = oCusActivity.EmployerMasterCustomer;
                        oCusActivity.OnBehalfSubCustomer = oCusActivity.EmployerSubCustomer;
                    }
                }
                _logger.Debug("End method: SetPrimaryEmployerAndOnBehalfOf");
            }

            public virtual GetPrimaryEmployerOutput GetPrimaryEmployerInformation(BusinessContext businessContext, string masterCustomerId, int subCustomerId, string recordType)
            {
                // Only the first row returned by the table-valued function is used, and
                // FirstOrDefault gives null when there are no rows.
                return GetPrimaryEmployer.GetData(businessContext, masterCustomerId, subCustomerId, recordType).FirstOrDefault();
                
            }

            public virtual bool IsValidKeyCode(BusinessContext context, string keyCode)
            {
            //Check if this key code is valid or not
                MarketingMailMasters marketingMailKeyCodeColl = (MarketingMailMasters)Global.GetCollection(context, NamespaceEnum.MarketingInfo, "MarketingMailMasters");
                // The key code collection is filled by organization, organization unit and key
                // code; the code counts as valid when at least one row comes back.
                marketingMailKeyCodeColl.Fill(context.OrgId, context.OrgUnitId, keyCode);
                return marketingMailKeyCodeColl.Count > 0;
            }

            public virtual bool IsValidMarketCode(BusinessContext context, string marketCode)
            {
            //Check if this market code is valid or not
                MarketingMarketSearchViewList  marketingMarketSearchViewListColl = (MarketingMarketSearchViewList)Global.GetCollection(context, NamespaceEnum.MarketingInfo, "MarketingMarketSearchViewList");
                // Market, list and order checks share one pattern: add filters for the context's
                // organization and organization unit plus the value to check, fill the collection,
                // and treat any row as valid.
                marketingMarketSearchViewListColl.Filter.Add("OrganizationId", context.OrgId);
                marketingMarketSearchViewListColl.Filter.Add("OrganizationUnitId", context.OrgUnitId);
                marketingMarketSearchViewListColl.Filter.Add("MarketCode", marketCode);
                marketingMarketSearchViewListColl.Fill();
                return marketingMarketSearchViewListColl.Count > 0;
            }

            public virtual bool IsValidListCode(BusinessContext context, string listCode)
            {
            //Check if this list code is valid or not
                MarketingListMasters listMasterColl = (MarketingListMasters)Global.GetCollection(context, NamespaceEnum.MarketingInfo, "MarketingListMasters");
                listMasterColl.Filter.Add("OrganizationId", context.OrgId);
                listMasterColl.Filter.Add("OrganizationUnitId", context.OrgUnitId);
                listMasterColl.Filter.Add("ListCode", listCode);
                listMasterColl.Fill();
                return listMasterColl.Count > 0;
            }

            public virtual bool IsValidOrderInfo(BusinessContext context, string orderNumber, int lineNumber)
            {
                //Check if this order details are valid or not
                OrderDetails orderDtlsCol = (OrderDetails)Global.GetCollection(context, NamespaceEnum.OrderInfo, "OrderDetails");
                orderDtlsCol.Filter.Add("OrganizationId", context.OrgId);
                orderDtlsCol.Filter.Add("OrganizationUnitId", context.OrgUnitId);
                orderDtlsCol.Filter.Add("OrderNumber", orderNumber);
                orderDtlsCol.Filter.Add("OrderLineNumber", lineNumber.ToString());
                orderDtlsCol.Fill();
                return orderDtlsCol.Count > 0;
            }

			#endregion
		}
        #endregion Class ActivitiesCommon

    }
