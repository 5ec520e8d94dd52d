' Declares a serializable class of twenty-one properties describing an order line with its
' invoice, ship and bill customers, addresses, statuses, order date and organization.
Option Strict On
Namespace DatabaseInfo.Functions.TableValued
#Region "Output class"
	''' <summary>
	''' The class has no logic; until set, its auto-implemented properties hold Nothing, zero or
	''' Date.MinValue.
	''' </summary>
	<Serializable()> _
    Public Class GetOpenOrdersOutput
        Public Property OrderNumber As String
        ''' <summary>
        ''' The line number is Decimal rather than Integer, so a fractional value is kept.
        ''' </summary>
        Public Property OrderLineNumber As Decimal
        Public Property InvoiceNumber As String
        Public Property LineShipMasterCustomerId As String
        Public Property LineShipSubcustomerId As Integer
        Public Property ShipMasterCustomerId As String
        Public Property ShipSubcustomerId As Integer
        Public Property BillMasterCustomerId As String
        Public Property BillSubcustomerId As Integer
        Public Property LastFirstName As String
        ''' <summary>
        ''' Address identifiers are Long, while subcustomer identifiers are Integer.
        ''' </summary>
        Public Property LineLevelShipAddressId As Long
        Public Property BillAddressId As Long
        Public Property Description As String
        Public Property ShipAddressId As Long
        Public Property Subsystem As String
        Public Property LineStatusCode As String
        Public Property OrderStatusCode As String
        Public Property OrderDate As Date
        Public Property OrganizationId As String
        Public Property OrganizationUnitId As String
        Public Property FulfillStatusCode As String
    End Class
#End Region
End Namespace
