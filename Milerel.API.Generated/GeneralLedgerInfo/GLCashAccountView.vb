' Exposes a read-mostly view of GL cash accounts: one writable field, ActiveFlag, plus read-only
' values such as the debit account's description and company number, all read by field name
' through the base Getter. Instances belong to a GLCashAccountViewList and can be built empty,
' from a collection with or without a DataRow, from a Schema, or from serialized data. The
' serialization hooks log and defer to the base. PropertyDescriptors returns the Bindable
' properties in alphabetical order for data binding.
Imports System.Runtime.Serialization
Imports System.Data
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Contract

Namespace GeneralLedgerInfo
    <Serializable()> _
    <Description("GL Cash Account View")>
    Public Class GLCashAccountView

        Inherits BusinessObject


        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Attaches to the list with no DataRow supplied; the base receives Nothing for the
            ' row.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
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
                ' The container is GLCashAccountViewList, not the GLCashAccounts collection used
                ' by the editable GLCashAccount class.
                Return GetType(GLCashAccountViewList)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' Only logs and delegates, so this class adds nothing to the serialized state beyond
            ' the base.
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub


        ''' <summary>
        ''' ActiveFlag is the only property here with a setter; Setter stores the value under the
        ''' same key the getter reads, so the two strings must stay identical.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property ActiveFlag() As Boolean
            Get
                Return CType(Getter("ActiveFlag"), Boolean)
            End Get
            Set(Value As Boolean)
                Setter("ActiveFlag", Value)
            End Set
        End Property
        ''' <summary>
        ''' From DebitAccount on, every property is read-only, so values can only come from the
        ''' underlying data and not from callers of this class.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property DebitAccount() As String
            Get
                Return CType(Getter("DebitAccount"), String)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property DebitAccountDescription() As String
            Get
                Return CType(Getter("DebitAccountDescription"), String)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property DebitCompanyNumber() As String
            Get
                Return CType(Getter("DebitCompanyNumber"), String)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property DefaultFlag() As Boolean
            Get
                ' A Nothing returned by Getter converts to False.
                Return CType(Getter("DefaultFlag"), Boolean)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property DefaultForWebFlag() As Boolean
            Get
                Return CType(Getter("DefaultForWebFlag"), Boolean)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property MerchantId() As String
            Get
                Return CType(Getter("MerchantId"), String)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ReceiptTypeCode() As String
            Get
                Return CType(Getter("ReceiptTypeCode"), String)
            End Get
        End Property

        ''' <summary>
        ''' Gathers the Bindable(True) properties of the resolved API type and orders them by the
        ''' names list, here ActiveFlag first through ReceiptTypeCode last.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim p As Integer = 10
            Dim names As String() = New String(p) {}
            Dim attributes As Attribute() = New Attribute(0) {}
            names(0) = "ActiveFlag"
            names(1) = "DebitAccount"
            names(2) = "DebitAccountDescription"
            names(3) = "DebitCompanyNumber"
            names(4) = "DefaultFlag"
            names(5) = "DefaultForWebFlag"
            names(6) = "MerchantId"
            names(7) = "OrganizationId"
            names(8) = "OrganizationUnitId"
            names(9) = "ReceiptTypeCode"
            attributes(0) = New BindableAttribute(True)
            Dim pdc As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(GLCashAccountView)), attributes)
            ' Sort places the ten listed names in array order; any Bindable property not listed
            ' would follow them, ordered by name.
            Return pdc.Sort(names)
        End Function

    End Class
End Namespace
