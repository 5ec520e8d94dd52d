' Describes one row of a marketing market search result, again keeping every value in the
' inherited BusinessObject store, keyed by property name. Compared with the master record, it adds
' Rownumber, Subsystem, ParentProduct and ProductCode. It drops the audit fields, the concurrency
' value, the free-shipping fields and the detail collection, so every property here is settable.
' Construction and the transient-serialization hooks only forward to the base, and ContainerType
' points at MarketingMarketSearchViewList. The shared PropertyDescriptors function hands binding
' code the Bindable(True) properties in this view's own column order.
#Region " Imports "

Imports Microsoft.VisualBasic.CompilerServices

Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Shared
Imports Milerel.Contract

Imports System.Runtime.Serialization
Imports System.ComponentModel

#End Region

Namespace MarketingInfo
 
 
    <Serializable()> _
    <Description("Marketing Market Search View")> _
    Public Class MarketingMarketSearchView
        Inherits BusinessObject

        'Inserting logger object for logging.
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as the Row, so no DataRow values are supplied when the item is created
        ''' for a collection.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub
        
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub
        
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub
        
        ''' <summary>
        ''' Formatter deserialization entry point. Its parameter list must stay as it is for
        ''' reflection-based lookup, and all state restoration is left to the base.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
        
        ''' <summary>
        ''' Reports MarketingMarketSearchViewList as the collection type for these rows.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(MarketingMarketSearchViewList)
            End Get
        End Property
        
        ''' <summary>
        ''' Wraps the base behaviour in debug logging only. No search-view property is treated as
        ''' transient here, so the base call does all the work, here and in the deserialize
        ''' counterpart below.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            Call MyBase.AddTransientPropertiesForSerialization()
        End Sub
        
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            Call MyBase.DeserializeTransientProperties()
        End Sub
        
        
        ''' <summary>
        ''' Rownumber is settable like the rest and stored under its own key. A Nothing value reads
        ''' as 0 through CType to Long, and it comes first in the descriptor list.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Rownumber() As Long
            Get
                Return CType(Getter("Rownumber"),Long)
            End Get
            Set
                Call Setter("Rownumber", value)
            End Set
        End Property
        
        <Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"),String)
            End Get
            Set
                Call Setter("OrganizationId", value)
            End Set
        End Property
        
        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"),String)
            End Get
            Set
                Call Setter("OrganizationUnitId", value)
            End Set
        End Property
        
        <Bindable(True)> _
        Public Overridable Property MarketCode() As String
            Get
                Return CType(Getter("MarketCode"),String)
            End Get
            Set
                Call Setter("MarketCode", value)
            End Set
        End Property
        
        <Bindable(True)> _
        Public Overridable Property Description() As String
            Get
                Return CType(Getter("Description"),String)
            End Get
            Set
                Call Setter("Description", value)
            End Set
        End Property
        
        ''' <summary>
        ''' A missing value converts to False, so an unset flag and an explicit False read alike.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ActiveFlag() As Boolean
            Get
                Return CType(Getter("ActiveFlag"),Boolean)
            End Get
            Set
                Call Setter("ActiveFlag", value)
            End Set
        End Property
        
        <Bindable(True)> _
        Public Overridable Property ValidFrom() As Date
            Get
                Return CType(Getter("ValidFrom"),Date)
            End Get
            Set
                Call Setter("ValidFrom", value)
            End Set
        End Property
        
        <Bindable(True)> _
        Public Overridable Property ValidTo() As Date
            Get
                Return CType(Getter("ValidTo"),Date)
            End Get
            Set
                Call Setter("ValidTo", value)
            End Set
        End Property
        
        <Bindable(True)> _
        Public Overridable Property MarketDate() As Date
            Get
                Return CType(Getter("MarketDate"),Date)
            End Get
            Set
                Call Setter("MarketDate", value)
            End Set
        End Property
        
        <Bindable(True)> _
        Public Overridable Property AgencyMasterCustomer() As String
            Get
                Return CType(Getter("AgencyMasterCustomer"),String)
            End Get
            Set
                Call Setter("AgencyMasterCustomer", value)
            End Set
        End Property
        
        ''' <summary>
        ''' Converts by VB rules: Nothing becomes 0, a numeric string becomes its Integer value, and
        ''' a non-numeric string raises InvalidCastException.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AgencySubcustomer() As Integer
            Get
                Return CType(Getter("AgencySubcustomer"),Integer)
            End Get
            Set
                Call Setter("AgencySubcustomer", value)
            End Set
        End Property
        
        <Bindable(True)> _
        Public Overridable Property MarketingCost() As Decimal
            Get
                Return CType(Getter("MarketingCost"),Decimal)
            End Get
            Set
                Call Setter("MarketingCost", value)
            End Set
        End Property
        
        ''' <summary>
        ''' Subsystem, ParentProduct and ProductCode exist only in this view. Like every other
        ''' property, each uses a key with the same name.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Subsystem() As String
            Get
                Return CType(Getter("Subsystem"),String)
            End Get
            Set
                Call Setter("Subsystem", value)
            End Set
        End Property
        
        <Bindable(True)> _
        Public Overridable Property ParentProduct() As String
            Get
                Return CType(Getter("ParentProduct"),String)
            End Get
            Set
                Call Setter("ParentProduct", value)
            End Set
        End Property
        
        <Bindable(True)> _
        Public Overridable Property ProductCode() As String
            Get
                Return CType(Getter("ProductCode"),String)
            End Get
            Set
                Call Setter("ProductCode", value)
            End Set
        End Property
        
        <Bindable(True)> _
        Public Overridable Property DepartmentCode() As String
            Get
                Return CType(Getter("DepartmentCode"),String)
            End Get
            Set
                Call Setter("DepartmentCode", value)
            End Set
        End Property
        
        <Bindable(True)> _
        Public Overridable Property CampaignCode() As String
            Get
                Return CType(Getter("CampaignCode"),String)
            End Get
            Set
                Call Setter("CampaignCode", value)
            End Set
        End Property
        
        <Bindable(True)> _
        Public Overridable Property PromotionCode() As String
            Get
                Return CType(Getter("PromotionCode"),String)
            End Get
            Set
                Call Setter("PromotionCode", value)
            End Set
        End Property
        
        
        ''' <summary>
        ''' Shadows hides the base PropertyDescriptors, and because it is Shared the static type
        ''' decides the version. It applies only when called as
        ''' MarketingMarketSearchView.PropertyDescriptors.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim propertyNames(18) As String
            Dim attributes(0) As Attribute
            
            ' Sets the column order for binding: Rownumber first, then the organization and market
            ' fields. DepartmentCode, CampaignCode and PromotionCode come ahead of the dates, and
            ' Subsystem, ParentProduct and ProductCode close the list.
            propertyNames(0) = "Rownumber"
            propertyNames(1) = "OrganizationId"
            propertyNames(2) = "OrganizationUnitId"
            propertyNames(3) = "MarketCode"
            propertyNames(4) = "Description"
            propertyNames(5) = "DepartmentCode"
            propertyNames(6) = "CampaignCode"
            propertyNames(7) = "ActiveFlag"
            propertyNames(8) = "PromotionCode"
            propertyNames(9) = "ValidFrom"
            propertyNames(10) = "ValidTo"
            propertyNames(11) = "MarketDate"
            propertyNames(12) = "AgencyMasterCustomer"
            propertyNames(13) = "AgencySubcustomer"
            propertyNames(14) = "MarketingCost"
            propertyNames(15) = "Subsystem"
            propertyNames(16) = "ParentProduct"
            propertyNames(17) = "ProductCode"
            ' Uses the same Bindable(True) filter as the master record, matching the attribute on
            ' each property above.
            attributes(0) = New BindableAttribute(True)
            ' Sort fixes the named descriptors in array order, and any descriptor not named
            ' follows alphabetically. The lookup goes through App's interface-to-type mapping
            ' rather than GetType alone.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MarketingMarketSearchView)), attributes).Sort(propertyNames)
        End Function
        
    End Class
End Namespace
