Namespace API.Core
    ''' <summary>
    ''' A pair of strings that can be changed after creation. The parameterless constructor sets
    ''' both to "".
    ''' </summary>
    <Serializable()> _
    Public Class StringObject
        Private _strValue1 As String
        Private _strValue2 As String

        Public Sub New()
            Me.New("", "")
        End Sub

        Public Sub New(ByVal strVal1 As String, ByVal strVal2 As String)
            _strValue1 = strVal1
            _strValue2 = strVal2
        End Sub

        Public Property Value1() As String
            Get
                Return _strValue1
            End Get
            Set(ByVal value As String)
                _strValue1 = value
            End Set
        End Property

        Public Property Value2() As String
            Get
                Return _strValue2
            End Get
            Set(ByVal value As String)
                _strValue2 = value
            End Set
        End Property
    End Class
End Namespace
