' Exposes one advertising premium position record as a serializable business object whose typed
' properties read and write through the base class Getter and Setter, keyed by the property name.
' Its constructors forward to the matching base constructors, and ContainerType reports
' AdvertisingPremiumPositions as the collection type. The shared PropertyDescriptors function
' returns the bindable properties in declaration order for UI binding. SetEnableForAllProductsFlag
' throws on every call, so the flag changes only through its property setter.
Imports System.ComponentModel
Namespace AdvertisingInfo

''' <summary>
''' Advertising Premium Position
''' </summary>
<Serializable()> _
<Description("Advertising Premium Position")> _
Public Class AdvertisingPremiumPosition
    Inherits API.Core.BusinessObject

    ''' <summary>
    ''' Shared by all instances and used only by the two serialization overrides below.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"

    ''' <summary>
    ''' Empty body; VB implicitly runs the parameterless base constructor.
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
    ''' Deserialization constructor matching the serializer's SerializationInfo and StreamingContext
    ''' signature; the restoring is left to the base constructor.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.new(info, context)
    End Sub
#End Region

    ''' <summary>
    ''' Overrides the base member so that the collection type reported here is
    ''' AdvertisingPremiumPositions.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            Return GetType(AdvertisingPremiumPositions)
        End Get
    End Property

    ''' <summary>
    ''' No transient values are added here; the debug line is written before the base call, so it
    ''' appears even if that call throws.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Read-side counterpart of the method above, with the same order of logging then delegating.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub


    ''' <summary>
    ''' Each property stores and fetches its value under its own name; the string must match
    ''' exactly, or the mismatch only appears at run time.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property PremiumPositionCode() As String
        Get
            Return CType(Getter("PremiumPositionCode"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("PremiumPositionCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property Description() As String
        Get
            Return CType(Getter("Description"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("Description", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property EnableForPrintProductFlag() As Boolean
        Get
            Return CType(Getter("EnableForPrintProductFlag"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.Setter("EnableForPrintProductFlag", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property EnableForWebProductFlag() As Boolean
        Get
            Return CType(Getter("EnableForWebProductFlag"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.Setter("EnableForWebProductFlag", value)
        End Set
    End Property

    ''' <summary>
    ''' The SetEnableForAllProductsFlag method below throws, so this setter is the path that stores
    ''' the flag. Like the other Boolean flags, it reads False if Getter yields Nothing.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property EnableForAllProductsFlag() As Boolean
        Get
            Return CType(Getter("EnableForAllProductsFlag"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.Setter("EnableForAllProductsFlag", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ActiveFlag() As Boolean
        Get
            Return CType(Getter("ActiveFlag"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.Setter("ActiveFlag", value)
        End Set
    End Property

    ''' <summary>
    ''' Decimal, so a value such as 12.5 is kept as given; it reads 0 if Getter yields Nothing.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property MaxAvailablePagePercent() As Decimal
        Get
            Return CType(Getter("MaxAvailablePagePercent"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            Me.Setter("MaxAvailablePagePercent", value)
        End Set
    End Property

    ''' <summary>
    ''' The five audit members from here on have getters only, so this class cannot change them.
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
    ''' The property descriptors are primarily used for UI binding.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' Builds the binding list by filtering on Bindable(True), fetching descriptors for the
        ' type App.GetAPITypeForInterface maps this class to, and sorting them by the names below.
        Dim coll As PropertyDescriptorCollection

        ' The order matches declaration order and names every property, so none falls to the
        ' trailing default-sorted group; a new property needs its name added here.
        Dim sortOrder(12) As String
        sortOrder(0) = "PremiumPositionCode"
        sortOrder(1) = "Description"
        sortOrder(2) = "EnableForPrintProductFlag"
        sortOrder(3) = "EnableForWebProductFlag"
        sortOrder(4) = "EnableForAllProductsFlag"
        sortOrder(5) = "ActiveFlag"
        sortOrder(6) = "MaxAvailablePagePercent"
        sortOrder(7) = "AddedBy"
        sortOrder(8) = "AddedOn"
        sortOrder(9) = "ChangedBy"
        sortOrder(10) = "ChangedOn"
        sortOrder(11) = "ConcurrencyId"

        Dim attrs(0) As Attribute
        attrs(0) = New BindableAttribute(True)
        coll = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(AdvertisingPremiumPosition)), attrs)

        Return coll.Sort(sortOrder)
    End Function

#Region "Base class method overrides"
    ''' <summary>
    ''' Overridable and throws on every call without touching the stored flag; a derived class that
    ''' overrides it replaces the throw, and assigning EnableForAllProductsFlag through its property
    ''' never reaches this method.
    ''' </summary>
    Public Overridable Sub SetEnableForAllProductsFlag(ByVal value As Boolean)
        '--// This method should never be called on this class. Call the base class method instead.
        Throw New System.NotImplementedException(" SetEnableForAllProductsFlag is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub
#End Region


End Class
End Namespace
