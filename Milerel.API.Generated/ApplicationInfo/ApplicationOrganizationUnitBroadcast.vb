' Defines a serializable business object that holds broadcast options alongside organization and
' organization unit ids. The options are email, fax and voice flags, notify, online and process
' flags, a user id, a password, a billing code and fax cover sheet and header text. Every property
' reads and writes through the base class Getter and Setter, using a string key equal to its own
' name, so the class declares no data fields of its own. The audit and concurrency values have
' getters only. PropertyDescriptors hands back the bindable descriptors in a fixed name order. The
' two serialization hooks only log before passing control to the base class.
Imports System.ComponentModel
Imports Milerel.Common.Core
Imports Milerel.Contract

Namespace ApplicationInfo

    ''' <summary>
    ''' Serializable lets instances go through runtime serialization. The Description text is the
    ''' readable label that component-model tools show for this type.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.Description("Application Organization Unit Broadcast")>
    Public Class ApplicationOrganizationUnitBroadcast
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' A single logger is shared by every instance and created once, when the type is first
        ''' used. Only the two serialization hooks below write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' This form supplies no container, row or schema, so all setup is left to the base class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' This works like the container-and-row overload with the row passed as Nothing. The
        ''' object joins a collection without any existing row data.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub
        ''' <summary>
        ''' Both the collection and the existing DataRow are passed to the base class unchanged.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub
        ''' <summary>
        ''' Builds the object from a schema alone, with no container or row.
        ''' </summary>
        Public Sub New(ByVal Schema As Core.Schema)
            MyBase.New(Schema)
        End Sub
        ''' <summary>
        ''' This is the standard serialization constructor signature. Everything read back from info
        ''' and context is handled by the base class.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Overrides the base definition to name ApplicationOrganizationUnitBroadcasts as the
        ''' collection type paired with this object.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(ApplicationOrganizationUnitBroadcasts)
            End Get
        End Property

        ''' <summary>
        ''' Adds no work of its own: it logs at debug level against the current business context,
        ''' then calls the base version. Because the log comes first, the entry is written even if
        ''' the base call throws.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        ''' <summary>
        ''' This is the read-side counterpart of the hook above. Again it only logs before the base
        ''' call.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' An audit value with a getter only, so code that uses this property cannot assign it. The
        ''' value comes from the base storage under the key "AddedBy".
        ''' </summary>
        <BindableAttribute(True)>
        Public Overridable ReadOnly Property AddedBy As String
            Get
                Return MyBase.Getter("AddedBy")
            End Get
        End Property

        <BindableAttribute(True)>
        Public Overridable ReadOnly Property AddedOn As DateTime
            Get
                Return MyBase.Getter("AddedOn")
            End Get
        End Property

        ''' <summary>
        ''' Every read/write property here follows this pattern: pass a literal key, equal to the
        ''' property name, to the base Getter or Setter. The key is a plain string, so renaming the
        ''' property does not rename the key, and a misspelt key still compiles.
        ''' </summary>
        <BindableAttribute(True)>
        Public Overridable Property BroadcastBillingCode As String
            Get
                Return MyBase.Getter("BroadcastBillingCode")
            End Get
            Set(value As String)
                MyBase.Setter("BroadcastBillingCode", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property BroadcastEmailFlag As Boolean
            Get
                Return MyBase.Getter("BroadcastEmailFlag")
            End Get
            Set(value As Boolean)
                MyBase.Setter("BroadcastEmailFlag", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property BroadcastFaxFlag As Boolean
            Get
                Return MyBase.Getter("BroadcastFaxFlag")
            End Get
            Set(value As Boolean)
                MyBase.Setter("BroadcastFaxFlag", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property BroadcastForNotifyFlag As Boolean
            Get
                Return MyBase.Getter("BroadcastForNotifyFlag")
            End Get
            Set(value As Boolean)
                MyBase.Setter("BroadcastForNotifyFlag", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property BroadcastForOnlineFlag As Boolean
            Get
                Return MyBase.Getter("BroadcastForOnlineFlag")
            End Get
            Set(value As Boolean)
                MyBase.Setter("BroadcastForOnlineFlag", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property BroadcastForProcessFlag As Boolean
            Get
                Return MyBase.Getter("BroadcastForProcessFlag")
            End Get
            Set(value As Boolean)
                MyBase.Setter("BroadcastForProcessFlag", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property BroadcastPassword As String
            Get
                Return MyBase.Getter("BroadcastPassword")
            End Get
            Set(value As String)
                MyBase.Setter("BroadcastPassword", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property BroadcastUserId As String
            Get
                Return MyBase.Getter("BroadcastUserId")
            End Get
            Set(value As String)
                MyBase.Setter("BroadcastUserId", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property BroadcastVoiceFlag As Boolean
            Get
                Return MyBase.Getter("BroadcastVoiceFlag")
            End Get
            Set(value As Boolean)
                MyBase.Setter("BroadcastVoiceFlag", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return MyBase.Getter("ChangedBy")
            End Get
        End Property

        <BindableAttribute(True)>
        Public Overridable ReadOnly Property ChangedOn As DateTime
            Get
                Return MyBase.Getter("ChangedOn")
            End Get
        End Property

        ''' <summary>
        ''' The Long value has no setter here, so callers of this property can only read what the
        ''' base class holds under "ConcurrencyId".
        ''' </summary>
        <BindableAttribute(True)>
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                Return MyBase.Getter("ConcurrencyId")
            End Get
        End Property

        <BindableAttribute(True)>
        Public Overridable Property FaxCoverSheet As String
            Get
                Return MyBase.Getter("FaxCoverSheet")
            End Get
            Set(value As String)
                MyBase.Setter("FaxCoverSheet", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property FaxCoverSheetFields As String
            Get
                Return MyBase.Getter("FaxCoverSheetFields")
            End Get
            Set(value As String)
                MyBase.Setter("FaxCoverSheetFields", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property FaxCoverSheetFlag As Boolean
            Get
                Return MyBase.Getter("FaxCoverSheetFlag")
            End Get
            Set(value As Boolean)
                MyBase.Setter("FaxCoverSheetFlag", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property FaxGlobalHeader As String
            Get
                Return MyBase.Getter("FaxGlobalHeader")
            End Get
            Set(value As String)
                MyBase.Setter("FaxGlobalHeader", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property OrganizationId As String
            Get
                Return MyBase.Getter("OrganizationId")
            End Get
            Set(value As String)
                MyBase.Setter("OrganizationId", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property OrganizationUnitId As String
            Get
                Return MyBase.Getter("OrganizationUnitId")
            End Get
            Set(value As String)
                MyBase.Setter("OrganizationUnitId", value)
            End Set
        End Property

        ''' <summary>
        ''' This is declared after OrganizationUnitId, yet PropertyDescriptors places it between
        ''' FaxCoverSheet and FaxCoverSheetFields. Declaration order therefore has no effect on the
        ''' order callers see.
        ''' </summary>
        <BindableAttribute(True)>
        Public Overridable Property FaxCoverSheetCode As String
            Get
                Return MyBase.Getter("FaxCoverSheetCode")
            End Get
            Set(value As String)
                MyBase.Setter("FaxCoverSheetCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Shared, so callers can get the descriptor list without an instance. The result is
        ''' filtered by the Bindable attribute and ordered by the name array below.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' These names are in alphabetical order, one for each of the 21 properties declared
            ' above, followed by a trailing Nothing element. A new property that is left out of
            ' this array still appears, but after every listed name.
            Dim orderedPropertyNames() As String = {"AddedBy", "AddedOn", "BroadcastBillingCode", "BroadcastEmailFlag", "BroadcastFaxFlag", "BroadcastForNotifyFlag", "BroadcastForOnlineFlag", "BroadcastForProcessFlag", "BroadcastPassword", "BroadcastUserId", "BroadcastVoiceFlag", "ChangedBy", "ChangedOn", "ConcurrencyId", "FaxCoverSheet", "FaxCoverSheetCode", "FaxCoverSheetFields", "FaxCoverSheetFlag", "FaxGlobalHeader", "OrganizationId", "OrganizationUnitId", Nothing}
            ' This is the filter passed to the type cache. Every property declared in this class
            ' carries this same Bindable(True) attribute.
            Dim attributesOnEachProperty() As System.Attribute = {New BindableAttribute(True)}
            ' Descriptors are read through App.TypeCache for the type that
            ' App.GetAPITypeForInterface returns for this class, applying the Bindable filter
            ' above.
            Dim properties As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationOrganizationUnitBroadcast)), attributesOnEachProperty)
            ' Sort returns a new collection. Names found in the array come first, in array order,
            ' and any others follow in the default order. Here that gives AddedBy, AddedOn,
            ' BroadcastBillingCode and so on down to OrganizationUnitId.
            Return properties.Sort(orderedPropertyNames)
        End Function
    End Class

End Namespace
