Namespace CommunityInfo
    Partial Public Class DRATATIXCccOrderCpartDetails

        Friend _DRATATIXGenerateCalenderFlag As Boolean
        Friend _DRATATIXOrderLineNumber As Integer
        ''' <summary>
        ''' Starts as String.Empty, so DRATATIXOrderNumber returns an empty string, not Nothing, until
        ''' it is set.
        ''' </summary>
        Friend _DRATATIXOrderNumber As String = String.Empty

    End Class
End Namespace
