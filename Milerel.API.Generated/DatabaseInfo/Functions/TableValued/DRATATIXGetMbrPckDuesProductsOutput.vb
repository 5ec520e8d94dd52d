Namespace DatabaseInfo.Functions.TableValued
''' <summary>
''' Dues product record; it is Serializable, so added properties must use serializable types.
''' </summary>
<Serializable()>
Public Class DRATATIXGetMbrPckDuesProductsOutput

    ''' <summary>
    ''' Gets or sets the value for ProductId
    ''' </summary>
    Public Property ProductId As Long

    ''' <summary>
    ''' Gets or sets the value for ShortName
    ''' </summary>
    Public Property ShortName As String

    ''' <summary>
    ''' Gets or sets the value for ProductTypeCode
    ''' </summary>
    Public Property ProductTypeCode As String

End Class
End Namespace
