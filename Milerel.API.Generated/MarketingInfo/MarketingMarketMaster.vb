' Defines a data-bound marketing market record whose values all live in the inherited
' BusinessObject store. Each value is read through Getter and written through Setter under a
' string key spelled like the property name. The constructors only forward to the base, covering
' empty creation, attachment to a collection with or without a DataRow, creation from a Schema,
' and formatter deserialization. ContainerType pairs each record with the MarketingMarketMasters
' collection type. The shared PropertyDescriptors function gives binding code the Bindable(True)
' properties in a fixed order. The audit fields, ConcurrencyId and Details have no setters, so
' callers cannot assign them through this class.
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
 
 
    ''' <summary>
    ''' Serializable lets instances pass through formatter serialization, and the Description
    ''' attribute supplies a readable name that ComponentModel consumers can query.
    ''' </summary>
    <Serializable()> _
    <Description("Marketing Market Master")> _
    Public Class MarketingMarketMaster
        Inherits BusinessObject

        'Inserting logger object for logging.
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Behaves like the two-argument form with no row: the base receives Nothing for Row, so no
        ''' DataRow values are supplied at construction.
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
        ''' This is the signature the ISerializable deserialization pattern locates by reflection,
        ''' so changing its parameters would cut that path off from the base.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
        
        ''' <summary>
        ''' Returns the MarketingMarketMasters type itself, not an instance, as the collection type
        ''' that belongs with this record.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(MarketingMarketMasters)
            End Get
        End Property
        
        ''' <summary>
        ''' Adds no transient properties of its own; it logs at debug level and then defers to the
        ''' base, and the base call must stay so inherited behaviour is kept.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            Call MyBase.AddTransientPropertiesForSerialization()
        End Sub
        
        ''' <summary>
        ''' Mirrors the step above on the way back in, with a debug log and then the base. Keep both
        ''' overrides in step if transient properties are ever added here.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            Call MyBase.DeserializeTransientProperties()
        End Sub
        
        
        ''' <summary>
        ''' Every property reads and writes the base store under a key matching its name, and that
        ''' string is the only link between them. Renaming a property without its key, or the key
        ''' alone, breaks the mapping. Values come back as Object and are converted with CType.
        ''' </summary>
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
        ''' If the stored value is Nothing, CType yields Date.MinValue instead of failing, so an
        ''' unset MarketDate cannot be told apart from that value.
        ''' </summary>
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
        ''' Uses VB conversion rules: a Nothing value reads as 0, and an Object holding the string
        ''' "12" converts to 12.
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
        ''' A missing value reads as False, so an unset flag looks the same as an explicit False.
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
        
        ''' <summary>
        ''' The fields from here through ConcurrencyId have no setter, so their values can only be
        ''' whatever the base store already holds.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"),String)
            End Get
        End Property
        
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Getter("AddedOn"),Date)
            End Get
        End Property
        
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"),String)
            End Get
        End Property
        
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"),Date)
            End Get
        End Property
        
        ''' <summary>
        ''' Read as Long; a Nothing value reads as 0, and like the audit fields it cannot be
        ''' assigned from this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Getter("ConcurrencyId"),Long)
            End Get
        End Property
        
        <Bindable(True)> _
        Public Overridable Property QualifiesForFreeShippingFlag() As Boolean
            Get
                Return CType(Getter("QualifiesForFreeShippingFlag"),Boolean)
            End Get
            Set
                Call Setter("QualifiesForFreeShippingFlag", value)
            End Set
        End Property
        
        <Bindable(True)> _
        Public Overridable Property FreeShippingId() As String
            Get
                Return CType(Getter("FreeShippingId"),String)
            End Get
            Set
                Call Setter("FreeShippingId", value)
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
        Public Overridable Property DepartmentCode() As String
            Get
                Return CType(Getter("DepartmentCode"),String)
            End Get
            Set
                Call Setter("DepartmentCode", value)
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
        ''' Returns the related detail collection stored under the Details key, cast through its
        ''' full namespace path. The reference is read-only here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Details() As MarketingMarketDetails
            Get
                Return CType(Getter("Details"),Milerel.API.Generated.MarketingInfo.MarketingMarketDetails)
            End Get
        End Property
        
        
        ''' <summary>
        ''' Shared plus Shadows hides the base member rather than overriding it. Calls resolve by
        ''' the static type written, so code calling it through BusinessObject gets the base
        ''' version, not this list.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim propertyNames(21) As String
            Dim attributes(0) As Attribute
            
            ' This order, not the declaration order above, is what binding consumers see. For
            ' example, CampaignCode sits at index 5, ahead of AgencyMasterCustomer, though it is
            ' declared later.
            propertyNames(0) = "OrganizationId"
            propertyNames(1) = "OrganizationUnitId"
            propertyNames(2) = "MarketCode"
            propertyNames(3) = "Description"
            propertyNames(4) = "MarketDate"
            propertyNames(5) = "CampaignCode"
            propertyNames(6) = "AgencyMasterCustomer"
            propertyNames(7) = "AgencySubcustomer"
            propertyNames(8) = "DepartmentCode"
            propertyNames(9) = "PromotionCode"
            propertyNames(10) = "MarketingCost"
            propertyNames(11) = "ActiveFlag"
            propertyNames(12) = "ValidFrom"
            propertyNames(13) = "ValidTo"
            propertyNames(14) = "AddedBy"
            propertyNames(15) = "AddedOn"
            propertyNames(16) = "ChangedBy"
            propertyNames(17) = "ChangedOn"
            propertyNames(18) = "ConcurrencyId"
            propertyNames(19) = "QualifiesForFreeShippingFlag"
            propertyNames(20) = "FreeShippingId"
            ' Bindable(True) is passed as the attribute filter, matching the attribute each
            ' property above carries.
            attributes(0) = New BindableAttribute(True)
            ' PropertyDescriptorCollection.Sort with a name array puts the named descriptors
            ' first, in array order, and any others after them alphabetically. The type handed to
            ' GetProperties is the one App maps this class to, not necessarily GetType alone.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MarketingMarketMaster)), attributes).Sort(propertyNames)
        End Function
        
    End Class
End Namespace
