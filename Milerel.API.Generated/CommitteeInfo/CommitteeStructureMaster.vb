' Represents one committee structure record, and every property reads or writes its value through
' the inherited Getter and Setter, keyed by the property's name. The constructors only forward to
' BusinessObject, for a standalone object, one owned by a collection, one backed by a data row,
' one built from a schema, or one being deserialized. ContainerType links each instance to the
' CommitteeStructureMasters collection. Audit fields, ConcurrencyId and the child objects
' Customer, Details and Members have getters only. PropertyDescriptors supplies the bindable
' properties in a fixed display order.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports TIMSS.Enumerations
Imports Milerel.API.Generated.CustomerInfo
Imports Milerel.API.Core

Namespace CommitteeInfo
<DescriptionAttribute("Committee Structure Master")> _
    <Serializable()> _
    Public Class CommitteeStructureMaster
        Inherits BusinessObject

        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(Container As BusinessObjectCollection)
            ' Passes Nothing for the row, so the object joins the container without being given a
            ' data row.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(Info As SerializationInfo, Context As StreamingContext)
            MyBase.New(Info, Context)
        End Sub

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Tells the base class which collection type holds instances of this class.
                Return GetType(CommitteeStructureMasters)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Only logs and then defers to the base, because this class adds no transient state of
            ' its own to serialize.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()


        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")


            ' Mirrors AddTransientPropertiesForSerialization: logging first, then the base
            ' restores whatever it saved.
            MyBase.DeserializeTransientProperties()
        End Sub

'AddedBy
        <Bindable(True)> _
         Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' The property has no setter, so this audit value can't be changed through this
                ' class.
                Return Getter("AddedBy")
            End Get
         End Property

'AddedOn
        <Bindable(True)> _
         Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return Getter("AddedOn")
            End Get
         End Property

'BeginDate
        <Bindable(True)> _
         Public Overridable Property BeginDate() As Date
            Get
                Return Getter("BeginDate")
            End Get
            Set(BeginDate As Date)
                ' The key string must match the one in the getter, or a written value would not be
                ' read back.
                Setter("BeginDate", BeginDate)
            End Set
        End Property

'ChangedBy
        <Bindable(True)> _
         Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return Getter("ChangedBy")
            End Get
         End Property

'ChangedOn
        <Bindable(True)> _
         Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return Getter("ChangedOn")
            End Get
         End Property

'Committee MasterCustomer
        <Bindable(True)> _
         Public Overridable Property CommitteeMasterCustomer() As String
            Get
                ' Together with CommitteeSubCustomer this forms a master and sub customer id pair,
                ' stored as two separate keyed values.
                Return Getter("CommitteeMasterCustomer")
            End Get
            Set(CommitteeMasterCustomer As String)
                Setter("CommitteeMasterCustomer", CommitteeMasterCustomer)
            End Set
        End Property

'Committee SubCustomer
        <Bindable(True)> _
         Public Overridable Property CommitteeSubCustomer() As Integer
            Get
                Return Getter("CommitteeSubCustomer")
            End Get
            Set(CommitteeSubCustomer As Integer)
                Setter("CommitteeSubCustomer", CommitteeSubCustomer)
            End Set
        End Property

'ConcurrencyId
        <Bindable(True)> _
         Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' The property has no setter, so callers can read the concurrency value but never
                ' assign it here.
                Return Getter("ConcurrencyId")
            End Get
         End Property

'Description
        <Bindable(True)> _
         Public Overridable Property Description() As String
            Get
                Return Getter("Description")
            End Get
            Set(Description As String)
                Setter("Description", Description)
            End Set
        End Property

'EndDate
        <Bindable(True)> _
         Public Overridable Property EndDate() As Date
            Get
                Return Getter("EndDate")
            End Get
            Set(EndDate As Date)
                Setter("EndDate", EndDate)
            End Set
        End Property

        '************************************************************************************************************
        ' Child object properties
        '************************************************************************************************************
        'Customer
        <Bindable(True)> _
         Public Overridable ReadOnly Property Customer() As CustomerInfo.Customer
            Get
                ' The child objects are reached through the same keyed Getter, and these
                ' properties expose no setter.
                Return Getter("Customer")
            End Get
         End Property
        'Details
        <Bindable(True)> _
         Public Overridable ReadOnly Property Details() As CommitteeStructureDetails
            Get
                Return Getter("Details")
            End Get
         End Property
        'Members
        <Bindable(True)> _
         Public Overridable ReadOnly Property Members() As CommitteeMembers
            Get
                Return Getter("Members")
            End Get
         End Property

 #Region "Milerel Property Descriptors"
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim pdc As System.ComponentModel.PropertyDescriptorCollection
            Dim propNames(10) As String
            Dim attributesList(0) As System.Attribute
            ' The order of the names here becomes the display order. The child object properties
            ' are left out of the list.
            propNames(0) = "AddedBy"
            propNames(1) = "AddedOn"
            propNames(2) = "BeginDate"
            propNames(3) = "ChangedBy"
            propNames(4) = "ChangedOn"
            propNames(5) = "CommitteeMasterCustomer"
            propNames(6) = "CommitteeSubCustomer"
            propNames(7) = "ConcurrencyId"
            propNames(8) = "Description"
            propNames(9) = "EndDate"
            attributesList(0) = New BindableAttribute(True)
            ' Maps this class to its concrete API type, then keeps only the properties marked
            ' Bindable(True).
            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CommitteeStructureMaster)), attributesList)
            ' PropertyDescriptorCollection.Sort(String()) puts the named properties first, in
            ' array order, and sorts the rest after them.
            Return pdc.Sort(propNames)
        End Function
    #End Region
    End Class
End Namespace
