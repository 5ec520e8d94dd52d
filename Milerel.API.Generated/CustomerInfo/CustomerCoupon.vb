' Represents one customer coupon record as a bindable business object. Most of its values are
' stored columns, read and written by name through the base class's Getter and Setter.
' AvailableQuantity and UsedQuantity are different: they live in ordinary fields outside that
' named store. The serialization hooks therefore copy those two counts into TransientPropertyList
' on the way out and read them back on the way in, and each hook calls its base version first. The
' audit columns and ConcurrencyId are exposed read-only, and PropertyDescriptors supplies the
' bindable properties together with a fixed list of names for ordering them.
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo
    <Serializable()> _
<System.ComponentModel.Description("Customer Coupon")> _
    Public Class CustomerCoupon
        Inherits BusinessObject

        ''' <summary>
        ''' Shared by every instance of the class. Each log call passes the instance's
        ''' BusinessContext along with the message text.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            Call MyBase.New()
        End Sub

        ''' <summary>
        ''' Joins a collection without a data row by passing Nothing as the row to the two-argument
        ''' base constructor.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            Call MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Binds the new object to an existing DataRow that belongs to the given collection.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            Call MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            Call MyBase.New(Schema)
        End Sub
        ''' <summary>
        ''' Serialization constructor; state rebuilding is left to the base class. The two quantity
        ''' fields are not read here; DeserializeTransientProperties is what assigns them.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub


        ''' <summary>
        ''' Reports CustomerCoupons as the collection type that holds objects of this class.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ContainerType = GetType(CustomerCoupons)
            End Get
        End Property

		''' <summary>
		''' Copies the two field-backed quantities into TransientPropertyList after the base step
		''' has run. An entry is overwritten when its key already exists and added otherwise. That
		''' way, running the hook again on the same list leaves one entry per name instead of
		''' calling Add with a duplicate key.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()

			If TransientPropertyList.ContainsKey("AvailableQuantity") Then
				TransientPropertyList("AvailableQuantity") = Me.AvailableQuantity
			Else
				TransientPropertyList.Add("AvailableQuantity", Me.AvailableQuantity)
			End If

			If TransientPropertyList.ContainsKey("UsedQuantity") Then
				TransientPropertyList("UsedQuantity") = Me.UsedQuantity
			Else
				TransientPropertyList.Add("UsedQuantity", Me.UsedQuantity)
			End If

		End Sub

		''' <summary>
		''' Runs the base step first, then reads back the two entries written by
		''' AddTransientPropertiesForSerialization. The key strings must stay identical in both
		''' methods.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()

			' CLng converts the stored Object back to Int64, and a stored Nothing becomes 0.
			Me.AvailableQuantity = CLng(TransientPropertyList("AvailableQuantity"))
			Me.UsedQuantity = CLng(TransientPropertyList("UsedQuantity"))

		End Sub

        ''' <summary>
        ''' A plain field rather than a named column, so the transient-list hooks have to copy it
        ''' explicitly. Being Friend, it can also be set directly by code in the same assembly,
        ''' bypassing the overridable property.
        ''' </summary>
        Friend _AvailableQuantity As Int64
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AvailableQuantity() As Int64
            Get
                AvailableQuantity = _AvailableQuantity
            End Get
            Set(ByVal Value As Int64)
                _AvailableQuantity = Value
            End Set
        End Property

        ''' <summary>
        ''' Same arrangement as _AvailableQuantity: a Friend field copied through the transient
        ''' list, not through Getter and Setter.
        ''' </summary>
        Friend _UsedQuantity As Int64
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property UsedQuantity() As Int64
            Get
                UsedQuantity = _UsedQuantity
            End Get
            Set(ByVal Value As Int64)
                _UsedQuantity = Value
            End Set
        End Property

        ''' <summary>
        ''' Column-backed. The string passed to Getter and Setter is the key in the base store and
        ''' must stay identical to the entry in PropertyDescriptors for the ordering list to name
        ''' it.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXCouponNumber() As Decimal
            Get
                DRATATIXCouponNumber = Getter("DRATATIXCouponNumber")
            End Get
            Set(ByVal Value As Decimal)
                Setter("DRATATIXCouponNumber", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXOriginalCouponId() As Long
            Get
                DRATATIXOriginalCouponId = Getter("DRATATIXOriginalCouponId")
            End Get
            Set(ByVal Value As Long)
                Setter("DRATATIXOriginalCouponId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXOriginalOrderDate() As Date
            Get
                DRATATIXOriginalOrderDate = Getter("DRATATIXOriginalOrderDate")
            End Get
            Set(ByVal Value As Date)
                Setter("DRATATIXOriginalOrderDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                OrganizationId = Getter("OrganizationId")
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                OrganizationUnitId = Getter("OrganizationUnitId")
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CouponId() As Long
            Get
                CouponId = Getter("CouponId")
            End Get
            Set(ByVal Value As Long)
                Setter("CouponId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CouponCode() As String
            Get
                CouponCode = Getter("CouponCode")
            End Get
            Set(ByVal Value As String)
                Setter("CouponCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MasterCustomerId() As String
            Get
                MasterCustomerId = Getter("MasterCustomerId")
            End Get
            Set(ByVal Value As String)
                Setter("MasterCustomerId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Keyed as SubcustomerId with a lower-case c, so code that builds keys for this class must
        ''' use that exact spelling.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SubcustomerId() As Integer
            Get
                SubcustomerId = Getter("SubcustomerId")
            End Get
            Set(ByVal Value As Integer)
                Setter("SubcustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OriginalOrderNumber() As String
            Get
                OriginalOrderNumber = Getter("OriginalOrderNumber")
            End Get
            Set(ByVal Value As String)
                Setter("OriginalOrderNumber", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OriginalOrderLineNumber() As Decimal
            Get
                OriginalOrderLineNumber = Getter("OriginalOrderLineNumber")
            End Get
            Set(ByVal Value As Decimal)
                Setter("OriginalOrderLineNumber", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property TargetOrderNumber() As String
            Get
                TargetOrderNumber = Getter("TargetOrderNumber")
            End Get
            Set(ByVal Value As String)
                Setter("TargetOrderNumber", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property TargetOrderLineNumber() As Decimal
            Get
                TargetOrderLineNumber = Getter("TargetOrderLineNumber")
            End Get
            Set(ByVal Value As Decimal)
                Setter("TargetOrderLineNumber", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property StatusDate() As Date
            Get
                StatusDate = Getter("StatusDate")
            End Get
            Set(ByVal Value As Date)
                Setter("StatusDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ExpirationDate() As Date
            Get
                ExpirationDate = Getter("ExpirationDate")
            End Get
            Set(ByVal Value As Date)
                Setter("ExpirationDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' The audit values have no setter, so this class gives callers no way to change them; only
        ''' the base store's own handling can.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                AddedBy = Getter("AddedBy")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                AddedOn = Getter("AddedOn")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                ChangedBy = Getter("ChangedBy")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                ChangedOn = Getter("ChangedOn")
            End Get
        End Property

        ''' <summary>
        ''' A read-only row-version value held in the base store; callers cannot assign it through
        ''' this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Int64
            Get
                ConcurrencyId = Getter("ConcurrencyId")
            End Get
        End Property

        ''' <summary>
        ''' Declared last, but it sits at index 13 in PropertyDescriptors, ahead of StatusDate,
        ''' because the name list there sets the column order, not the declaration order.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property StatusCode() As String
            Get
                StatusCode = Getter("StatusCode")
            End Get
            Set(ByVal Value As String)
                Setter("StatusCode", Value)
            End Set
        End Property

		''' <summary>
		''' Asks the type cache for the properties that carry Bindable(True) on the type
		''' GetAPITypeForInterface returns for CustomerCoupon, then passes orderedPropList to Sort.
		''' In that list DRATATIXCouponNumber is index 0 and ConcurrencyId is index 20. The function
		''' is Shared, so binding code can call it without an instance.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim tmpAttributes(0) As Attribute
			' The names include neither AvailableQuantity nor UsedQuantity, even though both carry
			' Bindable(True). Renaming any listed property means changing its string here too.
			Dim orderedPropList(21) As String

			orderedPropList(0) = "DRATATIXCouponNumber"
			orderedPropList(1) = "DRATATIXOriginalCouponId"
			orderedPropList(2) = "DRATATIXOriginalOrderDate"
			orderedPropList(3) = "OrganizationId"
			orderedPropList(4) = "OrganizationUnitId"
			orderedPropList(5) = "CouponId"
			orderedPropList(6) = "CouponCode"
			orderedPropList(7) = "MasterCustomerId"
			orderedPropList(8) = "SubcustomerId"
			orderedPropList(9) = "OriginalOrderNumber"
			orderedPropList(10) = "OriginalOrderLineNumber"
			orderedPropList(11) = "TargetOrderNumber"
			orderedPropList(12) = "TargetOrderLineNumber"
			orderedPropList(13) = "StatusCode"
			orderedPropList(14) = "StatusDate"
			orderedPropList(15) = "ExpirationDate"
			orderedPropList(16) = "AddedBy"
			orderedPropList(17) = "AddedOn"
			orderedPropList(18) = "ChangedBy"
			orderedPropList(19) = "ChangedOn"
			orderedPropList(20) = "ConcurrencyId"

			' This single-element attribute array is the filter passed to GetProperties.
			tmpAttributes(0) = New System.ComponentModel.BindableAttribute(True)
			PropertyDescriptors = [Global].App.TypeCache.GetProperties(GetAPITypeForInterface(GetType(CustomerCoupon)), tmpAttributes).Sort(orderedPropList)
		End Function

    End Class

End Namespace
