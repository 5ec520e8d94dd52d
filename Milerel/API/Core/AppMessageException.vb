Namespace API.Core
    ''' <summary>
    ''' The message text is never stored. Each read of Message rebuilds it through
    ''' AppMessages.GetMessage from the current subsystem, message id and parameters.
    ''' </summary>
    <Serializable()> _
    Public Class AppMessageException
        Inherits Exception
        <CLSCompliant(False)> _
        Protected _Subsystem As String
        <CLSCompliant(False)> _
        Protected _MessageId As Integer
        <CLSCompliant(False)> _
        Protected _Message As String
        <CLSCompliant(False)> _
        Protected _Parameters() As String

        Public Sub New(Subsystem As String, MessageId As Integer)
            _Subsystem = Subsystem
            _MessageId = MessageId
            ' With no parameters given, the list still holds one element, the string "0", so
            ' GetMessage always receives a one-element array here rather than an empty one.
            _Parameters = New String() {CStr(0)}
        End Sub

        Public Sub New(Subsystem As String, MessageId As Integer, ParamArray Parameters() As String)
            _Subsystem = Subsystem
            _MessageId = MessageId
            ' ParamArray hands over the array reference. If a caller passes an existing array,
            ' later changes to its elements show up in the next Message read.
            _Parameters = Parameters
        End Sub
        Public Overridable Property Subsystem() As String
            Get
                Return _Subsystem
            End Get
            Set(ByVal value As String)
                _Subsystem = value
            End Set
        End Property

        Public Overridable Property MessageId() As Integer
            Get
                Return _MessageId
            End Get
            Set(ByVal value As Integer)
                _MessageId = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing is cached, so setting Subsystem or MessageId after construction changes the text
        ''' this returns.
        ''' </summary>
        Public Overrides ReadOnly Property Message() As String
            Get
                Return AppMessages.GetMessage(_Subsystem, _MessageId, _Parameters)
            End Get
        End Property

    End Class
End Namespace
