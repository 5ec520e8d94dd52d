' Holds one GL intercompany account record: a credit and a debit account string tied to a company
' number, an external company number and an organization id, with read-only audit fields and
' ConcurrencyId. Every property reads or writes a named field through the base Getter and Setter.
' Instances belong to GLIntercompanyAccounts and are created through the usual BusinessObject
' constructors, including one for serialized data. PropertyDescriptors orders the Bindable
' properties alphabetically, which differs from the order they are declared in.
Imports System.Runtime.Serialization
Imports System.Data
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Contract

Namespace GeneralLedgerInfo
    <Serializable()> _
    <Description("GL Intercompany Account")>
    Public Class GLIntercompanyAccount

        Inherits BusinessObject


        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Collection only; the base receives Nothing for the row.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            ' Wraps an existing DataRow owned by the given collection.
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Deserialization entry point; info and context pass unchanged to the base.
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Reports GLIntercompanyAccounts as the owning collection type.
                Return GetType(GLIntercompanyAccounts)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' Nothing is added to the serialized state here beyond what the base adds.
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub


        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' Read-only Long; a Nothing from Getter becomes 0 through CType.
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property
        ''' <summary>
        ''' CreditAccount and DebitAccount are independent strings; nothing in this class checks
        ''' that they differ or that either is filled.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property CreditAccount() As String
            Get
                Return CType(Getter("CreditAccount"), String)
            End Get
            Set(Value As String)
                Setter("CreditAccount", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property DebitAccount() As String
            Get
                Return CType(Getter("DebitAccount"), String)
            End Get
            Set(Value As String)
                Setter("DebitAccount", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property ExternalCompanyNumber() As String
            Get
                Return CType(Getter("ExternalCompanyNumber"), String)
            End Get
            Set(Value As String)
                Setter("ExternalCompanyNumber", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property
        ''' <summary>
        ''' CompanyNumber is declared last, yet the descriptor order below lists it fifth.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property CompanyNumber() As String
            Get
                Return CType(Getter("CompanyNumber"), String)
            End Get
            Set(Value As String)
                Setter("CompanyNumber", Value)
            End Set
        End Property

        ''' <summary>
        ''' Produces the binding descriptors: the Bindable(True) properties of the resolved API
        ''' type, sorted by the names array.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim p As Integer = 10
            Dim names As String() = New String(p) {}
            Dim attributes As Attribute() = New Attribute(0) {}
            names(0) = "AddedBy"
            names(1) = "AddedOn"
            names(2) = "ChangedBy"
            names(3) = "ChangedOn"
            ' Alphabetical placement puts CompanyNumber after ChangedOn and before ConcurrencyId,
            ' so bound views show it there rather than in declaration order.
            names(4) = "CompanyNumber"
            names(5) = "ConcurrencyId"
            names(6) = "CreditAccount"
            names(7) = "DebitAccount"
            names(8) = "ExternalCompanyNumber"
            names(9) = "OrganizationId"
            attributes(0) = New BindableAttribute(True)
            Dim pdc As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(GLIntercompanyAccount)), attributes)
            ' Sort(names) keeps the listed order; any Bindable property not named would appear
            ' after these, sorted by name.
            Return pdc.Sort(names)
        End Function

    End Class
End Namespace
