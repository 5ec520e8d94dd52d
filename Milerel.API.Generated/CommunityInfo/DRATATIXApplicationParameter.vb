Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CommunityInfo
    ''' <summary>
    ''' An application parameter contains customized value for those 
    ''' parameters that are modular-specific or can be changed based 
    ''' on business rules. An application parameter is unique together 
    ''' with an organizationID, a orgunitID, and a Subsystem. We cannot 
    ''' have duplicate application parameters with the same organizationID, 
    ''' OrgUnitID, Subsystem and ParameterName because ParameterName is 
    ''' the key together with the three fields mentioned above. The value 
    ''' for an Application Parameter that is in a parent-level 
    ''' organizationUnit should be applied all its children 
    ''' organizationUnits unless there is another record in the child 
    ''' organizationUnit with same ParameterName but different values. 
    ''' Then the value in the child organizationUnit should overwrite 
    ''' the value in the parent organizationUnit.
    ''' </summary>
    <Serializable()>
    <Description("Cmt Y Application Parameter")>
    Public Class DRATATIXApplicationParameter
        Inherits BusinessObject

        ''' <summary>
        ''' Shared, so every instance writes through the one logger created when the type is first
        ''' used. The debug calls below go to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Initializes a new instance of the <see cref="DRATATIXApplicationParameter" /> class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="DRATATIXApplicationParameter" /> class.
        ''' </summary>
        ''' <param name="Container">The container.</param>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' This is the same as the two-argument form with Nothing for the row. Use the row
            ' overload when a DataRow already holds the values.
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="DRATATIXApplicationParameter" /> class.
        ''' </summary>
        ''' <param name="Container">The container.</param>
        ''' <param name="Row">The row.</param>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="DRATATIXApplicationParameter" /> class.
        ''' </summary>
        ''' <param name="Schema">The schema.</param>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="DRATATIXApplicationParameter" /> class.
        ''' </summary>
        ''' <param name="info">The information.</param>
        ''' <param name="context">The context.</param>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Deserialization calls this constructor when the base type implements ISerializable.
            ' Without it, restoring a serialized record fails with a SerializationException.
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
                ' This names the collection type that holds these records. Nothing else in this
                ' class refers to it, so a renamed collection class must be changed here as well.
                Return GetType(DRATATIXApplicationParameters)
            End Get
        End Property

        ''' <summary>
        ''' Add transient properties here, or simply remove this method
        ''' if the class has no transient properites. Be sure to also 
        ''' set the class attribute "hasTransients" to "false".
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' This class adds no transient values of its own, and the debug line only traces the
            ' call. The base call must stay so the base-level transient values are still written.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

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

            ' This only traces and then defers to the base, which restores its own transient
            ' state. Dropping the base call would skip that restore.
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Gets or sets the organization identifier.
        ''' </summary>
        ''' <value>
        ''' The organization identifier.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                ' CStr turns a missing value into Nothing rather than an empty string. Code that
                ' compares the four key fields must allow for Nothing.
                Return CStr(Me.Getter("OrganizationId"))
            End Get

            Set(value As String)
                ' Neither the four-part key uniqueness nor the parent-to-child override described
                ' above is checked in this class. Each setter stores whatever it is given.
                MyBase.Setter("OrganizationId", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the organization unit identifier.
        ''' </summary>
        ''' <value>
        ''' The organization unit identifier.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CStr(Me.Getter("OrganizationUnitId"))
            End Get

            Set(value As String)
                MyBase.Setter("OrganizationUnitId", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the subsystem.
        ''' </summary>
        ''' <value>
        ''' The subsystem.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property Subsystem() As String
            Get
                Return CStr(Me.Getter("Subsystem"))
            End Get

            Set(value As String)
                MyBase.Setter("Subsystem", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the name of the parameter.
        ''' </summary>
        ''' <value>
        ''' The name of the parameter.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property ParameterName() As String
            Get
                Return CStr(Me.Getter("ParameterName"))
            End Get

            Set(value As String)
                MyBase.Setter("ParameterName", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the parameter value.
        ''' </summary>
        ''' <value>
        ''' The parameter value.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property ParameterValue() As String
            Get
                ' The value is kept as text whatever the parameter means, so the reader must
                ' convert it. For example, "30" has to pass through CInt to become 30, and text
                ' that is not a number makes CInt throw.
                Return CStr(Me.Getter("ParameterValue"))
            End Get

            Set(value As String)
                MyBase.Setter("ParameterValue", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the description.
        ''' </summary>
        ''' <value>
        ''' The description.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property Description() As String
            Get
                Return CStr(Me.Getter("Description"))
            End Get

            Set(value As String)
                MyBase.Setter("Description", value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the comments.
        ''' </summary>
        ''' <value>
        ''' The comments.
        ''' </value>
        <Bindable(True)> _
        Public Overridable Property Comments() As String
            Get
                Return CStr(Me.Getter("Comments"))
            End Get

            Set(value As String)
                MyBase.Setter("Comments", value)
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
                ' The audit fields have no setter, so forms can bind to them but can never write
                ' them through this class.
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
                ' CDate of Nothing yields Date.MinValue rather than an error, so an unset value
                ' reads as that minimum date.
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
                ' CLng of Nothing returns 0, so a record without a stored value reads as 0 here
                ' instead of failing.
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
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

            Dim props(12) As String
            Dim attrs(0) As Attribute
            ' The order of these names becomes the order of the returned descriptors. Any bindable
            ' property left out follows them alphabetically. A new bindable property has to be
            ' added here as well as declared.
            props(0) = "OrganizationId"
            props(1) = "OrganizationUnitId"
            props(2) = "Subsystem"
            props(3) = "ParameterName"
            props(4) = "ParameterValue"
            props(5) = "Description"
            props(6) = "Comments"
            props(7) = "AddedBy"
            props(8) = "AddedOn"
            props(9) = "ChangedBy"
            props(10) = "ChangedOn"
            props(11) = "ConcurrencyId"
            attrs(0) = New BindableAttribute(True)
            ' The Bindable(True) attribute in attrs is passed as the filter for the lookup. It
            ' matches the attribute on every property listed above.
            Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXApplicationParameter)), attrs).Sort(props)
        End Function
    End Class
End Namespace
