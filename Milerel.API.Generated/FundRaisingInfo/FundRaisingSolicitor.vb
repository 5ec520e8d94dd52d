' Wraps one fundraising-solicitor record as a BusinessObject. Each typed property reads or writes
' a named field through the base class's Getter and Setter and converts the raw value with a VB
' conversion function. An instance can start empty, belong to a FundRaisingSolicitors collection
' with or without a DataRow, come from a schema, or be rebuilt from serialized data, and each
' constructor passes its arguments to the base. The shared PropertyDescriptors function gives
' binding code this type's Bindable properties in a fixed name order.
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace FundRaisingInfo
    <Serializable(), Description("Fundraising Solicitor")>
    Public Class FundRaisingSolicitor
        Inherits BusinessObject

        ''' <summary>
        ''' One logger shared by every instance; only the two serialization hooks below use it, to
        ''' trace their calls under BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the object belongs to Container but wraps no DataRow yet;
        ''' use the two-argument overload to wrap an existing row.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Serialization constructor; all restoring of state is left to the matching base
        ''' constructor.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ' Reports FundRaisingSolicitors as the collection type for this object.
                Return GetType(FundRaisingSolicitors)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Only logs, then delegates; keep the base call, because an override without it would
            ' skip the base's own work for this step.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
        ''' <summary>
        ''' Only ActiveFlag, BeginDate, Comments, EndDate and the organization and solicitor fields
        ''' have setters; AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId can only be read
        ''' through this class.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property ActiveFlag As Boolean
            Get
                ' The string passed to Getter and Setter must match the field name exactly; CBool
                ' throws InvalidCastException when the stored value cannot be converted to
                ' Boolean.
                Return CBool(Getter("ActiveFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ActiveFlag", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn As Date
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable Property BeginDate As Date
            Get
                Return CDate(Getter("BeginDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("BeginDate", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn As Date
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable Property Comments As String
            Get
                Return CStr(Getter("Comments"))
            End Get
            Set(ByVal Value As String)
                Setter("Comments", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable Property EndDate As Date
            Get
                Return CDate(Getter("EndDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("EndDate", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrganizationId As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrganizationUnitId As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property SolicitorMasterCustomer As String
            Get
                Return CStr(Getter("SolicitorMasterCustomer"))
            End Get
            Set(ByVal Value As String)
                Setter("SolicitorMasterCustomer", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property SolicitorSubCustomer As Integer
            Get
                ' CInt rounds a fractional value to the nearest even integer, so a stored 2.5
                ' reads as 2 and 3.5 as 4, and a value outside the Integer range raises
                ' OverflowException.
                Return CInt(Getter("SolicitorSubCustomer"))
            End Get
            Set(ByVal Value As Integer)
                Setter("SolicitorSubCustomer", Value)
            End Set
        End Property

        ''' <summary>
        ''' Builds the descriptor set for binding code: f holds the thirteen property names in
        ''' presentation order, and o passes BindableAttribute(True), the attribute every property
        ''' here carries, to the type-cache lookup.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim c As PropertyDescriptorCollection
            Dim f(13) As String
            Dim o(0) As Attribute
            f(0) = "ActiveFlag"
            f(1) = "AddedBy"
            f(2) = "AddedOn"
            f(3) = "BeginDate"
            f(4) = "ChangedBy"
            f(5) = "ChangedOn"
            f(6) = "Comments"
            f(7) = "ConcurrencyId"
            f(8) = "EndDate"
            f(9) = "OrganizationId"
            f(10) = "OrganizationUnitId"
            f(11) = "SolicitorMasterCustomer"
            f(12) = "SolicitorSubCustomer"
            o(0) = New BindableAttribute(True)
            ' Descriptors come from the type that GetAPITypeForInterface maps this class to, not
            ' from GetType(FundRaisingSolicitor) itself, so a mapped subclass that overrides these
            ' Overridable properties is the one described.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(FundRaisingSolicitor)), o)
            ' Sort returns a new collection with the properties named in f first, in that order,
            ' and any others after them; a property added to the class needs a slot in f to get a
            ' set position.
            Return c.Sort(f)
        End Function
    End Class
End Namespace
