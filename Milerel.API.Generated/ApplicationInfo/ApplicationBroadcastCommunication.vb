Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ApplicationInfo
    ''' <summary>
    ''' Every property of this class reads and writes through Getter and Setter by column name. The
    ''' class keeps no instance fields of its own, so its whole state travels with the base object
    ''' when it is serialized.
    ''' </summary>
    <Serializable(), Description("Application Broadcast Communication")> _
    Public Class ApplicationBroadcastCommunication
        Inherits BusinessObject

        ''' <summary>
        ''' There is one logger per class, shared by every instance. Each message is tagged with the
        ''' calling object's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' The formatter calls this signature to rebuild the object from serialized data, so the
        ''' parameter types must stay as they are.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Type of the class that this business object expects as its container
        ''' for bulk inserts.
        ''' </summary>
        ''' <value>Data type</value>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Bulk inserts pair this object with this collection type. Pointing it at another
                ' collection breaks that pairing.
                Return GetType(ApplicationBroadcastCommunications)
            End Get
        End Property

        ''' <summary>
        ''' Use this method to add any attributes that you need to serialize
        ''' in a buffer. Using a buffer is necessary when transporting this
        ''' data across physical tiers and when processing bulk inserts.
        ''' </summary>
        ''' <remarks>
        ''' IMPORTANT: Call the base class's method at the end ("MyBase.AddTransientPropertiesForSerialization()").
        ''' </remarks>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The log line comes first and the base call stays last, as the remarks require. Any
            ' new transient values belong between the two.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Use this method to unpack the attributes that you serialized
        ''' using "AddTransientPropertiesForSerialization()". Using a buffer 
        ''' is necessary when transporting this data across physical tiers and 
        ''' processing bulk inserts.
        ''' </summary>
        ''' <remarks>
        ''' IMPORTANT: Call the base class's method at the end ("MyBase.DeserializeTransientProperties()").
        ''' </remarks>
        Protected Overrides Sub DeserializeTransientProperties()
            ' The base call stays last here too, so that values unpacked above it are in place
            ' before the base finishes.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Name of User who Added this object
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' The audit fields only have getters here, so callers cannot set them through this
                ' object.
                Return Getter("AddedBy")
            End Get
        End Property

        ''' <summary>
        ''' Timestamp of when object was added
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return Getter("AddedOn")
            End Get
        End Property

        ''' <summary>
        ''' Application Broadcast Communication Id
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ApplicationBroadcastCommunicationId() As Long
            Get
                Return Getter("ApplicationBroadcastCommunicationId")
            End Get
            Set(ByVal value As Long)
                ' The Id can be set here. In the detail class the same field is read-only.
                Setter("ApplicationBroadcastCommunicationId", value)
            End Set
        End Property

        ''' <summary>
        ''' Name of User who made last change
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property

        ''' <summary>
        ''' Timestamp of when object was last changed
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return Getter("ChangedOn")
            End Get
        End Property

        ''' <summary>
        ''' A comment from the source application.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Comment() As String
            Get
                Return Getter("Comment")
            End Get
            Set(ByVal value As String)
                Setter("Comment", value)
            End Set
        End Property

        ''' <summary>
        ''' The last time stamp
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' ConcurrencyId has no setter, so it cannot be changed through this object.
                Return Getter("ConcurrencyId")
            End Get
        End Property

        ''' <summary>
        ''' An identifier which specifies a partitioned or segregated area within an organization.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return Getter("OrganizationId")
            End Get
            Set(ByVal value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        ''' <summary>
        ''' An identifier for a sub-division of the organization
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return Getter("OrganizationUnitId")
            End Get
            Set(ByVal value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        ''' <summary>
        ''' The name for the source of this record.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property SourceApplication() As String
            Get
                Return Getter("SourceApplication")
            End Get
            Set(ByVal value As String)
                Setter("SourceApplication", value)
            End Set
        End Property

        ''' <summary>
        ''' This field is not currently implemented.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property TotalRecords() As Long
            Get
                Return Getter("TotalRecords")
            End Get
            Set(ByVal value As Long)
                Setter("TotalRecords", value)
            End Set
        End Property
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Only properties marked Bindable(True) are collected. A new property without that
            ' attribute never appears in the result.
            Dim props As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationBroadcastCommunication)), New Attribute() {New BindableAttribute(True)})
            ' Sort puts these names first, in this order, and places any other bindable property
            ' after them in the default order. Each name must match the property name exactly.
            Dim propertyList As String() = {"AddedBy", "AddedOn", "ApplicationBroadcastCommunicationId", "ChangedBy", "ChangedOn", "Comment", "ConcurrencyId", "OrganizationId", "OrganizationUnitId", "SourceApplication", "TotalRecords"}
            ' Sort returns a new collection and leaves props as it was, so its result is what must
            ' be returned.
            Return props.Sort(propertyList)
        End Function
    End Class
End Namespace
