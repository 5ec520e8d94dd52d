' Holds one customer record's identifiers, name, address, record type and phone as plain
' auto-properties, with no logic or checks of its own.
Imports Milerel.API.Generated
Namespace Global.Milerel.ValidationIssueAdditionalInfo

    <Serializable>
    Public Class DuplicateCustomerInfo
#Region " Properties "
        Public Property MasterCustomerId As String
        Public Property SubCustomerId As String
        Public Property LabelName As String
        Public Property FirstName As String
        Public Property LastName As String
        Public Property Address1 As String
        Public Property RecordType As String
        Public Property WorkPhone As String
        ''' <summary>
        ''' The only non-string field; when never assigned it reads as False.
        ''' </summary>
        Public Property CustomerStatus As Boolean
#End Region

    End Class

End Namespace
