' Wraps one record of badge layout settings as a bindable business object. Each field property
' reads or writes a named value through the inherited Getter and Setter and converts it with a VB
' conversion function. The constructors pass the owning collection, the data row, the schema or
' the serialization state straight to BusinessObject. ContainerType links the object to its
' MeetingBadgeConfigDetails collection type. The serialization hooks only log and then call the
' base, and the shared PropertyDescriptors gives data binding the Bindable properties in a fixed
' name order.
Imports System.ComponentModel

Imports System
Imports System.Data

Imports Milerel.Core
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace MeetingInfo
    <Serializable()> _
    <System.ComponentModel.Description("Meeting Badge Config Detail")> _
    Public Class MeetingBadgeConfigDetail
        Inherits BusinessObject
#Region "Declarations And Constructor"
        ''' <summary>
        ''' Shadows hides any _logger that BusinessObject declares, so this class logs through its
        ''' own logger. Because it is Shared, that logger is created once and used by every
        ''' instance.
        ''' </summary>
        Private Shared Shadows ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Attaches the new object to a collection with no backing DataRow. The base receives
        ''' Nothing for the row.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub
        ''' <summary>
        ''' Passes both the owning collection and an existing DataRow to the base, which then
        ''' decides how Getter and Setter reach that row.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Constructor with the signature the .NET serializer uses to rebuild an object from
        ''' SerializationInfo. All restoring is left to BusinessObject.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region
#Region "IBusinessObject Property Group"
        ''' <summary>
        ''' Tells base-level code which collection type belongs with objects of this class.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(MeetingBadgeConfigDetails)
            End Get
        End Property
#End Region
#Region "Serialization"

        ''' <summary>
        ''' Only writes a debug line before the base step, so the transient properties saved are
        ''' exactly those the base chooses. An override that saves more should still call MyBase.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        ''' <summary>
        ''' Mirrors the saving hook above: it logs first, then lets the base restore whatever
        ''' transient properties it saved.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
#End Region
#Region "Properties And Methods"
        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so callers can
        ''' read and bind them but cannot assign them through this class.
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
        ''' <summary>
        ''' CBool converts whatever Getter returns. In VB a Nothing value becomes False, and the
        ''' Setter stores the Boolean as given.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property BoldFlag() As Boolean
            Get
                Return CBool(Getter("BoldFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("BoldFlag", Value)
            End Set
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
        ''' <summary>
        ''' Read-only Long. CLng makes a Nothing value 0.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property
        ''' <summary>
        ''' CStr passes the stored value through as a String. No check is made on length or content
        ''' before Setter stores it.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Delimiter() As String
            Get
                Return CStr(Getter("Delimiter"))
            End Get
            Set(ByVal Value As String)
                Setter("Delimiter", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property DisplayForInternationalOnlyFlag() As Boolean
            Get
                Return CBool(Getter("DisplayForInternationalOnlyFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("DisplayForInternationalOnlyFlag", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property DisplayOnWeb() As Boolean
            Get
                Return CBool(Getter("DisplayOnWeb"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("DisplayOnWeb", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property FieldCaptionOnScreen() As String
            Get
                Return CStr(Getter("FieldCaptionOnScreen"))
            End Get
            Set(ByVal Value As String)
                Setter("FieldCaptionOnScreen", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property ItalicsFlag() As Boolean
            Get
                Return CBool(Getter("ItalicsFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ItalicsFlag", Value)
            End Set
        End Property
        ''' <summary>
        ''' Both Id properties are settable Longs, so callers can reassign the record's own identity
        ''' as well as MeetingBadgeConfigMasterId.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property MeetingBadgeConfigDetailId() As Long
            Get
                Return CLng(Getter("MeetingBadgeConfigDetailId"))
            End Get
            Set(ByVal Value As Long)
                Setter("MeetingBadgeConfigDetailId", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property MeetingBadgeConfigMasterId() As Long
            Get
                Return CLng(Getter("MeetingBadgeConfigMasterId"))
            End Get
            Set(ByVal Value As Long)
                Setter("MeetingBadgeConfigMasterId", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property RequiredFlag() As Boolean
            Get
                Return CBool(Getter("RequiredFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("RequiredFlag", Value)
            End Set
        End Property
        ''' <summary>
        ''' Declared after RequiredFlag, yet listed in alphabetical place in PropertyDescriptors, as
        ''' are FontSizeCode, FontTypeCode, LineNumberCode and PositionCode. Binding order therefore
        ''' follows that list, not declaration order.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property BadgeFieldCode() As String
            Get
                Return CStr(Getter("BadgeFieldCode"))
            End Get
            Set(ByVal Value As String)
                Setter("BadgeFieldCode", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property FontSizeCode() As String
            Get
                Return CStr(Getter("FontSizeCode"))
            End Get
            Set(ByVal Value As String)
                Setter("FontSizeCode", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property FontTypeCode() As String
            Get
                Return CStr(Getter("FontTypeCode"))
            End Get
            Set(ByVal Value As String)
                Setter("FontTypeCode", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property LineNumberCode() As String
            Get
                Return CStr(Getter("LineNumberCode"))
            End Get
            Set(ByVal Value As String)
                Setter("LineNumberCode", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property PositionCode() As String
            Get
                Return CStr(Getter("PositionCode"))
            End Get
            Set(ByVal Value As String)
                Setter("PositionCode", Value)
            End Set
        End Property
#End Region
#Region "Public Shared Methods"
        ''' <summary>
        ''' Asks App.TypeCache for the properties of the type that App.GetAPITypeForInterface
        ''' returns for this class, keeping those that match the Bindable(True) filter. It then
        ''' orders the result by the name list.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim pdc As PropertyDescriptorCollection
            ' Sets the order of the returned descriptors. Any property not named here comes after
            ' the listed ones, in the collection's default order.
            Dim strPropertyNames As String() = {"AddedBy", "AddedOn", "BadgeFieldCode", "BoldFlag", "ChangedBy", "ChangedOn", "ConcurrencyId", "Delimiter", "DisplayForInternationalOnlyFlag", "DisplayOnWeb", "FieldCaptionOnScreen", "FontSizeCode", "FontTypeCode", "ItalicsFlag", "LineNumberCode", "MeetingBadgeConfigDetailId", "MeetingBadgeConfigMasterId", "PositionCode", "RequiredFlag", Nothing}
            ' Attributes(0) declares an upper bound of 0, so this is a one-element filter array.
            Dim Attributes(0) As Attribute
            Attributes(0) = New BindableAttribute(True)

            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MeetingBadgeConfigDetail)), Attributes)
            ' Sort returns a new ordered collection; pdc itself keeps its original order.
            Return pdc.Sort(strPropertyNames)
        End Function
#End Region
    End Class
End Namespace
