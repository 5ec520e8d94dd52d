Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ApplicationInfo
    ''' <summary>
    ''' Holds one recipient's delivery record for a broadcast. ApplicationBroadcastCommunicationId
    ''' ties it to the parent broadcast.
    ''' </summary>
    <Serializable(), Description("Application Broadcast Communication Detail")> _
    Public Class ApplicationBroadcastCommunicationDetail
        Inherits BusinessObject

        ''' <summary>
        ''' This logger is shared by all instances of this class, and each message carries the
        ''' object's BusinessContext.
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
        ''' The formatter rebuilds instances through this signature, so its parameter types must not
        ''' change.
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
                ' Bulk inserts expect this collection type for detail records, not the parent
                ' broadcast's collection.
                Return GetType(ApplicationBroadcastCommunicationDetails)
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
            ' Logging runs first and the base call stays last, as the remarks require. New
            ' transient values go between the two.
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
            ' The base call stays last so that anything unpacked above it is already set when the
            ' base runs.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Name of User who Added this object. This is set by the system automatically.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return Getter("AddedBy")
            End Get
        End Property

        ''' <summary>
        ''' Timestamp of when object was added. This is automatically set by the system.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return Getter("AddedOn")
            End Get
        End Property

        ''' <summary>
        ''' Broadcast sequence number for receipient.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ApplicationBroadcastCommunicationDetailSeq() As Long
            Get
                ' This class offers no setter for the sequence number, so it cannot be changed
                ' through this object.
                Return Getter("ApplicationBroadcastCommunicationDetailSeq")
            End Get
        End Property

        ''' <summary>
        ''' Broadcast from which receipient information is responsible.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ApplicationBroadcastCommunicationId() As Long
            Get
                ' The link to the parent broadcast is read-only here, unlike in the parent class,
                ' so a detail cannot be moved to another broadcast through this object.
                Return Getter("ApplicationBroadcastCommunicationId")
            End Get
        End Property

        ''' <summary>
        ''' Name of User who made last change. This is set by the system automatically.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property

        ''' <summary>
        ''' Timestamp of when object was last changed. This is automatically set by the system.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return Getter("ChangedOn")
            End Get
        End Property

        ''' <summary>
        ''' The last time stamp
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return Getter("ConcurrencyId")
            End Get
        End Property

        ''' <summary>
        ''' Address to which the communication was sent. If your communication is &quot;E&quot;, then this field is &quot;Email Address&quot;. Likewise, if the communication is &quot;F&quot;, then it is the fax number.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DestinationAddress() As String
            Get
                ' How this value is read depends on CommunicationType. With "E" it holds an e-mail
                ' address, and with "F" a fax number.
                Return Getter("DestinationAddress")
            End Get
            Set(ByVal value As String)
                Setter("DestinationAddress", value)
            End Set
        End Property

        ''' <summary>
        ''' Duration in seconds it took to send this communication.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Duration() As Decimal
            Get
                ' The duration is a Decimal count of seconds, so fractions are kept: 2.5 means two
                ' and a half seconds.
                Return Getter("Duration")
            End Get
            Set(ByVal value As Decimal)
                Setter("Duration", value)
            End Set
        End Property

        ''' <summary>
        ''' Marketing Mail Identifier.The system automatically sets the Marketing Mail used to create a broadcast.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property MarketingMailDetailId() As Long
            Get
                Return Getter("MarketingMailDetailId")
            End Get
            Set(ByVal value As Long)
                Setter("MarketingMailDetailId", value)
            End Set
        End Property

        ''' <summary>
        ''' Master Customer ID responsible for the communication sent to the address. 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property MasterCustomerId() As String
            Get
                ' SubCustomerId is Integer here, while MasterCustomerId, ProspectId and
                ' OrderNumber are strings.
                Return Getter("MasterCustomerId")
            End Get
            Set(ByVal value As String)
                Setter("MasterCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' The number of times we attempted to send this communication.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property NumberOfAttempts() As Decimal
            Get
                ' This is a count held as a Decimal: 3 means three send attempts.
                Return Getter("NumberOfAttempts")
            End Get
            Set(ByVal value As Decimal)
                Setter("NumberOfAttempts", value)
            End Set
        End Property

        ''' <summary>
        ''' Order number if communication was made at time of processing an order.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrderNumber() As String
            Get
                Return Getter("OrderNumber")
            End Get
            Set(ByVal value As String)
                Setter("OrderNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Prospect ID if communication was made for a prospective customer, such as a lead.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ProspectId() As String
            Get
                Return Getter("ProspectId")
            End Get
            Set(ByVal value As String)
                Setter("ProspectId", value)
            End Set
        End Property

        ''' <summary>
        ''' Sub-Customer ID responsible for the communication sent to the address. 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property SubCustomerId() As Integer
            Get
                Return Getter("SubCustomerId")
            End Get
            Set(ByVal value As Integer)
                Setter("SubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' Communication Type. System generated value. Permitted Values:  E-Mail - E, Letter - L, Fax - F.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CommunicationType() As String
            Get
                Return Getter("CommunicationType")
            End Get
            Set(ByVal value As String)
                ' The setter hands the value to Setter as given. Nothing in this class compares it
                ' with the codes E, L and F.
                Setter("CommunicationType", value)
            End Set
        End Property

        ''' <summary>
        ''' Final delivery status code if communication was successfully sent, or the last attempt to send the communication was a failure. System generated. Permitted Values: Failure - F, Success - S.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DeliveryStatusCode() As String
            Get
                Return Getter("DeliveryStatusCode")
            End Get
            Set(ByVal value As String)
                ' The setter passes the value through as given. When the code is F, ErrorCode
                ' records the reason.
                Setter("DeliveryStatusCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Final Error Code when a communication fails. System generated. Permitted values: Duplicate attempt - D; Address/Phone/Fax no longer active - A; Attempt has been retired - R; Values passed are not valid -Z; Communication did not complete in suggested timeout period - T; Unknown Error - U; A delivery attempt is in process - I.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ErrorCode() As String
            Get
                Return Getter("ErrorCode")
            End Get
            Set(ByVal value As String)
                ' Each code in the summary is a single letter and is passed to Setter unchanged.
                Setter("ErrorCode", value)
            End Set
        End Property
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Properties are read from the type that Global.App.GetAPITypeForInterface returns for
            ' this class, and only the Bindable(True) ones are kept.
            Dim props As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationBroadcastCommunicationDetail)), New Attribute() {New BindableAttribute(True)})
            ' This list is alphabetical, while the declarations put CommunicationType,
            ' DeliveryStatusCode and ErrorCode last. The returned order follows this list, not the
            ' declarations.
            Dim propertyList As String() = {"AddedBy", "AddedOn", "ApplicationBroadcastCommunicationDetailSeq", "ApplicationBroadcastCommunicationId", "ChangedBy", "ChangedOn", "CommunicationType", "ConcurrencyId", "DeliveryStatusCode", "DestinationAddress", "Duration", "ErrorCode", "MarketingMailDetailId", "MasterCustomerId", "NumberOfAttempts", "OrderNumber", "ProspectId", "SubCustomerId"}
            ' Sort builds a new collection, so its result is returned rather than props.
            Return props.Sort(propertyList)
        End Function
    End Class
End Namespace
