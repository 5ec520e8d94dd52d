Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CommunityInfo
    ''' <summary>
    ''' Filtered by ProductId we can have a list of students. Keyed at 
    ''' Seq Number, we can have duplicate records with payment options 
    ''' P also- record plan no and payment option what was posted through 
    ''' the cashier form for youth camp
    ''' </summary>
    <Serializable()>
    <Description("Cmt Y Camp Student")>
    Public Class DrataTixCampStudent
        Inherits BusinessObject

        ''' <summary>
        ''' Shared, so every instance writes through the one logger created when the type is first
        ''' used.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Initializes a new instance of the <see cref="DrataTixCampStudent" /> class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="DrataTixCampStudent" /> class.
        ''' </summary>
        ''' <param name="Container">The container.</param>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' This is the same as the two-argument form with Nothing for the row. Use the row
            ' overload when a DataRow already holds the values.
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="DrataTixCampStudent" /> class.
        ''' </summary>
        ''' <param name="Container">The container.</param>
        ''' <param name="Row">The row.</param>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="DrataTixCampStudent" /> class.
        ''' </summary>
        ''' <param name="Schema">The schema.</param>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="DrataTixCampStudent" /> class.
        ''' </summary>
        ''' <param name="info">The information.</param>
        ''' <param name="context">The context.</param>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Deserialization calls this constructor when the base type implements ISerializable.
            ' Without it, restoring a serialized student record fails with a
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
                Return GetType(DrataTixCampStudents)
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
        ''' Gets or sets the product identifier.
        ''' </summary>
        ''' <value>
        ''' The product identifier.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                ' CLng rounds a fractional stored value to the nearest even whole number, so 4.5
                ' reads as 4 and 5.5 as 6. Text that is not a number makes it throw.
                Return CLng(Me.Getter("ProductId"))
            End Get

            Set(value As Long)
                MyBase.Setter("ProductId", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT sequence number.
        ''' </summary>
        ''' <value>
        ''' The CMT sequence number.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtSeqNumber() As Long
            Get
                Return CLng(Me.Getter("CmtSeqNumber"))
            End Get

            Set(value As Long)
                MyBase.Setter("CmtSeqNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT master customer identifier.
        ''' </summary>
        ''' <value>
        ''' The CMT master customer identifier.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtMasterCustomerId() As String
            Get
                ' The master customer identifier is text, while the sub customer identifier below
                ' is an Integer. Code that joins the two must convert each one separately.
                Return CStr(Me.Getter("CmtMasterCustomerId"))
            End Get

            Set(value As String)
                MyBase.Setter("CmtMasterCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT sub customer identifier.
        ''' </summary>
        ''' <value>
        ''' The CMT sub customer identifier.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtSubCustomerId() As Integer
            Get
                ' CInt throws OverflowException for a stored value above 2,147,483,647. It rounds
                ' a fractional value to even, so 2.5 reads as 2.
                Return CInt(Me.Getter("CmtSubCustomerId"))
            End Get

            Set(value As Integer)
                MyBase.Setter("CmtSubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the name of the CMT.
        ''' </summary>
        ''' <value>
        ''' The name of the CMT.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtName() As String
            Get
                Return CStr(Me.Getter("CmtName"))
            End Get

            Set(value As String)
                MyBase.Setter("CmtName", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT groupcode.
        ''' </summary>
        ''' <value>
        ''' The CMT groupcode.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtGroupcode() As String
            Get
                Return CStr(Me.Getter("CmtGroupcode"))
            End Get

            Set(value As String)
                MyBase.Setter("CmtGroupcode", value)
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
        ''' Gets or sets the CMT gender.
        ''' </summary>
        ''' <value>
        ''' The CMT gender.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtGender() As String
            Get
                ' This is free text. The setter accepts any value, including Nothing, and checks
                ' it against no list.
                Return CStr(Me.Getter("CmtGender"))
            End Get

            Set(value As String)
                MyBase.Setter("CmtGender", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the age of the CMT.
        ''' </summary>
        ''' <value>
        ''' The age of the CMT.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtAge() As Decimal
            Get
                ' Age is a Decimal, so a fractional value such as 7.5 is kept as is. No range is
                ' checked, so zero or a negative age passes through the setter unchanged.
                Return CDec(Me.Getter("CmtAge"))
            End Get

            Set(value As Decimal)
                MyBase.Setter("CmtAge", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CMT group value.
        ''' </summary>
        ''' <value>
        ''' The CMT group value.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtGroupValue() As String
            Get
                Return CStr(Me.Getter("CmtGroupValue"))
            End Get

            Set(value As String)
                ' The group code, group value and group name are stored separately. The setters
                ' never keep them in step with one another.
                MyBase.Setter("CmtGroupValue", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the name of the CMT group.
        ''' </summary>
        ''' <value>
        ''' The name of the CMT group.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property CmtGroupName() As String
            Get
                Return CStr(Me.Getter("CmtGroupName"))
            End Get

            Set(value As String)
                MyBase.Setter("CmtGroupName", value)
            End Set
        End Property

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
        Public Overridable Property CmtOrderLineNumber() As Integer
            Get
                ' This is an Integer here, while the attendance record types its order line number
                ' as a Decimal. Converting a Decimal with CInt rounds to even, so 2.5 becomes 2
                ' and 3.5 becomes 4.
                Return CInt(Me.Getter("CmtOrderLineNumber"))
            End Get

            Set(value As Integer)
                MyBase.Setter("CmtOrderLineNumber", value)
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

            Dim props(17) As String
            Dim attrs(0) As Attribute
            ' This list follows the declaration order, so a new bindable property is appended at
            ' the next index. The order of names sets the order of the bound descriptors, and
            ' unlisted properties follow alphabetically.
            props(0) = "ProductId"
            props(1) = "CmtSeqNumber"
            props(2) = "CmtMasterCustomerId"
            props(3) = "CmtSubCustomerId"
            props(4) = "CmtName"
            props(5) = "CmtGroupcode"
            props(6) = "AddedBy"
            props(7) = "AddedOn"
            props(8) = "ChangedBy"
            props(9) = "ChangedOn"
            props(10) = "ConcurrencyId"
            props(11) = "CmtGender"
            props(12) = "CmtAge"
            props(13) = "CmtGroupValue"
            props(14) = "CmtGroupName"
            props(15) = "CmtOrderNumber"
            props(16) = "CmtOrderLineNumber"
            attrs(0) = New BindableAttribute(True)
            ' The Bindable(True) attribute in attrs is the filter for the lookup. It matches the
            ' attribute on each listed property.
            Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DrataTixCampStudent)), attrs).Sort(props)
        End Function
    End Class
End Namespace
