' Models one revenue distribution row for a product: revenue and deferred account strings,
' DistributionPct and MinimumAmount as Decimal, a Priority, an effective date range, a
' LinkedProductId, and a DistributionMethodCode in the Roles region. Each property reads and
' writes a named value in the BusinessObject store through Getter and Setter, with the getter's VB
' conversion fixing the type callers see. ContainerType ties rows to ProductRevenueDistributions,
' the type ProductRevenueDistributionMaster exposes as its RevenueAccounts child collection.
' PropertyDescriptors returns the fifteen bindable properties in alphabetical order.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract.TIMSS.Shared

Namespace ProductInfo

    <Serializable> _
    <System.ComponentModel.Description("Product Revenue Distribution")> _
    Public Class ProductRevenueDistribution

        Inherits BusinessObject

#Region "Constructors"
        ''' <summary>
        ''' Used only by the two serialization hooks, which log against BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Same as the two-argument constructor with Row set to Nothing.
        ''' </summary>
        Public Sub New(Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Deserialization constructor; BusinessObject restores all of the state.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "methods"

        ''' <summary>
        ''' Reports ProductRevenueDistributions as the collection type for this item.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(ProductRevenueDistributions)
            End Get
        End Property

		
		''' <summary>
		''' Logs before delegating, so the entry appears even if the base step throws; this class
		''' adds no transient value of its own.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub
		
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

#End Region

#Region "Attributes, Dimensions and Roles"

#Region "Attributes"

		
        ''' <summary>
        ''' AddedBy through ConcurrencyId are read-only here and are filled only by the base store.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property
		
        ''' <summary>
        ''' Account strings go to Setter unchanged, and this class makes no format check on
        ''' DeferredAccount or RevenueAccount.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DeferredAccount() As String
            Get
                Return CStr(Me.Getter("DeferredAccount"))
            End Get
            Set(value As String)
                Me.Setter("DeferredAccount", value)
            End Set
        End Property
		
        ''' <summary>
        ''' CDec leaves a stored Decimal as it is and converts a Double such as 0.1 to 0.1D. This
        ''' class makes no range or sum check on DistributionPct.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DistributionPct() As Decimal
            Get
                Return CDec(Me.Getter("DistributionPct"))
            End Get
            Set(value As Decimal)
                Me.Setter("DistributionPct", value)
            End Set
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EffectiveBeginDate() As Date
            Get
                Return CDate(Me.Getter("EffectiveBeginDate"))
            End Get
            Set(value As Date)
                Me.Setter("EffectiveBeginDate", value)
            End Set
        End Property
		
        ''' <summary>
        ''' EffectiveEndDate is not compared with EffectiveBeginDate here, so the two are
        ''' independent Dates, and an unset value reads as the default Date.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EffectiveEndDate() As Date
            Get
                Return CDate(Me.Getter("EffectiveEndDate"))
            End Get
            Set(value As Date)
                Me.Setter("EffectiveEndDate", value)
            End Set
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property LinkedProductId() As Long
            Get
                Return CLng(Me.Getter("LinkedProductId"))
            End Get
            Set(value As Long)
                Me.Setter("LinkedProductId", value)
            End Set
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MinimumAmount() As Decimal
            Get
                Return CDec(Me.Getter("MinimumAmount"))
            End Get
            Set(value As Decimal)
                Me.Setter("MinimumAmount", value)
            End Set
        End Property
		
        ''' <summary>
        ''' CInt rounds half to even, so a stored 1.5 reads as 2 and 2.5 also as 2; a value beyond
        ''' Integer range raises OverflowException.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Priority() As Integer
            Get
                Return CInt(Me.Getter("Priority"))
            End Get
            Set(value As Integer)
                Me.Setter("Priority", value)
            End Set
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return CLng(Me.Getter("ProductId"))
            End Get
            Set(value As Long)
                Me.Setter("ProductId", value)
            End Set
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RevenueAccount() As String
            Get
                Return CStr(Me.Getter("RevenueAccount"))
            End Get
            Set(value As String)
                Me.Setter("RevenueAccount", value)
            End Set
        End Property
		
#End Region

#Region "Roles"

        ''' <summary>
        ''' Stored by name like the attributes, and its place in the Roles region does not affect
        ''' binding, where it sorts between DeferredAccount and DistributionPct.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DistributionMethodCode() As String
            Get
                Return CStr(Me.Getter("DistributionMethodCode"))
            End Get
            Set(value As String)
                Me.Setter("DistributionMethodCode", value)
            End Set
        End Property
		
#End Region

#End Region

#Region "property descriptors"

        ''' <summary>
        ''' Fifteen names set the order given to Sort, and atts holds the Bindable(True) filter that
        ''' matches the marker on each property. Adding a property means adding both and raising the
        ''' array bound.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim _properties(15) As String
            _properties(0) = "AddedBy"
            _properties(1) = "AddedOn"
            _properties(2) = "ChangedBy"
            _properties(3) = "ChangedOn"
            _properties(4) = "ConcurrencyId"
            _properties(5) = "DeferredAccount"
            _properties(6) = "DistributionMethodCode"
            _properties(7) = "DistributionPct"
            _properties(8) = "EffectiveBeginDate"
            _properties(9) = "EffectiveEndDate"
            _properties(10) = "LinkedProductId"
            _properties(11) = "MinimumAmount"
            _properties(12) = "Priority"
            _properties(13) = "ProductId"
            _properties(14) = "RevenueAccount"
            Dim atts(0) As Attribute
            atts(0) = New System.ComponentModel.BindableAttribute(True)

            ' The descriptors come from the type App returns for ProductRevenueDistribution, not
            ' from GetType directly.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductRevenueDistribution)), atts).Sort(_properties)
        End Function

#End Region

    End Class

End Namespace
