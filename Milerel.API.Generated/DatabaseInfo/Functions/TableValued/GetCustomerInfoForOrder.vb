' Runs the dbo.udf_GetCustomerInfoForOrder table-valued function for one customer, bill-to
' customer and order date, and turns each result row into a GetCustomerInfoForOrderOutput. GetData
' builds the SELECT text with the arguments inlined in order and wraps it in a one-item
' RequestSet. It passes that set to GetDataSet, then sends every row of the first returned table
' through GetGetCustomerInfoForOrderOutput. The only shared state is the constant function name
' and the class-wide logger.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.DataAccess
Imports TIMSS.Common.Functions

Namespace DatabaseInfo.Functions.TableValued

    '' Represents a call to dbo.udf_GetCustomerInfoForOrder table-valued function
    Public Class GetCustomerInfoForOrder

        ''' <summary>
        ''' Used twice: as the target of the FROM clause and as the name given to the SimpleRequest,
        ''' so renaming it changes both.
        ''' </summary>
        Private Const CFunctionName As String = "dbo.udf_GetCustomerInfoForOrder"
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        '' Gets data from the function as a list of output objects
        Public Shared Function GetData(context As BusinessContext, _
                                       IpMasterCustomerId As String, _
                                       IpSubcustomerId As Integer, _
                                       IpOrganizationId As String, _
                                       IpOrganizationUnitId As String, _
                                       IpBillMasterCustomerId As String, _
                                       IpBillSubcustomerId As Integer, _
                                       IpOrderDate As Date) As List(Of GetCustomerInfoForOrderOutput)

            ' The function name in this message is written out rather than taken from
            ' CFunctionName, so the two must be changed together.
            _logger.Debug(context, "Executing dbo.udf_GetCustomerInfoForOrder.GetData")

            Dim ds As DataSet = Nothing
            Dim sqlQuery As New System.Text.StringBuilder
            Dim _returnList As New List(Of GetCustomerInfoForOrderOutput)

            ' The arguments are positional, so the seven appends below must follow the function's
            ' parameter order exactly; swapping two string arguments would still run but return
            ' data for the wrong customer.
            sqlQuery.AppendLine(String.Format("SELECT * FROM {0} ", CFunctionName))
            sqlQuery.AppendLine("(")
            sqlQuery.Append(QuoteString(IpMasterCustomerId))
            sqlQuery.Append(",")
            ' Integers go in unquoted; with IpSubcustomerId = 0 and IpBillSubcustomerId = 1 the
            ' text holds ",0," and ",1," between the quoted string arguments.
            sqlQuery.Append(IpSubcustomerId)
            sqlQuery.Append(",")
            sqlQuery.Append(QuoteString(IpOrganizationId))
            sqlQuery.Append(",")
            sqlQuery.Append(QuoteString(IpOrganizationUnitId))
            sqlQuery.Append(",")
            sqlQuery.Append(QuoteString(IpBillMasterCustomerId))
            sqlQuery.Append(",")
            sqlQuery.Append(IpBillSubcustomerId)
            sqlQuery.Append(",")
            ' The date is formatted by InvariantDateFormat and then quoted like the string
            ' arguments, so it reaches the function as a quoted literal.
            sqlQuery.Append(QuoteString(InvariantDateFormat(IpOrderDate)))
            sqlQuery.AppendLine(")")

            ' The whole statement goes out as one request in a RequestSet of size one; only the
            ' first table of the returned DataSet is read afterwards.
            Dim rs As New SimpleRequest(CFunctionName, sqlQuery.ToString, Nothing)
            Dim rset As New RequestSet()
            rset.Add(rs)
            ds = GetDataSet(context, rset)

            ' Three nested guards (no DataSet, no tables, no rows) all fall through to return the
            ' empty list, so callers get an empty list rather than Nothing.
            If ds IsNot Nothing Then
                If ds.Tables.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' One output object per row, in the table's row order; a failure while
                        ' mapping any row throws out of GetData and no partial list is returned.
                        _returnList.AddRange((From dr As DataRow In ds.Tables(0).Rows
                                              Select GetGetCustomerInfoForOrderOutput(dr)))
                    End If
                End If
            End If

            Return _returnList

        End Function

        '' Loads an object from a given data row
        Private Shared Function GetGetCustomerInfoForOrderOutput(dr As DataRow) As GetCustomerInfoForOrderOutput

            ' Each column is read by name, so a missing or renamed column makes the DataRow
            ' indexer throw. HandleNull receives the target type with each raw value, and its
            ' result then goes through CStr, CInt, CBool, CLng or CDec, so it must return
            ' something convertible to that type.
            Dim item As New GetCustomerInfoForOrderOutput

            item.ErrorMsg = CStr(HandleNull(GetType(String), dr("ERROR_MSG")))
            item.MasterCustomerId = CStr(HandleNull(GetType(String), dr("MASTER_CUSTOMER_ID")))
            item.SubcustomerId = CInt(HandleNull(GetType(Integer), dr("SUB_CUSTOMER_ID")))
            item.LabelName = CStr(HandleNull(GetType(String), dr("LABEL_NAME")))
            item.RecordType = CStr(HandleNull(GetType(String), dr("RECORD_TYPE")))
            item.CustomerClassCode = CStr(HandleNull(GetType(String), dr("CUSTOMER_CLASS_CODE")))
            item.CustomerStatusCode = CStr(HandleNull(GetType(String), dr("CUSTOMER_STATUS_CODE")))
            item.PrimaryAccountFlag = CBool(HandleNull(GetType(Boolean), dr("PRIMARY_ACCOUNT_FLAG")))
            item.PrimaryEmployerFlag = CBool(HandleNull(GetType(Boolean), dr("PRIMARY_EMPLOYER_FLAG")))
            item.CustomerActiveFlag = CBool(HandleNull(GetType(Boolean), dr("CUSTOMER_ACTIVE_FLAG")))
            ' Address ids are read as Long while customer sub-ids such as SUB_CUSTOMER_ID are read
            ' as Integer.
            item.ShipAddressId = CLng(HandleNull(GetType(Long), dr("SHIP_ADDRESS_ID")))
            item.ShipAddressTypeCode = CStr(HandleNull(GetType(String), dr("SHIP_ADDRESS_TYPE_CODE")))
            item.ShipAddressStatusCode = CStr(HandleNull(GetType(String), dr("SHIP_ADDRESS_STATUS_CODE")))
            item.RateStructure = CStr(HandleNull(GetType(String), dr("RATE_STRUCTURE")))
            item.BillMasterCustomerId = CStr(HandleNull(GetType(String), dr("BILL_MASTER_CUSTOMER_ID")))
            item.BillSubcustomerId = CInt(HandleNull(GetType(Integer), dr("BILL_SUB_CUSTOMER_ID")))
            item.BillLabelName = CStr(HandleNull(GetType(String), dr("BILL_LABEL_NAME")))
            item.BillCustomerClassCode = CStr(HandleNull(GetType(String), dr("BILL_CUSTOMER_CLASS_CODE")))
            item.BillCustomerStatusCode = CStr(HandleNull(GetType(String), dr("BILL_CUSTOMER_STATUS_CODE")))
            item.BillCustomerActiveFlag = CBool(HandleNull(GetType(Boolean), dr("BILL_CUSTOMER_ACTIVE_FLAG")))
            item.BillAddressId = CLng(HandleNull(GetType(Long), dr("BILL_ADDRESS_ID")))
            item.BillAddressTypeCode = CStr(HandleNull(GetType(String), dr("BILL_ADDRESS_TYPE_CODE")))
            item.BillAddressStatusCode = CStr(HandleNull(GetType(String), dr("BILL_ADDRESS_STATUS_CODE")))
            item.BillCurrentMemberFlag = CBool(HandleNull(GetType(Boolean), dr("BILL_CURRENT_MEMBER_FLAG")))
            item.CanPlaceOrderFlag = CBool(HandleNull(GetType(Boolean), dr("CAN_PLACE_ORDER_FLAG")))
            ' Money values (balance and credit limit) are converted with CDec, so they keep
            ' decimal precision rather than becoming floating point.
            item.ActiveOrderBalance = CDec(HandleNull(GetType(Decimal), dr("ACTIVE_ORDER_BALANCE")))
            item.CurrencyCode = CStr(HandleNull(GetType(String), dr("CURRENCY_CODE")))
            item.CreditTermsCode = CStr(HandleNull(GetType(String), dr("CREDIT_TERMS_CODE")))
            item.CreditLimit = CDec(HandleNull(GetType(Decimal), dr("CREDIT_LIMIT")))
            item.CreditStatusCode = CStr(HandleNull(GetType(String), dr("CREDIT_STATUS_CODE")))
            item.PORequiredFlag = CBool(HandleNull(GetType(Boolean), dr("PO_REQUIRED_FLAG")))
            item.AdvertisingCustomerAddressId = CLng(HandleNull(GetType(Long), dr("ADV_CUST_ADDRESS_ID")))
            item.AdvertisingCustomerAddressTypeCode = CStr(HandleNull(GetType(String), dr("ADV_CUST_ADDRESS_TYPE_CODE")))
            ' This column name is the longest read here; the property names shorten ADV_CUST to
            ' AdvertisingCustomer, so search by column name when matching fields to the result
            ' set.
            item.AdvertisingCustomerPrimaryAgencyMasterCustomerId = CStr(HandleNull(GetType(String), dr("ADV_CUST_PRIMARY_AGENCY_MASTER_CUSTOMER_ID")))
            item.AdvertisingCustomerPrimaryAgencySubcustomerId = CInt(HandleNull(GetType(Integer), dr("ADV_CUST_PRIMARY_AGENCY_SUB_CUSTOMER_ID")))
            item.PrimaryEmployerLabelName = CStr(HandleNull(GetType(String), dr("PRIMARY_EMPLOYER_LABEL_NAME")))

            Return item

        End Function

    End Class

End Namespace
