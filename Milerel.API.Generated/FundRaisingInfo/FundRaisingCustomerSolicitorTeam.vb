' Represents one solicitor-team assignment for a fundraising customer as a data-bound business
' object. Every property goes through the inherited Getter and Setter, keyed by a string that
' matches the field name, and CType converts the stored value to the declared type. The audit
' fields and ConcurrencyId can be read but not assigned here. The record holds two customer pairs,
' one for the customer and one for the solicitor, and an active period given by BeginDate and
' EndDate. The shared PropertyDescriptors function returns the bindable properties in alphabetical
' name order.
Imports System.ComponentModel
Imports Milerel.Logging

Namespace FundRaisingInfo

''' <summary>
''' Fundraising Customer Solicitor Team
''' </summary>
<Serializable>
<Description("Fundraising Customer Solicitor Team")> _
Public Class FundRaisingCustomerSolicitorTeam
    Inherits Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' Created once per class, not per instance, so all solicitor-team objects write through the
    ''' same logger.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"
    ''' <summary>
    ''' Leaves all fields unset; only the implicit base constructor runs.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Attaches the object to a collection without a row by passing Nothing as the row to the base
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Passes the collection and an existing DataRow unchanged to the base constructor.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub
    ''' <summary>
    ''' Builds the object from a Schema, with no container or row.
    ''' </summary>
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Called by the serialization framework when a Serializable instance is restored. Both
    ''' arguments must be forwarded to the base for the stored state to come back.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region

#Region "Overriden Properties"

    ''' <summary>
    ''' Gives base-class code FundRaisingCustomerSolicitorTeams as the collection type for this
    ''' class.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            Return GetType(FundRaisingCustomerSolicitorTeams)
        End Get
    End Property

#End Region
    ''' <summary>
    ''' Adds no transient state: it logs and then delegates. A transient value added here needs a
    ''' matching read in DeserializeTransientProperties.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()

    End Sub

    ''' <summary>
    ''' Logs and then lets the base restore whatever transient state it saved; the order matches the
    ''' save method above.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()

    End Sub


#Region "Properties"
        ''' <summary>
        ''' Active Flag 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ActiveFlag() As Boolean
            Get
                ' If Getter yields Nothing, CType gives False, so an unset flag reads as inactive.
                Return CType(Getter("ActiveFlag"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Setter("ActiveFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Added By 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property

        ''' <summary>
        ''' Added On 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                ' An unset value comes back as the default Date, because CType turns Nothing into
                ' that value.
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property

        ''' <summary>
        ''' Appeal 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Appeal() As String
            Get
                Return CType(Getter("Appeal"), String)
            End Get
            Set(ByVal Value As String)
                Setter("Appeal", Value)
            End Set
        End Property

        ''' <summary>
        ''' Begin Date 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property BeginDate() As Date
            Get
                Return CType(Getter("BeginDate"), Date)
            End Get
            Set(ByVal Value As Date)
                ' Stored as given; nothing in this class compares BeginDate with EndDate, so any
                ' ordering rule must be enforced elsewhere.
                Setter("BeginDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' Campaign 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Campaign() As String
            Get
                Return CType(Getter("Campaign"), String)
            End Get
            Set(ByVal Value As String)
                Setter("Campaign", Value)
            End Set
        End Property

        ''' <summary>
        ''' Changed By 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property

        ''' <summary>
        ''' Changed On 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property

        ''' <summary>
        ''' Comments 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Comments() As String
            Get
                Return CType(Getter("Comments"), String)
            End Get
            Set(ByVal Value As String)
                Setter("Comments", Value)
            End Set
        End Property

        ''' <summary>
        ''' Concurrency Id 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' Getter only, so callers cannot change this value through this class. A Nothing
                ' from Getter reads as 0.
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property

        ''' <summary>
        ''' End Date 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property EndDate() As Date
            Get
                Return CType(Getter("EndDate"), Date)
            End Get
            Set(ByVal Value As Date)
                ' Example: setting BeginDate to 1/1/2020 and EndDate to 12/31/2019 stores both
                ' values unchanged, because each setter writes only its own key.
                Setter("EndDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' Fund 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Fund() As String
            Get
                Return CType(Getter("Fund"), String)
            End Get
            Set(ByVal Value As String)
                Setter("Fund", Value)
            End Set
        End Property

        ''' <summary>
        ''' Fund Raising Customer Solicitor Team Id 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property FundRaisingCustomerSolicitorTeamId() As Long
            Get
                Return CType(Getter("FundRaisingCustomerSolicitorTeamId"), Long)
            End Get
            Set(ByVal Value As Long)
                ' Long key; the setter stores any value without a uniqueness check.
                Setter("FundRaisingCustomerSolicitorTeamId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Master Customer Id 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property MasterCustomerId() As String
            Get
                Return CType(Getter("MasterCustomerId"), String)
            End Get
            Set(ByVal Value As String)
                ' Together with SubCustomerId, identifies the customer; the Solicitor pair below
                ' identifies the solicitor in the same two-part form of a String and an Integer.
                Setter("MasterCustomerId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Organization Id 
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

        ''' <summary>
        ''' Organization Unit Id 
        ''' </summary>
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
        ''' Solicitor Master Customer 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property SolicitorMasterCustomer() As String
            Get
                Return CType(Getter("SolicitorMasterCustomer"), String)
            End Get
            Set(ByVal Value As String)
                ' String half of the solicitor's two-part customer reference; it is stored
                ' independently of SolicitorSubCustomer, so setting one does not change the other.
                Setter("SolicitorMasterCustomer", Value)
            End Set
        End Property

        ''' <summary>
        ''' Solicitor Sub Customer 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property SolicitorSubCustomer() As Integer
            Get
                Return CType(Getter("SolicitorSubCustomer"), Integer)
            End Get
            Set(ByVal Value As Integer)
                ' Integer like SubCustomerId. A stored value outside the Integer range would make
                ' CType throw OverflowException.
                Setter("SolicitorSubCustomer", Value)
            End Set
        End Property

        ''' <summary>
        ''' Sub Customer Id 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property SubCustomerId() As Integer
            Get
                Return CType(Getter("SubCustomerId"), Integer)
            End Get
            Set(ByVal Value As Integer)
                Setter("SubCustomerId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Team 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Team() As String
            Get
                Return CType(Getter("Team"), String)
            End Get
            Set(ByVal Value As String)
                Setter("Team", Value)
            End Set
        End Property

        ''' <summary>
        ''' Team Class Code 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property TeamClassCode() As String
            Get
                Return CType(Getter("TeamClassCode"), String)
            End Get
            Set(ByVal Value As String)
                ' The key string here must match the field name exactly, because Getter and Setter
                ' find the value by this text.
                Setter("TeamClassCode", Value)
            End Set
        End Property


#End Region

#Region "Schema accessor"

        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Alphabetical names that fix the descriptor order; for example, ActiveFlag comes
            ' first even though binding code might otherwise list the properties differently.
            Dim _cols(21) As String
            ' Holds Bindable(True), which every property in this class carries.
            Dim _attrs(0) As Attribute 

            _cols(0) = "ActiveFlag"
            _cols(1) = "AddedBy"
            _cols(2) = "AddedOn"
            _cols(3) = "Appeal"
            _cols(4) = "BeginDate"
            _cols(5) = "Campaign"
            _cols(6) = "ChangedBy"
            _cols(7) = "ChangedOn"
            _cols(8) = "Comments"
            _cols(9) = "ConcurrencyId"
            _cols(10) = "EndDate"
            _cols(11) = "Fund"
            _cols(12) = "FundRaisingCustomerSolicitorTeamId"
            _cols(13) = "MasterCustomerId"
            _cols(14) = "OrganizationId"
            _cols(15) = "OrganizationUnitId"
            _cols(16) = "SolicitorMasterCustomer"
            _cols(17) = "SolicitorSubCustomer"
            _cols(18) = "SubCustomerId"
            _cols(19) = "Team"
            _cols(20) = "TeamClassCode"
            _attrs(0) = New BindableAttribute(True)
            ' Reads descriptors from the type that GetAPITypeForInterface returns for this class,
            ' filters them by _attrs, and sorts them by _cols. SolicitorMasterCustomer therefore
            ' lands at position 16, just before SolicitorSubCustomer.
            Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(FundRaisingCustomerSolicitorTeam)), _attrs).Sort(_cols)
        End Function

#End Region


End Class
End Namespace
