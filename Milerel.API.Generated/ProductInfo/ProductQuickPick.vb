' Wraps one product quick-pick record as a bindable business object. Every property reads by field
' name through the inherited Getter, and every writable one stores through Setter, with CType
' converting to the declared type. The constructors forward the container, row, schema or
' serialization state to BusinessObject unchanged, and ContainerType ties the record to
' ProductQuickPicks. PropertyDescriptors returns the Bindable properties ordered by a fixed name
' list.
Option Explicit On
Option Strict On
Imports System
Imports System.Data
Imports System.Reflection
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports TIMSS.Shared
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.API.Core
Namespace ProductInfo

    <Serializable()> _
    <Description("Product Quick Pick")> _
    Public Class ProductQuickPick
        Inherits BusinessObject

#Region "Private_Members"

        ''' <summary>
        ''' Shared by all instances and used only to trace the serialization hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#End Region

#Region "Constructor and Protected Methods"
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the object is attached to Container without a DataRow
        ''' being supplied.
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

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Must name the collection class that holds these objects, here ProductQuickPicks.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(ProductQuickPicks)
            End Get
        End Property

        ''' <summary>
        ''' Trace, then defer to the base; no transient values are added in this class.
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

#Region "Properties"


        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setters, so callers
        ''' cannot change them through this class.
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

        <Bindable(True)> _
        Public Overridable Property ExpirationDate() As Date
            Get
                ' If Getter returns Nothing, CType gives Date.MinValue, so an unset expiration
                ' date reads as that minimum date and not as an error.
                Return CType(Getter("ExpirationDate"), Date)
            End Get
            Set(ByVal value As Date)
                Setter("ExpirationDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property FundRaisingFlag() As Boolean
            Get
                Return CType(Getter("FundRaisingFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("FundRaisingFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' OrganizationId and OrganizationUnitId are stored independently, and nothing here checks
        ''' that the unit belongs to the organization.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(ByVal value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set(ByVal value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return CType(Getter("ProductId"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PublicFlag() As Boolean
            Get
                ' A Nothing from Getter reads as False for Boolean flags such as this one.
                Return CType(Getter("PublicFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("PublicFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property UserId() As String
            Get
                Return CType(Getter("UserId"), String)
            End Get
            Set(ByVal value As String)
                Setter("UserId", value)
            End Set
        End Property

#End Region

#Region "Display_Methods"


        ''' <summary>
        ''' Asks App.TypeCache for the properties of the type that App.GetAPITypeForInterface
        ''' resolves for ProductQuickPick, filtered by a BindableAttribute(True), then orders them
        ''' by Names.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim pdc As PropertyDescriptorCollection
            ' All twelve bindable properties declared in this class appear here in alphabetical
            ' order, so Sort's fixed order covers each of them. A new bindable property left off
            ' this list would fall after UserId.
            Dim Names() As String = {"AddedBy", _
                "AddedOn", _
                    "ChangedBy", _
                    "ChangedOn", _
                    "ConcurrencyId", _
                    "ExpirationDate", _
                    "FundRaisingFlag", _
                    "OrganizationId", _
                    "OrganizationUnitId", _
                    "ProductId", _
                    "PublicFlag", _
                    "UserId", _
                    Nothing}
            Dim Attributes(0) As System.Attribute
            Attributes(0) = New BindableAttribute(True)
            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductQuickPick)), Attributes)
            ' Sort returns a new, reordered collection and leaves pdc unchanged.
            Return pdc.Sort(Names)
        End Function


#End Region

    End Class
End Namespace
