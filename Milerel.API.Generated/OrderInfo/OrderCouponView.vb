' Presents a read-only view of an order coupon as a bindable business object. Each of its 31
' properties only reads a named value through the base class's Getter and casts it, and none has a
' setter. Compared with OrderCoupon it drops the audit, ConcurrencyId, DeferredDiscountAccount and
' free-shipping fields. It adds six description strings, one next to each of the coupon scope,
' coupon type, expiration rule, order scope, status and value rule codes. Data reaches
' BusinessObject through the constructors, and PropertyDescriptors returns the Bindable(True)
' properties in the alphabetical order of its name array.
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace OrderInfo

    <System.Serializable> _
    <System.ComponentModel.Description("Order Coupon View")>
    Public Class OrderCouponView
        Inherits BusinessObject
        ''' <summary>
        ''' One logger for the type, created at type initialisation and used only by the two
        ''' serialization overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"

        ''' <summary>
        ''' Does nothing beyond the implicit base parameterless call; no container, row or schema is
        ''' attached.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Supplies a container but Nothing for the row, so the base class decides how a row-less
        ''' view object starts out.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' The usual way to bind the view to an existing DataRow; container and row pass to the
        ''' base untouched.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' The serialization constructor; info and context go to BusinessObject, which does all the
        ''' restoring.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Properties and Methods"

        ''' <summary>
        ''' Returns OrderCouponViewList; this property has no Bindable(True) attribute, so it falls
        ''' outside the filter and the name list in PropertyDescriptors.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(OrderCouponViewList)
            End Get
        End Property

        ''' <summary>
        ''' Only adds a debug trace tagged with BusinessContext before deferring to the base class;
        ''' no view-specific transient values are written.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        ''' <summary>
        ''' Traces, then lets the base class restore transient values, with nothing added here.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

        End Sub

        ''' <summary>
        ''' With no setter, callers cannot change the flag through this class; a Nothing from Getter
        ''' reads as False.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property CombineWithDiscountsFlag() As Boolean
            Get
                Return CType(Getter("CombineWithDiscountsFlag"), Boolean)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property CouponCode() As String
            Get
                Return CType(Getter("CouponCode"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property CouponScopeRuleCode() As String
            Get
                Return CType(Getter("CouponScopeRuleCode"), String)
            End Get
        End Property

        ''' <summary>
        ''' A text companion to CouponScopeRuleCode. The view reads both under separate keys and
        ''' does not link or check them against each other.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property CouponScopeRuleDescription() As String
            Get
                Return CType(Getter("CouponScopeRuleDescription"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property CouponTypeCode() As String
            Get
                Return CType(Getter("CouponTypeCode"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property CouponTypeDescription() As String
            Get
                Return CType(Getter("CouponTypeDescription"), String)
            End Get
        End Property

        ''' <summary>
        ''' A Nothing from Getter becomes Date.MinValue through CType, so a missing date is
        ''' indistinguishable from 1/1/0001.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property CustomerExpirationDate() As Date
            Get
                Return CType(Getter("CustomerExpirationDate"), Date)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Description() As String
            Get
                Return CType(Getter("Description"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property DiscountAccount() As String
            Get
                Return CType(Getter("DiscountAccount"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property EffectiveBeginDate() As Date
            Get
                Return CType(Getter("EffectiveBeginDate"), Date)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property EffectiveEndDate() As Date
            Get
                Return CType(Getter("EffectiveEndDate"), Date)
            End Get
        End Property

        ''' <summary>
        ''' A Nothing from Getter reads as 0 through CType to Decimal.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ExpirationNumber() As Decimal
            Get
                Return CType(Getter("ExpirationNumber"), Decimal)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ExpirationRuleCode() As String
            Get
                Return CType(Getter("ExpirationRuleCode"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ExpirationRuleDescription() As String
            Get
                Return CType(Getter("ExpirationRuleDescription"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Instructions() As String
            Get
                Return CType(Getter("Instructions"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property MembersOnlyFlag() As Boolean
            Get
                Return CType(Getter("MembersOnlyFlag"), Boolean)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property OrderScopeRuleCode() As String
            Get
                Return CType(Getter("OrderScopeRuleCode"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property OrderScopeRuleDescription() As String
            Get
                Return CType(Getter("OrderScopeRuleDescription"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ParentProduct() As String
            Get
                Return CType(Getter("ParentProduct"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ProductCode() As String
            Get
                Return CType(Getter("ProductCode"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ProductType() As String
            Get
                Return CType(Getter("ProductType"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property StatusCode() As String
            Get
                Return CType(Getter("StatusCode"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property StatusDate() As Date
            Get
                Return CType(Getter("StatusDate"), Date)
            End Get
        End Property

        ''' <summary>
        ''' The description is read independently of StatusCode; if the base class has no value for
        ''' the key, CType returns Nothing.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property StatusDescription() As String
            Get
                Return CType(Getter("StatusDescription"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Subsystem() As String
            Get
                Return CType(Getter("Subsystem"), String)
            End Get
        End Property

        ''' <summary>
        ''' A Nothing from Getter reads as 0, so a missing amount and a zero amount look the same to
        ''' callers.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ValueAmount() As Decimal
            Get
                Return CType(Getter("ValueAmount"), Decimal)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ValuePercent() As Decimal
            Get
                Return CType(Getter("ValuePercent"), Decimal)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ValueRuleCode() As String
            Get
                Return CType(Getter("ValueRuleCode"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ValueRuleDescription() As String
            Get
                Return CType(Getter("ValueRuleDescription"), String)
            End Get
        End Property


        ''' <summary>
        ''' Builds the view's descriptor collection from the API type App maps OrderCouponView to,
        ''' filtered on Bindable(True) and ordered by the name array.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim newList(31) As String
            Dim Attrs(0) As System.Attribute
            ' The names are alphabetical, so each description follows its code, for example
            ' CouponTypeCode at index 4 and CouponTypeDescription at index 5.
            newList(0) = "CombineWithDiscountsFlag"
            newList(1) = "CouponCode"
            newList(2) = "CouponScopeRuleCode"
            newList(3) = "CouponScopeRuleDescription"
            newList(4) = "CouponTypeCode"
            newList(5) = "CouponTypeDescription"
            newList(6) = "CustomerExpirationDate"
            newList(7) = "Description"
            newList(8) = "DiscountAccount"
            newList(9) = "EffectiveBeginDate"
            newList(10) = "EffectiveEndDate"
            newList(11) = "ExpirationNumber"
            newList(12) = "ExpirationRuleCode"
            newList(13) = "ExpirationRuleDescription"
            newList(14) = "Instructions"
            newList(15) = "MembersOnlyFlag"
            newList(16) = "OrderScopeRuleCode"
            newList(17) = "OrderScopeRuleDescription"
            newList(18) = "OrganizationId"
            newList(19) = "OrganizationUnitId"
            newList(20) = "ParentProduct"
            newList(21) = "ProductCode"
            newList(22) = "ProductType"
            newList(23) = "StatusCode"
            newList(24) = "StatusDate"
            newList(25) = "StatusDescription"
            newList(26) = "Subsystem"
            newList(27) = "ValueAmount"
            newList(28) = "ValuePercent"
            newList(29) = "ValueRuleCode"
            newList(30) = "ValueRuleDescription"
            ' This filter matches the Bindable(True) mark on every read-only data property above.
            Attrs(0) = New System.ComponentModel.BindableAttribute(True)

            ' The type is mapped through GetAPITypeForInterface before App.TypeCache is asked, so
            ' the returned descriptors describe that mapped type.
            Dim coll As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderCouponView)), Attrs)
            ' Sort returns a new collection with the listed names first in array order, and any
            ' unlisted descriptors follow in default order.
            Return coll.Sort(newList)
        End Function

#End Region

    End Class

End Namespace
