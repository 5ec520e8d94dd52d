' Wraps one fundraising recognition structure as a bindable business object. Its typed properties
' read named fields through the inherited Getter and write settable ones through the inherited
' Setter, leaving storage to the base class. The flags, qualifying-month count, organization
' identifiers and structure name are all plain values passed straight through, with no
' cross-checks in this class. Constructors forward to the base for new, collection-bound,
' schema-built and deserialized objects, and PropertyDescriptors supplies the bindable properties
' in alphabetical order for data binding.
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Logging
Imports System.Runtime.Serialization
Imports System.ComponentModel

Namespace FundRaisingInfo
<Serializable(), System.ComponentModel.Description("Fundraising Recognition Structure")> _
Public Class FundRaisingRecognitionStructure
    Inherits BusinessObject

#Region " Class Member Declarations "
    ''' <summary>
    ''' One logger for the whole class, used only to trace the two transient-serialization
    ''' overrides.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region " Constructors "
    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Forwards to the collection-and-row base constructor with Nothing as the row, attaching the
    ''' object to the collection without a DataRow.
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
    ''' Lets the base restore the object from serialized data, so this constructor's signature must
    ''' stay unchanged.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region
#Region " Overridable Methods "
    ''' <summary>
    ''' Reports FundRaisingRecognitionStructures as the holding collection type, which must be kept
    ''' in step with that class's name.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As System.Type
        Get
            Return GetType(FundRaisingRecognitionStructures)
        End Get
    End Property

    ''' <summary>
    ''' Logs and delegates, and removing the base call would skip the base class's
    ''' transient-property work before serialization.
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
    ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId expose getters only, so their
    ''' values reach callers solely through Getter.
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

    ''' <summary>
    ''' If Getter yields Nothing, CType to Boolean returns False, so an unset flag cannot be told
    ''' apart from a cleared one.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property AlwaysProcessFlag() As Boolean
        Get
            Return CType(Getter("AlwaysProcessFlag"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Setter("AlwaysProcessFlag", Value)
        End Set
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
    ''' A data property stored under the field name Description, separate from the class-level
    ''' Description attribute text.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property Description() As String
        Get
            Return CType(Getter("Description"), String)
        End Get
        Set(ByVal Value As String)
            Setter("Description", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property LifetimeFlag() As Boolean
        Get
            Return CType(Getter("LifetimeFlag"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Setter("LifetimeFlag", Value)
        End Set
    End Property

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

    ''' <summary>
    ''' A plain Integer passed straight to Setter, so zero or negative month counts are not rejected
    ''' here, and nothing ties it to LifetimeFlag.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property QualifyingMonths() As Integer
        Get
            Return CType(Getter("QualifyingMonths"), Integer)
        End Get
        Set(ByVal Value As Integer)
            Setter("QualifyingMonths", Value)
        End Set
    End Property

    ''' <summary>
    ''' Structure name as text, matching the RecognitionStructure field that
    ''' FundRaisingRecognitionLevel carries, though neither class checks the other's value.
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

#End Region

#Region "PropertyDescriptors"
    ''' <summary>
    ''' Asks App.TypeCache for the properties of the type App.GetAPITypeForInterface gives for this
    ''' class, filtered by BindableAttribute(True), and reorders them by the name list.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim _sortArray As String() = New String(13) {}
        Dim _atts(0) As Attribute

        ' Names stay alphabetical, with Description seventh between ConcurrencyId and
        ' LifetimeFlag, and PropertyDescriptorCollection.Sort puts any unlisted property after the
        ' listed ones.
        _sortArray(0) = "ActiveFlag"
        _sortArray(1) = "AddedBy"
        _sortArray(2) = "AddedOn"
        _sortArray(3) = "AlwaysProcessFlag"
        _sortArray(4) = "ChangedBy"
        _sortArray(5) = "ChangedOn"
        _sortArray(6) = "ConcurrencyId"
        _sortArray(7) = "Description"
        _sortArray(8) = "LifetimeFlag"
        _sortArray(9) = "OrganizationId"
        _sortArray(10) = "OrganizationUnitId"
        _sortArray(11) = "QualifyingMonths"
        _sortArray(12) = "RecognitionStructure"
        _atts(0) = New BindableAttribute(True)

        Return (App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(FundRaisingRecognitionStructure)), _atts)).Sort(_sortArray)

    End Function
#End Region

End Class
End Namespace
