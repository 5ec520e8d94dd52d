' Defines a serializable business object that holds sales commission options alongside
' organization and organization unit ids. These include sales rep assignment flags and code,
' zero-percent and net-price flags, default agency and sales percentages, payment rule codes, a
' commission method code and a subsystem. Each property stores and fetches its value through the
' base class Getter and Setter, under a string key that matches its name. The audit and
' concurrency values expose getters only. PropertyDescriptors returns the bindable descriptors in
' a fixed order, and the serialization hooks log and then defer to the base class.
Imports System.ComponentModel
Imports Milerel.Common.Core
Imports Milerel.Contract

Namespace ApplicationInfo

    ''' <summary>
    ''' Serializable allows runtime serialization of instances. The Description attribute gives
    ''' component-model tools a readable label for the type.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.Description("Application Organization Unit Sales Commission")>
    Public Class ApplicationOrganizationUnitSalesCommission
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' One logger per class, shared by all instances. It is used only by the serialization
        ''' hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Passes Nothing as the row, so this matches calling the container-and-row overload
        ''' without row data.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub
        ''' <summary>
        ''' Both arguments go to the base class as given. The object's values then come from that
        ''' row through the base storage.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub
        Public Sub New(ByVal Schema As Core.Schema)
            MyBase.New(Schema)
        End Sub
        ''' <summary>
        ''' This is the serialization constructor signature. Restoring state from info is left
        ''' entirely to the base class.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Names ApplicationOrganizationUnitSalesCommissions as the collection type for this
        ''' object, replacing the base definition.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(ApplicationOrganizationUnitSalesCommissions)
            End Get
        End Property

        ''' <summary>
        ''' Logs at debug level with the business context, then calls the base version. No
        ''' class-specific values are added for serialization.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        ''' <summary>
        ''' Same shape as the hook above: a debug log, then the base call. Nothing specific to this
        ''' class is restored here.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' This has no setter, so the value can be read but not assigned through this property. The
        ''' same holds for AddedOn, ChangedBy, ChangedOn and ConcurrencyId.
        ''' </summary>
        <BindableAttribute(True)>
        Public Overridable ReadOnly Property AddedBy As String
            Get
                Return MyBase.Getter("AddedBy")
            End Get
        End Property

        <BindableAttribute(True)>
        Public Overridable ReadOnly Property AddedOn As DateTime
            Get
                Return MyBase.Getter("AddedOn")
            End Get
        End Property

        ''' <summary>
        ''' Boolean flags read and write the base storage under a key equal to the property name.
        ''' Renaming the property leaves the string key as it was.
        ''' </summary>
        <BindableAttribute(True)>
        Public Overridable Property AddOrderCreatorAsOrderSalesRepFlag As Boolean
            Get
                Return MyBase.Getter("AddOrderCreatorAsOrderSalesRepFlag")
            End Get
            Set(value As Boolean)
                MyBase.Setter("AddOrderCreatorAsOrderSalesRepFlag", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property AutoAssignSalesRepFlag As Boolean
            Get
                Return MyBase.Getter("AutoAssignSalesRepFlag")
            End Get
            Set(value As Boolean)
                MyBase.Setter("AutoAssignSalesRepFlag", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return MyBase.Getter("ChangedBy")
            End Get
        End Property

        <BindableAttribute(True)>
        Public Overridable ReadOnly Property ChangedOn As DateTime
            Get
                Return MyBase.Getter("ChangedOn")
            End Get
        End Property

        <BindableAttribute(True)>
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                Return MyBase.Getter("ConcurrencyId")
            End Get
        End Property

        <BindableAttribute(True)>
        Public Overridable Property CreateZeroPercentCommissionFlag As Boolean
            Get
                Return MyBase.Getter("CreateZeroPercentCommissionFlag")
            End Get
            Set(value As Boolean)
                MyBase.Setter("CreateZeroPercentCommissionFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' The setter passes the Decimal on with no range check in this class. A negative value or
        ''' one above 100 is not rejected here.
        ''' </summary>
        <BindableAttribute(True)>
        Public Overridable Property DefaultAgencyCommissionPercent As Decimal
            Get
                Return MyBase.Getter("DefaultAgencyCommissionPercent")
            End Get
            Set(value As Decimal)
                MyBase.Setter("DefaultAgencyCommissionPercent", value)
            End Set
        End Property

        ''' <summary>
        ''' Holds a Decimal under its own key, beside the String code in
        ''' DefaultCommissionPercentRuleCode. The two are separate values, and nothing in this class
        ''' keeps them consistent.
        ''' </summary>
        <BindableAttribute(True)>
        Public Overridable Property DefaultCommissionPercent As Decimal
            Get
                Return MyBase.Getter("DefaultCommissionPercent")
            End Get
            Set(value As Decimal)
                MyBase.Setter("DefaultCommissionPercent", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property NetPriceSubtractsCouponAmountFlag As Boolean
            Get
                Return MyBase.Getter("NetPriceSubtractsCouponAmountFlag")
            End Get
            Set(value As Boolean)
                MyBase.Setter("NetPriceSubtractsCouponAmountFlag", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property OrganizationId As String
            Get
                Return MyBase.Getter("OrganizationId")
            End Get
            Set(value As String)
                MyBase.Setter("OrganizationId", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property OrganizationUnitId As String
            Get
                Return MyBase.Getter("OrganizationUnitId")
            End Get
            Set(value As String)
                MyBase.Setter("OrganizationUnitId", value)
            End Set
        End Property

        ''' <summary>
        ''' This is declared after OrganizationUnitId, yet it is fourth in the PropertyDescriptors
        ''' order. Declaration position does not affect the order callers receive.
        ''' </summary>
        <BindableAttribute(True)>
        Public Overridable Property AgencyCommissionPaymentRuleCode As String
            Get
                Return MyBase.Getter("AgencyCommissionPaymentRuleCode")
            End Get
            Set(value As String)
                MyBase.Setter("AgencyCommissionPaymentRuleCode", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property CommissionMethodCode As String
            Get
                Return MyBase.Getter("CommissionMethodCode")
            End Get
            Set(value As String)
                MyBase.Setter("CommissionMethodCode", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property DefaultCommissionPercentRuleCode As String
            Get
                Return MyBase.Getter("DefaultCommissionPercentRuleCode")
            End Get
            Set(value As String)
                MyBase.Setter("DefaultCommissionPercentRuleCode", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property OrderSalesRepAssignCode As String
            Get
                Return MyBase.Getter("OrderSalesRepAssignCode")
            End Get
            Set(value As String)
                MyBase.Setter("OrderSalesRepAssignCode", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property SalesCommissionPaymentRuleCode As String
            Get
                Return MyBase.Getter("SalesCommissionPaymentRuleCode")
            End Get
            Set(value As String)
                MyBase.Setter("SalesCommissionPaymentRuleCode", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property Subsystem As String
            Get
                Return MyBase.Getter("Subsystem")
            End Get
            Set(value As String)
                MyBase.Setter("Subsystem", value)
            End Set
        End Property

        ''' <summary>
        ''' Shared, so no instance is needed. It returns this type's Bindable(True) descriptors,
        ''' sorted by the name array below.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' The names are alphabetical: all 19 declared properties followed by a trailing
            ' Nothing element. CommissionMethodCode, for example, is declared late but lands
            ' eighth, between ChangedOn and ConcurrencyId. A property missing from this list would
            ' sort after all listed names.
            Dim orderedPropertyNames() As String = {"AddedBy", "AddedOn", "AddOrderCreatorAsOrderSalesRepFlag", "AgencyCommissionPaymentRuleCode", "AutoAssignSalesRepFlag", "ChangedBy", "ChangedOn", "CommissionMethodCode", "ConcurrencyId", "CreateZeroPercentCommissionFlag", "DefaultAgencyCommissionPercent", "DefaultCommissionPercent", "DefaultCommissionPercentRuleCode", "NetPriceSubtractsCouponAmountFlag", "OrderSalesRepAssignCode", "OrganizationId", "OrganizationUnitId", "SalesCommissionPaymentRuleCode", "Subsystem", Nothing}
            Dim attributesOnEachProperty() As System.Attribute = {New BindableAttribute(True)}
            ' Descriptors come from App.TypeCache for the type that App.GetAPITypeForInterface
            ' returns for this class. Only properties carrying the Bindable(True) attribute in the
            ' filter array pass.
            Dim properties As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationOrganizationUnitSalesCommission)), attributesOnEachProperty)
            ' Sort builds a new collection, placing listed names first in array order and any
            ' unlisted ones after them.
            Return properties.Sort(orderedPropertyNames)
        End Function
    End Class

End Namespace
