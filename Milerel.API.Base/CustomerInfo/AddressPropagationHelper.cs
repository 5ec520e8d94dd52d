/*
 * Finds open order lines that still use a customer's old address and pushes a new address to the
 * customer tables and to those orders through stored procedures. FillOrdersCollection runs only
 * when the application parameter PRIMARY_ADDR_PROPAGATION is "SELECT", and returns an
 * AddressPropagationHelperDTO that lists the affected order lines, each marked Selected. Callers
 * may clear Selected on lines, then pass the DTO to ProcessPrimaryAddressUpdate. That method runs
 * three procedures in order (customer tables, open orders, post-update work), stops at the first
 * failure and reports the outcome in an AddressPropagationProcessStatus. The class keeps no state
 * between calls.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Text;
using TIMSS.Enumerations;
using TIMSS.Common;
using TIMSS.SqlObjects;
using Milerel.API.Core;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;

namespace Milerel.API.Base.CustomerInfo
{
    [Serializable]
    public class AddressPropagationHelper
    {
        /// <summary>
        /// Returns null when propagation is not set to "SELECT"; otherwise a DTO whose order list
        /// may be empty when no open order matches.
        /// </summary>
        public virtual AddressPropagationHelperDTO FillOrdersCollection(
            BusinessContext businessContext,
            long OriginalAddressId,
            string OriginalAddressType,
            long NewAddressId,
            string NewAddressTypeCode,
            string MasterCustomerId,
            int SubCustomerId,
            string OrganizationId,
            string OrganizationUnitId,
            string UserId
            )
        {
            //If Primary Address propagation is set to either None or Create New, return null
            if (!Utilities.StringsEqual(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue<string>("CUS", "PRIMARY_ADDR_PROPAGATION"), "SELECT", true))
                return null;

            // Each returned row is one order line; a single order can show up several times, once
            // per line.
            List<GetOpenOrdersOutput> lstOrderObj = GetOpenOrders.GetData(
                businessContext,
                OriginalAddressId,
                MasterCustomerId,
                SubCustomerId,
                OrganizationId,
                OrganizationUnitId
                );

            List<OrderForAddressDTO> lstOrders = new List<OrderForAddressDTO>();

            Hashtable htblOrders = new Hashtable();
            Hashtable htblOrderLinesToDisplay = new Hashtable();

            foreach (GetOpenOrdersOutput order in lstOrderObj)
            {
                if (order.LineLevelShipAddressId == OriginalAddressId)
                {
                    ConvertToOrderForAddress(order, lstOrders, OriginalAddressId, MasterCustomerId, SubCustomerId);
                    if (!htblOrders.Contains(order.OrderNumber))
                        htblOrders.Add(order.OrderNumber, order);

                    if (htblOrderLinesToDisplay.Contains(order.OrderNumber))
                        htblOrderLinesToDisplay.Remove(order.OrderNumber);
                }
                else
                {
                    if (!htblOrders.Contains(order.OrderNumber) && !htblOrderLinesToDisplay.Contains(order.OrderNumber))
                        htblOrderLinesToDisplay.Add(order.OrderNumber, order);
                }
            }


            //Counting orders that actually have Original Address Id
            foreach (var keys in htblOrderLinesToDisplay.Keys)
            {
                //this would always be the order's 1st line, if there were more order lines, they were removed
                GetOpenOrdersOutput order = htblOrderLinesToDisplay[Convert.ToString(keys)] as GetOpenOrdersOutput;
                ConvertToOrderForAddress(order, lstOrders, OriginalAddressId, MasterCustomerId, SubCustomerId);
            }

            // The DTO comes from Global's helper factory and carries every input, so the later
            // processing call needs nothing more than this object.
            AddressPropagationHelperDTO objDTO = Global.GetHelperObject<AddressPropagationHelperDTO>(NamespaceEnum.CustomerInfo, "AddressPropagationHelperDTO");
            objDTO.OrdersWithOldAddress = lstOrders;
            objDTO.MasterCustomerId = MasterCustomerId;
            objDTO.SubCustomerId = SubCustomerId;
            objDTO.PreviousAddressId = OriginalAddressId;
            objDTO.PreviousAddressTypeCode = OriginalAddressType;
            objDTO.NewAddressId = NewAddressId;
            objDTO.NewAddressTypeCode = NewAddressTypeCode;
            objDTO.OrganizationId = OrganizationId;
            objDTO.OrganizationUnitId = OrganizationUnitId;
            objDTO.UserId = UserId;
            return objDTO;
        }

        public virtual AddressPropagationProcessStatus ProcessPrimaryAddressUpdate(
            BusinessContext businessContext,
            AddressPropagationHelperDTO addressDTO)
        {
            // Status starts successful, and a failing step sets IsSuccessful to false through
            // CreateErrorMessage.
            var status = Global.GetHelperObject<AddressPropagationProcessStatus>(NamespaceEnum.CustomerInfo, "AddressPropagationProcessStatus");
            status.IsSuccessful = true;

            // Customer tables are always updated first; open orders are updated only when the list
            // is non-empty and that step succeeded, and the post-update runs only after the
            // open-order step succeeded. OrdersWithOldAddress must not be null here.
            if (PropagateAddressToCustomerTables(businessContext, addressDTO, status))
                if (addressDTO.OrdersWithOldAddress.Count > 0)
                    if (PropagateAddressOnOpenOrders(businessContext, addressDTO, status))
                        UpdateAfterAddressPropagation(businessContext, addressDTO, status);
            return status;
        }

        protected virtual void ConvertToOrderForAddress(GetOpenOrdersOutput order, List<OrderForAddressDTO> lstOrderDTO, long OriginalAddressId, string MasterCustomerId, int SubCustomerId)
        {
            // Every converted line starts Selected, so by default all listed lines are included in
            // the update.
            OrderForAddressDTO OrderDTO = Global.GetHelperObject<OrderForAddressDTO>(NamespaceEnum.CustomerInfo, "OrderForAddressDTO");
            OrderDTO.Selected = true;
            OrderDTO.OrderNumber = order.OrderNumber;
            // Each flag needs both the address id and the matching master and sub customer; a line
            // shipped to the old address id under another customer stays false.
            if (order.LineLevelShipAddressId == OriginalAddressId
                    && Utilities.StringsEqual(order.LineShipMasterCustomerId, MasterCustomerId)
                    && order.LineShipSubcustomerId == SubCustomerId)
                OrderDTO.IsLineShipTo = true;
            if (order.BillAddressId == OriginalAddressId
                    && Utilities.StringsEqual(order.BillMasterCustomerId, MasterCustomerId)
                    && order.BillSubcustomerId == SubCustomerId)
                OrderDTO.IsMasterBillTo = true;
            if (order.ShipAddressId == OriginalAddressId
                    && Utilities.StringsEqual(order.ShipMasterCustomerId, MasterCustomerId)
                    && order.ShipSubcustomerId == SubCustomerId)
                OrderDTO.IsMasterShipTo = true;
            OrderDTO.OrderLineNumber = Convert.ToInt32(order.OrderLineNumber);
            OrderDTO.OrderDate = order.OrderDate;
            OrderDTO.Subsystem = order.Subsystem;
            OrderDTO.OrderStatus = order.LineStatusCode;
            OrderDTO.ProductName = order.Description;
            OrderDTO.ShipToName = order.LastFirstName;
            lstOrderDTO.Add(OrderDTO);
        }

        protected virtual bool PropagateAddressToCustomerTables(
            BusinessContext businessContext,
            AddressPropagationHelperDTO addressDTO,
            AddressPropagationProcessStatus status)
        {

            // Customer tables are updated with both the old and new address ids and type codes for
            // this customer.
            StoredProcedureRequest sprocRequest = new StoredProcedureRequest("usp_PropagateAddressToCustomerTables");
            sprocRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_Master_Customer_Id", addressDTO.MasterCustomerId, ParameterDirection.Input));
            sprocRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_Sub_Customer_Id", addressDTO.SubCustomerId, ParameterDirection.Input));
            sprocRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_OldAddressID", addressDTO.PreviousAddressId, ParameterDirection.Input));
            sprocRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_NewAddressID", addressDTO.NewAddressId, ParameterDirection.Input));
            sprocRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_OldAddressTypeCode", addressDTO.PreviousAddressTypeCode, ParameterDirection.Input));
            sprocRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_NewAddressTypeCode", addressDTO.NewAddressTypeCode, ParameterDirection.Input));
            sprocRequest.InvocationParameters.Add(new StoredProcedureParameterItem("op_ErrorMessage", "", ParameterDirection.Output));
            sprocRequest.InvocationParameters.Add(new StoredProcedureParameterItem("op_ErrorNo", 0, ParameterDirection.Output));

            QueryRequest queryRequest = new QueryRequest(sprocRequest, null);
            IQueryResult queryResult = Global.App.Execute(businessContext, queryRequest);

            // On failure the validation messages go into status, and false stops the remaining
            // steps in ProcessPrimaryAddressUpdate.
            if (!queryResult.Success)
            {
                if (!queryResult.Success)
                {
                    CreateErrorMessage(queryResult, status, "Failed to propagate address on customer tables: ");
                    return false;
                }

                return false;
            }

            return true;
            
        }

        protected string BuildOrdersToUpdateXMLString(
            bool OnlyShipTo,
            AddressPropagationHelperDTO addressDTO,
            AddressPropagationProcessStatus status)
        {
            StringBuilder sbOrderXml = null;
            foreach (var orderDEO in addressDTO.OrdersWithOldAddress)
            {
                // Because && binds tighter than ||, this means Selected and (every line when
                // OnlyShipTo is false, or only line-level ship-to lines when it is true).
                if (orderDEO.Selected && (OnlyShipTo && orderDEO.IsLineShipTo || !OnlyShipTo))
                {
                    if(sbOrderXml == null)
                        sbOrderXml = new StringBuilder();
                    sbOrderXml.AppendFormat("<{0} ", "ORDERDATA");
                    sbOrderXml.AppendFormat("ORDER_NO={1}{0}{1}", orderDEO.OrderNumber, "\"");
                    sbOrderXml.Append(" ");
                    sbOrderXml.AppendFormat("ORDER_LINE_NO={1}{0}{1}", orderDEO.OrderLineNumber.ToString(), "\"");
                    sbOrderXml.Append(" />");
                }
            }
            return sbOrderXml == null ? null : sbOrderXml.ToString();

        }

        protected virtual bool PropagateAddressOnOpenOrders(
            BusinessContext businessContext,
            AddressPropagationHelperDTO addressDTO,
            AddressPropagationProcessStatus status)
        {
            
            // All selected lines are sent; when none are selected the procedure is skipped and the
            // step still returns true.
            string xmlstring = BuildOrdersToUpdateXMLString(false, addressDTO, status);
            if (!string.IsNullOrEmpty(xmlstring))
            {
                StoredProcedureRequest sprocRequest = new StoredProcedureRequest("usp_UpdateAddressOnOpenOrders");
                IStoredProcedureParameterItems inputParams = sprocRequest.InvocationParameters;
                inputParams.Add(new StoredProcedureParameterItem("ip_xml", xmlstring, ParameterDirection.Input));
                inputParams.Add(new StoredProcedureParameterItem("ip_OldAddressID", addressDTO.PreviousAddressId, ParameterDirection.Input));
                inputParams.Add(new StoredProcedureParameterItem("ip_NewAddressID", addressDTO.NewAddressId, ParameterDirection.Input));
                inputParams.Add(new StoredProcedureParameterItem("ip_OldAddressTypeCode", addressDTO.PreviousAddressTypeCode, ParameterDirection.Input));
                inputParams.Add(new StoredProcedureParameterItem("ip_NewAddressTypeCode", addressDTO.NewAddressTypeCode, ParameterDirection.Input));
                inputParams.Add(new StoredProcedureParameterItem("ip_master_customer_id", addressDTO.MasterCustomerId, ParameterDirection.Input));
                inputParams.Add(new StoredProcedureParameterItem("ip_sub_customer_id", addressDTO.SubCustomerId, ParameterDirection.Input));
                inputParams.Add(new StoredProcedureParameterItem("ip_user_id", addressDTO.UserId, ParameterDirection.Input));
                inputParams.Add(new StoredProcedureParameterItem("ip_org_id", addressDTO.OrganizationId, ParameterDirection.Input));
                inputParams.Add(new StoredProcedureParameterItem("ip_org_unit_id", addressDTO.OrganizationUnitId, ParameterDirection.Input));
                inputParams.Add(new StoredProcedureParameterItem("op_ErrorMessage", "", ParameterDirection.Output));
                inputParams.Add(new StoredProcedureParameterItem("op_ErrorNo", 0, ParameterDirection.Output));

                QueryRequest queryRequest = new QueryRequest(sprocRequest, null);
                IQueryResult queryResult = Global.App.Execute(businessContext, queryRequest);

                if (!queryResult.Success)
                {
                    if (!queryResult.Success)
                    {
                        CreateErrorMessage(queryResult, status, "Failed to propagate address on open orders: ");
                        return false;
                    }
                    return false;
                }
            }
            return true;
        }

        protected virtual bool UpdateAfterAddressPropagation(
            BusinessContext businessContext,
            AddressPropagationHelperDTO addressDTO,
            AddressPropagationProcessStatus status
            )
        {
            // Only selected line-level ship-to lines are passed, with the user id; no qualifying
            // line means no call and a result of true.
            string xmlstring = BuildOrdersToUpdateXMLString(true, addressDTO, status);
            if (!string.IsNullOrEmpty(xmlstring))
            {
                StoredProcedureRequest sprocRequest = new StoredProcedureRequest("usp_UpdateAfterAddressPropagation");
                IStoredProcedureParameterItems inputParams = sprocRequest.InvocationParameters;
                inputParams.Add(new StoredProcedureParameterItem("ip_XML", xmlstring, ParameterDirection.Input));
                inputParams.Add(new StoredProcedureParameterItem("ip_user", addressDTO.UserId, ParameterDirection.Input));
                inputParams.Add(new StoredProcedureParameterItem("op_ErrorMessage", "", ParameterDirection.Output));
                inputParams.Add(new StoredProcedureParameterItem("op_ErrorNo", 0, ParameterDirection.Output));

                QueryRequest queryRequest = new QueryRequest(sprocRequest, null);
                IQueryResult queryResult = Global.App.Execute(businessContext, queryRequest);

                if (!queryResult.Success)
                {
                    CreateErrorMessage(queryResult, status, "Failed to update after address Propagation: ");
                    return false;
                }
            }

            return true;            
        }

        protected virtual void CreateErrorMessage(IQueryResult QueryResult, AddressPropagationProcessStatus status, string HeaderMessage)
        {
            // The message is the header, then each validation message on its own line, and it
            // replaces any earlier ErrorMessage.
            StringBuilder sbMessage = new StringBuilder(HeaderMessage);
            sbMessage.Append(System.Environment.NewLine);
            for (int index = 0; index <= QueryResult.ValidationMessages.Count - 1; index++)
            {
                sbMessage.Append(QueryResult.ValidationMessages[index]);
                sbMessage.Append(System.Environment.NewLine);
            }
            status.IsSuccessful = false;
            status.ErrorMessage = sbMessage.ToString();
        }
    }
}
