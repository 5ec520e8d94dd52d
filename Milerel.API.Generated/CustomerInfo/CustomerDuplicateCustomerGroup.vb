' Defines a serializable business object for one duplicate-customer group record, holding a
' customer count, a retained master and sub customer, the merge state, a match function name and a
' read-only Details collection. Every value is read and written by name through the base Getter
' and Setter, and CType turns a Nothing result into the type's default. The constructors and the
' serialization overrides only forward to BusinessObject, logging each serialization step.
' PropertyDescriptors fixes the order in which data binding shows the properties.
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace CustomerInfo
    <Description("Customer Duplicate Customer Group")> _
    <System.SerializableAttribute()> _
    Public Class CustomerDuplicateCustomerGroup
        Inherits BusinessObject
#Region "Declarations"

        ''' <summary>
        ''' One logger shared by all instances, used only by the two serialization overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Like the other constructors, it only forwards to the matching base constructor and adds
        ''' no setup.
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
                ' Returns the Type of CustomerDuplicateCustomerGroups;
                ' CustomerDuplicateMatchFunction.CustomerGroups is typed as that same collection.
                Return GetType(CustomerDuplicateCustomerGroups)
            End Get
        End Property

#End Region

#Region "Serialization"

        ''' <summary>
        ''' Override to implement serialization  of transient properties held in Me.TransientPropertyList
        ''' </summary>
        ''' <remarks>Transient properties hold values that should be sent to child objects BEFORE the object has been Inserted/Updated/Deleted in the DB</remarks>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs, then defers to the base; no transient entries of this class are added.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Override to implement deserialization  of transient properties held in Me.TransientPropertyList
        ''' </summary>
        ''' <remarks>Transient properties hold values that should be sent to child objects BEFORE the object has been Inserted/Updated/Deleted in the DB</remarks>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Only logs and lets the base restore its transient entries.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region

        <Bindable(True)> _
        Public Overridable Property DuplicateCustomerGroupId() As Long
            Get
                ' Exposed as Long here, while CustomerDuplicateCustomerGroupDetail exposes the
                ' same name as Decimal, so moving a value between the two needs an explicit
                ' conversion.
                Return CType(Getter("DuplicateCustomerGroupId"), Long)
            End Get
            Set(ByVal Value As Long)
                Setter("DuplicateCustomerGroupId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CustomerCount() As Integer
            Get
                ' A plain stored value: nothing here recomputes it from Details, so keeping it in
                ' step with the detail items is up to the code that sets it.
                Return CType(Getter("CustomerCount"), Integer)
            End Get
            Set(ByVal Value As Integer)
                Setter("CustomerCount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RetainedMasterCustomer() As String
            Get
                Return CType(Getter("RetainedMasterCustomer"), String)
            End Get
            Set(ByVal Value As String)
                Setter("RetainedMasterCustomer", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RetainedSubCustomer() As Integer
            Get
                Return CType(Getter("RetainedSubCustomer"), Integer)
            End Get
            Set(ByVal Value As Integer)
                Setter("RetainedSubCustomer", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MergeCompletedFlag() As Boolean
            Get
                ' This flag and MergeDate are stored independently and nothing here ties them
                ' together. An unset MergeDate reads as Date.MinValue, and an unset flag reads as
                ' False.
                Return CType(Getter("MergeCompletedFlag"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Setter("MergeCompletedFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MergeDate() As Date
            Get
                Return CType(Getter("MergeDate"), Date)
            End Get
            Set(ByVal Value As Date)
                Setter("MergeDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' The audit values and ConcurrencyId have no setters here; this class never calls Setter
        ''' for them.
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
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property

        ''' <summary>
        ''' Declared late but listed second in PropertyDescriptors, directly after
        ''' DuplicateCustomerGroupId.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property MatchFunction() As String
            Get
                Return CType(Getter("MatchFunction"), String)
            End Get
            Set(ByVal Value As String)
                Setter("MatchFunction", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property Details() As CustomerDuplicateCustomerGroupDetails
            Get
                ' Read-only reference to the child collection stored under "Details"; it cannot be
                ' replaced through this property.
                Return CType(Getter("Details"), CustomerDuplicateCustomerGroupDetails)
            End Get
        End Property

        ''' <summary>
        ''' Shared and Shadows: a call through the BusinessObject type reaches the base version, not
        ''' this list.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection

            Dim pdc As PropertyDescriptorCollection
            Dim Attrs(0) As Attribute
            Dim sa(12) As String

            ' These twelve names come first, in this order. Details, which is Bindable but not
            ' listed, is placed after ConcurrencyId.
            sa(0) = "DuplicateCustomerGroupId"
            sa(1) = "MatchFunction"
            sa(2) = "CustomerCount"
            sa(3) = "RetainedMasterCustomer"
            sa(4) = "RetainedSubCustomer"
            sa(5) = "MergeCompletedFlag"
            sa(6) = "MergeDate"
            sa(7) = "AddedBy"
            sa(8) = "AddedOn"
            sa(9) = "ChangedBy"
            sa(10) = "ChangedOn"
            sa(11) = "ConcurrencyId"

            Attrs(0) = New BindableAttribute(True)
            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerDuplicateCustomerGroup)), Attrs)
            ' Returns the sorted copy produced by Sort, not the cached collection.
            Return pdc.Sort(sa)
        End Function


    End Class
End Namespace
