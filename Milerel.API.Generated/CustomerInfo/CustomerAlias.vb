' Represents one customer alias record as a bindable business object, with its values kept in the
' BusinessObject base and accessed by field name. The key fields, sequence, search name and alias
' code can be written through Setter. The audit fields and the related Customer are read-only.
' CustomerAliases is its collection type, and PropertyDescriptors lists the bindable properties in
' display order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.API.Generated.CustomerInfo
Imports Milerel.Common.Core

Namespace CustomerInfo
    ''' (Code generated from entity)
    ''' <summary>Customer Alias</summary>
    <Serializable(), Description("Customer Alias")> _
    Public Class CustomerAlias : Inherits BusinessObject
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Passes Nothing for the row, so the object is attached to a collection with no DataRow
        ''' behind it yet.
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

        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' CustomerAliases is the collection type the framework pairs with this class.
                Return GetType(CustomerAliases)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs, then leaves all serialization work to the base class.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' MasterCustomerId, SubCustomerId and CustomerAliasSeq are writable here, unlike in
        ''' CustomerAddressView, where the same customer keys are read-only.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property MasterCustomerId As System.String
            Get
                Return CType(Getter("MasterCustomerId"), System.String)
            End Get

            Set(ByVal Value As System.String)
                Setter("MasterCustomerId", Value)
            End Set

        End Property

        <Bindable(True)> _
        Public Overridable Property SubCustomerId As System.Int32
            Get
                Return CType(Getter("SubCustomerId"), System.Int32)
            End Get

            Set(ByVal Value As System.Int32)
                Setter("SubCustomerId", Value)
            End Set

        End Property

        ''' <summary>
        ''' Reading this sequence when no value is stored gives 0, because CType turns Nothing into
        ''' the Int32 default.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CustomerAliasSeq As System.Int32
            Get
                Return CType(Getter("CustomerAliasSeq"), System.Int32)
            End Get

            Set(ByVal Value As System.Int32)
                Setter("CustomerAliasSeq", Value)
            End Set

        End Property

        <Bindable(True)> _
        Public Overridable Property SearchName As System.String
            Get
                Return CType(Getter("SearchName"), System.String)
            End Get

            Set(ByVal Value As System.String)
                Setter("SearchName", Value)
            End Set

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy As System.String
            Get
                Return CType(Getter("AddedBy"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn As System.DateTime
            Get
                Return CType(Getter("AddedOn"), System.DateTime)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy As System.String
            Get
                Return CType(Getter("ChangedBy"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn As System.DateTime
            Get
                Return CType(Getter("ChangedOn"), System.DateTime)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId As System.Int64
            Get
                Return CType(Getter("ConcurrencyId"), System.Int64)
            End Get

        End Property

        ''' <summary>
        ''' AliasCode is declared after the audit fields, but PropertyDescriptors lists it at index
        ''' 4, ahead of them.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AliasCode As System.String
            Get
                Return CType(Getter("AliasCode"), System.String)
            End Get

            Set(ByVal Value As System.String)
                Setter("AliasCode", Value)
            End Set

        End Property

        ''' <summary>
        ''' A related Customer object that is read-only and absent from the name list below.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Customer As Customer
            Get
                Return CType(Getter("Customer"), Customer)
            End Get

        End Property

        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim descriptors As PropertyDescriptorCollection
            ' An upper bound of 10 gives 11 slots for 10 names, so index 10 stays Nothing.
            Dim propertyNames(10) As String
            Dim attrs(0) As Attribute
            propertyNames(0) = "MasterCustomerId"
            propertyNames(1) = "SubCustomerId"
            propertyNames(2) = "CustomerAliasSeq"
            propertyNames(3) = "SearchName"
            propertyNames(4) = "AliasCode"
            propertyNames(5) = "AddedBy"
            propertyNames(6) = "AddedOn"
            propertyNames(7) = "ChangedBy"
            propertyNames(8) = "ChangedOn"
            propertyNames(9) = "ConcurrencyId"
            attrs(0) = New BindableAttribute(True)
            descriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerAlias)), attrs)
            ' Sort returns the descriptors with these ten names first, in list order, and any
            ' other returned descriptor after them alphabetically.
            Return descriptors.Sort(propertyNames)
        End Function

    End Class
End Namespace
