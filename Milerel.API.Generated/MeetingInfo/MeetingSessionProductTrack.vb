' Links a product to a session track as a serializable business object, storing a track code with
' a product and a parent product identifier. Every value is read and written by field name through
' the base class's Getter and Setter, and every constructor forwards unchanged to
' Core.BusinessObject. The audit and concurrency fields are read-only; the other three can be set.
' PropertyDescriptors returns the bindable properties in a fixed order, and ContainerType points
' to the MeetingSessionProductTracks collection type.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary

Imports Milerel.API.Core.Methods
Imports Milerel.Logging

Imports Milerel.API.Core
Imports Milerel.API.Core.Exceptions


Namespace MeetingInfo
    ''' <summary>
    ''' Meeting Session Product Track
    ''' </summary>
    ''' <remarks>
    ''' This is the business object for the  Meeting Session Product Track
    ''' </remarks>
    <Serializable()> _
<Description("Meeting Session Product Track")> _
    Public Class MeetingSessionProductTrack
        Inherits Core.BusinessObject

        ''' <summary>
        ''' One shared logger for the class, created once when the type is first used and written to
        ''' by both serialization hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = Logging.LogManager.GetCurrentClassLogger

        ' ************************************************************************************************************************************************************
        ' Constructors for the business object.
        ' ************************************************************************************************************************************************************
        Public Sub New()
            ' The overloads add nothing of their own, so initialization rules live in
            ' Core.BusinessObject.
            MyBase.New()
        End Sub
        Public Sub New(ByVal Container As Core.BusinessObjectCollection)
            MyBase.New(Container)
        End Sub
        Public Sub New(ByVal Container As Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            ' The getters below read row values back by field names such as "ProductId", so those
            ' names must match what the base holds.
            MyBase.New(Container, Row)
        End Sub
        Public Sub New(ByVal Schema As Core.Schema)
            MyBase.New(Schema)
        End Sub

        ' Serialization Constructor 
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            ' Needed because constructors are not inherited: the serialization runtime looks for
            ' this (SerializationInfo, StreamingContext) signature on the type being restored.
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub AddTransientPropertiesForSerialization()

            ' Only logs and defers; the class keeps no fields beyond the shared logger, so the
            ' base decides what is written.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()

            ' Reading-side counterpart of the hook above, likewise leaving all restoring to the
            ' base.
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Gives the collection type, not an instance, so the owning collection class is
                ' known without creating one.
                Return GetType(MeetingSessionProductTracks)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' No setter, so this audit value cannot be assigned through this class; a value
                ' that cannot convert to String raises InvalidCastException.
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' If Getter returns Nothing, CType yields 0 here.
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property ParentProductId() As Long
            Get
                ' Getter and Setter use the same field name string, which must stay identical in
                ' both for a set value to read back.
                Return CType(Getter("ParentProductId"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("ParentProductId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return CType(Getter("ProductId"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SessionTrackCode() As String
            Get
                ' A Nothing from Getter passes through as Nothing rather than an empty string.
                Return CType(Getter("SessionTrackCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("SessionTrackCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Shadows the base member; since shared calls bind to the type named, only a call made
        ''' through MeetingSessionProductTrack reaches this version.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            'Change sort list here
            Dim order(8) As String
            Dim attrs(0) As System.Attribute
            Dim properties As PropertyDescriptorCollection

            ' Sort places these names first in this sequence and any unlisted property after them
            ' in the default order.
            order(0) = "AddedBy"
            order(1) = "AddedOn"
            order(2) = "ChangedBy"
            order(3) = "ChangedOn"
            order(4) = "ConcurrencyId"
            order(5) = "ParentProductId"
            order(6) = "ProductId"
            order(7) = "SessionTrackCode"
            ' The one filter attribute, matching the Bindable(True) mark on each property above,
            ' passed with the API type to the lookup below.
            attrs(0) = New BindableAttribute(True)

            ' The CachedTypeDescriptor, allows the developer to modify which properties will be exposed to the 
            '   using code via Intellisense.
            properties = [Global].App.TypeCache.GetProperties(GetAPITypeForInterface(GetType(MeetingSessionProductTrack)), attrs)

            ' Call the Sort method of the PropertyDescriptorCollection class to sort the properties
            '   alphabetically and return the sorted collection.
            Return properties.Sort(order)
        End Function
    End Class
End Namespace
