' Holds an order number, a decimal line number, five question fields and five answer fields, all
' as separate values on a BusinessObject. Every property reads or writes its field by name through
' the base Getter and Setter, so each string must match its field's name exactly. The audit fields
' can only be read through this type. Constructors forward to the base, the serialization hooks
' add only debug logging, and the shared PropertyDescriptors function gives data binding the
' properties in declaration order.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CommunityInfo

    ''' <summary>
    ''' Description supplies the text component-model tools show for this type; Serializable marks
    ''' it for runtime serialization.
    ''' </summary>
    <Serializable()> _
    <Description("Order Extra Question Answer")> _
    Public Class DRATATIXOrderExtraQuestionAnswer
        Inherits BusinessObject

        ''' <summary>
        ''' One logger shared by all instances; within this class only the two serialization hooks
        ''' write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' Has no body, so setup comes entirely from the base parameterless constructor, which
        ''' Visual Basic calls implicitly.
        ''' </summary>
        Sub New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' Hands both the owning collection and a DataRow to the base; how the row backs the
        ''' properties is decided there.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Matches the constructor signature .NET serialization uses to rebuild an object from
        ''' SerializationInfo, passing the stored state to the base.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Names DRATATIXOrderExtraQuestionAnswers as the collection type, pairing with the
        ''' constructors that take a container.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(DRATATIXOrderExtraQuestionAnswers)
            End Get
        End Property

        ''' <summary>
        ''' Logs a debug trace with the business context, then relies on the base;
        ''' DeserializeTransientProperties below follows the same two steps.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub

#Region "Property Definitions - for strong IntelliSense and strong constants for column references"
        ''' <summary>Order ID</summary>
        <Bindable(True)> _
        Public Overridable Property OrderNumber() As String
            Get
            ' A Nothing field value stays Nothing; a numeric value is turned into its text form by
            ' CType.
            Return CType(Getter("OrderNumber"), String)
        End Get
            Set(value As String)
            Setter("OrderNumber", value)
          End Set
        End Property

        ''' <summary>Order Detail Number</summary>
        <Bindable(True)> _
        Public Overridable Property OrderLineNumber() As Decimal
            Get
            ' Held as Decimal, so a stored line number of 2 reads back as 2D; Nothing converts to
            ' 0, while DBNull or non-numeric text throws InvalidCastException.
            Return CType(Getter("OrderLineNumber"), Decimal)
        End Get
            Set(value As Decimal)
            Setter("OrderLineNumber", value)
          End Set
        End Property

        ''' <summary>Question 1 ID here</summary>
        <Bindable(True)> _
        Public Overridable Property DRATATIXQuestion1() As String
            Get
            Return CType(Getter("DRATATIXQuestion1"), String)
        End Get
            Set(value As String)
            Setter("DRATATIXQuestion1", value)
          End Set
        End Property

        ''' <summary>
        ''' Questions 2 to 5 repeat the Question1 pattern, each bound to its own field name;
        ''' renaming one means changing both the Getter and Setter strings and its entry in
        ''' PropertyDescriptors.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DRATATIXQuestion2() As String
            Get
            Return CType(Getter("DRATATIXQuestion2"), String)
        End Get
            Set(value As String)
            Setter("DRATATIXQuestion2", value)
          End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DRATATIXQuestion3() As String
            Get
            Return CType(Getter("DRATATIXQuestion3"), String)
        End Get
            Set(value As String)
            Setter("DRATATIXQuestion3", value)
          End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DRATATIXQuestion4() As String
            Get
            Return CType(Getter("DRATATIXQuestion4"), String)
        End Get
            Set(value As String)
            Setter("DRATATIXQuestion4", value)
          End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DRATATIXQuestion5() As String
            Get
            Return CType(Getter("DRATATIXQuestion5"), String)
        End Get
            Set(value As String)
            Setter("DRATATIXQuestion5", value)
          End Set
        End Property

        ''' <summary>
        ''' Answers 1 to 5 mirror the questions by number, yet nothing in this class checks that an
        ''' answer has a matching question or the reverse.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DRATATIXAnswer1() As String
            Get
            Return CType(Getter("DRATATIXAnswer1"), String)
        End Get
            Set(value As String)
            Setter("DRATATIXAnswer1", value)
          End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DRATATIXAnswer2() As String
            Get
            Return CType(Getter("DRATATIXAnswer2"), String)
        End Get
            Set(value As String)
            Setter("DRATATIXAnswer2", value)
          End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DRATATIXAnswer3() As String
            Get
            Return CType(Getter("DRATATIXAnswer3"), String)
        End Get
            Set(value As String)
            Setter("DRATATIXAnswer3", value)
          End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DRATATIXAnswer4() As String
            Get
            Return CType(Getter("DRATATIXAnswer4"), String)
        End Get
            Set(value As String)
            Setter("DRATATIXAnswer4", value)
          End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DRATATIXAnswer5() As String
            Get
            Return CType(Getter("DRATATIXAnswer5"), String)
        End Get
            Set(value As String)
            Setter("DRATATIXAnswer5", value)
          End Set
        End Property

        ''' <summary>AddedOn</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
            ' A Nothing field value becomes Date's default, midnight on 1 January of year 1,
            ' instead of raising an error.
            Return CType(Getter("AddedOn"), Date)
        End Get
        End Property

        ''' <summary>AddedBy</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
            ' This and the other audit properties here have no setter, so callers can read them
            ' but cannot assign them through this type.
            Return CType(Getter("AddedBy"), String)
        End Get
        End Property

        ''' <summary>ChangedOn</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
            Return CType(Getter("ChangedOn"), Date)
        End Get
        End Property

        ''' <summary>ChangedBy</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
            Return CType(Getter("ChangedBy"), String)
        End Get
        End Property

        ''' <summary>ConcurrencyId</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
            ' Nothing converts to 0; a value that cannot become a Long throws
            ' InvalidCastException.
            Return CType(Getter("ConcurrencyId"), Long)
        End Get
        End Property

#End Region

        ' Default implementation of PropertyDescriptors (System.ComponentModel)
        ''' <exclude />
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim c As PropertyDescriptorCollection
            Dim f(17) As String
            ' Holds the single attribute used as a filter, so only properties marked
            ' Bindable(True) are requested.
            Dim o(0) As Attribute
            ' Each question sits just before the next one and all questions come before any
            ' answer: Question3 is at index 4 and Answer3 at index 9, five slots later.
            f(0) = "OrderNumber"
            f(1) = "OrderLineNumber"
            f(2) = "DRATATIXQuestion1"
            f(3) = "DRATATIXQuestion2"
            f(4) = "DRATATIXQuestion3"
            f(5) = "DRATATIXQuestion4"
            f(6) = "DRATATIXQuestion5"
            f(7) = "DRATATIXAnswer1"
            f(8) = "DRATATIXAnswer2"
            f(9) = "DRATATIXAnswer3"
            f(10) = "DRATATIXAnswer4"
            f(11) = "DRATATIXAnswer5"
            f(12) = "AddedOn"
            f(13) = "AddedBy"
            f(14) = "ChangedOn"
            f(15) = "ChangedBy"
            f(16) = "ConcurrencyId"
            o(0) = New BindableAttribute(True)
            ' The type given to TypeCache is whatever GetAPITypeForInterface returns for this
            ' class, which need not be this class itself.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXOrderExtraQuestionAnswer)), o)
            ' Sort returns a new collection ordered by f and leaves c as it was.
            Return c.Sort(f)
        End Function

    End Class

End Namespace
