' Represents the capacity of a facility room under a configuration code as a serializable business
' object. Its typed properties read through the inherited Getter and write through Setter. The
' constructors forward to BusinessObject, and ContainerType names MeetingRoomCapacities as the
' holding collection. PropertyDescriptors orders the bindable properties for binding. RoomMasters
' is a read-only link to a MeetingRoomScheduleMasters collection, fetched by name in the same way
' as the scalar fields.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace MeetingInfo
<Serializable()>
<Description("Meeting Room Capacity")>
Public Class MeetingRoomCapacity
    Inherits BusinessObject
    'Define this classes logger.
    Private Shared ReadOnly _logger As Logger = Global.Milerel.Logging.LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Creates the item inside a collection without a DataRow, passing Nothing for the row.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Binds the item to its collection and the given DataRow in a single call.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType As Type
        Get
            Return GetType(MeetingRoomCapacities)
        End Get
    End Property
    ''' <summary>
    ''' Only logs and then delegates, so this class adds no transient values beyond those of the
    ''' base.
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
    Public Overridable Property Capacity As Integer
        Get
            ' CInt rounds half to even, so a stored 12.5 reads as 12, and Nothing reads as 0.
            Return CInt(Getter("Capacity"))
        End Get
        Set(value As Integer)
            Setter("Capacity", value)
        End Set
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

    <Bindable(True)>
    Public Overridable Property Comments As String
        Get
            Return CStr(Getter("Comments"))
        End Get
        Set(value As String)
            Setter("Comments", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ConcurrencyId As Long
        Get
            Return CLng(Getter("ConcurrencyId"))
        End Get
    End Property

    ''' <summary>
    ''' FacilityMasterCustomer, FacilitySubCustomer and FacilityRoomId are each set on their own,
    ''' and nothing here checks them against each other.
    ''' </summary>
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
    ''' This property has no setter. CType returns Nothing when Getter returns Nothing, and throws
    ''' InvalidCastException for an object that is not a MeetingRoomScheduleMasters.
    ''' </summary>
    <Bindable(True)>
    Public Overridable ReadOnly Property RoomMasters As MeetingRoomScheduleMasters
        Get
            Return CType(Getter("RoomMasters"), MeetingRoomScheduleMasters)
        End Get
    End Property

    ''' <summary>
    ''' Shared Shadows hides the base member of the same name for calls made through this type. The
    ''' names are alphabetical and end with a Nothing element that stays last. RoomMasters is
    ''' bindable but is not among the names.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim properties As String() = {"AddedBy", "AddedOn", "Capacity", "ChangedBy", "ChangedOn", "Comments", "ConcurrencyId", "ConfigurationCode", "FacilityMasterCustomer", "FacilityRoomId", "FacilitySubCustomer", Nothing}
        Dim attributes = New Attribute() {New BindableAttribute(True)}
        ' Asks the type cache for the Bindable(True) properties of the API type that the
        ' application maps this class to.
        Dim allProperties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MeetingRoomCapacity)), attributes)
        Return allProperties.[Sort](properties)
    End Function

End Class
End Namespace
