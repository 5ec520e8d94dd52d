' Wraps one record linking a product to a session track and summary as a bindable business object.
' Its fields are read and written by name through the inherited Getter and Setter, and its
' constructors and serialization hooks defer to BusinessObject. PropertyDescriptors returns the
' Bindable properties in a fixed order. SetSessionTrackCode throws unless a subclass overrides it.
Imports System.ComponentModel

Imports System
Imports System.Data

Imports Milerel.Core
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace MeetingInfo
    <Serializable()> _
    <System.ComponentModel.Description("Meeting Parent Product Track")> _
    Public Class MeetingParentProductTrack
        Inherits BusinessObject
#Region "Declarations And Constructor"
        ''' <summary>
        ''' One Shared logger for this class, hiding any the base declares.
        ''' </summary>
        Private Shared Shadows ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Collection member with no DataRow yet; the base receives Nothing.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Serializer constructor; BusinessObject restores the state.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region
#Region "IBusinessObject Property Group"
        ''' <summary>
        ''' Gives base-level code the collection type that pairs with this object.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(MeetingParentProductTracks)
            End Get
        End Property
#End Region
#Region "Serialization"

        ''' <summary>
        ''' Logs, then keeps exactly the base's transient-property handling.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
#End Region
#Region "Properties And Methods"
        ''' <summary>
        ''' Audit and concurrency fields are read-only through this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property
        ''' <summary>
        ''' CLng turns a Nothing value into 0.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return CLng(Getter("ProductId"))
            End Get
            Set(ByVal Value As Long)
                Setter("ProductId", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property SessionSummary() As String
            Get
                Return CStr(Getter("SessionSummary"))
            End Get
            Set(ByVal Value As String)
                Setter("SessionSummary", Value)
            End Set
        End Property
        ''' <summary>
        ''' This property stores the track code directly through Setter. SetSessionTrackCode below
        ''' does not use it and throws instead.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property SessionTrackCode() As String
            Get
                Return CStr(Getter("SessionTrackCode"))
            End Get
            Set(ByVal Value As String)
                Setter("SessionTrackCode", Value)
            End Set
        End Property
#End Region
#Region "Public Shared Methods"
        ''' <summary>
        ''' Filters the properties of the type that App.GetAPITypeForInterface returns for this
        ''' class by Bindable(True), then orders them by the names below.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim pdc As PropertyDescriptorCollection
            ' Unlisted properties come after these, in the collection's default order.
            Dim strPropertyNames As String() = {"AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "ProductId", "SessionSummary", "SessionTrackCode", Nothing}
            Dim Attributes(0) As Attribute
            Attributes(0) = New BindableAttribute(True)

            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MeetingParentProductTrack)), Attributes)
            ' Sort returns a new collection; pdc keeps its order.
            Return pdc.Sort(strPropertyNames)
        End Function
#End Region
#Region "Methods"
        ''' <summary>
        ''' Every call on this class throws NotImplementedException. Because the method is
        ''' Overridable, only an override in a subclass lets it run, and callers must be given such
        ''' a subclass.
        ''' </summary>
        Public Overridable Sub SetSessionTrackCode(ByVal value As String)
            Throw New NotImplementedException(" SetSessionTrackCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
#End Region
    End Class
End Namespace
