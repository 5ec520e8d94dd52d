' Wraps one fundraising recognition level, an amount band with minimum and maximum values tied to
' an organization, unit, customer type and recognition structure name, as a bindable business
' object. Every property converts the inherited Getter's value for its field name, and writable
' ones store through the inherited Setter, so the base class holds the data. Constructors mirror
' the base ones for new, collection-bound, schema-built and deserialized objects.
' PropertyDescriptors exposes the bindable properties in alphabetical order for data binding.
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Logging
Imports System.Runtime.Serialization
Imports System.ComponentModel

Namespace FundRaisingInfo
<Serializable(), Description("Fundraising Recognition Level")> _
Public Class FundRaisingRecognitionLevel
    Inherits BusinessObject

#Region " Class Member Declarations "
    ''' <summary>
    ''' Shared by all instances, and written to only by the two serialization overrides.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region " Constructors "
    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Uses the collection-and-row base constructor with Nothing as the row, so no DataRow is
    ''' supplied at creation.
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
    ''' Deserialization path, where the base class restores state from the SerializationInfo, so
    ''' this signature must not change.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region
#Region " Overridable Methods "
    ''' <summary>
    ''' Names FundRaisingRecognitionLevels as the collection type that holds these objects, so it
    ''' has to follow any rename of that class.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As System.Type
        Get
            Return GetType(FundRaisingRecognitionLevels)
        End Get
    End Property

    ''' <summary>
    ''' Only logs before delegating, and the base call must remain so the base's transient-property
    ''' handling still runs.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

#End Region



#Region " Public Properties "
    ''' <summary>
    ''' If Getter yields Nothing, CType to Boolean gives False, making an unset flag look inactive.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property ActiveFlag() As Boolean
        Get
            Return CType(Getter("ActiveFlag"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Setter("ActiveFlag", Value)
        End Set
    End Property

    ''' <summary>
    ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId are getter-only, so this class
    ''' gives callers no way to write audit or concurrency values.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CType(Getter("AddedBy"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            Return CType(Getter("AddedOn"), Date)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Getter("ChangedBy"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            Return CType(Getter("ChangedOn"), Date)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CType(Getter("ConcurrencyId"), Long)
        End Get
    End Property

    ''' <summary>
    ''' Stored independently of MinimumAmount, and nothing here checks that the minimum does not
    ''' exceed the maximum or that bands of different levels do not overlap.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property MaximumAmount() As Decimal
        Get
            Return CType(Getter("MaximumAmount"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            Setter("MaximumAmount", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property MinimumAmount() As Decimal
        Get
            Return CType(Getter("MinimumAmount"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            Setter("MinimumAmount", Value)
        End Set
    End Property

    ''' <summary>
    ''' Organization and unit identifiers are plain strings passed straight to Setter without lookup
    ''' or validation in this class.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property OrganizationId() As String
        Get
            Return CType(Getter("OrganizationId"), String)
        End Get
        Set(ByVal Value As String)
            Setter("OrganizationId", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationUnitId() As String
        Get
            Return CType(Getter("OrganizationUnitId"), String)
        End Get
        Set(ByVal Value As String)
            Setter("OrganizationUnitId", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property RecognitionLevelCode() As String
        Get
            Return CType(Getter("RecognitionLevelCode"), String)
        End Get
        Set(ByVal Value As String)
            Setter("RecognitionLevelCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' Holds a structure name as text, the same field name FundRaisingRecognitionStructure uses,
    ''' though nothing here checks that a matching structure exists.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property RecognitionStructure() As String
        Get
            Return CType(Getter("RecognitionStructure"), String)
        End Get
        Set(ByVal Value As String)
            Setter("RecognitionStructure", Value)
        End Set
    End Property

    ''' <summary>
    ''' Declared last, but PropertyDescriptors sorts it seventh, between ConcurrencyId and
    ''' MaximumAmount, because binding order comes from the name array.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property CustomerTypeCode() As String
        Get
            Return CType(Getter("CustomerTypeCode"), String)
        End Get
        Set(ByVal Value As String)
            Setter("CustomerTypeCode", Value)
        End Set
    End Property

#End Region

#Region "PropertyDescriptors"
    ''' <summary>
    ''' Fetches properties from App.TypeCache for the type App.GetAPITypeForInterface returns for
    ''' this class, filtered by BindableAttribute(True), and sorts them by the name list.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim _sortArray As String() = New String(13) {}
        Dim _atts(0) As Attribute

        ' Keep this list alphabetical and complete, since PropertyDescriptorCollection.Sort places
        ' listed names first in array order and any unlisted property after them.
        _sortArray(0) = "ActiveFlag"
        _sortArray(1) = "AddedBy"
        _sortArray(2) = "AddedOn"
        _sortArray(3) = "ChangedBy"
        _sortArray(4) = "ChangedOn"
        _sortArray(5) = "ConcurrencyId"
        _sortArray(6) = "CustomerTypeCode"
        _sortArray(7) = "MaximumAmount"
        _sortArray(8) = "MinimumAmount"
        _sortArray(9) = "OrganizationId"
        _sortArray(10) = "OrganizationUnitId"
        _sortArray(11) = "RecognitionLevelCode"
        _sortArray(12) = "RecognitionStructure"
        _atts(0) = New BindableAttribute(True)

        Return (App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(FundRaisingRecognitionLevel)), _atts)).Sort(_sortArray)

    End Function
#End Region

End Class
End Namespace
