' Represents a rate structure as a bindable business object whose properties read and write named
' values through the inherited Getter and Setter, each keyed by the property's own name. It keeps
' no transient state of its own: both serialization overrides log a Debug trace and defer to the
' base class. PropertyDescriptors returns the bindable properties in the fixed order set by its
' name list.
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.Logging

Namespace ProductInfo
<Serializable()> _
<System.ComponentModel.Description("Rate Structure")> _
Public Class RateStructure
    Inherits BusinessObject
    ''' <summary>
    ''' One logger shared by every instance, used only for the Debug traces in the two serialization
    ''' overrides.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub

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
    ''' Uses the constructor signature the runtime serializer looks for when rebuilding an object;
    ''' restoring the data is left to the base class.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)

    End Sub
#End Region

#Region " Override "
    ''' <summary>
    ''' Pairs this object with the RateStructures collection type.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            Return GetType(RateStructures)
        End Get
    End Property

    ''' <summary>
    ''' There are no field-backed values here, so after logging the method only runs the base step.
    ''' A new field-backed property would have to be written here and read back in
    ''' DeserializeTransientProperties under the same key, as ProductWebControl does with its upload
    ''' flags.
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

#Region " BusinessObjectBinders "

    ''' <summary>
    ''' Has a getter only, so callers using this class cannot assign it. The same holds for AddedOn,
    ''' ChangedBy, ChangedOn and ConcurrencyId.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy As String
        Get
            Return Getter("AddedBy")
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn As DateTime
        Get
            Return Getter("AddedOn")
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable Property CanPurchaseMemberProductsFlag As Boolean
        Get
            Return Getter("CanPurchaseMemberProductsFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("CanPurchaseMemberProductsFlag", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy As String
        Get
            Return Getter("ChangedBy")
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn As DateTime
        Get
            Return Getter("ChangedOn")
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId As Long
        Get
            Return Getter("ConcurrencyId")
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable Property DefaultStructureFlag As Boolean
        Get
            Return Getter("DefaultStructureFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("DefaultStructureFlag", value)
        End Set
    End Property
    ''' <summary>
    ''' The key "Description" is passed to Getter and Setter and also appears at index 7 in
    ''' PropertyDescriptors; all three must stay the same text.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property Description As String
        Get
            Return Getter("Description")
        End Get
        Set(ByVal value As String)
            Setter("Description", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property MemberPriceFlag As Boolean
        Get
            Return Getter("MemberPriceFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("MemberPriceFlag", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property OrganizationId As String
        Get
            Return Getter("OrganizationId")
        End Get
        Set(ByVal value As String)
            Setter("OrganizationId", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property OrganizationUnitId As String
        Get
            Return Getter("OrganizationUnitId")
        End Get
        Set(ByVal value As String)
            Setter("OrganizationUnitId", value)
        End Set
    End Property
    ''' <summary>
    ''' Its key "RateStructure" is both the Getter/Setter name and index 11 in PropertyDescriptors.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property RateStructure As String
        Get
            Return Getter("RateStructure")
        End Get
        Set(ByVal value As String)
            Setter("RateStructure", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property SortOrder As Integer
        Get
            Return Getter("SortOrder")
        End Get
        Set(ByVal value As Integer)
            Setter("SortOrder", value)
        End Set
    End Property

#End Region

#Region " Property Descriptors "

    ''' <summary>
    ''' Returns a property collection containing custom property descriptors for this class
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

        ' The returned collection follows these indices, which here match the order the properties
        ' are declared in, with AddedBy first and SortOrder last among the named ones.
        Dim companyDescriptions As String() = New String(13) {}
        Dim companyAttributes As Attribute() = New Attribute(0) {}

        companyDescriptions(0) = "AddedBy"
        companyDescriptions(1) = "AddedOn"
        companyDescriptions(2) = "CanPurchaseMemberProductsFlag"
        companyDescriptions(3) = "ChangedBy"
        companyDescriptions(4) = "ChangedOn"
        companyDescriptions(5) = "ConcurrencyId"
        companyDescriptions(6) = "DefaultStructureFlag"
        companyDescriptions(7) = "Description"
        companyDescriptions(8) = "MemberPriceFlag"
        companyDescriptions(9) = "OrganizationId"
        companyDescriptions(10) = "OrganizationUnitId"
        companyDescriptions(11) = "RateStructure"
        companyDescriptions(12) = "SortOrder"

        ' The single filter is the BindableAttribute(True) carried by each property in this class.
        companyAttributes(0) = New BindableAttribute(True)

        ' Obtain Property Collection for the Type and Sort
        Dim pdc As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(RateStructure)), companyAttributes)
        ' Sort returns a new collection with these names first, in array order; any other
        ' descriptor returned follows in the default order.
        Return pdc.Sort(companyDescriptions)

    End Function

#End Region

End Class
End Namespace
