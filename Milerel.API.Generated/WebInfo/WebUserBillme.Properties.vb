' Exposes one Web User Billme record as a bindable business object linking a user and organization
' to customer ids and bill-me settings. Each typed property reads or writes a named value through
' the inherited Getter and Setter and converts it with CType to the declared type. The
' constructors pass their arguments straight to BusinessObject, which holds the values.
' ContainerType ties each instance to the WebUserBillmes collection type. The shared
' PropertyDescriptors function lists the Bindable properties in an order set by a name array
' rather than by declaration order.
Imports System.Data
Imports System.Runtime.Serialization
Imports System.ComponentModel

Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports Milerel.Contract

Namespace WebInfo

    ''' <summary>
    ''' Web User Billme
    ''' </summary>
    <Serializable(), Description("Web User Billme")>
    Partial Public Class WebUserBillme
        Inherits BusinessObject

        ''' <summary>
        ''' One logger is shared by all instances and is used only for the debug traces in the
        ''' serialization overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Passes Nothing as the row, so the base object knows its owning collection but starts
            ' without a DataRow.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        'New Constructor to handle serialization
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' The runtime calls this constructor when deserializing a Serializable object, and the
            ' base restores the stored state from info.
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Overrides"

        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' Names the collection class that holds objects of this type.
                Return GetType(WebUserBillmes)
            End Get
        End Property


        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Adds nothing of its own: it logs, then defers to the base, so the transient state
            ' written is exactly what BusinessObject writes.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            ' Mirrors the serializing override and restores only what the base restores.
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region

#Region "Properties"

        <Bindable(True)>
        Public Overridable Property UserId() As String
            Get
                ' The key string must match the name the base storage uses and the name listed in
                ' PropertyDescriptors, and CType fails at run time if the stored value cannot
                ' convert to String.
                Return CType(Getter("UserId"), String)
            End Get
            Set(value As String)
                Setter("UserId", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set(value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property MasterCustomerId() As String
            Get
                Return CType(Getter("MasterCustomerId"), String)
            End Get
            Set(value As String)
                Setter("MasterCustomerId", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property SubCustomerId() As Integer
            Get
                ' Unlike the other ids in this class, SubCustomerId is an Integer, so the stored
                ' value must convert to Integer when read.
                Return CType(Getter("SubCustomerId"), Integer)
            End Get
            Set(value As Integer)
                Setter("SubCustomerId", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property AllowBillmeFlag() As Boolean
            Get
                ' The stored value must convert to Boolean, or the cast throws when this property
                ' is read.
                Return CType(Getter("AllowBillmeFlag"), Boolean)
            End Get
            Set(value As Boolean)
                Setter("AllowBillmeFlag", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' The audit fields up to ConcurrencyId have getters only, so callers of this class
                ' cannot set them directly.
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
        Public Overridable ReadOnly Property ConcurrencyId() As Int64
            Get
                ' Read-only like the audit fields, so its value can come only from the base
                ' storage.
                Return CType(Getter("ConcurrencyId"), Int64)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable Property BillmeOverrideCode() As String
            Get
                ' This property is writable even though it is declared after the read-only audit
                ' fields.
                Return CType(Getter("BillmeOverrideCode"), String)
            End Get
            Set(value As String)
                Setter("BillmeOverrideCode", Value)
            End Set
        End Property
#End Region

#Region "PropertyDescriptorCollection"


        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
           Const cUserId As String = "UserId"
           Const cOrganizationId As String = "OrganizationId"
           Const cOrganizationUnitId As String = "OrganizationUnitId"
           Const cMasterCustomerId As String = "MasterCustomerId"
           Const cSubCustomerId As String = "SubCustomerId"
           Const cAllowBillmeFlag As String = "AllowBillmeFlag"
           ' The constant for BillmeOverrideCode sits among the editable fields here, which places
           ' it before the audit fields in the result.
           Const cBillmeOverrideCode As String = "BillmeOverrideCode"
           Const cAddedBy As String = "AddedBy"
           Const cAddedOn As String = "AddedOn"
           Const cChangedBy As String = "ChangedBy"
           Const cChangedOn As String = "ChangedOn"
           Const cConcurrencyId As String = "ConcurrencyId"

            Dim c As System.ComponentModel.PropertyDescriptorCollection
            ' The order of names in f sets the order of the returned descriptors, so a new
            ' property needs its name placed here as well.
            Dim f(12) As String
            Dim o(0) As System.Attribute

            f(0) = cUserId
            f(1) = cOrganizationId
            f(2) = cOrganizationUnitId
            f(3) = cMasterCustomerId
            f(4) = cSubCustomerId
            f(5) = cAllowBillmeFlag
            f(6) = cBillmeOverrideCode
            f(7) = cAddedBy
            f(8) = cAddedOn
            f(9) = cChangedBy
            f(10) = cChangedOn
            f(11) = cConcurrencyId

            ' Only properties marked Bindable(True) pass this filter, so a property without the
            ' attribute is left out of the result.
            o(0) = New BindableAttribute(True)

            ' The descriptors are read from the API type that the application maps to this class,
            ' not from WebUserBillme directly.
            c = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(WebUserBillme)), o)
            ' BillmeOverrideCode is declared last among the properties but comes seventh here,
            ' after AllowBillmeFlag and before AddedBy, because Sort follows the array order
            ' before falling back to default order.
            Return c.Sort(f)

        End Function

#End Region

    End Class
End Namespace
