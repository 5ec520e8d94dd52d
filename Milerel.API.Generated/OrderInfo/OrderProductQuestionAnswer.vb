' Models one recorded answer to an order product question as a bindable business object. It ties
' the answer text to an order line, a customer, a registrant and the question's id. Each data
' property reads through the inherited Getter under its own name with a CStr, CDate, CLng or CInt
' conversion, and writable ones store through Setter under the same key. Constructors,
' ContainerType, the serialization hooks and PropertyDescriptors follow the same pattern as the
' other classes in this document.
Imports Milerel.API.Core
Namespace OrderInfo
    <Serializable(), ComponentModel.Description("Order Product Question Answer")> _
    Public Class OrderProductQuestionAnswer
        Inherits BusinessObject
        ''' <summary>
        ''' One logger is shared by all instances. Only the serialization hooks write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

        <ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        ''' <summary>
        ''' The answer is stored as plain text, whatever the question's response data type. No
        ''' conversion or checking against the question happens here.
        ''' </summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property Answer() As String
            Get
                Return CStr(Getter("Answer"))
            End Get
            Set
                Setter("Answer", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        ''' <summary>
        ''' This is read with CLng, so a Nothing from Getter becomes 0.
        ''' </summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property FundRaisingEventRegistrantId() As Long
            Get
                Return CLng(Getter("FundRaisingEventRegistrantId"))
            End Get
            Set
                Setter("FundRaisingEventRegistrantId", value)
            End Set
        End Property

        '''<summary>
        '''Description of Master Customer Id
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property MasterCustomerId() As String
            Get
                ' The master customer id is text, while SubCustomerId below is an Integer. The
                ' pair uses different types in this class.
                Return CStr(Getter("MasterCustomerId"))
            End Get
            Set
                Setter("MasterCustomerId", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property OrderLineNumber() As Integer
            Get
                ' CInt turns Nothing into 0 and rounds half to even. For example, a line value of
                ' 2.5 would read as 2.
                Return CInt(Getter("OrderLineNumber"))
            End Get
            Set
                Setter("OrderLineNumber", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property OrderNumber() As String
            Get
                Return CStr(Getter("OrderNumber"))
            End Get
            Set
                Setter("OrderNumber", value)
            End Set
        End Property

        '''<summary>
        '''PK
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property OrderProductQuestionAnswerId() As Long
            Get
                Return CLng(Getter("OrderProductQuestionAnswerId"))
            End Get
            Set
                Setter("OrderProductQuestionAnswerId", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property OrderProductQuestionId() As Long
            Get
                ' This matches the OrderProductQuestion key in both name and Long type. Nothing in
                ' this class checks that the referenced question exists.
                Return CLng(Getter("OrderProductQuestionId"))
            End Get
            Set
                Setter("OrderProductQuestionId", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property SubCustomerId() As Integer
            Get
                ' If Getter returns Nothing, this reads as 0, so an unset sub id cannot be told
                ' apart from an explicit 0.
                Return CInt(Getter("SubCustomerId"))
            End Get
            Set
                Setter("SubCustomerId", value)
            End Set
        End Property
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Passes Nothing as the row to the base, so the base decides how an object without a
            ' row behaves.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' This is the deserialization constructor. All restoration is left to the base.
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(OrderProductQuestionAnswers)
            End Get
        End Property

        ''' <summary>
        ''' Logs before delegating, so the entry is written even if the base throws. No transient
        ''' values are added here.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' This is a Shared method. The names listed must match the property names exactly for Sort
        ''' to place them in this order.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            Dim properties(13) As String
            Dim attributes(0) As Attribute

            properties(0) = "AddedBy"
            properties(1) = "AddedOn"
            properties(2) = "Answer"
            properties(3) = "ChangedBy"
            properties(4) = "ChangedOn"
            properties(5) = "ConcurrencyId"
            properties(6) = "FundRaisingEventRegistrantId"
            properties(7) = "MasterCustomerId"
            properties(8) = "OrderLineNumber"
            properties(9) = "OrderNumber"
            properties(10) = "OrderProductQuestionAnswerId"
            properties(11) = "OrderProductQuestionId"
            properties(12) = "SubCustomerId"
            attributes(0) = New ComponentModel.BindableAttribute(True)
            ' Named descriptors come first in array order, and any unnamed ones follow
            ' alphabetically.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderProductQuestionAnswer)), attributes).Sort(properties)
        End Function
    End Class
End Namespace
