' Represents one associate attached to a membership order line, and keeps its values in two kinds
' of storage. Most values are read and written by column name through the base BusinessObject's
' Getter and Setter. These include the order keys, the customer ids, the status and class codes
' and the audit columns. Age, FacilityCardNo, Relationship, AssociateName and AssociateJobTitle
' are held instead in Friend fields on this instance. Age, FacilityCardNo and Relationship are
' copied into TransientPropertyList before serialization and read back after deserialization,
' while PropertyDescriptors gives data binding an ordered property list.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace OrderInfo

    <Serializable()> _
    <Description("Order Membership Associate")> _
    Public Class OrderMembershipAssociate
        Inherits Milerel.API.Core.BusinessObject
        ''' <summary>
        ''' One logger is shared by every instance of the class; here it only records entry into the
        ''' two transient-property overrides.
        ''' </summary>
        Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' The field-backed values start as String.Empty rather than Nothing, so their getters
        ''' return an empty string until something assigns them.
        ''' </summary>
        Friend _Age As String = String.Empty
        ''' <summary>
        ''' AssociateJobTitle and AssociateName have no property setter, so their values are changed
        ''' through these Friend fields from code in the same assembly.
        ''' </summary>
        Friend _AssociateJobTitle As String = String.Empty
        Friend _AssociateName As String = String.Empty
        Friend _FacilityCardNo As String = String.Empty
        Friend _Relationship As String = String.Empty

        ''' <summary>
        ''' Each constructor passes its arguments straight to the matching base constructor and adds
        ''' no setup of its own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            ' Nothing is passed for the DataRow, so this overload makes the same two-argument base
            ' call as the one below, with no row.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' This signature is the one .NET serialization calls to rebuild an ISerializable
            ' object; the transient values are restored later by DeserializeTransientProperties.
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' This reports the collection class that holds these items, which is
                ' OrderMembershipAssociates rather than a generic collection.
                Return GetType(OrderMembershipAssociates)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            ' The base step runs first, and then this class's own values are added to the same
            ' list.
            MyBase.AddTransientPropertiesForSerialization()
            ' ContainsKey is checked before Add, so a repeated call overwrites the stored value
            ' instead of adding the same key a second time. The keys must stay identical to the
            ' ones read in DeserializeTransientProperties.
            If Me.TransientPropertyList.ContainsKey("Age") Then
                Me.TransientPropertyList("Age") = Me.Age
            Else
                Me.TransientPropertyList.Add("Age", Me.Age)
            End If

            If Me.TransientPropertyList.ContainsKey("FacilityCardNo") Then
                Me.TransientPropertyList("FacilityCardNo") = Me.FacilityCardNo
            Else
                Me.TransientPropertyList.Add("FacilityCardNo", Me.FacilityCardNo)
            End If

            If Me.TransientPropertyList.ContainsKey("Relationship") Then
                Me.TransientPropertyList("Relationship") = Me.Relationship
            Else
                Me.TransientPropertyList.Add("Relationship", Me.Relationship)
            End If

        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            ' The base step runs first, and then each value is read back under the key used when
            ' it was stored. CStr turns the stored Object into a String again.
            MyBase.DeserializeTransientProperties()
            Me.Age = CStr(Me.TransientPropertyList("Age"))
            Me.FacilityCardNo = CStr(Me.TransientPropertyList("FacilityCardNo"))
            Me.Relationship = CStr(Me.TransientPropertyList("Relationship"))
        End Sub

        ' Properties
        <Bindable(True)> _
        Public Overridable Property Age() As System.String
            Get
                Return _Age
            End Get
            Set(ByVal Value As System.String)
                _Age = Value
            End Set
        End Property

        ''' <summary>
        ''' These read-only values come from _AssociateJobTitle and _AssociateName, not from the
        ''' base store, and they are not among the values written to TransientPropertyList.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AssociateJobTitle() As System.String
            Get
                Return _AssociateJobTitle
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AssociateName() As System.String
            Get
                Return _AssociateName
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property FacilityCardNo() As System.String
            Get
                Return _FacilityCardNo
            End Get
            Set(ByVal Value As System.String)
                _FacilityCardNo = Value
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Relationship() As System.String
            Get
                Return _Relationship
            End Get
            Set(ByVal Value As System.String)
                _Relationship = Value
            End Set
        End Property

        ' Fields
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As System.String
            Get
                ' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have only getters, so
                ' this class offers no way to assign them.
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As System.DateTime
            Get
                ' CDate converts whatever Getter returns for the column into a DateTime. The same
                ' pattern with CStr, CInt and CLng is used for each typed column below, so each
                ' key string must match the column name exactly.
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property AssociateStatusDate() As System.DateTime
            Get
                Return CDate(Me.Getter("AssociateStatusDate"))
            End Get
            Set(ByVal Value As System.DateTime)
                ' Setter takes the same column name that the getter reads, so a value set here is
                ' read back through that key.
                Me.Setter("AssociateStatusDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As System.String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As System.DateTime
            Get
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As System.Int64
            Get
                ' ConcurrencyId is the only 64-bit column on this class, so it is read with CLng.
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property MasterCustomerId() As System.String
            Get
                Return CStr(Me.Getter("MasterCustomerId"))
            End Get
            Set(ByVal Value As System.String)
                Me.Setter("MasterCustomerId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderLineNumber() As System.Int32
            Get
                Return CInt(Me.Getter("OrderLineNumber"))
            End Get
            Set(ByVal Value As System.Int32)
                Me.Setter("OrderLineNumber", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderNumber() As System.String
            Get
                Return CStr(Me.Getter("OrderNumber"))
            End Get
            Set(ByVal Value As System.String)
                Me.Setter("OrderNumber", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SubCustomerId() As System.Int32
            Get
                Return CInt(Me.Getter("SubCustomerId"))
            End Get
            Set(ByVal Value As System.Int32)
                Me.Setter("SubCustomerId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DRATATIXCycleEndDate() As System.DateTime
            Get
                Return CDate(Me.Getter("DRATATIXCycleEndDate"))
            End Get
            Set(ByVal Value As System.DateTime)
                Me.Setter("DRATATIXCycleEndDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AssociateClassCode() As System.String
            Get
                Return CStr(Me.Getter("AssociateClassCode"))
            End Get
            Set(ByVal Value As System.String)
                Me.Setter("AssociateClassCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AssociateStatusCode() As System.String
            Get
                Return CStr(Me.Getter("AssociateStatusCode"))
            End Get
            Set(ByVal Value As System.String)
                Me.Setter("AssociateStatusCode", Value)
            End Set
        End Property

        ' ParentRelations
        <Bindable(True)> _
        Public Overridable ReadOnly Property Customer() As Milerel.API.Generated.CustomerInfo.Customer
            Get
                ' DirectCast does no conversion. Nothing passes through as Nothing, and an object
                ' that is not a CustomerInfo.Customer raises InvalidCastException.
                Return DirectCast(Me.Getter("Customer"), Milerel.API.Generated.CustomerInfo.Customer)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderDetail() As OrderDetail
            Get
                ' The same DirectCast rule applies here, with OrderDetail taken from this
                ' namespace.
                Return DirectCast(Me.Getter("OrderDetail"), OrderDetail)
            End Get
        End Property

        ''' <summary>
        ''' Shared Shadows hides the base member of the same name, so calls made through this type
        ''' get this ordering.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim props As System.ComponentModel.PropertyDescriptorCollection
            ' This list sets the order of the returned collection. DRATATIXCycleEndDate is placed
            ' last, out of alphabetical order. Bindable members not named here, such as Age,
            ' AssociateName, Customer and OrderDetail, come after the listed ones in the
            ' collection's default order.
            Dim spd(13) As String
            Dim attr(0) As Attribute
            spd(0) = "AddedBy"
            spd(1) = "AddedOn"
            spd(2) = "AssociateClassCode"
            spd(3) = "AssociateStatusCode"
            spd(4) = "AssociateStatusDate"
            spd(5) = "ChangedBy"
            spd(6) = "ChangedOn"
            spd(7) = "ConcurrencyId"
            spd(8) = "MasterCustomerId"
            spd(9) = "OrderLineNumber"
            spd(10) = "OrderNumber"
            spd(11) = "SubCustomerId"
            spd(12) = "DRATATIXCycleEndDate"
            attr(0) = New BindableAttribute(True)
            ' The type handed to the cache is the one App.GetAPITypeForInterface returns for this
            ' class, not GetType itself, and the Bindable(True) attribute is passed along with it.
            props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderMembershipAssociate)), attr)
            ' Sort returns a new collection, and props itself is left in its original order.
            Return props.Sort(spd)
        End Function
    End Class
End Namespace
