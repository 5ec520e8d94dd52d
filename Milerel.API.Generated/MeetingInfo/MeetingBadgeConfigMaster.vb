' Wraps one badge configuration record as a bindable business object. It holds its code,
' description, format, size, display switches and organization fields, each reached by name
' through the inherited Getter and Setter. The constructors forward the collection, the row, the
' schema or the serialization state to BusinessObject. ContainerType names
' MeetingBadgeConfigMasters as its collection, the serialization hooks log and then run the base
' step, and PropertyDescriptors returns the Bindable properties sorted by a fixed name list.
Imports System.ComponentModel

Imports System
Imports System.Data

Imports Milerel.Core
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace MeetingInfo
    <Serializable()> _
    <System.ComponentModel.Description("Meeting Badge Config Master")> _
    Public Class MeetingBadgeConfigMaster
        Inherits BusinessObject
#Region "Declarations And Constructor"
        ''' <summary>
        ''' Shadows gives this class its own Shared logger, separate from any the base declares,
        ''' created once for all instances.
        ''' </summary>
        Private Shared Shadows ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Builds a collection member with no DataRow; the base gets Nothing for the row.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub
        ''' <summary>
        ''' Hands an existing DataRow and its collection to the base, which backs the named fields.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Signature used by the .NET serializer to rebuild an instance; BusinessObject does all
        ''' the restoring.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region
#Region "IBusinessObject Property Group"
        ''' <summary>
        ''' Lets base-level code find the collection type that pairs with this object.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(MeetingBadgeConfigMasters)
            End Get
        End Property
#End Region
#Region "Serialization"

        ''' <summary>
        ''' Adds nothing of its own; it logs, then lets the base choose which transient properties
        ''' are saved.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        ''' <summary>
        ''' Logs, then runs the base restore that matches the saving step above.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
#End Region
#Region "Properties And Methods"
        ''' <summary>
        ''' The audit and concurrency properties have no setter, so through this class they can only
        ''' be read or bound.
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
        Public Overridable Property BadgeConfigurationCode() As String
            Get
                Return CStr(Getter("BadgeConfigurationCode"))
            End Get
            Set(ByVal Value As String)
                Setter("BadgeConfigurationCode", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property BadgeDescription() As String
            Get
                Return CStr(Getter("BadgeDescription"))
            End Get
            Set(ByVal Value As String)
                Setter("BadgeDescription", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property BadgeFormat() As String
            Get
                Return CStr(Getter("BadgeFormat"))
            End Get
            Set(ByVal Value As String)
                Setter("BadgeFormat", Value)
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
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property
        ''' <summary>
        ''' Boolean switches go through CBool, so a Nothing value reads as False.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DefaultFlag() As Boolean
            Get
                Return CBool(Getter("DefaultFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("DefaultFlag", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property DisplayBadgeOnWebFlag() As Boolean
            Get
                Return CBool(Getter("DisplayBadgeOnWebFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("DisplayBadgeOnWebFlag", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property DisplayLogoFlag() As Boolean
            Get
                Return CBool(Getter("DisplayLogoFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("DisplayLogoFlag", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property DisplayRegistrantPhotoFlag() As Boolean
            Get
                Return CBool(Getter("DisplayRegistrantPhotoFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("DisplayRegistrantPhotoFlag", Value)
            End Set
        End Property
        ''' <summary>
        ''' Settable Long identity. CLng turns a Nothing value into 0.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property MeetingBadgeConfigMasterId() As Long
            Get
                Return CLng(Getter("MeetingBadgeConfigMasterId"))
            End Get
            Set(ByVal Value As Long)
                Setter("MeetingBadgeConfigMasterId", Value)
            End Set
        End Property
        ''' <summary>
        ''' Both organization identifiers are Strings, unlike the Long MeetingBadgeConfigMasterId.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property
        ''' <summary>
        ''' Declared last but sorted between BadgeFormat and ChangedBy in PropertyDescriptors, so
        ''' bound order is alphabetical, not declaration order.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property BadgeSizeCode() As String
            Get
                Return CStr(Getter("BadgeSizeCode"))
            End Get
            Set(ByVal Value As String)
                Setter("BadgeSizeCode", Value)
            End Set
        End Property
#End Region
#Region "Public Shared Methods"
        ''' <summary>
        ''' Reads the properties of the type that App.GetAPITypeForInterface maps this class to,
        ''' keeping those matching Bindable(True). It returns them in the order of the name list
        ''' below.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim pdc As PropertyDescriptorCollection
            ' Any property left out of this list is placed after the listed ones, in the
            ' collection's default order.
            Dim strPropertyNames As String() = {"AddedBy", "AddedOn", "BadgeConfigurationCode", "BadgeDescription", "BadgeFormat", "BadgeSizeCode", "ChangedBy", "ChangedOn", "ConcurrencyId", "DefaultFlag", "DisplayBadgeOnWebFlag", "DisplayLogoFlag", "DisplayRegistrantPhotoFlag", "MeetingBadgeConfigMasterId", "OrganizationId", "OrganizationUnitId", Nothing}
            Dim Attributes(0) As Attribute
            Attributes(0) = New BindableAttribute(True)

            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MeetingBadgeConfigMaster)), Attributes)
            ' Sort produces a new collection in this order and leaves pdc as it was.
            Return pdc.Sort(strPropertyNames)
        End Function
#End Region
    End Class
End Namespace
