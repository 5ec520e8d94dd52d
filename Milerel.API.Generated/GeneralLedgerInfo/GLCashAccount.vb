' Wraps one GL cash account record as a BusinessObject whose typed properties read and write named
' fields through the base Getter and Setter, so no values are held in fields of this class. The
' constructors let an instance start empty, join a GLCashAccounts collection with or without an
' existing DataRow, be built from a Schema, or be rebuilt from serialized data. The two
' serialization hooks only log and then defer to the base. PropertyDescriptors gives binding code
' the Bindable properties in a fixed name order.
Imports System.Runtime.Serialization
Imports System.Data
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Contract

Namespace GeneralLedgerInfo
    <Serializable()> _
    <Description("GL Cash Account")>
    Public Class GLCashAccount

        Inherits BusinessObject


        ''' <summary>
        ''' One logger shared by all instances of this class; the Debug calls below pass the calling
        ''' instance's BusinessContext with each message.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Passing Nothing for the row attaches the object to the collection without any
            ' existing DataRow.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            ' Hands an existing DataRow to the base together with the collection that owns it.
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Constructor with the signature .NET serialization looks for when a type controls its own
        ''' serialization; info and context go straight to the base.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Reports GLCashAccounts as the collection type for this object.
                Return GetType(GLCashAccounts)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' No extra transient values are added here, so what gets serialized is whatever the
            ' base adds; the log line runs before the base call.
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub


        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have getters only, so callers
        ''' cannot assign them through this class; the string passed to Getter must match the field
        ''' name exactly.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                ' If Getter returns Nothing, CType gives the default Date rather than failing; a
                ' DBNull.Value would make the cast throw.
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
        Public Overridable Property Company() As String
            Get
                Return CType(Getter("Company"), String)
            End Get
            Set(Value As String)
                Setter("Company", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable Property CurrencyCode() As String
            Get
                Return CType(Getter("CurrencyCode"), String)
            End Get
            Set(Value As String)
                Setter("CurrencyCode", Value)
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
        Public Overridable Property DefaultFlag() As Boolean
            Get
                ' A Nothing from Getter converts to False, so an unset flag reads the same as one
                ' stored as False.
                Return CType(Getter("DefaultFlag"), Boolean)
            End Get
            Set(Value As Boolean)
                Setter("DefaultFlag", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property DefaultForWebFlag() As Boolean
            Get
                Return CType(Getter("DefaultForWebFlag"), Boolean)
            End Get
            Set(Value As Boolean)
                Setter("DefaultForWebFlag", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property MerchantId() As String
            Get
                Return CType(Getter("MerchantId"), String)
            End Get
            Set(Value As String)
                Setter("MerchantId", Value)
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
        <Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set(Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property ReceiptTypeCode() As String
            Get
                Return CType(Getter("ReceiptTypeCode"), String)
            End Get
            Set(Value As String)
                Setter("ReceiptTypeCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Builds the descriptor list for data binding: fetch the properties marked Bindable(True)
        ''' on the type App.GetAPITypeForInterface returns for GLCashAccount, then reorder them by
        ''' the names array.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim p As Integer = 14
            Dim names As String() = New String(p) {}
            Dim attributes As Attribute() = New Attribute(0) {}
            names(0) = "AddedBy"
            names(1) = "AddedOn"
            names(2) = "ChangedBy"
            names(3) = "ChangedOn"
            names(4) = "Company"
            names(5) = "ConcurrencyId"
            names(6) = "CurrencyCode"
            names(7) = "DebitAccount"
            names(8) = "DefaultFlag"
            names(9) = "DefaultForWebFlag"
            names(10) = "MerchantId"
            names(11) = "OrganizationId"
            names(12) = "OrganizationUnitId"
            names(13) = "ReceiptTypeCode"
            attributes(0) = New BindableAttribute(True)
            ' The one-element attributes array acts as a filter, so only properties carrying
            ' BindableAttribute(True) come back; a property added without that attribute would be
            ' left out.
            Dim pdc As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(GLCashAccount)), attributes)
            ' PropertyDescriptorCollection.Sort(String()) returns a new collection with the named
            ' properties first in array order and any others after them sorted by name; the names
            ' here run alphabetically, so AddedBy comes first and ReceiptTypeCode last.
            Return pdc.Sort(names)
        End Function

    End Class
End Namespace
