' Represents one order sales tax master record as a BusinessObject whose typed properties each
' read or write a named value through the base class's Getter and Setter, converting the result
' with CType. The constructors only forward to the base class, and ContainerType reports
' OrderSalesTaxMasters as the collection type for these records. PropertyDescriptors lists the
' bindable properties of the API type mapped to this class and orders them by a fixed array of
' names. The audit fields and ConcurrencyId can only be read here; the company, country,
' organization, tax category and id values can also be set.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API.Core.TypeConversion
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging
Namespace OrderInfo
    <Serializable> _
    <Global.System.ComponentModel.Description("Order Sales Tax Master")> _
    Public Class OrderSalesTaxMaster
        Inherits BusinessObject

        ''' <summary>
        ''' One logger shared by every instance of the class; it is used only for the debug lines
        ''' written by the serialization hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Casting Nothing to DataRow binds this call to the base constructor that takes a
            ' container and a row, so the record joins the collection without a row.
            MyBase.New(Container, CType(Nothing, DataRow))
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' This signature matches the constructor .NET serialization calls for ISerializable
            ' types; all restoring is left to the base class.
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType As Global.System.Type
            Get
                ' Returns the collection class for this record, so the base class and callers can
                ' get it from an instance.
                Return GetType(OrderSalesTaxMasters)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Only writes a debug line, then hands all the work to the base implementation.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        <Bindable(true)>  _
        Public Overridable ReadOnly Property AddedBy As String
            Get
                ' There is no setter, so the value can only come through the base class. If Getter
                ' returns Nothing, CType gives Nothing for a String but 1 January 0001 for a Date.
                Return CType(Me.Getter("AddedBy"),String)
            End Get
        End Property

        <Bindable(true)>  _
        Public Overridable ReadOnly Property AddedOn As Date
            Get
                Return CType(Me.Getter("AddedOn"),Date)
            End Get
        End Property

        <Bindable(true)>  _
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return CType(Me.Getter("ChangedBy"),String)
            End Get
        End Property

        <Bindable(true)>  _
        Public Overridable ReadOnly Property ChangedOn As Date
            Get
                Return CType(Me.Getter("ChangedOn"),Date)
            End Get
        End Property

        <Bindable(true)>  _
        Public Overridable Property CompanyNumber As String
            Get
                Return CType(Me.Getter("CompanyNumber"),String)
            End Get
            Set
                ' The key must match the getter's key and the entry in PropertyDescriptors
                ' exactly, because the value is stored and read back under that name.
                Me.Setter("CompanyNumber",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                ' Read-only like the audit fields; CType turns a Nothing result into 0.
                Return CType(Me.Getter("ConcurrencyId"),Long)
            End Get
        End Property

        <Bindable(true)>  _
        Public Overridable Property CountryCode As String
            Get
                Return CType(Me.Getter("CountryCode"),String)
            End Get
            Set
                Me.Setter("CountryCode",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property OrderSalesTaxMasterId As Long
            Get
                Return CType(Me.Getter("OrderSalesTaxMasterId"),Long)
            End Get
            Set
                Me.Setter("OrderSalesTaxMasterId",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property OrganizationId As String
            Get
                Return CType(Me.Getter("OrganizationId"),String)
            End Get
            Set
                Me.Setter("OrganizationId",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property OrganizationUnitId As String
            Get
                Return CType(Me.Getter("OrganizationUnitId"),String)
            End Get
            Set
                Me.Setter("OrganizationUnitId",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property TaxCategoryCode As String
            Get
                Return CType(Me.Getter("TaxCategoryCode"),String)
            End Get
            Set
                Me.Setter("TaxCategoryCode",value)
            End Set
        End Property

        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim c As PropertyDescriptorCollection
            Dim f(11) As String
            Dim o(0) As Attribute
            ' These names set the order of the returned collection; a renamed property must also
            ' be renamed here.
            f(0) = "AddedBy"
            f(1) = "AddedOn"
            f(2) = "ChangedBy"
            f(3) = "ChangedOn"
            f(4) = "CompanyNumber"
            f(5) = "ConcurrencyId"
            f(6) = "CountryCode"
            f(7) = "OrderSalesTaxMasterId"
            f(8) = "OrganizationId"
            f(9) = "OrganizationUnitId"
            f(10) = "TaxCategoryCode"
            o(0) = New BindableAttribute(true)
            ' Looks up the API type registered for this class, then asks the shared type cache for
            ' its properties. It passes the one BindableAttribute(true) that the properties above
            ' carry.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderSalesTaxMaster)), o)
            ' PropertyDescriptorCollection.Sort with a name array returns a new collection: the
            ' listed names come first in array order, then any others alphabetically.
            Return c.Sort(f)
        End Function
    End Class
End Namespace
