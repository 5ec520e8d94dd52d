' Wraps a read-only, customer-level coupon record as a bindable business object. Its 16 properties
' read named values through the base class's Getter and have no setters. They add
' AvailableQuantity, MasterCustomerId and SubCustomerId to a subset of the coupon fields seen in
' OrderCoupon. Construction and serialization pass straight to BusinessObject, and
' PropertyDescriptors returns the Bindable(True) properties in the order of its name array, which
' here matches the declaration order.
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace OrderInfo

    <System.Serializable> _
    <System.ComponentModel.Description("Order Customer Coupon View")>
    Public Class OrderCustomerCouponView
        Inherits BusinessObject
        ''' <summary>
        ''' A shared logger, created once for the type and written to only by the serialization
        ''' overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the base class sets up an object that has a container but
        ''' no DataRow.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Serialization constructor; info and context go to BusinessObject unchanged.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Properties and Methods"

        ''' <summary>
        ''' Returns OrderCustomerCouponViewList and, having no Bindable(True) mark, stays out of
        ''' PropertyDescriptors.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(OrderCustomerCouponViewList)
            End Get
        End Property

        ''' <summary>
        ''' Logs with BusinessContext, then lets the base class write its transient values; nothing
        ''' is added for this view.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

        End Sub

        ''' <summary>
        ''' A Nothing from Getter reads as 0, so an absent quantity and a zero quantity look alike
        ''' to callers.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AvailableQuantity() As Long
            Get
                Return CType(Getter("AvailableQuantity"), Long)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property CouponCode() As String
            Get
                Return CType(Getter("CouponCode"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property CouponTypeCode() As String
            Get
                Return CType(Getter("CouponTypeCode"), String)
            End Get
        End Property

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

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ExpirationRuleCode() As String
            Get
                Return CType(Getter("ExpirationRuleCode"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property MasterCustomerId() As String
            Get
                Return CType(Getter("MasterCustomerId"), String)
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
        Public Overridable ReadOnly Property ProductCode() As String
            Get
                Return CType(Getter("ProductCode"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property StatusCode() As String
            Get
                Return CType(Getter("StatusCode"), String)
            End Get
        End Property

        ''' <summary>
        ''' An Integer, while MasterCustomerId is a String. CType turns a Nothing into 0, throws
        ''' InvalidCastException on a value that cannot convert, and throws OverflowException on a
        ''' number outside the Integer range.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property SubCustomerId() As Integer
            Get
                Return CType(Getter("SubCustomerId"), Integer)
            End Get
        End Property


        ''' <summary>
        ''' Gets the Bindable(True) descriptors of the type App maps OrderCustomerCouponView to, and
        ''' returns them ordered by the 16 names below.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim newList(16) As String
            Dim Attrs(0) As System.Attribute
            ' The indexes 0 to 15 follow both alphabetical and declaration order, from
            ' AvailableQuantity to SubCustomerId.
            newList(0) = "AvailableQuantity"
            newList(1) = "CouponCode"
            newList(2) = "CouponTypeCode"
            newList(3) = "CustomerExpirationDate"
            newList(4) = "Description"
            newList(5) = "EffectiveBeginDate"
            newList(6) = "EffectiveEndDate"
            newList(7) = "ExpirationRuleCode"
            newList(8) = "MasterCustomerId"
            newList(9) = "MembersOnlyFlag"
            newList(10) = "OrderScopeRuleCode"
            newList(11) = "OrganizationId"
            newList(12) = "OrganizationUnitId"
            newList(13) = "ProductCode"
            newList(14) = "StatusCode"
            newList(15) = "SubCustomerId"
            Attrs(0) = New System.ComponentModel.BindableAttribute(True)

            ' GetAPITypeForInterface chooses the type whose properties App.TypeCache looks up, so
            ' the mapped type, not this class directly, supplies the descriptors.
            Dim coll As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderCustomerCouponView)), Attrs)
            ' Sort returns a new collection with the listed names first in array order, followed
            ' by any descriptors not in the list.
            Return coll.Sort(newList)
        End Function

#End Region

    End Class

End Namespace
