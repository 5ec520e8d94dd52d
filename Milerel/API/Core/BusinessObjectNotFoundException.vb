Namespace API.Core
    ''' <summary>
    ''' Carries the predicates of a failed lookup so a handler can see what was searched for. The
    ''' message text itself is always the same fixed sentence when this constructor is used.
    ''' </summary>
    <System.Serializable()> _
   Public Class BusinessObjectNotFoundException
        Inherits System.ApplicationException

        ''' <summary>
        ''' Only the predicates constructor sets this. The other constructors leave it Nothing, and
        ''' nothing writes it into serialization info, so it is Nothing after deserialization.
        ''' </summary>
        Private val_Predicates As Collections.Specialized.ListDictionary

        Public Sub New(ByVal predicates As Collections.Specialized.ListDictionary)
            MyBase.New("Business object could not be found.")
            Me.val_Predicates = predicates
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' Deserialization constructor: it restores only the base exception state.
        ''' </summary>
        Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public ReadOnly Property Predicates() As Collections.Specialized.ListDictionary
            Get
                Return Me.val_Predicates
            End Get
        End Property
    End Class
End Namespace
