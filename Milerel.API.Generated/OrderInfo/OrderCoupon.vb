' Wraps one order coupon record as a bindable business object. Every data property is a thin
' wrapper over the BusinessObject base class's Getter and Setter, keyed by a string equal to the
' property name. The constructors hand container, data row, schema or serialization state straight
' to the base class, so the values live there and not in fields here. Twenty-eight properties can
' be written through Setter, and the five audit and ConcurrencyId properties can only be read.
' PropertyDescriptors collects the Bindable(True) properties of the mapped API type and returns
' them in the order of its name array, so that array must follow any property that is added,
' renamed or removed.
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace OrderInfo

    <System.Serializable> _
    <System.ComponentModel.Description("Order Coupon")>
    Public Class OrderCoupon
        Inherits BusinessObject
        ''' <summary>
        ''' Shared and ReadOnly, so one logger is built when the type is first initialised and every
        ''' instance uses it; only the two serialization overrides write to it here.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"

        ''' <summary>
        ''' Does no work of its own; Visual Basic inserts the implicit base parameterless call, so
        ''' the object starts with no container, row or schema.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Attaches the coupon to a container but passes Nothing as the row, which leaves the base
        ''' class to set up an object with no backing DataRow.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Container and Row go to the base unchanged and no column is copied here; the getters
        ''' below read the named values back through the base class.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Has the (SerializationInfo, StreamingContext) signature that .NET runtime serialization
        ''' calls when it rebuilds an object, and it leaves all restoring to BusinessObject.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Properties and Methods"

        ''' <summary>
        ''' Returns OrderCoupons as the collection type for this object. It has no Bindable(True)
        ''' attribute, which PropertyDescriptors uses as its filter, and it is not in that method's
        ''' name list.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(OrderCoupons)
            End Get
        End Property

        ''' <summary>
        ''' Writes a debug trace tagged with the object's BusinessContext and then defers to the
        ''' base class; it adds no transient values, so the base class alone decides what is stored.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        ''' <summary>
        ''' Mirrors AddTransientPropertiesForSerialization: it traces first, then lets the base
        ''' class restore the transient values, and adds nothing itself.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

        End Sub

        ''' <summary>
        ''' This is one of five properties with no setter here (AddedBy, AddedOn, ChangedBy,
        ''' ChangedOn, ConcurrencyId), so their values come only from what the base class holds.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                ' CType from Object to Date turns a Nothing from Getter into Date.MinValue
                ' (1/1/0001) rather than throwing; a value that cannot convert to Date throws
                ' InvalidCastException.
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CombineWithDiscountsFlag() As Boolean
            Get
                ' A Nothing from Getter reads as False through CType. The setter boxes Value and
                ' passes it to Setter under the same key the getter reads, and nothing ties these
                ' two literals together at compile time.
                Return CType(Getter("CombineWithDiscountsFlag"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Setter("CombineWithDiscountsFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' Read-only Long; CType turns a Nothing from Getter into 0.
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CouponCode() As String
            Get
                ' CType to String keeps a Nothing from Getter as Nothing and does not turn it into
                ' an empty string.
                Return CType(Getter("CouponCode"), String)
            End Get
            Set(ByVal Value As String)
                ' The key passed to Setter must match the getter's key and the entry in
                ' PropertyDescriptors, or reads and writes would use different names.
                Setter("CouponCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CouponScopeRuleCode() As String
            Get
                Return CType(Getter("CouponScopeRuleCode"), String)
            End Get
            Set(ByVal Value As String)
                Setter("CouponScopeRuleCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CustomerExpirationDate() As Date
            Get
                Return CType(Getter("CustomerExpirationDate"), Date)
            End Get
            Set(ByVal Value As Date)
                Setter("CustomerExpirationDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property DeferredDiscountAccount() As String
            Get
                Return CType(Getter("DeferredDiscountAccount"), String)
            End Get
            Set(ByVal Value As String)
                Setter("DeferredDiscountAccount", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property Description() As String
            Get
                Return CType(Getter("Description"), String)
            End Get
            Set(ByVal Value As String)
                Setter("Description", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property DiscountAccount() As String
            Get
                Return CType(Getter("DiscountAccount"), String)
            End Get
            Set(ByVal Value As String)
                Setter("DiscountAccount", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property EffectiveBeginDate() As Date
            Get
                Return CType(Getter("EffectiveBeginDate"), Date)
            End Get
            Set(ByVal Value As Date)
                Setter("EffectiveBeginDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property EffectiveEndDate() As Date
            Get
                Return CType(Getter("EffectiveEndDate"), Date)
            End Get
            Set(ByVal Value As Date)
                Setter("EffectiveEndDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property ExpirationNumber() As Decimal
            Get
                ' A Nothing from Getter reads as 0 here, and the setter stores any Decimal it is
                ' given without a range check in this class.
                Return CType(Getter("ExpirationNumber"), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Setter("ExpirationNumber", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property FreeShippingId() As String
            Get
                Return CType(Getter("FreeShippingId"), String)
            End Get
            Set(ByVal Value As String)
                Setter("FreeShippingId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property Instructions() As String
            Get
                Return CType(Getter("Instructions"), String)
            End Get
            Set(ByVal Value As String)
                Setter("Instructions", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property MembersOnlyFlag() As Boolean
            Get
                Return CType(Getter("MembersOnlyFlag"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Setter("MembersOnlyFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OrderScopeRuleCode() As String
            Get
                Return CType(Getter("OrderScopeRuleCode"), String)
            End Get
            Set(ByVal Value As String)
                Setter("OrderScopeRuleCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property ParentProduct() As String
            Get
                Return CType(Getter("ParentProduct"), String)
            End Get
            Set(ByVal Value As String)
                Setter("ParentProduct", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property ProductCode() As String
            Get
                Return CType(Getter("ProductCode"), String)
            End Get
            Set(ByVal Value As String)
                Setter("ProductCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property ProductType() As String
            Get
                Return CType(Getter("ProductType"), String)
            End Get
            Set(ByVal Value As String)
                Setter("ProductType", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property QualifiesForFreeShippingFlag() As Boolean
            Get
                Return CType(Getter("QualifiesForFreeShippingFlag"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Setter("QualifiesForFreeShippingFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property StatusDate() As Date
            Get
                Return CType(Getter("StatusDate"), Date)
            End Get
            Set(ByVal Value As Date)
                Setter("StatusDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property Subsystem() As String
            Get
                Return CType(Getter("Subsystem"), String)
            End Get
            Set(ByVal Value As String)
                Setter("Subsystem", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property ValueAmount() As Decimal
            Get
                ' ValueAmount and ValuePercent are separate Decimal entries; this class applies no
                ' rule between them and stores each one as given.
                Return CType(Getter("ValueAmount"), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Setter("ValueAmount", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property ValuePercent() As Decimal
            Get
                Return CType(Getter("ValuePercent"), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Setter("ValuePercent", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property ValueRuleCode() As String
            Get
                Return CType(Getter("ValueRuleCode"), String)
            End Get
            Set(ByVal Value As String)
                Setter("ValueRuleCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' This is declared after ValueRuleCode, out of alphabetical order, yet PropertyDescriptors
        ''' still returns it ninth (index 8) because the name list fixes the sequence, not the
        ''' declaration order.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CouponTypeCode() As String
            Get
                Return CType(Getter("CouponTypeCode"), String)
            End Get
            Set(ByVal Value As String)
                Setter("CouponTypeCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable Property ExpirationRuleCode() As String
            Get
                Return CType(Getter("ExpirationRuleCode"), String)
            End Get
            Set(ByVal Value As String)
                Setter("ExpirationRuleCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' PropertyDescriptors places this at index 27, just before StatusDate, although it is
        ''' declared last.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property StatusCode() As String
            Get
                Return CType(Getter("StatusCode"), String)
            End Get
            Set(ByVal Value As String)
                Setter("StatusCode", Value)
            End Set
        End Property


        ''' <summary>
        ''' Looks up descriptors for the API type that App maps OrderCoupon to, keeps those matching
        ''' the Bindable(True) filter, and reorders them by the name array.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim newList(33) As String
            Dim Attrs(0) As System.Attribute
            ' The names run alphabetically from AddedBy to ValueRuleCode, so callers see a stable
            ' order even though CouponTypeCode, ExpirationRuleCode and StatusCode are declared at
            ' the end.
            newList(0) = "AddedBy"
            newList(1) = "AddedOn"
            newList(2) = "ChangedBy"
            newList(3) = "ChangedOn"
            newList(4) = "CombineWithDiscountsFlag"
            newList(5) = "ConcurrencyId"
            newList(6) = "CouponCode"
            newList(7) = "CouponScopeRuleCode"
            newList(8) = "CouponTypeCode"
            newList(9) = "CustomerExpirationDate"
            newList(10) = "DeferredDiscountAccount"
            newList(11) = "Description"
            newList(12) = "DiscountAccount"
            newList(13) = "EffectiveBeginDate"
            newList(14) = "EffectiveEndDate"
            newList(15) = "ExpirationNumber"
            newList(16) = "ExpirationRuleCode"
            newList(17) = "FreeShippingId"
            newList(18) = "Instructions"
            newList(19) = "MembersOnlyFlag"
            newList(20) = "OrderScopeRuleCode"
            newList(21) = "OrganizationId"
            newList(22) = "OrganizationUnitId"
            newList(23) = "ParentProduct"
            newList(24) = "ProductCode"
            newList(25) = "ProductType"
            newList(26) = "QualifiesForFreeShippingFlag"
            newList(27) = "StatusCode"
            newList(28) = "StatusDate"
            newList(29) = "Subsystem"
            newList(30) = "ValueAmount"
            newList(31) = "ValuePercent"
            newList(32) = "ValueRuleCode"
            ' This single filter attribute matches the Bindable(True) mark carried by every data
            ' property above.
            Attrs(0) = New System.ComponentModel.BindableAttribute(True)

            ' GetAPITypeForInterface maps GetType(OrderCoupon) before the lookup, so the
            ' descriptors describe whatever type App returns for it, fetched through
            ' App.TypeCache.
            Dim coll As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderCoupon)), Attrs)
            ' PropertyDescriptorCollection.Sort(String()) returns a new collection with the named
            ' descriptors first, in array order, and any others after them in default order.
            Return coll.Sort(newList)
        End Function

#End Region

    End Class

End Namespace
