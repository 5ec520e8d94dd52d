' Models a product's inventory record as a serializable business object. Each typed property reads
' or writes a named field through the inherited Getter and Setter. Construction, serialization and
' field storage are all handed to BusinessObject. This class adds the typed property surface,
' names InventoryProducts as its container, and exposes a Shared PropertyDescriptors that lists
' its bindable properties in a fixed order. The audit fields, ConcurrencyId, Details and
' Transactions are read-only here, while the rest can be set. GetCurrentTotalInventoryQuantity
' always throws at this level, so a derived class must override it before anything calls it.
Imports Milerel.API.Core
Imports Milerel.Shared
Imports Milerel.Contract
Imports Milerel.Common.Core

Namespace InventoriedProductInfo

    ''' <summary>
    ''' Serializable lets the runtime serialize instances, and the Description text is the display
    ''' name that component-model tools read for the type. Every property is Overridable, so a
    ''' derived layer can replace any of them.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("Inventory Product")> _
    Public Class InventoryProduct
        Inherits BusinessObject

        ''' <summary>
        ''' One logger is shared by all instances. In this class it is used only by the two
        ''' transient-serialization hooks, which pass BusinessContext with each message.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"
        ''' <summary>
        ''' Every constructor only forwards its arguments to the matching BusinessObject constructor
        ''' and sets nothing itself, so any initialization has to live in the base or in a derived
        ''' class.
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
        ''' This (info, context) signature is the constructor the runtime calls to rebuild an object
        ''' whose base handles ISerializable. Removing it would break deserialization of this type.
        ''' </summary>
        Public Sub New( _
            ByVal info As System.Runtime.Serialization.SerializationInfo, _
            ByVal context As System.Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)
        End Sub
#End Region

        ''' <summary>
        ''' Names InventoryProducts as the collection type for these objects. If the collection
        ''' class is renamed or replaced, this value must be changed with it.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ContainerType = GetType(InventoryProducts)
            End Get
        End Property

#Region "Transient Property Serialization"
        ''' <summary>
        ''' Adds no transient values of its own and only logs and calls the base. A value kept
        ''' outside the Getter/Setter fields would have to be added here under a key, and read back
        ''' in DeserializeTransientProperties, as InventoryProductDetail does for
        ''' CanSkipUpdateCheck.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()


        End Sub

        ''' <summary>
        ''' Mirrors the hook above. It restores only what the base restores, because nothing extra
        ''' was stored.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()


        End Sub
#End Region


#Region "Public Properties"

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy and ChangedOn have no setter, so callers can read them but
        ''' cannot assign them through this class.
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

        ''' <summary>
        ''' Each property passes its own name as the key to Getter and Setter. Renaming a property
        ''' without changing its string makes the two differ. The Getter result is assigned straight
        ''' to the declared type, so the stored value must convert to Boolean here.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AllowBackordersFlag() As Boolean
            Get
                AllowBackordersFlag = Me.Getter("AllowBackordersFlag")
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("AllowBackordersFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AverageUnitCost() As Decimal
            Get
                AverageUnitCost = Me.Getter("AverageUnitCost")
            End Get
            Set(ByVal Value As Decimal)
                Me.Setter("AverageUnitCost", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AverageUnitCostExtended() As Decimal
            Get
                AverageUnitCostExtended = Me.Getter("AverageUnitCostExtended")
            End Get
            Set(ByVal Value As Decimal)
                Me.Setter("AverageUnitCostExtended", Value)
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
        Public Overridable Property CogsAccount() As String
            Get
                CogsAccount = Me.Getter("CogsAccount")
            End Get
            Set(ByVal Value As String)
                Me.Setter("CogsAccount", Value)
            End Set
        End Property

        ''' <summary>
        ''' ConcurrencyId is read-only, so code using this class can never change it directly.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ConcurrencyId = Me.Getter("ConcurrencyId")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CostDate() As Date
            Get
                CostDate = Me.Getter("CostDate")
            End Get
            Set(ByVal Value As Date)
                Me.Setter("CostDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property InventoriedFlag() As Boolean
            Get
                InventoriedFlag = Me.Getter("InventoriedFlag")
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("InventoriedFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property InventoryAccount() As String
            Get
                InventoryAccount = Me.Getter("InventoryAccount")
            End Get
            Set(ByVal Value As String)
                Me.Setter("InventoryAccount", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ISBN() As String
            Get
                ISBN = Me.Getter("ISBN")
            End Get
            Set(ByVal Value As String)
                Me.Setter("ISBN", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property LimitedQuantityThreshold() As Integer
            Get
                LimitedQuantityThreshold = Me.Getter("LimitedQuantityThreshold")
            End Get
            Set(ByVal Value As Integer)
                Me.Setter("LimitedQuantityThreshold", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NextInventoryReceiptDate() As Date
            Get
                NextInventoryReceiptDate = Me.Getter("NextInventoryReceiptDate")
            End Get
            Set(ByVal Value As Date)
                Me.Setter("NextInventoryReceiptDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PreorderAvailableDate() As Date
            Get
                PreorderAvailableDate = Me.Getter("PreorderAvailableDate")
            End Get
            Set(ByVal Value As Date)
                Me.Setter("PreorderAvailableDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' The same "ProductId" key appears on InventoryProductDetail, and it is the only field
        ''' name the two classes have in common apart from the audit fields and ConcurrencyId.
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
        Public Overridable Property ReorderLevel() As Long
            Get
                ReorderLevel = Me.Getter("ReorderLevel")
            End Get
            Set(ByVal Value As Long)
                Me.Setter("ReorderLevel", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ReorderQuantity() As Long
            Get
                ReorderQuantity = Me.Getter("ReorderQuantity")
            End Get
            Set(ByVal Value As Long)
                Me.Setter("ReorderQuantity", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property UnitWeight() As Decimal
            Get
                UnitWeight = Me.Getter("UnitWeight")
            End Get
            Set(ByVal Value As Decimal)
                Me.Setter("UnitWeight", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property VendorMasterCustomer() As String
            Get
                VendorMasterCustomer = Me.Getter("VendorMasterCustomer")
            End Get
            Set(ByVal Value As String)
                Me.Setter("VendorMasterCustomer", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property VendorSubCustomer() As Integer
            Get
                VendorSubCustomer = Me.Getter("VendorSubCustomer")
            End Get
            Set(ByVal Value As Integer)
                Me.Setter("VendorSubCustomer", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property WebDisplayOutOfStockFlag() As Boolean
            Get
                WebDisplayOutOfStockFlag = Me.Getter("WebDisplayOutOfStockFlag")
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("WebDisplayOutOfStockFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' CostMethodCode is declared last but sits at index 10 in PropertyDescriptors. Descriptor
        ''' order therefore comes from that list, not from declaration order.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CostMethodCode() As String
            Get
                CostMethodCode = Me.Getter("CostMethodCode")
            End Get
            Set(ByVal Value As String)
                Me.Setter("CostMethodCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Details is read-only and typed as the InventoryProductDetails collection. Callers work
        ''' with the collection the Getter returns instead of assigning a new one.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property Details() As InventoryProductDetails
            Get
                Details = Me.Getter("Details")
            End Get
        End Property

        ''' <summary>
        ''' Transactions is bindable like Details, but neither name is in the PropertyDescriptors
        ''' order list, so both are placed after the listed names.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property Transactions() As InventoryTransactions
            Get
                Transactions = Me.Getter("Transactions")
            End Get
        End Property


#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Builds the component-model property list used for binding. It fetches the Bindable(True)
        ''' properties of the type that [Global].App maps this class to, then reorders them by the
        ''' names in _keep.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim _props As System.ComponentModel.PropertyDescriptorCollection
            ' The names are in alphabetical order, with a leading uppercase run sorted the same
            ' way. For example, CostDate (9) comes before CostMethodCode (10), and
            ' InventoryAccount (12) before ISBN (13). Any property added to the class must also be
            ' added here, and the array bound raised, to get a fixed position.
            Dim _keep(24) As String
            Dim _attrs(0) As System.Attribute

            _keep(0) = "AddedBy"
            _keep(1) = "AddedOn"
            _keep(2) = "AllowBackordersFlag"
            _keep(3) = "AverageUnitCost"
            _keep(4) = "AverageUnitCostExtended"
            _keep(5) = "ChangedBy"
            _keep(6) = "ChangedOn"
            _keep(7) = "CogsAccount"
            _keep(8) = "ConcurrencyId"
            _keep(9) = "CostDate"
            _keep(10) = "CostMethodCode"
            _keep(11) = "InventoriedFlag"
            _keep(12) = "InventoryAccount"
            _keep(13) = "ISBN"
            _keep(14) = "LimitedQuantityThreshold"
            _keep(15) = "NextInventoryReceiptDate"
            _keep(16) = "PreorderAvailableDate"
            _keep(17) = "ProductId"
            _keep(18) = "ReorderLevel"
            _keep(19) = "ReorderQuantity"
            _keep(20) = "UnitWeight"
            _keep(21) = "VendorMasterCustomer"
            _keep(22) = "VendorSubCustomer"
            _keep(23) = "WebDisplayOutOfStockFlag"
            ' The single BindableAttribute(True) entry is passed as the attribute filter, which is
            ' why every exposed property carries Bindable(True).
            _attrs(0) = New System.ComponentModel.BindableAttribute(True)
            ' The descriptors come from whatever type GetAPITypeForInterface returns for
            ' InventoryProduct, so a derived type's overrides or extra bindable properties can
            ' show up here.
            _props = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(InventoryProduct)), _attrs)
            ' PropertyDescriptorCollection.Sort puts the named properties first in the given
            ' order, then the rest in the collection's default, usually alphabetical, order. So
            ' Details and then Transactions follow WebDisplayOutOfStockFlag.
            Return _props.Sort(_keep)

        End Function

#Region "PROCEDURE COMMAND"
        ''' <summary>
        ''' Always throws NotImplementedException. Because it is Overridable, a derived class has to
        ''' supply the real computation, and any call on an instance of this exact class fails.
        ''' </summary>
        Public Overridable Function GetCurrentTotalInventoryQuantity() As Long
            Throw New NotImplementedException(" GetCurrentTotalInventoryQuantity is not implemeted in the generated layer.  Please use the base layer method.")

        End Function

#End Region

#End Region

    End Class

End Namespace
