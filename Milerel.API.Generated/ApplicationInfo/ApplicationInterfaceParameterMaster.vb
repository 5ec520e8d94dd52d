' Business object for one interface parameter master record. Its values are kept by the base
' BusinessObject and reached through Getter and Setter by string key. The constructors only
' forward to the base, and ContainerType names ApplicationInterfaceParameterMasters as the
' collection that holds it. The two serialization hooks log and then defer to the base. The shared
' PropertyDescriptors function hands data binding the bindable properties in a fixed order, so its
' name list has to be kept in step with the properties declared here.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ApplicationInfo
    <Serializable()> _
    <Description("Application Interface Parameter Master")> _
    Public Class ApplicationInterfaceParameterMaster
        Inherits BusinessObject
        ''' <summary>
        ''' A single logger is shared by every instance of this class; the serialization hooks below
        ''' write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"
        Public Sub New()
            MyBase.New
        End Sub
        ''' <summary>
        ''' Creates an object owned by a collection but with no data row yet, since Nothing is
        ''' passed for the row.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Deserialization constructor: hands the serialized data to the base so it can rebuild the
        ''' object's state.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

        ''' <summary>
        ''' Tells the framework which collection type holds objects of this class.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(ApplicationInterfaceParameterMasters)
            End Get
        End Property

        ''' <summary>
        ''' Adds this object's Transient Properties to the SerializationInfo
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Only logs; this class adds no transient properties of its own, so the base does all
            ' of the work.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub


        ''' <summary>
        ''' Sets this objects Transient Properties to the values from the Serialized Object.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so callers can
        ''' only read them through this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn As System.DateTime
            Get
                ' CDate raises InvalidCastException if the stored value cannot be converted to a
                ' date.
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn As System.DateTime
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        ''' <summary>
        ''' The string key passed to Getter and Setter, not the property name, selects the stored
        ''' value, so renaming the property alone keeps the old key.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property InterfaceExt As String
            Get
                Return CStr(Getter("InterfaceExt"))
            End Get
            Set(ByVal value As String)
                Setter("InterfaceExt", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationId As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set(ByVal value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set(ByVal value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property InterfaceName As String
            Get
                Return CStr(Getter("InterfaceName"))
            End Get
            Set(ByVal value As String)
                Setter("InterfaceName", value)
            End Set
        End Property

        ''' <summary>Get the Property Descriptors for the properties on this object</summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Shared, so binding code can get the descriptors without an instance.
            Dim Properties As PropertyDescriptorCollection
            Dim BindingSort(9) As String
            Dim BindableAttributes(0) As Attribute
            ' PropertyDescriptorCollection.Sort puts the named properties first, in exactly this
            ' order, so a new bindable property needs an entry here to get a chosen place.
            BindingSort(0) = "AddedBy"
            BindingSort(1) = "AddedOn"
            BindingSort(2) = "ChangedBy"
            BindingSort(3) = "ChangedOn"
            BindingSort(4) = "ConcurrencyId"
            BindingSort(5) = "InterfaceExt"
            BindingSort(6) = "InterfaceName"
            BindingSort(7) = "OrganizationId"
            BindingSort(8) = "OrganizationUnitId"
            BindableAttributes(0) = New BindableAttribute(True)

            ' The descriptors come from whatever type GetAPITypeForInterface maps this class to,
            ' with Bindable(True) passed as the filter attribute.
            Properties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationInterfaceParameterMaster)), BindableAttributes)
            Return Properties.Sort(BindingSort)

        End Function

    End Class
End Namespace
