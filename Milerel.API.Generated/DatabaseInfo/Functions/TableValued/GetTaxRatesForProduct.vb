' Runs the table-valued database function dbo.udf_GetTaxRatesForProduct for a product, a date and
' tax address details, and returns one GetTaxRatesForProductOutput per returned row. GetData
' writes the arguments into the SQL text in positional order and sends it as a single request
' through Global.GetDataSet. GetGetTaxRatesForProductOutput then maps each row of the first table
' by column name. Rows keep the order of the returned table.
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace DatabaseInfo.Functions.TableValued
''' <summary>
''' Serializable result type; TaxPercent is read from the TAX_PCT column and IsTax from IS_TAX.
''' </summary>
<Serializable()>
Public Class GetTaxRatesForProductOutput
    Public Property TaxCategoryCode As String
    Public Property TaxPercent As Decimal
    Public Property LiabilityAccount As String
    Public Property IsTax As Boolean
End Class

Public Class GetTaxRatesForProduct
    Private Const CFunctionName As String = "dbo.udf_GetTaxRatesForProduct"
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    'Summary:
    '	This function returns the tax rates for the given Product Id. Outputs tax category, tax rate, liability account and whether it is a tax.
    Public Shared Function GetData(context As BusinessContext _
										, IpProductId As Long _
										, IpTaxAsOfDate As DateTime _
										, IpTaxAddressId As Long _
										, IpPointOfSaleFlag As String _
										, IpCountryCode As String _
										, IpState As String _
										, IpPostalCode As String _
										, IpCounty As String _
										, IpCity As String _
										, IpVatid As String _
										, IpCalculateTaxForShipping As String _
										, IpShipVia As String _
										, IpReturnLiablityAccount As Short _
										) As List(Of GetTaxRatesForProductOutput)

        _logger.Debug(context, "Executing " & CFunctionName & ".GetData")
        Dim ds As DataSet = Nothing
        Dim sb As New Text.StringBuilder
        Dim outList As New List(Of GetTaxRatesForProductOutput)
        sb.AppendLine($"SELECT * FROM {CFunctionName} ")
        sb.AppendLine("(")
		' Ids are appended as bare numbers, while the as-of date is formatted by
		' InvariantDateFormat and then wrapped by QuoteString like the string arguments.
		sb.Append(IpProductId)
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(TIMSS.Common.Functions.InvariantDateFormat(IpTaxAsOfDate)))
		sb.Append(",")
		sb.Append(IpTaxAddressId)
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpPointOfSaleFlag))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpCountryCode))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpState))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpPostalCode))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpCounty))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpCity))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpVatid))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpCalculateTaxForShipping))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpShipVia))
		sb.Append(",")
		' The Short flag is widened to Integer, turned into text and quoted, so a value of 1 is
		' sent as the string 1 rather than as a numeric literal, and the function receives it as
		' text.
		sb.Append(TIMSS.Common.Functions.QuoteString(CStr(CInt(IpReturnLiablityAccount))))
        sb.AppendLine(")")

        Dim request As New DataAccess.SimpleRequest(CFunctionName, sb.ToString(), Nothing)
        Dim rs As New DataAccess.RequestSet
        rs.Add(request)
        ds = [Global].GetDataSet(context, rs)
        ' An absent DataSet, table or row leaves the list empty, so callers get an empty list
        ' instead of Nothing.
        If (ds IsNot Nothing) AndAlso (ds.Tables.Count > 0) AndAlso (ds.Tables(0).Rows.Count > 0) Then
            outList.AddRange(ds.Tables(0).Rows.Cast(Of DataRow).[Select](Function (dr) GetGetTaxRatesForProductOutput(dr)))
        End If
        Return outList
    End Function

    ''' <summary>
    ''' dr.Item throws if any of the four named columns is missing. Each value passes through
    ''' HandleNull with its target type before the CStr, CDec or CBool conversion.
    ''' </summary>
    Private Shared Function GetGetTaxRatesForProductOutput(dr As DataRow) As GetTaxRatesForProductOutput
        Dim result As New GetTaxRatesForProductOutput
			result.TaxCategoryCode = CStr(Core.Functions.HandleNull(GetType(String), dr.Item("TAX_CATEGORY_CODE")))
			result.TaxPercent = CDec(Core.Functions.HandleNull(GetType(Decimal), dr.Item("TAX_PCT")))
			result.LiabilityAccount = CStr(Core.Functions.HandleNull(GetType(String), dr.Item("LIABILITY_ACCOUNT")))
			result.IsTax = CBool(Core.Functions.HandleNull(GetType(Boolean), dr.Item("IS_TAX")))
        Return result
    End Function

End Class
End Namespace
