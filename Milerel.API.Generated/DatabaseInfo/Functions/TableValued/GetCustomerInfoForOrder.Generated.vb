' Reads a customer's credit balances by querying the SQL table-valued function
' dbo.udf_GetCustomerCreditBalances and turning each returned row into a typed object. GetData
' builds the SELECT text from the five arguments, wraps it in a SimpleRequest inside a RequestSet,
' and runs it through GetDataSet. It then passes each row of the first result table to
' GetGetCustomerCreditBalancesOutput. That method copies every column through HandleNull into a
' GetCustomerCreditBalancesOutput. A second serializable class, GetCustomerInfoForOrderOutput,
' holds customer, billing, shipping and credit fields for an order.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Shared
Imports System.Text
Imports TIMSS.Interfaces
Imports Milerel.DataAccess

Namespace DatabaseInfo.Functions.TableValued

#Region "Output class"
''' <summary>
''' One instance is built per result row; each property is filled from one named column in
''' GetGetCustomerCreditBalancesOutput, such as ExchangeRate from XRATE.
''' </summary>
<Serializable()> Public Class GetCustomerCreditBalancesOutput
		Public Property OrderDate As DateTime
		Public Property OrderNumber As String
		Public Property OrderLineNumber As Integer
		Public Property Subsystem As String
		Public Property LineStatusCode As String
		Public Property Description As String
		Public Property ShipMasterCustomerId As String
		Public Property ShipSubCustomerId As Integer
		Public Property ShipLabelName As String
		Public Property ExchangeRate As Decimal
		Public Property AvailableAmount As Decimal

End Class
#End Region
Public Class GetCustomerCreditBalances
''' <summary>
''' The same name serves as the FROM target in the SQL text and as the request name passed to
''' SimpleRequest.
''' </summary>
Private Const CFunctionName                         As String = "dbo.udf_GetCustomerCreditBalances"
Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Arguments are placed positionally, so their order here must match the SQL function's
    ''' parameter order. The result is never Nothing: with no rows it is an empty list.
    ''' </summary>
    Public Shared Function GetData(context As BusinessContext,
			ByVal IpMasterCustomerId As String,
			ByVal IpSubCustomerId As Integer,
			ByVal IpOrganizationId As String,
			ByVal IpOrganizationUnitId As String,
			ByVal IpCurrencycode As String
			) As List(Of GetCustomerCreditBalancesOutput)

        _logger.Debug(context, "Executing dbo.udf_GetCustomerCreditBalances.GetData")

	    Dim ds As DataSet = Nothing
        Dim sbSQL As New StringBuilder()
        Dim output As New List(Of GetCustomerCreditBalancesOutput)

        ' AppendLine puts a line break after the function name and after the closing parenthesis,
        ' but not between the arguments.
        sbSQL.AppendLine(String.Format("SELECT * FROM {0} ", CFunctionName))
        sbSQL.AppendLine("(")
        ' The string arguments pass through QuoteString before they are appended, while the
        ' integer does not.
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(IpMasterCustomerId))
        sbSQL.Append(",")
        ' The sub-customer id is written as bare digits, so 5 becomes the text 5 in the argument
        ' list.
        sbSQL.Append(IpSubCustomerId)
        sbSQL.Append(",")
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(IpOrganizationId))
        sbSQL.Append(",")
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(IpOrganizationUnitId))
        sbSQL.Append(",")
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(IpCurrencycode))

        sbSQL.AppendLine(")")

        Dim request = New SimpleRequest(CFunctionName, sbSQL.ToString, Nothing)

        Dim requestSet = New RequestSet()
		    requestSet.Add(request)

		    ' The request set holds only this one query, and only the first returned table is read
		    ' below.
		    ds = GetDataSet(context, requestSet)
		    
        ' A missing DataSet, a missing table or a table with no rows each skip the mapping and
        ' leave the list empty.
        If ((Not ds Is Nothing) AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0) Then        
			    ' Select is deferred; AddRange enumerates it, so each row is mapped exactly once,
			    ' in table order.
			    output.AddRange(ds.Tables(0).Rows.Cast(Of DataRow)().Select(Of GetCustomerCreditBalancesOutput)(Function(dr) GetGetCustomerCreditBalancesOutput(dr)))
		    End If

		    Return output		
	End Function
	
	''' <summary>
	''' Reading a column name the row does not contain makes the DataRow indexer throw, so the
	''' function's result columns must keep these exact names.
	''' </summary>
	Private Shared Function GetGetCustomerCreditBalancesOutput(dr As DataRow) As GetCustomerCreditBalancesOutput
		Dim output As New GetCustomerCreditBalancesOutput()
		output.OrderDate = Milerel.API.Core.Functions.HandleNull(GetType(DateTime), dr("ORDER_DATE"))
		output.OrderNumber = Milerel.API.Core.Functions.HandleNull(GetType(String), dr("ORDER_NO"))
		output.OrderLineNumber = Milerel.API.Core.Functions.HandleNull(GetType(Integer), dr("ORDER_LINE_NO"))
		output.Subsystem = Milerel.API.Core.Functions.HandleNull(GetType(String), dr("SUBSYSTEM"))
		output.LineStatusCode = Milerel.API.Core.Functions.HandleNull(GetType(String), dr("LINE_STATUS_CODE"))
		output.Description = Milerel.API.Core.Functions.HandleNull(GetType(String), dr("DESCRIPTION"))
		output.ShipMasterCustomerId = Milerel.API.Core.Functions.HandleNull(GetType(String), dr("SHIP_MASTER_CUSTOMER_ID"))
		output.ShipSubCustomerId = Milerel.API.Core.Functions.HandleNull(GetType(Integer), dr("SHIP_SUB_CUSTOMER_ID"))
		output.ShipLabelName = Milerel.API.Core.Functions.HandleNull(GetType(String), dr("SHIP_LABEL_NAME"))
		' The XRATE column feeds ExchangeRate, converted to Decimal through HandleNull like the
		' other fields.
		output.ExchangeRate = Milerel.API.Core.Functions.HandleNull(GetType(Decimal), dr("XRATE"))
		output.AvailableAmount = Milerel.API.Core.Functions.HandleNull(GetType(Decimal), dr("AVAILABLE_AMOUNT"))
		Return output
	End Function		    
End Class 
End Namespace

Namespace DatabaseInfo.Functions.TableValued
#Region "Output class"
''' <summary>
''' Serializable property bag holding an ErrorMsg alongside customer, ship-to, bill-to, credit and
''' advertising fields.
''' </summary>
<Serializable()> Public Class GetCustomerInfoForOrderOutput
		Public Property ErrorMsg As String
		Public Property MasterCustomerId As String
		Public Property SubcustomerId As Integer
		Public Property LabelName As String
		Public Property RecordType As String
		Public Property CustomerClassCode As String
		Public Property CustomerStatusCode As String
		Public Property PrimaryAccountFlag As Boolean
		Public Property PrimaryEmployerFlag As Boolean
		Public Property CustomerActiveFlag As Boolean
		Public Property ShipAddressId As Long
		Public Property ShipAddressTypeCode As String
		Public Property ShipAddressStatusCode As String
		Public Property RateStructure As String
		Public Property BillMasterCustomerId As String
		Public Property BillSubcustomerId As Integer
		Public Property BillLabelName As String
		Public Property BillCustomerClassCode As String
		Public Property BillCustomerStatusCode As String
		Public Property BillCustomerActiveFlag As Boolean
		Public Property BillAddressId As Long
		Public Property BillAddressTypeCode As String
		Public Property BillAddressStatusCode As String
		Public Property BillCurrentMemberFlag As Boolean
		Public Property CanPlaceOrderFlag As Boolean
		Public Property ActiveOrderBalance As Decimal
		Public Property CurrencyCode As String
		Public Property CreditTermsCode As String
		Public Property CreditLimit As Decimal
		Public Property CreditStatusCode As String
		Public Property PORequiredFlag As Boolean
		Public Property AdvertisingCustomerAddressId As Long
		Public Property AdvertisingCustomerAddressTypeCode As String
		Public Property AdvertisingCustomerPrimaryAgencyMasterCustomerId As String
		Public Property AdvertisingCustomerPrimaryAgencySubcustomerId As Integer
		Public Property PrimaryEmployerLabelName As String

End Class
#End Region
End Namespace
