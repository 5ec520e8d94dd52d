' Defines exceptions for property validation failures. Each one keeps the inputs it was raised
' with and builds its own text by overriding Message, instead of relying on a message passed to
' the base. InvalidPropertyValueException is the base of the not-found, read and write variants;
' they share its _PropertyName and change only the wording, and the read and write variants also
' carry an inner exception. The length, value, date-rule and code exceptions derive straight from
' TIMSSException and expose their inputs as read-only properties.
Imports TIMSS.Exceptions
Namespace Exceptions
    <Serializable()> _
    Public Class InvalidPropertyValueException : Inherits TIMSSException
        ''' <summary>
        ''' Friend, so the derived exceptions in this assembly can read it directly to word their
        ''' messages.
        ''' </summary>
        Friend _PropertyName As String

        ''' <summary>
        ''' Calls TIMSSException's parameterless constructor, so no inner exception is recorded.
        ''' </summary>
        Public Sub New(ByVal PropertyName As String)
            _PropertyName = PropertyName
        End Sub
        Public Sub New(ByVal PropertyName As String, ByVal ExceptionObject As Exception)
            ' Passes an empty message, the inner exception and Message severity to the base; the
            ' visible text comes from the overridden Message instead.
            MyBase.New("", ExceptionObject, TIMSSExceptionSeverityLevel.Message)
            _PropertyName = PropertyName

        End Sub
        Public Overrides ReadOnly Property Message As String
            Get
                ' For example, PropertyName "Age" gives "The value for Age is invalid."; a Nothing
                ' name concatenates as empty text.
                Return "The value for " & _PropertyName & " is invalid."
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Raised when a fully qualifies property name can't be located.
    ''' </summary>
    <Serializable()> _
    Public Class PropertyNotFoundException : Inherits InvalidPropertyValueException

        Public Sub New(ByVal PropertyName As String)
            ' Uses the base's name-only constructor, so no inner exception is kept.
            MyBase.New(PropertyName)
        End Sub
        Public Overrides ReadOnly Property Message As String
            Get
                ' For example, "Customer.Name" gives "Property Customer.Name not found", with no
                ' closing period.
                Return "Property " & _PropertyName & " not found"
            End Get
        End Property
    End Class

    <Serializable()> _
Public Class ReadPropertyException : Inherits InvalidPropertyValueException

        Public Sub New(ByVal PropertyName As String, ByVal ExceptionObject As Exception)
            ' Keeps the supplied exception as the inner one through the base's two-argument
            ' constructor.
            MyBase.New(PropertyName, ExceptionObject)
        End Sub

        Public Overrides ReadOnly Property Message As String
            Get
                ' For example, "Total" gives "Unable to read from the Total property".
                Return "Unable to read from the " & _PropertyName & " property"
            End Get
        End Property
    End Class

    <Serializable()> _
Public Class WritePropertyException : Inherits InvalidPropertyValueException

        Public Sub New(ByVal PropertyName As String, ByVal ExceptionObject As Exception)
            MyBase.New(PropertyName, ExceptionObject)
        End Sub

        Public Overrides ReadOnly Property Message As String
            Get
                Return "Unable to write to the " & _PropertyName & " property"
            End Get
        End Property
    End Class

    <Serializable()> _
    Public Class MinLengthException : Inherits TIMSSException
        Private _PropertyName As String
        Private _MinLength As Integer
        ''' <summary>
        ''' Stores the name and limit only; the base is built with its parameterless constructor.
        ''' </summary>
        Public Sub New(ByVal PropertyName As String, ByVal MinLength As Integer)
            _PropertyName = PropertyName
            _MinLength = MinLength
        End Sub
        Public ReadOnly Property PropertyName As String
            Get
                Return _PropertyName
            End Get

        End Property
        Public ReadOnly Property MinLength As Integer
            Get
                Return _MinLength

            End Get
        End Property
        Public Overrides ReadOnly Property Message As String
            Get
                ' The Integer is turned into text by &, so ("Code", 3) gives "The value of Code
                ' must be at least 3 characters."
                Return "The value of " & _PropertyName & " must be at least " & _MinLength & " characters."
            End Get
        End Property
    End Class


    ''' <summary>
    ''' Raised when the value being used is larger than the allowed value.
    ''' </summary>
    <Serializable()> _
    Public Class MaxLengthException : Inherits TIMSSException
        Private _PropertyName As String
        Private _MaxLength As Integer
        Public Sub New(ByVal PropertyName As String, ByVal MaxLength As Integer)
            _PropertyName = PropertyName
            _MaxLength = MaxLength
        End Sub
        Public ReadOnly Property PropertyName As String
            Get
                Return _PropertyName
            End Get

        End Property
        Public ReadOnly Property MaxLength As Integer
            Get
                Return _MaxLength

            End Get
        End Property
        Public Overrides ReadOnly Property Message As String
            Get
                ' ("Code", 10) gives "The value of Code exceeds the maximum length of 10
                ' characters", with no closing period, unlike the minimum message.
                Return "The value of " & _PropertyName & " exceeds the maximum length of " & _MaxLength & " characters"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Raised when the value assigned to a decimal property is less than the allowed minimum
    ''' </summary>
    <Serializable()> _
    Public Class MinValueException : Inherits TIMSSException
        Private _PropertyName As String
        Private _MinValue As Decimal
        Public Sub New(ByVal PropertyName As String, ByVal MinValue As Decimal)
            _PropertyName = PropertyName
            _MinValue = MinValue
        End Sub
        Public ReadOnly Property PropertyName As String
            Get
                Return _PropertyName
            End Get

        End Property
        Public ReadOnly Property MinValue As Decimal
            Get
                Return _MinValue

            End Get
        End Property
        Public Overrides ReadOnly Property Message As String
            Get
                ' Decimal.ToString follows the current culture, so 1.5 may show as "1,5".
                Return "The value of " & _PropertyName & " must be at least " & _MinValue.ToString
            End Get
        End Property
    End Class


    ''' <summary>
    ''' Raised when the value assigned to a decimal property is larger than the allowed maximum value.
    ''' </summary>
    <Serializable()> _
    Public Class MaxValueException : Inherits TIMSSException
        Private _PropertyName As String
        Private _MaxValue As Decimal
        Public Sub New(ByVal PropertyName As String, ByVal MaxValue As Decimal)
            _PropertyName = PropertyName
            _MaxValue = MaxValue
        End Sub
        Public ReadOnly Property PropertyName As String
            Get
                Return _PropertyName
            End Get

        End Property
        Public ReadOnly Property MaxValue As Decimal
            Get
                Return _MaxValue

            End Get
        End Property
        Public Overrides ReadOnly Property Message As String
            Get
                ' ("Qty", 100) gives "The value of Qty cannot be more than 100".
                Return "The value of " & _PropertyName & " cannot be more than " & _MaxValue.ToString
            End Get
        End Property
    End Class

    <Serializable()> _
    Public Class DateRuleException : Inherits TIMSSException
        Private _PropertyName As String
        Private _DateRule As TIMSS.Enumerations.DateRuleEnum
        Public Sub New(ByVal PropertyName As String, ByVal DateRule As TIMSS.Enumerations.DateRuleEnum)
            _PropertyName = PropertyName
            _DateRule = DateRule
        End Sub
        Public ReadOnly Property PropertyName As String
            Get
                Return _PropertyName
            End Get

        End Property
        Public ReadOnly Property DateRule As TIMSS.Enumerations.DateRuleEnum
            Get
                Return _DateRule

            End Get
        End Property
        Public Overrides ReadOnly Property Message As String
            Get
                ' The rule is shown through DateRule.ToString.
                Return "Allowable dates for " & _PropertyName & " are " & _DateRule.ToString
            End Get
        End Property
    End Class


    ''' <summary>
    ''' An Exception raised when attempting to set a member to an invalid  code value
    ''' </summary>
    <Serializable()> _
    Public Class InvalidCodeException : Inherits TIMSSException
        Private _Value As String
        ''' <summary>
        ''' Value defaults to empty text, which switches Message to its generic wording.
        ''' </summary>
        Public Sub New(Optional ByVal Value As String = "")
            _Value = Value
        End Sub
        Public ReadOnly Property Value As String
            Get
                Return _Value
            End Get

        End Property
        Public Overrides ReadOnly Property Message As String
            Get
                ' In VB, Nothing compares equal to "", so a Nothing value also gets the generic
                ' text; "ABC" gives "The code ABC is invalid."
                If _Value = "" Then
                    Return "This is an invalid code."
                Else
                    Return "The code " & _Value & " is invalid."
                End If
            End Get
        End Property
    End Class
End Namespace
