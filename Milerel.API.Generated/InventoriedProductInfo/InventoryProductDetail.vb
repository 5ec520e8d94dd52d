' Holds detail-level inventory values for a product, such as quantities, warehouse, organization
' and bin, as a serializable business object. Most properties read and write named fields through
' the inherited Getter and Setter. CanSkipUpdateCheck and NetAvailableQuantity are kept instead in
' plain Friend fields. CanSkipUpdateCheck is carried across serialization by the two
' transient-property hooks, which must write and read the same key. InventoryProductDetails is
' named as the container, and a Shared PropertyDescriptors returns the bindable properties in a
' fixed order.
Imports Milerel.API.Core
Imports Milerel.Shared
Imports Milerel.Contract
Imports Milerel.Common.Core

Namespace InventoriedProductInfo

    ''' <summary>
    ''' Every property is Overridable, so a derived layer can replace it. Serializable together with
    ''' the (info, context) constructor below lets instances be rebuilt by the runtime.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("Inventory Product Detail")> _
    Public Class InventoryProductDetail
        Inherits BusinessObject

        ''' <summary>
        ''' One logger is shared by all instances. It writes a debug line with BusinessContext each
        ''' time a transient-serialization hook runs.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"
        ''' <summary>
        ''' Each constructor only forwards to the matching BusinessObject constructor. The two plain
        ''' fields therefore start at their defaults: False for _CanSkipUpdateCheck and 0 for
        ''' _NetAvailableQuantity.
        ''' </summary>
        Public Sub New()
            MyBase.New()

        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' This is the constructor signature the runtime uses when deserializing through
        ''' ISerializable. The base fills the field data and later calls
        ''' DeserializeTransientProperties.
        ''' </summary>
        Public Sub New( _
            ByVal info As System.Runtime.Serialization.SerializationInfo, _
            ByVal context As System.Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)
        End Sub
#End Region

        ''' <summary>
        ''' Ties these objects to the InventoryProductDetails collection type. This value must stay
        ''' in step with that class.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ContainerType = GetType(InventoryProductDetails)
            End Get
        End Property

#Region "Transient Property Serialization"
        ''' <summary>
        ''' CanSkipUpdateCheck lives in a plain field rather than in the Getter/Setter store. It is
        ''' therefore copied into TransientPropertyList so its value travels with the serialized
        ''' object.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()


            ' Checking for the key first means a repeat call overwrites the stored value instead
            ' of calling Add a second time for a key that is already present.
            If Me.TransientPropertyList.ContainsKey("CanSkipUpdateCheck") Then
                Me.TransientPropertyList("CanSkipUpdateCheck") = CanSkipUpdateCheck
            Else
                Me.TransientPropertyList.Add("CanSkipUpdateCheck", CanSkipUpdateCheck)
            End If

        End Sub

        ''' <summary>
        ''' Runs after the base restores its state, and copies the saved flag back into the field
        ''' through the property setter.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

            ' Reads the key with no ContainsKey check, so it depends on
            ' AddTransientPropertiesForSerialization having stored "CanSkipUpdateCheck" before the
            ' object was serialized. The stored value is assigned to a Boolean.
            CanSkipUpdateCheck = Me.TransientPropertyList("CanSkipUpdateCheck")

        End Sub
#End Region


#Region "Public Properties"

        ''' <summary>
        ''' Kept in _CanSkipUpdateCheck rather than through Setter. This is why the transient hooks
        ''' above have to carry it explicitly.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CanSkipUpdateCheck() As Boolean
            Get
                CanSkipUpdateCheck = _CanSkipUpdateCheck
            End Get
            Set(ByVal Value As Boolean)
                _CanSkipUpdateCheck = Value
            End Set
        End Property
        ''' <summary>
        ''' Because it is Friend, code in the same assembly can set the field directly, bypassing
        ''' the property and any override of it.
        ''' </summary>
        Friend _CanSkipUpdateCheck As Boolean

        ''' <summary>
        ''' Read-only from outside and backed only by _NetAvailableQuantity. It is not added to
        ''' TransientPropertyList. Shadows hides any base member with the same name, so access
        ''' through a BusinessObject reference does not reach this property.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Shadows ReadOnly Property NetAvailableQuantity() As Long
            Get
                NetAvailableQuantity = _NetAvailableQuantity
            End Get
        End Property
        ''' <summary>
        ''' Code in the same assembly writes this field directly, since the property has no setter.
        ''' </summary>
        Friend _NetAvailableQuantity As Long

        ''' <summary>
        ''' Like every property below, this one passes its own name as the Getter/Setter key, so the
        ''' string must change along with any rename.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ActiveFlag() As Boolean
            Get
                ActiveFlag = Me.Getter("ActiveFlag")
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("ActiveFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' The audit fields and ConcurrencyId have no setter, so they cannot be assigned through
        ''' this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                AddedBy = Me.Getter("AddedBy")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                AddedOn = Me.Getter("AddedOn")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AdjustedQuantity() As Long
            Get
                AdjustedQuantity = Me.Getter("AdjustedQuantity")
            End Get
            Set(ByVal Value As Long)
                Me.Setter("AdjustedQuantity", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AvailableQuantity() As Long
            Get
                AvailableQuantity = Me.Getter("AvailableQuantity")
            End Get
            Set(ByVal Value As Long)
                Me.Setter("AvailableQuantity", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property BackorderDate() As Date
            Get
                BackorderDate = Me.Getter("BackorderDate")
            End Get
            Set(ByVal Value As Date)
                Me.Setter("BackorderDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property BackorderedQuantity() As Long
            Get
                BackorderedQuantity = Me.Getter("BackorderedQuantity")
            End Get
            Set(ByVal Value As Long)
                Me.Setter("BackorderedQuantity", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property BinLocation() As String
            Get
                BinLocation = Me.Getter("BinLocation")
            End Get
            Set(ByVal Value As String)
                Me.Setter("BinLocation", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                ChangedBy = Me.Getter("ChangedBy")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                ChangedOn = Me.Getter("ChangedOn")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CommittedQtyWithNoPackingSlip() As Long
            Get
                CommittedQtyWithNoPackingSlip = Me.Getter("CommittedQtyWithNoPackingSlip")
            End Get
            Set(ByVal Value As Long)
                Me.Setter("CommittedQtyWithNoPackingSlip", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CommittedQtyWithPackingSlip() As Long
            Get
                CommittedQtyWithPackingSlip = Me.Getter("CommittedQtyWithPackingSlip")
            End Get
            Set(ByVal Value As Long)
                Me.Setter("CommittedQtyWithPackingSlip", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ConcurrencyId = Me.Getter("ConcurrencyId")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property IncludeOnPackingSlipFlag() As Boolean
            Get
                IncludeOnPackingSlipFlag = Me.Getter("IncludeOnPackingSlipFlag")
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("IncludeOnPackingSlipFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OnBooksQuantity() As Long
            Get
                OnBooksQuantity = Me.Getter("OnBooksQuantity")
            End Get
            Set(ByVal Value As Long)
                Me.Setter("OnBooksQuantity", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OnShelfQuantity() As Long
            Get
                OnShelfQuantity = Me.Getter("OnShelfQuantity")
            End Get
            Set(ByVal Value As Long)
                Me.Setter("OnShelfQuantity", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                OrganizationId = Me.Getter("OrganizationId")
            End Get
            Set(ByVal Value As String)
                Me.Setter("OrganizationId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                OrganizationUnitId = Me.Getter("OrganizationUnitId")
            End Get
            Set(ByVal Value As String)
                Me.Setter("OrganizationUnitId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PrioritySeq() As Integer
            Get
                PrioritySeq = Me.Getter("PrioritySeq")
            End Get
            Set(ByVal Value As Integer)
                Me.Setter("PrioritySeq", Value)
            End Set
        End Property

        ''' <summary>
        ''' Uses the same "ProductId" field name as InventoryProduct.ProductId.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                ProductId = Me.Getter("ProductId")
            End Get
            Set(ByVal Value As Long)
                Me.Setter("ProductId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ShippedNumberInventoryQuantity() As Long
            Get
                ShippedNumberInventoryQuantity = Me.Getter("ShippedNumberInventoryQuantity")
            End Get
            Set(ByVal Value As Long)
                Me.Setter("ShippedNumberInventoryQuantity", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property WarehouseId() As String
            Get
                WarehouseId = Me.Getter("WarehouseId")
            End Get
            Set(ByVal Value As String)
                Me.Setter("WarehouseId", Value)
            End Set
        End Property

        ''' <summary>
        ''' WarehouseInfo is read-only and typed as ProductInfo.ProductWarehouse from another
        ''' namespace. Like NetAvailableQuantity and CanSkipUpdateCheck, it is bindable but absent
        ''' from the PropertyDescriptors order list.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property WarehouseInfo() As Milerel.API.Generated.ProductInfo.ProductWarehouse
            Get
                WarehouseInfo = Me.Getter("WarehouseInfo")
            End Get
        End Property


#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Shadows hides any PropertyDescriptors inherited from the base, so the list returned
        ''' depends on the type the call is made through. It fetches this class's Bindable(True)
        ''' properties via [Global].App and orders them by _keep.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim _props As System.ComponentModel.PropertyDescriptorCollection
            ' The names are in alphabetical order. For example, OnBooksQuantity (14) comes before
            ' OnShelfQuantity (15), and WarehouseId is last at 21. A new property needs an entry
            ' here, and a larger array bound, to get a fixed slot.
            Dim _keep(22) As String
            Dim _attrs(0) As System.Attribute

            _keep(0) = "ActiveFlag"
            _keep(1) = "AddedBy"
            _keep(2) = "AddedOn"
            _keep(3) = "AdjustedQuantity"
            _keep(4) = "AvailableQuantity"
            _keep(5) = "BackorderDate"
            _keep(6) = "BackorderedQuantity"
            _keep(7) = "BinLocation"
            _keep(8) = "ChangedBy"
            _keep(9) = "ChangedOn"
            _keep(10) = "CommittedQtyWithNoPackingSlip"
            _keep(11) = "CommittedQtyWithPackingSlip"
            _keep(12) = "ConcurrencyId"
            _keep(13) = "IncludeOnPackingSlipFlag"
            _keep(14) = "OnBooksQuantity"
            _keep(15) = "OnShelfQuantity"
            _keep(16) = "OrganizationId"
            _keep(17) = "OrganizationUnitId"
            _keep(18) = "PrioritySeq"
            _keep(19) = "ProductId"
            _keep(20) = "ShippedNumberInventoryQuantity"
            _keep(21) = "WarehouseId"
            _attrs(0) = New System.ComponentModel.BindableAttribute(True)
            ' Descriptors come from the type that GetAPITypeForInterface returns for
            ' InventoryProductDetail, filtered by the single BindableAttribute(True) in _attrs.
            _props = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(InventoryProductDetail)), _attrs)
            ' Sort places the named properties first in _keep order, then the rest in default
            ' order. So CanSkipUpdateCheck, NetAvailableQuantity and WarehouseInfo follow
            ' WarehouseId.
            Return _props.Sort(_keep)

        End Function

#End Region

    End Class

End Namespace
