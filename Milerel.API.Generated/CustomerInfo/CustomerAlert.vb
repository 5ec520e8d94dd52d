' Represents one customer alert record as a bindable business object whose values are stored in
' the BusinessObject base and reached by field name. The customer and organization identifiers and
' the alert message can be set through Setter. The active flag and the added, changed and
' concurrency fields are read-only here. CustomerAlerts is named as its collection type, and
' PropertyDescriptors returns the bindable properties in a fixed order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.API.Generated.CustomerInfo
Imports Milerel.Common.Core

Namespace CustomerInfo
    ''' (Code generated from entity)
    ''' <summary>Customer Alert</summary>
    <Serializable(), Description("Customer Alert")> _
    Public Class CustomerAlert : Inherits BusinessObject
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the alert is attached to a collection with no DataRow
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
                ' Pairs this class with its collection type, CustomerAlerts, whose name is plural
                ' rather than ending in List, so the pairing cannot be derived from the class
                ' name.
                Return GetType(CustomerAlerts)
            End Get
        End Property

        ''' <summary>
        ''' Logs, then defers to the base class; the deserialization hook below does the same.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Writable properties read and write the same named field, so the string in the getter and
        ''' the one in the setter must match.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property SubCustomerId As System.Int32
            Get
                Return CType(Getter("SubCustomerId"), System.Int32)
            End Get

            Set(ByVal Value As System.Int32)
                Setter("SubCustomerId", Value)
            End Set

        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationId As System.String
            Get
                Return CType(Getter("OrganizationId"), System.String)
            End Get

            Set(ByVal Value As System.String)
                Setter("OrganizationId", Value)
            End Set

        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId As System.String
            Get
                Return CType(Getter("OrganizationUnitId"), System.String)
            End Get

            Set(ByVal Value As System.String)
                Setter("OrganizationUnitId", Value)
            End Set

        End Property

        <Bindable(True)> _
        Public Overridable Property MasterCustomerId As System.String
            Get
                Return CType(Getter("MasterCustomerId"), System.String)
            End Get

            Set(ByVal Value As System.String)
                Setter("MasterCustomerId", Value)
            End Set

        End Property

        ''' <summary>
        ''' ActiveFlag has no setter in this class, so it changes only through the base class or the
        ''' stored data; Nothing reads as False.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ActiveFlag As System.Boolean
            Get
                Return CType(Getter("ActiveFlag"), System.Boolean)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable Property AlertMessage As System.String
            Get
                Return CType(Getter("AlertMessage"), System.String)
            End Get

            Set(ByVal Value As System.String)
                Setter("AlertMessage", Value)
            End Set

        End Property

        ''' <summary>
        ''' The audit fields from AddedBy through ConcurrencyId are all read-only in this class.
        ''' </summary>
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

        ''' <summary>
        ''' A read-only Int64 value; Nothing would read as 0.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId As System.Int64
            Get
                Return CType(Getter("ConcurrencyId"), System.Int64)
            End Get

        End Property

        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim descriptors As PropertyDescriptorCollection
            ' An upper bound of 11 gives 12 slots; the 11 names fill indices 0 to 10, leaving slot
            ' 11 as Nothing, as in the other classes here.
            Dim propertyNames(11) As String
            Dim attrs(0) As Attribute
            propertyNames(0) = "SubCustomerId"
            propertyNames(1) = "OrganizationId"
            propertyNames(2) = "OrganizationUnitId"
            propertyNames(3) = "MasterCustomerId"
            ' This list follows declaration order, so ActiveFlag appears between MasterCustomerId
            ' and AlertMessage.
            propertyNames(4) = "ActiveFlag"
            propertyNames(5) = "AlertMessage"
            propertyNames(6) = "AddedBy"
            propertyNames(7) = "AddedOn"
            propertyNames(8) = "ChangedBy"
            propertyNames(9) = "ChangedOn"
            propertyNames(10) = "ConcurrencyId"
            attrs(0) = New BindableAttribute(True)
            descriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerAlert)), attrs)
            ' The named properties come first in list order; Sort places any other returned
            ' descriptor after them alphabetically.
            Return descriptors.Sort(propertyNames)
        End Function

    End Class
End Namespace
