' Builds a call to the table-valued database function dbo.udf_GetQualifyingDiscountsForOrderLine
' from the order-line, customer and pricing arguments, runs it, and returns the rows as typed
' output objects. GetData writes every argument into the SQL text in the function's positional
' order. It sends that text as a single request through Global.GetDataSet. It then maps each row
' of the first result table with GetGetQualifyingDiscountsForOrderLineOutput. The mapped list is
' sorted before it is returned, so callers see the largest discount percentage first.
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace DatabaseInfo.Functions.TableValued
Public Class GetQualifyingDiscountsForOrderLine
    ''' <summary>
    ''' Used as the FROM target in the SQL, as the request name and in the debug message, so
    ''' renaming it changes all three.
    ''' </summary>
    Private Const CFunctionName As String = "dbo.udf_GetQualifyingDiscountsForOrderLine"
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    'Summary:
    '	Returns the list of discounts if a discount is available for product. If there is no discount available for the product then,
    '	it will provide the discount details which are available at the parent level
    Public Shared Function GetData(context As BusinessContext _
										, IpOrganizationId As String _
										, IpOrganizationUnitId As String _
										, IpProductId As Long _
										, IpParentProduct As String _
										, IpProductCode As String _
										, IpSubsystem As String _
										, IpProductClassCode As String _
										, IpRateStructure As String _
										, IpRateCode As String _
										, IpBillMasterCustomerId As String _
										, IpBillSubcustomerId As Integer _
										, IpShipMasterCustomerId As String _
										, IpShipSubcustomerId As Integer _
										, IpBillCustomerClassCode As String _
										, IpBillCustomerStatusCode As String _
										, IpShipCustomerClassCode As String _
										, IpShipCustomerStatusCode As String _
										, IpBaseUnitPrice As Decimal _
										, IpBaseAdjustmentAmount As Decimal _
										, IpBaseSpacecreditAmount As Decimal _
										, IpBaseTradeforserviceAmount As Decimal _
										, IpOrderQuantity As Long _
										, IpMarketCode As String _
										, IpOrderMethodCode As String _
										, IpProcessDate As DateTime _
										, IpEffectiveDate As DateTime _
										) As List(Of GetQualifyingDiscountsForOrderLineOutput)

        _logger.Debug(context, "Executing " & CFunctionName & ".GetData")
        Dim ds As DataSet = Nothing
        Dim sb As New Text.StringBuilder
        Dim outList As New List(Of GetQualifyingDiscountsForOrderLineOutput)
        ' Arguments are positional, so the order of the Append calls below must match the database
        ' function's parameter list exactly. A swapped pair of same-typed values would still run
        ' but would bind to the wrong parameters.
        sb.AppendLine($"SELECT * FROM {CFunctionName} ")
        sb.AppendLine("(")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpOrganizationId))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpOrganizationUnitId))
		sb.Append(",")
		' Numeric arguments go in as bare text without QuoteString, while every string and date
		' argument is wrapped by it.
		sb.Append(IpProductId)
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpParentProduct))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpProductCode))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpSubsystem))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpProductClassCode))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpRateStructure))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpRateCode))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpBillMasterCustomerId))
		sb.Append(",")
		sb.Append(IpBillSubcustomerId)
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpShipMasterCustomerId))
		sb.Append(",")
		sb.Append(IpShipSubcustomerId)
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpBillCustomerClassCode))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpBillCustomerStatusCode))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpShipCustomerClassCode))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpShipCustomerStatusCode))
		sb.Append(",")
		' Invariant culture keeps a dot as the decimal separator, so 12.5 is written as 12.5.
		' Under a comma-decimal culture it would become 12,5, split into two arguments and shift
		' every later one.
		sb.Append(IpBaseUnitPrice.ToString(Global.System.Globalization.CultureInfo.InvariantCulture))
		sb.Append(",")
		sb.Append(IpBaseAdjustmentAmount.ToString(Global.System.Globalization.CultureInfo.InvariantCulture))
		sb.Append(",")
		sb.Append(IpBaseSpacecreditAmount.ToString(Global.System.Globalization.CultureInfo.InvariantCulture))
		sb.Append(",")
		sb.Append(IpBaseTradeforserviceAmount.ToString(Global.System.Globalization.CultureInfo.InvariantCulture))
		sb.Append(",")
		sb.Append(IpOrderQuantity)
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpMarketCode))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpOrderMethodCode))
		sb.Append(",")
		' Dates are first turned into text by InvariantDateFormat and then wrapped by QuoteString,
		' so they reach the function as string literals.
		sb.Append(TIMSS.Common.Functions.QuoteString(TIMSS.Common.Functions.InvariantDateFormat(IpProcessDate)))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(TIMSS.Common.Functions.InvariantDateFormat(IpEffectiveDate)))
        sb.AppendLine(")")

        ' The SQL is sent as one request in its own RequestSet, and only the first table of the
        ' returned DataSet is read.
        Dim request As New DataAccess.SimpleRequest(CFunctionName, sb.ToString(), Nothing)
        Dim rs As New DataAccess.RequestSet
        rs.Add(request)
        ds = [Global].GetDataSet(context, rs)
        ' A Nothing DataSet, no tables or zero rows all leave the list empty, so callers get an
        ' empty list rather than Nothing.
        If (ds IsNot Nothing) AndAlso (ds.Tables.Count > 0) AndAlso (ds.Tables(0).Rows.Count > 0) Then
            outList.AddRange(ds.Tables(0).Rows.Cast(Of DataRow).[Select](Function (dr) GetGetQualifyingDiscountsForOrderLineOutput(dr)))
        End If
        ' Sorted by Discountpercentage descending, with ties broken by Discountid descending as a
        ' string: rows (10, "A"), (25, "B"), (25, "C") come back as C, B, A.
        Return outList.OrderByDescending(Function (k1) k1.Discountpercentage).ThenByDescending(Function (k2) k2.Discountid).ToList()
    End Function

    ''' <summary>
    ''' Maps one result row to an output object by column name, and dr.Item throws if any of these
    ''' nine columns is absent from the result set. Each value goes through HandleNull with its
    ''' target type before the CStr, CDec, CBool or CInt conversion.
    ''' </summary>
    Private Shared Function GetGetQualifyingDiscountsForOrderLineOutput(dr As DataRow) As GetQualifyingDiscountsForOrderLineOutput
        Dim result As New GetQualifyingDiscountsForOrderLineOutput
			result.Discountid = CStr(Core.Functions.HandleNull(GetType(String), dr.Item("discountid")))
			result.Discountpercentage = CDec(Core.Functions.HandleNull(GetType(Decimal), dr.Item("discountpercentage")))
			result.Discountdescription = CStr(Core.Functions.HandleNull(GetType(String), dr.Item("discountdescription")))
			result.Discountamount = CDec(Core.Functions.HandleNull(GetType(Decimal), dr.Item("discountamount")))
			result.Orderleveldiscount = CBool(Core.Functions.HandleNull(GetType(Boolean), dr.Item("OrderLevelDiscount")))
			result.Manualoverrideflag = CBool(Core.Functions.HandleNull(GetType(Boolean), dr.Item("ManualOverrideFlag")))
			result.Quantityfrom = CInt(Core.Functions.HandleNull(GetType(Integer), dr.Item("QuantityFrom")))
			result.Quantityto = CInt(Core.Functions.HandleNull(GetType(Integer), dr.Item("QuantityTo")))
			result.Flatamountflag = CBool(Core.Functions.HandleNull(GetType(Boolean), dr.Item("FlatAmountFlag")))
        Return result
    End Function

End Class
End Namespace
