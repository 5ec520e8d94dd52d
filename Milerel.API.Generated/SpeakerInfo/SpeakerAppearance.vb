' A serializable business object for one speaker appearance record, whose fields are read and
' written through the base class's Getter and Setter, keyed by column name. Its constructors hand
' off to BusinessObject to build an empty object, one tied to a collection and optionally a
' DataRow, one from a Schema, or one restored from serialized data. ContainerType links it to the
' SpeakerAppearances collection type. The transient-serialization overrides only log and then call
' the base, and PropertyDescriptors lists the bindable properties in a set order.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports System.Data
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace SpeakerInfo
<Serializable()> _
<Description("Speaker Appearance")> _
Public Class SpeakerAppearance
    Inherits BusinessObject
    ''' <summary>
    ''' One shared logger per class; the serialization hooks pass it the object's BusinessContext
    ''' with each debug message.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
    #Region "CCTOR/Constructors"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' Passes Nothing for the row, so this overload differs from the three-argument one only in
        ' having no DataRow.
        MyBase.New(Container, Nothing)
    End Sub
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub
    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub
    ''' <summary>
    ''' Keeps the constructor signature that .NET serialization calls when rebuilding an object from
    ''' SerializationInfo, so deserialized instances go through the base class.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
    #End Region
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Returns the type of the matching collection class, not the container instance the
            ' object was built with.
            Return GetType(SpeakerAppearances)
        End Get
    End Property
#Region "Overrides to capture serialization for Objects with one-level of transient state" 

    Protected Overrides Sub AddTransientPropertiesForSerialization()

        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")


        ' This class adds no transient properties of its own, so after logging only the base
        ' class's work is done.
        MyBase.AddTransientPropertiesForSerialization()

    End Sub
    Protected Overrides Sub DeserializeTransientProperties()

        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()
    End Sub

#End Region
#Region "Bindable Properties"
    <Bindable(True)> _
    Public Overridable Property CustomerSpeakerEngagementId() As Long
        Get
            ' The stored value is cast with CType, so Nothing becomes 0, while a DBNull value
            ' would throw InvalidCastException.
            Return CType(Getter("CustomerSpeakerEngagementId"), Long)
        End Get
        Set(ByVal value As Long)
            Setter("CustomerSpeakerEngagementId", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property MasterCustomerId() As String
        Get
            Return CType(Getter("MasterCustomerId"), String)
        End Get
        Set(ByVal value As String)
            Setter("MasterCustomerId", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property SubCustomerId() As Integer
        Get
            Return CType(Getter("SubCustomerId"), Integer)
        End Get
        Set(ByVal value As Integer)
            Setter("SubCustomerId", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property AppearanceDate() As DateTime
        Get
            Return CType(Getter("AppearanceDate"), DateTime)
        End Get
        Set(ByVal value As DateTime)
            Setter("AppearanceDate", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property GroupEvent() As String
        Get
            Return CType(Getter("GroupEvent"), String)
        End Get
        Set(ByVal value As String)
            Setter("GroupEvent", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property Location() As String
        Get
            Return CType(Getter("Location"), String)
        End Get
        Set(ByVal value As String)
            Setter("Location", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property Title() As String
        Get
            Return CType(Getter("Title"), String)
        End Get
        Set(ByVal value As String)
            Setter("Title", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property Comments() As String
        Get
            Return CType(Getter("Comments"), String)
        End Get
        Set(ByVal value As String)
            Setter("Comments", value)
        End Set
    End Property
    ''' <summary>
    ''' The audit and concurrency properties have no setter, so their values can only come from data
    ''' the base class holds, such as a loaded row.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CType(Getter("AddedBy"), String)
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As DateTime
        Get
            Return CType(Getter("AddedOn"), DateTime)
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Getter("ChangedBy"), String)
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As DateTime
        Get
            Return CType(Getter("ChangedOn"), DateTime)
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CType(Getter("ConcurrencyId"), Long)
        End Get
    End Property
#End Region
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        ' Shadows hides the base method. It gets the descriptors marked Bindable(True) on the API
        ' type resolved for this class, then sorts them: PropertyDescriptorCollection.Sort puts
        ' the named properties first in array order and any others after them alphabetically. A
        ' new bindable property therefore goes to the end unless it is added to this array.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(SpeakerAppearance)), {New BindableAttribute(True)}).Sort(New String() {"CustomerSpeakerEngagementId", "MasterCustomerId", "SubCustomerId", "AppearanceDate", "GroupEvent", "Location", "Title", "Comments", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", Nothing})
    End Function
End Class
End Namespace
