' Holds one marketing market detail record as a serializable business object whose properties
' store and fetch values by name through the inherited Getter and Setter. Its constructors,
' ContainerType and transient-serialization overrides follow the same forwarding pattern as
' MarketingMailMaster and leave state handling to the base class. PropertyDescriptors returns the
' Bindable properties ordered by its name array, which puts Subsystem right after MarketCode even
' though Subsystem is declared last.
Imports System
Imports System.Runtime.Serialization
Imports System.Data
Imports Milerel.Logging
Imports System.ComponentModel


Namespace MarketingInfo
    <Serializable()> _
    <Description("Marketing Market Detail")> _
    Public Class MarketingMarketDetail
        Inherits Milerel.API.Core.BusinessObject

        'Major Code LZ Region Starts. Please do NOT delete this line!
        'Major Code LZ Region Ends. Please do NOT delete this line!
        'Lz Region Starts. Please do NOT delete this line!
#Region "Initialization"
        ''' <summary>
        ''' Shared by all instances; only the two serialization overrides write to it, tagging
        ''' entries with BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region "Constructors"
        '''<Summary>
        ''' Constructor element for data access
        ''' </Summary>
        Public Sub New()
            MyBase.New()
        End Sub

        '''<Summary>
        ''' Constructor element for data access
        ''' </Summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            ' Joins a collection with a Nothing row, so the record starts without DataRow data
            ' from this call.
            MyBase.New(Container, Nothing)
        End Sub

        '''<Summary>
        ''' Constructor element for data access
        ''' </Summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub
        '''<Summary>
        ''' Constructor element for data access
        ''' </Summary>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' The signature the runtime calls to rebuild a serialized instance; it hands info and
        ''' context to the base unchanged.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region "Overrides"
        ''' <summary>
        ''' Names MarketingMarketDetails as the collection class for this record, reachable through
        ''' a plain BusinessObject reference.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As System.Type
            Get
                Return GetType(Milerel.API.Generated.MarketingInfo.MarketingMarketDetails)
            End Get
        End Property

        ''' <summary>
        ''' Logs the call and then defers to the base class, which has to run so that base transient
        ''' state is still serialized.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")


            ' There are no Transient properties/variables define on the 'MarketingMarketDetail' class										   

            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")


            ' There are no Transient properties/variables define on the 'MarketingMarketDetail' class										


            MyBase.DeserializeTransientProperties()
        End Sub
#End Region

#Region "Properties"
        ''' <summary>
        ''' The Int64 identifier is settable like any other property and heads the descriptor order
        ''' at sa(0).
        ''' </summary>
        <Bindable(True)> _
        Public overridable Property MarketingMarketDetailId() As System.Int64
            Get
                Return Getter("MarketingMarketDetailId")
            End Get
            Set(ByVal value As System.Int64)
                Setter("MarketingMarketDetailId", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property OrganizationId() As System.String
            Get
                Return Getter("OrganizationId")
            End Get
            Set(ByVal value As System.String)
                Setter("OrganizationId", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property OrganizationUnitId() As System.String
            Get
                Return Getter("OrganizationUnitId")
            End Get
            Set(ByVal value As System.String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property MarketCode() As System.String
            Get
                Return Getter("MarketCode")
            End Get
            Set(ByVal value As System.String)
                Setter("MarketCode", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property ParentProduct() As System.String
            Get
                Return Getter("ParentProduct")
            End Get
            Set(ByVal value As System.String)
                Setter("ParentProduct", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property ProductCode() As System.String
            Get
                Return Getter("ProductCode")
            End Get
            Set(ByVal value As System.String)
                Setter("ProductCode", value)
            End Set
        End Property
        ''' <summary>
        ''' AddedBy through ConcurrencyId are the five read-only audit values; with no setter, they
        ''' cannot be assigned through this class.
        ''' </summary>
        <Bindable(True)> _
        Public overridable ReadOnly Property AddedBy() As System.String
            Get
                Return Getter("AddedBy")
            End Get
        End Property
        <Bindable(True)> _
        Public overridable ReadOnly Property AddedOn() As System.DateTime
            Get
                Return Getter("AddedOn")
            End Get
        End Property
        <Bindable(True)> _
        Public overridable ReadOnly Property ChangedBy() As System.String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property
        <Bindable(True)> _
        Public overridable ReadOnly Property ChangedOn() As System.DateTime
            Get
                Return Getter("ChangedOn")
            End Get
        End Property
        <Bindable(True)> _
        Public overridable ReadOnly Property ConcurrencyId() As System.Int64
            Get
                Return Getter("ConcurrencyId")
            End Get
        End Property
        <Bindable(True)> _
        Public overridable Property Subsystem() As System.String
            Get
                Return Getter("Subsystem")
            End Get
            Set(ByVal value As System.String)
                Setter("Subsystem", value)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Fetches the Bindable(True) properties of the API type resolved for this class and sorts
        ''' them by sa. Any property missing from sa falls to the end in default order.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            Dim pdc As ComponentModel.PropertyDescriptorCollection

            Dim sa(12) As String
            Dim aa(0) As Attribute

            sa(0) = "MarketingMarketDetailId"
            sa(1) = "OrganizationId"
            sa(2) = "OrganizationUnitId"
            sa(3) = "MarketCode"
            ' Subsystem is declared last but sits at index 4, so it is listed before ParentProduct
            ' and ProductCode.
            sa(4) = "Subsystem"
            sa(5) = "ParentProduct"
            sa(6) = "ProductCode"
            sa(7) = "AddedBy"
            sa(8) = "AddedOn"
            sa(9) = "ChangedBy"
            sa(10) = "ChangedOn"
            sa(11) = "ConcurrencyId"

            aa(0) = New BindableAttribute(True)

            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MarketingMarketDetail)), aa)
            ' Returns a new sorted collection; the order runs from the identifier through
            ' MarketCode and Subsystem, then the products, then the audit fields.
            Return pdc.Sort(sa)
        End Function

        'Lz Region Ends. Please do NOT delete this line!
        'Major Code LZ Region Starts. Please do NOT delete this line!
        'Major Code LZ Region Ends. Please do NOT delete this line!

    End Class

End Namespace
