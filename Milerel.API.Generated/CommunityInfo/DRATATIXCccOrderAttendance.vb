Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CommunityInfo
    ''' <summary>
    ''' indicate CCC menu ordering for a selected product from CMT cashier form
    ''' </summary>
    <Serializable()>
    <Description("Cmt Y Ccc Order Attendance")>
    Public Class DRATATIXCccOrderAttendance
        Inherits BusinessObject

        ''' <summary>
        ''' Shared, so every instance writes through the one logger created when the type is first
        ''' used.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Initializes a new instance of the <see cref="DRATATIXCccOrderAttendance" /> class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="DRATATIXCccOrderAttendance" /> class.
        ''' </summary>
        ''' <param name="Container">The container.</param>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' This is the same as the two-argument form with Nothing for the row. Use the row
            ' overload when a DataRow already holds the values.
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="DRATATIXCccOrderAttendance" /> class.
        ''' </summary>
        ''' <param name="Container">The container.</param>
        ''' <param name="Row">The row.</param>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="DRATATIXCccOrderAttendance" /> class.
        ''' </summary>
        ''' <param name="Schema">The schema.</param>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="DRATATIXCccOrderAttendance" /> class.
        ''' </summary>
        ''' <param name="info">The information.</param>
        ''' <param name="context">The context.</param>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Deserialization calls this constructor when the base type implements ISerializable.
            ' Without it, restoring a serialized attendance record fails with a
            ' SerializationException.
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Gets the type of the container.
        ''' </summary>
        ''' <value>
        ''' The type of the container.
        ''' </value>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' This names the collection type that holds these records. A renamed collection
                ' class must be changed here, since nothing else in this class refers to it.
                Return GetType(DRATATIXCccOrderAttendances)
            End Get
        End Property

        ''' <summary>
        ''' Add transient properties here, or simply remove this method
        ''' if the class has no transient properites. Be sure to also 
        ''' set the class attribute "hasTransients" to "false".
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            ' This class adds no transient values, and the debug line only traces the call. The
            ' base call must stay so the base-level transient values are still written.
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Perform any necessary reconstruction of transient variables
        ''' post de-serialization, or simply remove this method if the 
        ''' class has no transient properites. Be sure to also set the 
        ''' class attribute "hasTransients" to "false".
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            ' This only traces and defers to the base, which restores its own transient state
            ' after deserialization.
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Gets or sets the CMT order number.
        ''' </summary>
        ''' <value>
        ''' The CMT order number.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtOrderNumber() As String
            Get
                Return CStr(Me.Getter("CmtOrderNumber"))
            End Get

            Set(value As String)
                MyBase.Setter("CmtOrderNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT order line number.
        ''' </summary>
        ''' <value>
        ''' The CMT order line number.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtOrderLineNumber() As Decimal
            Get
                ' This is a Decimal here, while the camp student record types its order line
                ' number as an Integer. Matching the two with CInt rounds to even, so 2.5 becomes
                ' 2, and any value above 2,147,483,647 throws OverflowException.
                Return CDec(Me.Getter("CmtOrderLineNumber"))
            End Get

            Set(value As Decimal)
                MyBase.Setter("CmtOrderLineNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT attendance identifier.
        ''' </summary>
        ''' <value>
        ''' The CMT attendance identifier.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtAttendanceId() As Long
            Get
                ' CLng of Nothing returns 0, so an unset identifier reads as 0. Zero cannot be
                ' told apart from a stored 0.
                Return CLng(Me.Getter("CmtAttendanceId"))
            End Get

            Set(value As Long)
                MyBase.Setter("CmtAttendanceId", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT participant identifier.
        ''' </summary>
        ''' <value>
        ''' The CMT participant identifier.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtParticipantId() As Long
            Get
                Return CLng(Me.Getter("CmtParticipantId"))
            End Get

            Set(value As Long)
                MyBase.Setter("CmtParticipantId", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT commitment level.
        ''' </summary>
        ''' <value>
        ''' The CMT commitment level.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtCommitmentLevel() As Decimal
            Get
                ' This is a Decimal with no range check, so any value, including zero or a
                ' negative one, is stored as given.
                Return CDec(Me.Getter("CmtCommitmentLevel"))
            End Get

            Set(value As Decimal)
                MyBase.Setter("CmtCommitmentLevel", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT date.
        ''' </summary>
        ''' <value>
        ''' The CMT date.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtDate() As Date
            Get
                ' Setting CmtDate does not update CmtDay, and setting CmtDay does not update
                ' CmtDate. Callers must keep the two consistent.
                Return CDate(Me.Getter("CmtDate"))
            End Get

            Set(value As Date)
                MyBase.Setter("CmtDate", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT day.
        ''' </summary>
        ''' <value>
        ''' The CMT day.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtDay() As String
            Get
                Return CStr(Me.Getter("CmtDay"))
            End Get

            Set(value As String)
                MyBase.Setter("CmtDay", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT scheduled flag.
        ''' </summary>
        ''' <value>
        ''' The CMT scheduled flag.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtScheduledFlag() As Boolean
            Get
                ' CBool reads Nothing as False and any nonzero number as True. It parses the text
                ' "True" or "False", but other text such as "Y" throws InvalidCastException.
                Return CBool(Me.Getter("CmtScheduledFlag"))
            End Get

            Set(value As Boolean)
                ' Each flag is set on its own, and no setter here rejects combinations. For
                ' example, CmtWaitlistFlag and CmtAttendedFlag can both be True.
                MyBase.Setter("CmtScheduledFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT attended flag.
        ''' </summary>
        ''' <value>
        ''' The CMT attended flag.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtAttendedFlag() As Boolean
            Get
                Return CBool(Me.Getter("CmtAttendedFlag"))
            End Get

            Set(value As Boolean)
                MyBase.Setter("CmtAttendedFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT prg closed flag.
        ''' </summary>
        ''' <value>
        ''' The CMT prg closed flag.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtPrgClosedFlag() As Boolean
            Get
                Return CBool(Me.Getter("CmtPrgClosedFlag"))
            End Get

            Set(value As Boolean)
                MyBase.Setter("CmtPrgClosedFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT invoiced flag.
        ''' </summary>
        ''' <value>
        ''' The CMT invoiced flag.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtInvoicedFlag() As Boolean
            Get
                Return CBool(Me.Getter("CmtInvoicedFlag"))
            End Get

            Set(value As Boolean)
                ' Setting this flag does not fill or clear CmtInvoicedOrderNumber or its line
                ' numbers, and setting those fields does not change this flag.
                MyBase.Setter("CmtInvoicedFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT schedule change flag.
        ''' </summary>
        ''' <value>
        ''' The CMT schedule change flag.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtScheduleChangeFlag() As Boolean
            Get
                Return CBool(Me.Getter("CmtScheduleChangeFlag"))
            End Get

            Set(value As Boolean)
                MyBase.Setter("CmtScheduleChangeFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT waitlist flag.
        ''' </summary>
        ''' <value>
        ''' The CMT waitlist flag.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtWaitlistFlag() As Boolean
            Get
                Return CBool(Me.Getter("CmtWaitlistFlag"))
            End Get

            Set(value As Boolean)
                MyBase.Setter("CmtWaitlistFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets the added by.
        ''' </summary>
        ''' <value>
        ''' The added by.
        ''' </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property

        ''' <summary>
        ''' Gets the added on.
        ''' </summary>
        ''' <value>
        ''' The added on.
        ''' </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property

        ''' <summary>
        ''' Gets the changed by.
        ''' </summary>
        ''' <value>
        ''' The changed by.
        ''' </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property

        ''' <summary>
        ''' Gets the changed on.
        ''' </summary>
        ''' <value>
        ''' The changed on.
        ''' </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property

        ''' <summary>
        ''' Gets the concurrency identifier.
        ''' </summary>
        ''' <value>
        ''' The concurrency identifier.
        ''' </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the CMT invoiced order number.
        ''' </summary>
        ''' <value>
        ''' The CMT invoiced order number.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtInvoicedOrderNumber() As String
            Get
                Return CStr(Me.Getter("CmtInvoicedOrderNumber"))
            End Get

            Set(value As String)
                ' The invoiced order number and its line number are separate fields. Changing one
                ' leaves the other as it was.
                MyBase.Setter("CmtInvoicedOrderNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT invoiced order line number.
        ''' </summary>
        ''' <value>
        ''' The CMT invoiced order line number.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtInvoicedOrderLineNumber() As Decimal
            Get
                Return CDec(Me.Getter("CmtInvoicedOrderLineNumber"))
            End Get

            Set(value As Decimal)
                ' Line numbers are Decimals and are stored unrounded, so 3.5 stays 3.5 until
                ' something converts it.
                MyBase.Setter("CmtInvoicedOrderLineNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT adj invoiced order line number.
        ''' </summary>
        ''' <value>
        ''' The CMT adj invoiced order line number.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtAdjInvoicedOrderLineNumber() As Decimal
            Get
                Return CDec(Me.Getter("CmtAdjInvoicedOrderLineNumber"))
            End Get

            Set(value As Decimal)
                MyBase.Setter("CmtAdjInvoicedOrderLineNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT split invoiced order number.
        ''' </summary>
        ''' <value>
        ''' The CMT split invoiced order number.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtSplitInvoicedOrderNumber() As String
            Get
                Return CStr(Me.Getter("CmtSplitInvoicedOrderNumber"))
            End Get

            Set(value As String)
                ' The split order number and its line numbers are set independently of the
                ' invoiced ones above. No setter copies or compares them.
                MyBase.Setter("CmtSplitInvoicedOrderNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT split invoiced order line number.
        ''' </summary>
        ''' <value>
        ''' The CMT split invoiced order line number.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtSplitInvoicedOrderLineNumber() As Decimal
            Get
                Return CDec(Me.Getter("CmtSplitInvoicedOrderLineNumber"))
            End Get

            Set(value As Decimal)
                MyBase.Setter("CmtSplitInvoicedOrderLineNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT split adj invoiced order line number.
        ''' </summary>
        ''' <value>
        ''' The CMT split adj invoiced order line number.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtSplitAdjInvoicedOrderLineNumber() As Decimal
            Get
                Return CDec(Me.Getter("CmtSplitAdjInvoicedOrderLineNumber"))
            End Get

            Set(value As Decimal)
                MyBase.Setter("CmtSplitAdjInvoicedOrderLineNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT price.
        ''' </summary>
        ''' <value>
        ''' The CMT price.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtPrice() As Decimal
            Get
                ' The price is a Decimal and is stored as given with no rounding, so 12.345 stays
                ' 12.345. A negative value is not rejected.
                Return CDec(Me.Getter("CmtPrice"))
            End Get

            Set(value As Decimal)
                MyBase.Setter("CmtPrice", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT revenue recognized flag.
        ''' </summary>
        ''' <value>
        ''' The CMT revenue recognized flag.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtRevenueRecognizedFlag() As Boolean
            Get
                Return CBool(Me.Getter("CmtRevenueRecognizedFlag"))
            End Get

            Set(value As Boolean)
                ' This flag and CmtDropFlag are stored like the other flags, with the same CBool
                ' rules on read.
                MyBase.Setter("CmtRevenueRecognizedFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT drop flag.
        ''' </summary>
        ''' <value>
        ''' The CMT drop flag.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtDropFlag() As Boolean
            Get
                Return CBool(Me.Getter("CmtDropFlag"))
            End Get

            Set(value As Boolean)
                MyBase.Setter("CmtDropFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the type of the CMT session.
        ''' </summary>
        ''' <value>
        ''' The type of the CMT session.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtSessionType() As String
            Get
                Return CStr(Me.Getter("CmtSessionType"))
            End Get

            Set(value As String)
                MyBase.Setter("CmtSessionType", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the structure of the CMT rate.
        ''' </summary>
        ''' <value>
        ''' The structure of the CMT rate.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtRateStructure() As String
            Get
                ' The rate structure and rate code are free text. Nothing here checks one against
                ' the other.
                Return CStr(Me.Getter("CmtRateStructure"))
            End Get

            Set(value As String)
                MyBase.Setter("CmtRateStructure", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT rate code.
        ''' </summary>
        ''' <value>
        ''' The CMT rate code.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtRateCode() As String
            Get
                Return CStr(Me.Getter("CmtRateCode"))
            End Get

            Set(value As String)
                MyBase.Setter("CmtRateCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Method to retrieve a collection of property descriptors, used by the UI applications to bind properties.
        ''' </summary>
        ''' <returns>Property descriptor collection</returns>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            'NOTE: This method, PropertyDescriptors(), is used when binding controls at runtime. 
            'To make the class load faster at runtime, it does not store property descriptors in the
            'schema for performance reasons. 
            'As a result, if you add/change any properties of this class, you must also modify this method to
            'reflect those changes. By default this method gets called to initialize the Default view
            'whenever a business object is instantiated.  If you are creating additional views in 
            'the business class constructor, simply initialize those views from within their own Initialize 
            'methods instead of from the constructor. This will help maintain the overall performance 
            'of the Milerel application/site.

            Dim props(30) As String
            Dim attrs(0) As Attribute
            ' This order differs from the declaration order. CmtSessionType sits at index 7 next
            ' to CmtDay, and the revenue and drop flags come last. The bound descriptors follow
            ' this list, and unlisted properties follow alphabetically.
            props(0) = "CmtOrderNumber"
            props(1) = "CmtOrderLineNumber"
            props(2) = "CmtAttendanceId"
            props(3) = "CmtParticipantId"
            props(4) = "CmtCommitmentLevel"
            props(5) = "CmtDate"
            props(6) = "CmtDay"
            props(7) = "CmtSessionType"
            props(8) = "CmtScheduledFlag"
            props(9) = "CmtAttendedFlag"
            props(10) = "CmtPrgClosedFlag"
            props(11) = "CmtInvoicedFlag"
            props(12) = "CmtScheduleChangeFlag"
            props(13) = "CmtWaitlistFlag"
            props(14) = "AddedBy"
            props(15) = "AddedOn"
            props(16) = "ChangedBy"
            props(17) = "ChangedOn"
            props(18) = "ConcurrencyId"
            props(19) = "CmtInvoicedOrderNumber"
            props(20) = "CmtInvoicedOrderLineNumber"
            props(21) = "CmtAdjInvoicedOrderLineNumber"
            props(22) = "CmtSplitInvoicedOrderNumber"
            props(23) = "CmtSplitInvoicedOrderLineNumber"
            props(24) = "CmtSplitAdjInvoicedOrderLineNumber"
            props(25) = "CmtPrice"
            props(26) = "CmtRateStructure"
            props(27) = "CmtRateCode"
            props(28) = "CmtRevenueRecognizedFlag"
            props(29) = "CmtDropFlag"
            attrs(0) = New BindableAttribute(True)
            ' The Bindable(True) attribute in attrs is the filter for the lookup. It matches the
            ' attribute on each listed property.
            Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXCccOrderAttendance)), attrs).Sort(props)
        End Function
    End Class
End Namespace
