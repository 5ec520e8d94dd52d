Imports Milerel.API.Core

''' <summary>
''' The financial batch each business context (organisation, unit and user) has open, kept for
''' the life of the application.
''' </summary>
<Serializable()>
Public Class FinancialBatches
    Private ReadOnly _Batches As New Dictionary(Of String, OpenBatchInformation)

    ''' <summary>
    ''' Opens the batch for the context, replacing any batch it had open.
    ''' </summary>
    Public Sub Add(ByVal businessContext As BusinessContext, ByVal BatchId As String, ByVal BatchTypeCode As String, ByVal BatchDate As Date, ByVal CCSettledFlag As Boolean)
        SyncLock _Batches
            _Batches(businessContext.ToString) = New OpenBatchInformation With {.BatchId = BatchId, .BatchTypeCode = BatchTypeCode, .BatchDate = BatchDate, .CCSettledFlag = CCSettledFlag}
        End SyncLock
    End Sub

    Public Function Exists(ByVal businessContext As BusinessContext) As Boolean
        SyncLock _Batches
            Return _Batches.ContainsKey(businessContext.ToString)
        End SyncLock
    End Function

    Public Sub Clear(ByVal businessContext As BusinessContext)
        SyncLock _Batches
            _Batches.Remove(businessContext.ToString)
        End SyncLock
    End Sub

    ''' <summary>
    ''' The context's open batch; Nothing when it has none.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal businessContext As BusinessContext) As OpenBatchInformation
        Get
            Dim batch As OpenBatchInformation = Nothing
            SyncLock _Batches
                _Batches.TryGetValue(businessContext.ToString, batch)
            End SyncLock
            Return batch
        End Get
    End Property
End Class

''' <summary>
''' One open financial batch and the point-of-sale place it records.
''' </summary>
<Serializable()>
Public Class OpenBatchInformation
    Public Property BatchId As String
    Public Property BatchTypeCode As String
    Public Property BatchDate As Date
    Public Property CCSettledFlag As Boolean
    Public Property PosFlag As Boolean
    Public Property PosCountryCode As String
    Public Property PosPostalCode As String
    Public Property PosState As String
    Public Property PosCity As String
    Public Property PosCounty As String
    Public Property PosWarehouseID As String
    ''' <summary>The highest credit card request answer id when the batch was opened.</summary>
    Public Property MaxCreditCardReqAnswerId As Long
    ''' <summary>The batch's details: per receipt type and currency its account, rate and payment handler.</summary>
    Public ReadOnly Property Details As New OpenBatchDetailInformationList
End Class

<Serializable()>
Public Class OpenBatchDetailInformationList
    Inherits List(Of OpenBatchDetailInformation)

    ''' <summary>The detail for the receipt type and currency (ignoring case); Nothing when there is none.</summary>
    Default Public Overloads ReadOnly Property Item(ByVal ReceiptType As String, ByVal CurrencyCode As String) As OpenBatchDetailInformation
        Get
            Return Find(Function(d) String.Equals(d.ReceiptType, ReceiptType, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(d.CurrencyCode, CurrencyCode, StringComparison.OrdinalIgnoreCase))
        End Get
    End Property
End Class

<Serializable()>
Public Class OpenBatchDetailInformation
    Public Sub New(ByVal ReceiptType As String, ByVal CurrencyCode As String, ByVal DebitAccount As String, ByVal XRate As Decimal, ByVal XRateDate As Date, ByVal PaymentHandler As String, ByVal MerchantId As String)
        Me.ReceiptType = ReceiptType
        Me.CurrencyCode = CurrencyCode
        Me.DebitAccount = DebitAccount
        Me.XRate = XRate
        Me.XRateDate = XRateDate
        Me.PaymentHandler = PaymentHandler
        Me.MerchantId = MerchantId
    End Sub

    Public Property ReceiptType As String
    Public Property CurrencyCode As String
    Public Property DebitAccount As String
    Public Property XRate As Decimal
    Public Property XRateDate As Date
    Public Property PaymentHandler As String
    Public Property MerchantId As String
    Public Property Vendor As String = String.Empty
End Class
