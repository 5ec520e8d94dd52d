' Exposes one customer biography record as a bindable business object whose values are read and
' written through the inherited Getter and Setter, keyed by property name. Each property passes
' its own name as that key, so the key string, the property name and the entry in
' PropertyDescriptors must agree. The audit values and the concurrency id have getters only.
' Serialization adds nothing beyond the base class, and PropertyDescriptors hands data binding the
' bindable properties in a fixed order.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.API.Generated.GlobalDataCacheInfo
Imports Milerel.Logging

Namespace CustomerInfo


#Region "class CustomerBiography"

    ''' <summary>
    ''' CustomerBiography generated class 
    ''' </summary>
    <Description("Customer Biography")>
    <Serializable()>
    Public Class CustomerBiography
        Inherits BusinessObject
        'Please do not change this implementation.
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region "Constructors - Do not change"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passing Nothing as the row attaches the object to a container without a backing DataRow;
        ''' the next overload supplies one.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        'Serialization Constructor
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
                                   ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Keeps the (SerializationInfo, StreamingContext) signature used to rebuild a
            ' serialized object; all restoring is left to the base constructor.
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Serialization overrides"

        Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(CustomerBiographies)
            End Get
        End Property


        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Only logs and calls the base: apart from the shared logger, this class keeps no
            ' fields of its own, so it has no transient values to add.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region

#Region "PropertyDescriptors method"

        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have getters only, so
                ' these values can't be written through this class.
                Return Getter("AddedBy")
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                Return Getter("AddedOn")
            End Get
        End Property
        <Bindable(True)>
        Public Overridable Property BiographyText() As String
            Get
                Return Getter("BiographyText")
            End Get
            Set(ByVal value As String)
                ' Setter takes the same key the getter reads; renaming the property means changing
                ' both strings and the name in PropertyDescriptors.
                Setter("BiographyText", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return Getter("ChangedOn")
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return Getter("ConcurrencyId")
            End Get
        End Property
        <Bindable(True)>
        Public Overridable Property CustomerBiographyId() As Long
            Get
                Return Getter("CustomerBiographyId")
            End Get
            Set(ByVal value As Long)
                Setter("CustomerBiographyId", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property MasterCustomerId() As String
            Get
                Return Getter("MasterCustomerId")
            End Get
            Set(ByVal value As String)
                Setter("MasterCustomerId", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property OrganizationId() As String
            Get
                Return Getter("OrganizationId")
            End Get
            Set(ByVal value As String)
                Setter("OrganizationId", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return Getter("OrganizationUnitId")
            End Get
            Set(ByVal value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property SubCustomerId() As Integer
            Get
                Return Getter("SubCustomerId")
            End Get
            Set(ByVal value As Integer)
                Setter("SubCustomerId", value)
            End Set
        End Property


        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim c As PropertyDescriptorCollection
            ' VB sizes an array by upper bound, so f(11) has twelve slots, indexes 0 to 11; a new
            ' bindable property needs its name at the next free index, with the bound raised once
            ' the slots run out.
            Dim f(11) As String
            Dim o(0) As Attribute
            f(0) = "AddedBy"
            f(1) = "AddedOn"
            f(2) = "BiographyText"
            f(3) = "ChangedBy"
            f(4) = "ChangedOn"
            f(5) = "ConcurrencyId"
            f(6) = "CustomerBiographyId"
            f(7) = "MasterCustomerId"
            f(8) = "OrganizationId"
            f(9) = "OrganizationUnitId"
            f(10) = "SubCustomerId"
            ' The BindableAttribute(True) here is the same attribute every property above carries,
            ' and it is passed as the attribute argument of GetProperties.
            o(0) = New BindableAttribute(True)
            ' Descriptors come from the type that GetAPITypeForInterface returns for
            ' CustomerBiography, not from GetType(CustomerBiography) itself.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerBiography)), o)
            ' Sort puts descriptors named in f first, in array order, so AddedBy comes first and
            ' SubCustomerId eleventh; any others follow in the collection's default order.
            Return c.Sort(f)
        End Function


#End Region

    End Class

#End Region

End Namespace
