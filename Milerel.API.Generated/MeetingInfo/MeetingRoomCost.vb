' Holds a cost for a facility room and configuration over an effective date range, together with a
' currency code, as a serializable business object built on BusinessObject. Each property converts
' whatever the inherited Getter returns to its declared type and writes through Setter, so the
' values are stored in the base rather than in this class. ContainerType links the item to
' MeetingRoomCosts. PropertyDescriptors returns the bindable properties in a fixed name order.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace MeetingInfo
<Serializable()>
<Description("Meeting Room Cost")>
Public Class MeetingRoomCost
    Inherits BusinessObject
    'Define this classes logger.
    Private Shared ReadOnly _logger As Logger = Global.Milerel.Logging.LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passing Nothing as the row lets an item be created for a collection before any DataRow
    ''' exists.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    ''' <summary>
    ''' Builds the item from a Schema rather than from a collection or a row.
    ''' </summary>
    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Names MeetingRoomCosts as the collection type for this item.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As Type
        Get
            Return GetType(MeetingRoomCosts)
        End Get
    End Property
    ''' <summary>
    ''' The debug entry is written first, so it appears even when the base call fails; this class
    ''' adds no transient values of its own.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

    <Bindable(True)>
    Public Overridable ReadOnly Property AddedBy As String
        Get
            Return CStr(Getter("AddedBy"))
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property AddedOn As Date
        Get
            Return CDate(Getter("AddedOn"))
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedBy As String
        Get
            Return CStr(Getter("ChangedBy"))
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedOn As Date
        Get
            Return CDate(Getter("ChangedOn"))
        End Get
    End Property

    ''' <summary>
    ''' ConcurrencyId has no setter, so its value cannot be assigned through this class.
    ''' </summary>
    <Bindable(True)>
    Public Overridable ReadOnly Property ConcurrencyId As Long
        Get
            Return CLng(Getter("ConcurrencyId"))
        End Get
    End Property

    <Bindable(True)>
    Public Overridable Property Cost As Decimal
        Get
            ' CDec keeps the stored scale, so 150.00 reads back as 150.00, and Nothing reads as 0.
            Return CDec(Getter("Cost"))
        End Get
        Set(value As Decimal)
            Setter("Cost", value)
        End Set
    End Property

    ''' <summary>
    ''' EffectiveBeginDate and EffectiveEndDate are set independently. Nothing in this class checks
    ''' that the begin date comes first, or that ranges for the same room do not overlap.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property EffectiveBeginDate As Date
        Get
            ' An unset value returned as Nothing converts through CDate to Date.MinValue.
            Return CDate(Getter("EffectiveBeginDate"))
        End Get
        Set(value As Date)
            Setter("EffectiveBeginDate", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property EffectiveEndDate As Date
        Get
            Return CDate(Getter("EffectiveEndDate"))
        End Get
        Set(value As Date)
            Setter("EffectiveEndDate", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property FacilityMasterCustomer As String
        Get
            Return CStr(Getter("FacilityMasterCustomer"))
        End Get
        Set(value As String)
            Setter("FacilityMasterCustomer", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property FacilityRoomId As String
        Get
            Return CStr(Getter("FacilityRoomId"))
        End Get
        Set(value As String)
            Setter("FacilityRoomId", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property FacilitySubCustomer As Integer
        Get
            Return CInt(Getter("FacilitySubCustomer"))
        End Get
        Set(value As Integer)
            Setter("FacilitySubCustomer", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property ConfigurationCode As String
        Get
            Return CStr(Getter("ConfigurationCode"))
        End Get
        Set(value As String)
            Setter("ConfigurationCode", value)
        End Set
    End Property

    ''' <summary>
    ''' CurrencyCode is a free string held apart from Cost, and no check here ties the two together.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property CurrencyCode As String
        Get
            Return CStr(Getter("CurrencyCode"))
        End Get
        Set(value As String)
            Setter("CurrencyCode", value)
        End Set
    End Property

    ''' <summary>
    ''' Shared Shadows hides the base member, so only calls made through MeetingRoomCost reach this
    ''' version. The names are alphabetical rather than in the declaration order above, and they end
    ''' with a Nothing element that stays last.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim properties As String() = {"AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "ConfigurationCode", "Cost", "CurrencyCode", "EffectiveBeginDate", "EffectiveEndDate", "FacilityMasterCustomer", "FacilityRoomId", "FacilitySubCustomer", Nothing}
        Dim attributes = New Attribute() {New BindableAttribute(True)}
        Dim allProperties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MeetingRoomCost)), attributes)
        ' Reorders the fetched descriptors according to the names list and returns them.
        Return allProperties.[Sort](properties)
    End Function

End Class
End Namespace
