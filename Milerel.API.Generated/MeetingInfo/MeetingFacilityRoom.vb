' Wraps one meeting room record as a bindable business object. It holds the room's set-up and
' break-down times, its dimensions, its facility references and a conflict-check switch, each
' reached by name through the inherited Getter and Setter. The constructors pass their arguments
' straight to BusinessObject. ContainerType ties the object to MeetingFacilityRooms, and the
' serialization overrides log before deferring to the base. The shared PropertyDescriptors returns
' the Bindable properties in alphabetical order for data binding.
Imports System.ComponentModel

Imports System
Imports System.Data

Imports Milerel.Core
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace MeetingInfo
    <Serializable()> _
    <System.ComponentModel.Description("Meeting Facility Room")> _
    Public Class MeetingFacilityRoom
        Inherits BusinessObject
#Region "Declarations And Constructor"
        ''' <summary>
        ''' Shared and Shadows, so this class has one logger of its own that hides any the base
        ''' declares.
        ''' </summary>
        Private Shared Shadows ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Creates a member of a collection with no DataRow behind it yet.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub
        ''' <summary>
        ''' Forwards an existing DataRow with its collection; BusinessObject decides how the row
        ''' backs the fields.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Constructor the .NET serializer calls to rebuild an instance; the base restores all
        ''' state.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region
#Region "IBusinessObject Property Group"
        ''' <summary>
        ''' Names the collection type that pairs with this object for base-level code.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(MeetingFacilityRooms)
            End Get
        End Property
#End Region
#Region "Serialization"

        ''' <summary>
        ''' Logs, then defers to the base. No transient properties are added beyond what
        ''' BusinessObject saves.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        ''' <summary>
        ''' Logs, then restores through the base, matching the saving hook.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
#End Region
#Region "Properties And Methods"
        ''' <summary>
        ''' The audit fields and ConcurrencyId have no setter, so this class only exposes them for
        ''' reading and binding.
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
        Public Overridable Property Comments() As String
            Get
                Return CStr(Getter("Comments"))
            End Get
            Set(ByVal Value As String)
                Setter("Comments", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property
        ''' <summary>
        ''' CInt converts the stored value. A Nothing value becomes 0, and no range check is made on
        ''' set or get.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DefaultBreakDownTime() As Integer
            Get
                Return CInt(Getter("DefaultBreakDownTime"))
            End Get
            Set(ByVal Value As Integer)
                Setter("DefaultBreakDownTime", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property DefaultSetUpTime() As Integer
            Get
                Return CInt(Getter("DefaultSetUpTime"))
            End Get
            Set(ByVal Value As Integer)
                Setter("DefaultSetUpTime", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property Description() As String
            Get
                Return CStr(Getter("Description"))
            End Get
            Set(ByVal Value As String)
                Setter("Description", Value)
            End Set
        End Property
        ''' <summary>
        ''' CBool reads a Nothing value as False.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property EnforceConflictCheckFlag() As Boolean
            Get
                Return CBool(Getter("EnforceConflictCheckFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("EnforceConflictCheckFlag", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property FacilityMasterCustomer() As String
            Get
                Return CStr(Getter("FacilityMasterCustomer"))
            End Get
            Set(ByVal Value As String)
                Setter("FacilityMasterCustomer", Value)
            End Set
        End Property
        ''' <summary>
        ''' The room identifier is a String, while FacilitySubCustomer is an Integer.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property FacilityRoomId() As String
            Get
                Return CStr(Getter("FacilityRoomId"))
            End Get
            Set(ByVal Value As String)
                Setter("FacilityRoomId", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property FacilitySubCustomer() As Integer
            Get
                Return CInt(Getter("FacilitySubCustomer"))
            End Get
            Set(ByVal Value As Integer)
                Setter("FacilitySubCustomer", Value)
            End Set
        End Property
        ''' <summary>
        ''' Length and Width are plain Integers with no unit or bounds enforced here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Length() As Integer
            Get
                Return CInt(Getter("Length"))
            End Get
            Set(ByVal Value As Integer)
                Setter("Length", Value)
            End Set
        End Property
        ''' <summary>
        ''' Declared before RoomTypeCode but listed after it in PropertyDescriptors, so bound order
        ''' is alphabetical.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Width() As Integer
            Get
                Return CInt(Getter("Width"))
            End Get
            Set(ByVal Value As Integer)
                Setter("Width", Value)
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property RoomTypeCode() As String
            Get
                Return CStr(Getter("RoomTypeCode"))
            End Get
            Set(ByVal Value As String)
                Setter("RoomTypeCode", Value)
            End Set
        End Property
#End Region
#Region "Public Shared Methods"
        ''' <summary>
        ''' Reads the properties of the type that App.GetAPITypeForInterface returns for this class,
        ''' keeps those matching Bindable(True), and sorts them by the name list.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim pdc As PropertyDescriptorCollection
            ' Properties missing from this list follow the listed ones, in the collection's
            ' default order.
            Dim strPropertyNames As String() = {"AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "Comments", "ConcurrencyId", "DefaultBreakDownTime", "DefaultSetUpTime", "Description", "EnforceConflictCheckFlag", "FacilityMasterCustomer", "FacilityRoomId", "FacilitySubCustomer", "Length", "RoomTypeCode", "Width", Nothing}
            Dim Attributes(0) As Attribute
            Attributes(0) = New BindableAttribute(True)

            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MeetingFacilityRoom)), Attributes)
            ' Sort returns a new ordered collection without changing pdc.
            Return pdc.Sort(strPropertyNames)
        End Function
#End Region
    End Class
End Namespace
