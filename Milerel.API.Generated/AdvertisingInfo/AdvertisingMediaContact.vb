' Exposes one advertising media contact as a serializable business object whose typed properties
' read and write through the base class Getter and Setter, keyed by each property's own name. Its
' constructors forward to the matching base constructors for empty, collection, DataRow, schema
' and deserialization cases, and ContainerType reports AdvertisingMediaContacts as the collection
' type. The shared PropertyDescriptors function returns the bindable properties in a fixed order
' for UI binding.
Imports System.ComponentModel
Namespace AdvertisingInfo

''' <summary>
''' Advertising Media Contact
''' </summary>
<Serializable()> _
<Description("Advertising Media Contact")> _
Public Class AdvertisingMediaContact
    Inherits API.Core.BusinessObject

    ''' <summary>
    ''' Shared by all instances and used only by the two serialization overrides to log debug
    ''' entries tagged with the object's BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"

    ''' <summary>
    ''' Empty body; VB implicitly calls the parameterless base constructor before it.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal Container As API.Core.BusinessObjectCollection)
        MyBase.new(Container)
    End Sub

    Public Sub New(ByVal Container As API.Core.BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.new(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As API.Core.Schema)
        MyBase.new(Schema)
    End Sub

    ''' <summary>
    ''' Deserialization constructor with the signature the runtime serializer calls; it passes both
    ''' arguments to the base, which restores the data.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.new(info, context)
    End Sub
#End Region

    ''' <summary>
    ''' Overrides the base member so that the collection type reported for this contact is
    ''' AdvertisingMediaContacts.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            Return GetType(AdvertisingMediaContacts)
        End Get
    End Property

    ''' <summary>
    ''' Adds no transient values; it logs before delegating, so the entry appears even if the base
    ''' call throws.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Mirror of the method above for the read side, with the same log-then-delegate order.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub


    ''' <summary>
    ''' Long, so if Getter yields Nothing the property reads 0. Like every property here, it passes
    ''' its own name as the key, and a mismatched string only shows up at run time.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property MediaContactId() As Long
        Get
            Return CType(Getter("MediaContactId"), Long)
        End Get
        Set(ByVal value As Long)
            Me.Setter("MediaContactId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationId() As String
        Get
            Return CType(Getter("OrganizationId"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationUnitId() As String
        Get
            Return CType(Getter("OrganizationUnitId"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationUnitId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property MediaCode() As String
        Get
            Return CType(Getter("MediaCode"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("MediaCode", value)
        End Set
    End Property

    ''' <summary>
    ''' String properties pass the stored object through CType unchanged when it is already a
    ''' String, and Nothing comes back as Nothing.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property ContactName() As String
        Get
            Return CType(Getter("ContactName"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("ContactName", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ContactTitle() As String
        Get
            Return CType(Getter("ContactTitle"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("ContactTitle", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ContactCompany() As String
        Get
            Return CType(Getter("ContactCompany"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("ContactCompany", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ContactPhone() As String
        Get
            Return CType(Getter("ContactPhone"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("ContactPhone", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ContactFax() As String
        Get
            Return CType(Getter("ContactFax"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("ContactFax", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ContactEmailAddress() As String
        Get
            Return CType(Getter("ContactEmailAddress"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("ContactEmailAddress", value)
        End Set
    End Property

    ''' <summary>
    ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have getters only, so this class
    ''' cannot change them.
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

    ''' <summary>
    ''' Declared last but listed fifth in PropertyDescriptors, right after MediaCode, so a bound UI
    ''' shows it ahead of the contact details.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property ContactTypeCode() As String
        Get
            Return CType(Getter("ContactTypeCode"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("ContactTypeCode", value)
        End Set
    End Property

    ''' <summary>
    ''' The property descriptors are primarily used for UI binding.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' Builds the binding list by filtering on Bindable(True), fetching descriptors for the
        ' type App.GetAPITypeForInterface maps this class to, and sorting them by name.
        Dim coll As PropertyDescriptorCollection

        ' Names every property in this class, so the sort fixes the full order and nothing falls
        ' to the default ordering; a new property needs its name added here.
        Dim sortOrder(16) As String
        sortOrder(0) = "MediaContactId"
        sortOrder(1) = "OrganizationId"
        sortOrder(2) = "OrganizationUnitId"
        sortOrder(3) = "MediaCode"
        sortOrder(4) = "ContactTypeCode"
        sortOrder(5) = "ContactName"
        sortOrder(6) = "ContactTitle"
        sortOrder(7) = "ContactCompany"
        sortOrder(8) = "ContactPhone"
        sortOrder(9) = "ContactFax"
        sortOrder(10) = "ContactEmailAddress"
        sortOrder(11) = "AddedBy"
        sortOrder(12) = "AddedOn"
        sortOrder(13) = "ChangedBy"
        sortOrder(14) = "ChangedOn"
        sortOrder(15) = "ConcurrencyId"

        Dim attrs(0) As Attribute
        attrs(0) = New BindableAttribute(True)
        coll = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(AdvertisingMediaContact)), attrs)

        ' Named descriptors come first in array order, and any descriptor not named follows in the
        ' collection's default order.
        Return coll.Sort(sortOrder)
    End Function

#Region "Base class method overrides"
#End Region


End Class
End Namespace
