' Calls the database table-valued function named in CFunctionName for one master and sub customer
' pair, and turns each returned row into a GetDeliveryMethodForCustomerOptInOutput. GetData writes
' the call as literal SQL text and wraps it in a single SimpleRequest inside a RequestSet. It runs
' that set through the BusinessContext and hands each row of the first table to the private
' mapper. The shared logger and the constant name are the only state kept between calls.
Imports System.Text
Imports Milerel.API.Core
Imports TIMSS.Common
Imports TIMSS.Interfaces
Imports Milerel.Logging


Namespace DatabaseInfo.Functions.TableValued

    Public Class GetDeliveryMethodForCustomerOptIn

        ''' <summary>
        ''' This name is used both inside the SELECT text and as the name given to the request, so
        ''' changing it here changes both.
        ''' </summary>
        Const CFunctionName As String = "dbo.udf_GetDeliveryMethodForCustomerOptIn"
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' Returns a new list on every call. The list is empty, not Nothing, when no data set,
        ''' table or row comes back. The arguments are written into the SQL in parameter order, so
        ''' that order must match the one the database function declares.
        ''' </summary>
        Public Shared Function GetData(context As BusinessContext, IpMasterCustomerId As String, IpSubCustomerId As Integer) As List(Of GetDeliveryMethodForCustomerOptInOutput)

            _logger.Debug(context, "Executing dbo.udf_GetDeliveryMethodForCustomerOptIn.GetData")


            Dim ds As DataSet = Nothing
            Dim sb As New StringBuilder
            Dim results As New List(Of GetDeliveryMethodForCustomerOptInOutput)

            sb.AppendLine(String.Format("SELECT * FROM {0} ", CFunctionName))
            sb.AppendLine("(")
            ' The master id goes through QuoteString, while the sub customer id is appended as a
            ' bare number; for a sub id of 0 the text ends with the quoted master id, then ",0",
            ' then ")".
            sb.Append(QuoteString(IpMasterCustomerId))
            sb.Append(",")
            sb.Append(IpSubCustomerId)
            sb.AppendLine(")")

            ' The third argument is Nothing, so no separate parameter collection is passed and
            ' every value travels inside the SQL text itself.
            Dim firstRequest As New Milerel.DataAccess.SimpleRequest(CFunctionName, sb.ToString, Nothing)
            Dim requestsOne As New Milerel.DataAccess.RequestSet
            requestsOne.Add(firstRequest)

            ' Get the data set
            ds = context.GetDataSet(requestsOne)

            ' Only the first table is read, and any further tables are ignored; the rows are
            ' mapped in the order the table holds them.
            If (ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0) Then
                results.AddRange(
                    From dr As DataRow In ds.Tables(0).Rows
                    Select GetGetDeliveryMethodForCustomerOptInOutput(dr)
                )
            End If

            Return results

        End Function

        ''' <summary>
        ''' Each column is looked up by name, so a column missing from the function's result throws
        ''' on that row and the whole GetData call fails. HandleNull is given the target type before
        ''' the value is converted with CInt, CStr, CLng or CDate.
        ''' </summary>
        Private Shared Function GetGetDeliveryMethodForCustomerOptInOutput(dr As DataRow) As GetDeliveryMethodForCustomerOptInOutput
            Dim result As New GetDeliveryMethodForCustomerOptInOutput()
            result.DeliveryMethodId = CInt(HandleNull(GetType(Integer), dr("DELIVERY_METHOD_ID")))
            result.CategoryCode = CStr(HandleNull(GetType(String), dr("CATEGORY_CODE")))
            ' Column and property names do not always match one for one: CATEGORY_DESCR fills
            ' CategoryDescription, and OPTION_DESCR fills OptionDescription.
            result.CategoryDescription = CStr(HandleNull(GetType(String), dr("CATEGORY_DESCR")))
            result.CategoryAvailableToWebFlag = CStr(HandleNull(GetType(String), dr("CATEGORY_AVAILABLE_TO_WEB_FLAG")))
            result.CategoryHelpText = CStr(HandleNull(GetType(String), dr("CATEGORY_HELP_TEXT")))
            result.CategoryDisplayOrder = CInt(HandleNull(GetType(Integer), dr("CATEGORY_DISPLAY_ORDER")))
            result.OptionCode = CStr(HandleNull(GetType(String), dr("OPTION_CODE")))
            result.OptionDescription = CStr(HandleNull(GetType(String), dr("OPTION_DESCR")))
            result.OptionAvailableToWebFlag = CStr(HandleNull(GetType(String), dr("OPTION_AVAILABLE_TO_WEB_FLAG")))
            result.OptionDisplayOrder = CInt(HandleNull(GetType(Integer), dr("OPTION_DISPLAY_ORDER")))
            result.DeliveryMethodCommunicationTypeCode = CStr(HandleNull(GetType(String), dr("DELIVERY_METHOD_COMMUNICATION_TYPE_CODE")))
            result.DeliveryMethodFormattedAddress = CStr(HandleNull(GetType(String), dr("DELIVERY_METHOD_FORMATTED_ADDRESS")))
            result.DeliveryMethodFullFormattedAddress = CStr(HandleNull(GetType(String), dr("DELIVERY_METHOD_FULL_FORMATTED_ADDRESS")))
            result.DeliveryMethodAddressId = CLng(HandleNull(GetType(Long), dr("DELIVERY_METHOD_ADDRESS_ID")))
            result.DeliveryMethodAddressTypeCode = CStr(HandleNull(GetType(String), dr("DELIVERY_METHOD_ADDRESS_TYPE_CODE")))
            result.OptionSelectedFlag = CStr(HandleNull(GetType(String), dr("OPTION_SELECTED_FLAG")))
            result.DeliveryMethodSelectedFlag = CStr(HandleNull(GetType(String), dr("DELIVERY_METHOD_SELECTED_FLAG")))
            result.CustomerOptOutDate = CDate(HandleNull(GetType(Date), dr("CUSTOMER_OPT_OUT_DATE")))
            result.CustomerOptOutReasonCode = CStr(HandleNull(GetType(String), dr("CUSTOMER_OPT_OUT_REASON_CODE")))
            result.CustomerOptInId = CLng(HandleNull(GetType(Long), dr("CUSTOMER_OPT_IN_ID")))
            result.CustomerPreferredCommunicationCode = CStr(HandleNull(GetType(String), dr("CUSTOMER_PREFERRED_COMMUNICATION_CODE")))
            Return result
        End Function

    End Class

End Namespace
