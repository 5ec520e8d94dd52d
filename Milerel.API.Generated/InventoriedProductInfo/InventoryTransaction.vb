' Wraps one inventory transaction record as a data-bound business object. Every property reads or
' writes a named field through the base class's Getter and Setter, and CType converts the stored
' value to the property's declared type. The constructors only forward to BusinessObject, whether
' the object is built empty, inside a collection, from a DataRow, from a Schema or during
' deserialization. ContainerType names InventoryTransactions as the collection type, and the
' shared PropertyDescriptors function returns the Bindable properties in a fixed alphabetical
' order. The two serialization overrides log a message and then defer to the base, so this class
' keeps no state of its own beyond the named fields.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Common.Core
Imports System.Data
Imports Milerel.Logging

Namespace InventoriedProductInfo
    ''' <summary>
    ''' Serializable works together with the constructor that takes SerializationInfo and
    ''' StreamingContext, so the runtime formatter can rebuild instances; the DescriptionAttribute
    ''' text is what component tooling shows for the class.
    ''' </summary>
    <Serializable,
	   DescriptionAttribute("Inventory Transaction")> _
    Public Class InventoryTransaction
        Inherits BusinessObject


        ''' <summary>
        ''' One logger is shared by all instances; both serialization hooks pass the instance's
        ''' BusinessContext with each debug message.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		#Region " Constructors "

        Public Sub New()
            MyBase.new()
        End sub


        ''' <summary>
        ''' Passes Nothing for the row, which is the same as calling the two-argument overload
        ''' without a DataRow.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End sub


        ''' <summary>
        ''' Both the owning collection and the existing DataRow go to BusinessObject unchanged; this
        ''' class does nothing further with either of them.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' The runtime calls this when a serialized instance is rebuilt, and it hands the
        ''' SerializationInfo and context to the base unchanged.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub

		#End Region

		#Region " Collection Helpers "

        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ' Any caller that asks this object for its container type receives
                ' InventoryTransactions, so this must change if the collection class is renamed or
                ' replaced.
                Return GetType(InventoryTransactions)
            End Get
        End Property
		
		#End Region

		#Region " Serialization Helpers "

        ''' <summary>
        ''' Only logs before deferring, so the serialized transient state is whatever the base
        ''' writes. A transient value added here must also be restored in
        ''' DeserializeTransientProperties.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Mirrors the hook above: logs, then restores through the base only, so the order and
        ''' content of transient values stay defined by BusinessObject.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			
            MyBase.DeserializeTransientProperties()

        End Sub

		#End Region

		#Region " Properties "

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so callers can
        ''' read these fields through this class but cannot assign them.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' If Getter returns Nothing, CType gives Nothing for a String property such as
                ' this one.
                Return CType(Getter("AddedBy"),String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                ' For value types, CType turns Nothing into the type's default, so an unset
                ' AddedOn reads as Date.MinValue and an unset Int64 field reads as 0.
                Return CType(Getter("AddedOn"),DateTime)
            End Get
        End Property

        ''' <summary>
        ''' Each writable property passes the field name and the new value straight to Setter. No
        ''' check or conversion happens here, so validation is left to the base or to the callers.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property BinLocation() As String
            Get
                Return CType(Getter("BinLocation"),String)
            End Get
            Set(ByVal value As String)
                Setter("BinLocation",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"),String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return CType(Getter("ChangedOn"),DateTime)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property Comments() As String
            Get
                Return CType(Getter("Comments"),String)
            End Get
            Set(ByVal value As String)
                Setter("Comments",Value)
            End Set
        End Property

        ''' <summary>
        ''' ConcurrencyId is read-only and Int64; nothing in this class changes it.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Int64
            Get
                Return CType(Getter("ConcurrencyId"),Int64)
            End Get
        End Property

        ''' <summary>
        ''' CurrentAverageCost, NewAverageCost, TotalCost and UnitCost are stored independently.
        ''' Nothing here recomputes one from another, so callers must set each value themselves.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CurrentAverageCost() As Decimal
            Get
                Return CType(Getter("CurrentAverageCost"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Setter("CurrentAverageCost",Value)
            End Set
        End Property

        ''' <summary>
        ''' The quantity fields are Int64, while OrderLineNumber and VendorSubCustomer are Int32, so
        ''' values assigned from other fields may need an explicit conversion.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CurrentTotalInventoryQuantity() As Int64
            Get
                Return CType(Getter("CurrentTotalInventoryQuantity"),Int64)
            End Get
            Set(ByVal value As Int64)
                Setter("CurrentTotalInventoryQuantity",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property InventoryTransactionNumber() As Int64
            Get
                Return CType(Getter("InventoryTransactionNumber"),Int64)
            End Get
            Set(ByVal value As Int64)
                Setter("InventoryTransactionNumber",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property NewAverageCost() As Decimal
            Get
                Return CType(Getter("NewAverageCost"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Setter("NewAverageCost",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderLineNumber() As Int32
            Get
                Return CType(Getter("OrderLineNumber"),Int32)
            End Get
            Set(ByVal value As Int32)
                Setter("OrderLineNumber",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderNumber() As String
            Get
                Return CType(Getter("OrderNumber"),String)
            End Get
            Set(ByVal value As String)
                Setter("OrderNumber",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"),String)
            End Get
            Set(ByVal value As String)
                Setter("OrganizationId",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"),String)
            End Get
            Set(ByVal value As String)
                Setter("OrganizationUnitId",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ParentProduct() As String
            Get
                Return CType(Getter("ParentProduct"),String)
            End Get
            Set(ByVal value As String)
                Setter("ParentProduct",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PONumber() As String
            Get
                Return CType(Getter("PONumber"),String)
            End Get
            Set(ByVal value As String)
                Setter("PONumber",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductCode() As String
            Get
                Return CType(Getter("ProductCode"),String)
            End Get
            Set(ByVal value As String)
                Setter("ProductCode",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductId() As Int64
            Get
                Return CType(Getter("ProductId"),Int64)
            End Get
            Set(ByVal value As Int64)
                Setter("ProductId",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TotalCost() As Decimal
            Get
                Return CType(Getter("TotalCost"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Setter("TotalCost",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TransactionDate() As DateTime
            Get
                Return CType(Getter("TransactionDate"),DateTime)
            End Get
            Set(ByVal value As DateTime)
                Setter("TransactionDate",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TransactionQuantity() As Int64
            Get
                Return CType(Getter("TransactionQuantity"),Int64)
            End Get
            Set(ByVal value As Int64)
                Setter("TransactionQuantity",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property UnitCost() As Decimal
            Get
                Return CType(Getter("UnitCost"),Decimal)
            End Get
            Set(ByVal value As Decimal)
                Setter("UnitCost",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property VendorMasterCustomer() As String
            Get
                Return CType(Getter("VendorMasterCustomer"),String)
            End Get
            Set(ByVal value As String)
                Setter("VendorMasterCustomer",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property VendorReferenceNumber() As String
            Get
                Return CType(Getter("VendorReferenceNumber"),String)
            End Get
            Set(ByVal value As String)
                Setter("VendorReferenceNumber",Value)
            End Set
        End Property

        ''' <summary>
        ''' VendorSubCustomer is an Int32, while VendorMasterCustomer is a String, so the two vendor
        ''' fields take different types.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property VendorSubCustomer() As Int32
            Get
                Return CType(Getter("VendorSubCustomer"),Int32)
            End Get
            Set(ByVal value As Int32)
                Setter("VendorSubCustomer",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property WarehouseId() As String
            Get
                Return CType(Getter("WarehouseId"),String)
            End Get
            Set(ByVal value As String)
                Setter("WarehouseId",Value)
            End Set
        End Property

        ''' <summary>
        ''' AdjustmentCode, ShipViaCode and TransactionTypeCode are declared after WarehouseId, but
        ''' PropertyDescriptors still lists them in their alphabetical places.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AdjustmentCode() As String
            Get
                Return CType(Getter("AdjustmentCode"),String)
            End Get
            Set(ByVal value As String)
                Setter("AdjustmentCode",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ShipViaCode() As String
            Get
                Return CType(Getter("ShipViaCode"),String)
            End Get
            Set(ByVal value As String)
                Setter("ShipViaCode",Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TransactionTypeCode() As String
            Get
                Return CType(Getter("TransactionTypeCode"),String)
            End Get
            Set(ByVal value As String)
                Setter("TransactionTypeCode",Value)
            End Set
        End Property

		#End Region

        ''' <summary>
        ''' Shadows hides the base member of the same name, so
        ''' InventoryTransaction.PropertyDescriptors() returns this ordered list. A call made
        ''' through a BusinessObject reference gets the base version instead.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim col as PropertyDescriptorCollection
			
			
			' The single-element filter matches only properties marked BindableAttribute(True),
			' which is every property declared above.
			Dim attributes(0) as Attribute
			attributes(0) = New BindableAttribute(True)
			' The lookup runs on whatever type [Global].App maps this class to, not necessarily
			' InventoryTransaction itself, and reads that type's properties through TypeCache.
			col = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(InventoryTransaction)), attributes)
			
            ' Sort with a string array places the named properties first in the listed order and
            ' puts any others after them in default order. The list is alphabetical without regard
            ' to case, so ParentProduct comes before PONumber because "pa" sorts before "po". A
            ' new property needs an entry here to get a fixed position.
            col = col.Sort(New String() {"AddedBy","AddedOn","AdjustmentCode","BinLocation","ChangedBy","ChangedOn","Comments","ConcurrencyId","CurrentAverageCost","CurrentTotalInventoryQuantity","InventoryTransactionNumber","NewAverageCost","OrderLineNumber","OrderNumber","OrganizationId","OrganizationUnitId","ParentProduct","PONumber","ProductCode","ProductId","ShipViaCode","TotalCost","TransactionDate","TransactionQuantity","TransactionTypeCode","UnitCost","VendorMasterCustomer","VendorReferenceNumber","VendorSubCustomer","WarehouseId"})
            ' Sort returns a new collection rather than reordering the original, which is why its
            ' result was assigned back to col before it is returned.
            Return col
        End Function

    End Class

End Namespace
