' Represents one fundraising expense entry as a data-bound business object. Each property reads
' from the inherited field store through Getter, keyed by a string, and casts the value with
' CType; writable properties store through Setter under the same key. The audit fields and
' ConcurrencyId can be read but not assigned here. ExpenseAmount and ExpenseDate carry the money
' and the date, while Fund, Campaign and Appeal hold plain strings with no cross-checks.
' PropertyDescriptors returns the bindable properties in a fixed alphabetical order for binding
' code.
Imports System.ComponentModel
Imports Milerel.Logging

Namespace FundRaisingInfo

''' <summary>
''' Fundraising Expense
''' </summary>
<Serializable>
<Description("Fundraising Expense")> _
Public Class FundRaisingExpense
    Inherits Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' Shared across all instances and created once for the class, so the debug messages from both
    ''' serialization hooks go through one logger.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"
    ''' <summary>
    ''' Sets no field; only the implicit base constructor runs.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Collection-only construction: the base receives Nothing as the row.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Passes the collection and an existing DataRow unchanged to the base.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub
    ''' <summary>
    ''' Builds the object from a Schema alone.
    ''' </summary>
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Required for restoring a Serializable instance; the framework calls this signature, and both
    ''' arguments go to the base.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region

#Region "Overriden Properties"

    ''' <summary>
    ''' Tells base-class code that FundRaisingExpenses is the collection type for this class.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            Return GetType(FundRaisingExpenses)
        End Get
    End Property

#End Region
    ''' <summary>
    ''' Logs and then delegates, adding no transient values. A value saved here would need a
    ''' matching read in DeserializeTransientProperties.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()

    End Sub

    ''' <summary>
    ''' Logs and then lets the base restore its transient state.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()

    End Sub


#Region "Properties"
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
                ' Getter only; an unset value reads as the default Date after CType.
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
        ''' Concurrency Id 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' Read-only; a Nothing from Getter reads as 0.
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property

        ''' <summary>
        ''' Description 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Description() As String
            Get
                Return CType(Getter("Description"), String)
            End Get
            Set(ByVal Value As String)
                ' The setter stores any String, including Nothing, under the Description key
                ' without trimming or length checks.
                Setter("Description", Value)
            End Set
        End Property

        ''' <summary>
        ''' Expense Amount 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ExpenseAmount() As Decimal
            Get
                Return CType(Getter("ExpenseAmount"), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                ' Example: assigning 99.95D stores 99.95, and the getter returns 99.95 as a
                ' Decimal. No sign or range check applies, so a negative amount is stored as
                ' given.
                Setter("ExpenseAmount", Value)
            End Set
        End Property

        ''' <summary>
        ''' Expense Date 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ExpenseDate() As Date
            Get
                Return CType(Getter("ExpenseDate"), Date)
            End Get
            Set(ByVal Value As Date)
                ' Stored unchanged; nothing here relates ExpenseDate to any other date field.
                Setter("ExpenseDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' Expense Reference 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ExpenseReference() As String
            Get
                Return CType(Getter("ExpenseReference"), String)
            End Get
            Set(ByVal Value As String)
                Setter("ExpenseReference", Value)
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
        ''' Fundraising Expense Id 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property FundRaisingExpenseId() As Long
            Get
                Return CType(Getter("FundRaisingExpenseId"), Long)
            End Get
            Set(ByVal Value As Long)
                ' Long key stored without a uniqueness check.
                Setter("FundRaisingExpenseId", Value)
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
        ''' Expense Class Code 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ExpenseClassCode() As String
            Get
                ' Declared last but placed at position 9 in PropertyDescriptors, because that list
                ' is alphabetical rather than in declaration order.
                Return CType(Getter("ExpenseClassCode"), String)
            End Get
            Set(ByVal Value As String)
                Setter("ExpenseClassCode", Value)
            End Set
        End Property


#End Region

#Region "Schema accessor"

        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Names listed alphabetically; Sort below uses them to fix the descriptor order.
            Dim _cols(16) As String
            ' One-element attribute array holding Bindable(True), which every property above
            ' carries.
            Dim _attrs(0) As Attribute 

            _cols(0) = "AddedBy"
            _cols(1) = "AddedOn"
            _cols(2) = "Appeal"
            _cols(3) = "Campaign"
            _cols(4) = "ChangedBy"
            _cols(5) = "ChangedOn"
            _cols(6) = "ConcurrencyId"
            _cols(7) = "Description"
            _cols(8) = "ExpenseAmount"
            _cols(9) = "ExpenseClassCode"
            _cols(10) = "ExpenseDate"
            _cols(11) = "ExpenseReference"
            _cols(12) = "Fund"
            _cols(13) = "FundRaisingExpenseId"
            _cols(14) = "OrganizationId"
            _cols(15) = "OrganizationUnitId"
            _attrs(0) = New BindableAttribute(True)
            ' Reads descriptors from the type that GetAPITypeForInterface returns for
            ' FundRaisingExpense, filters them by _attrs, and then orders them by _cols. AddedBy
            ' therefore comes first and OrganizationUnitId comes last among the named entries.
            Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(FundRaisingExpense)), _attrs).Sort(_cols)
        End Function

#End Region


End Class
End Namespace
