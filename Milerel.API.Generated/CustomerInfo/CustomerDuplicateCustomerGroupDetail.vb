' Defines a serializable business object for one detail record of a duplicate-customer group,
' pairing a group id with a master and sub customer id plus read-only audit values. Values go
' through the base Getter and Setter by name. ContainerType pairs the object with
' CustomerDuplicateCustomerGroupDetails, the type that CustomerDuplicateCustomerGroup.Details
' returns. PropertyDescriptors lists all six properties in the order they are declared.
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace CustomerInfo
    <Description("Customer Duplicate Customer Group Detail")> _
    <System.SerializableAttribute()> _
    Public Class CustomerDuplicateCustomerGroupDetail
        Inherits BusinessObject
#Region "Declarations"

        ''' <summary>
        ''' One logger shared by all instances, used only in the serialization overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Every constructor only forwards to the matching BusinessObject constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ' Serialization ctor
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Required Overrides"

        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ' Returns the Type of CustomerDuplicateCustomerGroupDetails, not an instance.
                Return GetType(CustomerDuplicateCustomerGroupDetails)
            End Get
        End Property

#End Region

#Region "Serialization"

        ''' <summary>
        ''' Override to implement serialization  of transient properties held in Me.TransientPropertyList
        ''' </summary>
        ''' <remarks>Transient properties hold values that should be sent to child objects BEFORE the object has been Inserted/Updated/Deleted in the DB</remarks>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs and defers to the base; nothing transient is added here.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Override to implement deserialization  of transient properties held in Me.TransientPropertyList
        ''' </summary>
        ''' <remarks>Transient properties hold values that should be sent to child objects BEFORE the object has been Inserted/Updated/Deleted in the DB</remarks>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region

        <Bindable(True)> _
        Public Overridable Property DuplicateCustomerGroupId() As Decimal
            Get
                ' Decimal here, while the parent group exposes DuplicateCustomerGroupId as Long,
                ' so comparing or copying between them needs a conversion. An unset value reads as
                ' 0.
                Return CType(Getter("DuplicateCustomerGroupId"), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Setter("DuplicateCustomerGroupId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MasterCustomerId() As String
            Get
                Return CType(Getter("MasterCustomerId"), String)
            End Get
            Set(ByVal Value As String)
                Setter("MasterCustomerId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SubcustomerId() As Integer
            Get
                ' The name string is "SubcustomerId", with a lower-case c, in the property, in
                ' Getter, in Setter and in the sort list; all four must keep the same spelling.
                Return CType(Getter("SubcustomerId"), Integer)
            End Get
            Set(ByVal Value As Integer)
                Setter("SubcustomerId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Only AddedBy, AddedOn and ConcurrencyId are exposed here, all read-only; there are no
        ''' ChangedBy or ChangedOn properties.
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
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property

        ''' <summary>
        ''' Shared and Shadows: callers get this ordering only when they call it through
        ''' CustomerDuplicateCustomerGroupDetail.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection

            Dim pdc As PropertyDescriptorCollection
            Dim Attrs(0) As Attribute
            Dim sa(6) As String

            ' The order matches the declaration order, so every Bindable property is named and
            ' none falls back to alphabetical placement.
            sa(0) = "DuplicateCustomerGroupId"
            sa(1) = "MasterCustomerId"
            sa(2) = "SubcustomerId"
            sa(3) = "AddedBy"
            sa(4) = "AddedOn"
            sa(5) = "ConcurrencyId"

            Attrs(0) = New BindableAttribute(True)
            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerDuplicateCustomerGroupDetail)), Attrs)
            ' Returns a new sorted collection built by Sort.
            Return pdc.Sort(sa)
        End Function


    End Class
End Namespace
