' Wraps one fundraising moves-plan stage record as a bindable business object. Each typed property
' converts whatever the inherited Getter returns for a field name, and each settable one hands its
' value to the inherited Setter, so the data itself is held by the base class. Five constructors
' cover a new object, membership in a collection with or without a DataRow, creation from a
' Schema, and rebuilding from serialized data. The shared PropertyDescriptors function gives
' binding code the bindable properties in a fixed order.
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Logging
Imports System.Runtime.Serialization
Imports System.ComponentModel

Namespace FundRaisingInfo
<Serializable(), Description("Fund Raising Prospect Moves Plan Stage")> _
Public Class FundRaisingProspectMovesPlanStage
    Inherits BusinessObject

#Region " Class Member Declarations "
    ''' <summary>
    ''' One logger is shared by every instance, and only the two transient-serialization overrides
    ''' write to it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region " Constructors "
    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Calls the two-argument base constructor with Nothing as the row, so the object joins the
    ''' collection without a DataRow being handed over.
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
    ''' Deserialization path: the SerializationInfo and StreamingContext go straight to the base,
    ''' which restores the state, so this signature has to stay unchanged.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region
#Region " Overridable Methods "
    ''' <summary>
    ''' Links this object to the FundRaisingProspectMovesPlanStages collection type, so renaming or
    ''' replacing that collection means changing this value too.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As System.Type
        Get
            Return GetType(FundRaisingProspectMovesPlanStages)
        End Get
    End Property

    ''' <summary>
    ''' Adds only a debug log entry, and the base call must stay or the base class's own
    ''' transient-property work before serialization would be skipped.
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
    ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no Set block, so callers can
    ''' read these audit values through this class but cannot assign them.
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
    Public Overridable Property Comments() As String
        Get
            Return CType(Getter("Comments"), String)
        End Get
        Set(ByVal Value As String)
            Setter("Comments", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CType(Getter("ConcurrencyId"), Long)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property FundRaisingProspectMovesPlanId() As Long
        Get
            Return CType(Getter("FundRaisingProspectMovesPlanId"), Long)
        End Get
        Set(ByVal Value As Long)
            Setter("FundRaisingProspectMovesPlanId", Value)
        End Set
    End Property

    ''' <summary>
    ''' Typed Decimal, unlike the Long FundRaisingProspectMovesPlanId, so both the CType conversion
    ''' and the setter work in Decimal.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property FundRaisingProspectMovesPlanStageId() As Decimal
        Get
            Return CType(Getter("FundRaisingProspectMovesPlanStageId"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            Setter("FundRaisingProspectMovesPlanStageId", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property MovesStageCode() As String
        Get
            Return CType(Getter("MovesStageCode"), String)
        End Get
        Set(ByVal Value As String)
            Setter("MovesStageCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' If Getter yields Nothing, CType to Date returns the default #1/1/0001# rather than Nothing,
    ''' so an unset date reads as that value.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property MovesStageDate() As Date
        Get
            Return CType(Getter("MovesStageDate"), Date)
        End Get
        Set(ByVal Value As Date)
            Setter("MovesStageDate", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property SolicitorMasterCustomerId() As String
        Get
            Return CType(Getter("SolicitorMasterCustomerId"), String)
        End Get
        Set(ByVal Value As String)
            Setter("SolicitorMasterCustomerId", Value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property SolicitorSubCustomerID() As Integer
        Get
            Return CType(Getter("SolicitorSubCustomerID"), Integer)
        End Get
        Set(ByVal Value As Integer)
            Setter("SolicitorSubCustomerID", Value)
        End Set
    End Property

#End Region

#Region "PropertyDescriptors"
    ''' <summary>
    ''' Fetches properties from App.TypeCache for the type that App.GetAPITypeForInterface returns
    ''' for this class, filtered by BindableAttribute(True), then orders them by the name array.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim _sortArray As String() = New String(12) {}
        Dim _atts(0) As Attribute

        ' The names are in alphabetical order, and PropertyDescriptorCollection.Sort puts listed
        ' names first in that order with unlisted properties after them, so a new bindable
        ' property belongs in this list too.
        _sortArray(0) = "AddedBy"
        _sortArray(1) = "AddedOn"
        _sortArray(2) = "ChangedBy"
        _sortArray(3) = "ChangedOn"
        _sortArray(4) = "Comments"
        _sortArray(5) = "ConcurrencyId"
        _sortArray(6) = "FundRaisingProspectMovesPlanId"
        _sortArray(7) = "FundRaisingProspectMovesPlanStageId"
        _sortArray(8) = "MovesStageCode"
        _sortArray(9) = "MovesStageDate"
        _sortArray(10) = "SolicitorMasterCustomerId"
        _sortArray(11) = "SolicitorSubCustomerID"
        _atts(0) = New BindableAttribute(True)

        Return (App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(FundRaisingProspectMovesPlanStage)), _atts)).Sort(_sortArray)

    End Function
#End Region

End Class
End Namespace
