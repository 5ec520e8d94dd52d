' Groups the distribution settings for one product: an effective date range, a LinkedProductId, a
' DistributionMethodCode, and a RevenueAccounts child collection of ProductRevenueDistribution
' rows. Every value, the child collection included, is fetched by name from the BusinessObject
' store through Getter, and scalar values are written back through Setter. ContainerType ties it
' to ProductRevenueDistributionMasters, and PropertyDescriptors orders the scalar properties for
' binding.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract.TIMSS.Shared

Namespace ProductInfo

    <Serializable> _
    <System.ComponentModel.Description("Product Revenue Distribution Master")> _
    Public Class ProductRevenueDistributionMaster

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
        ''' Reports ProductRevenueDistributionMasters as the collection type for this item.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(ProductRevenueDistributionMasters)
            End Get
        End Property

		
		''' <summary>
		''' Only logs and defers to the base; the RevenueAccounts collection gets no special
		''' handling in either hook here.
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
        ''' This class does not compare EffectiveEndDate with EffectiveBeginDate, and an unset value
        ''' reads through CDate as the default Date.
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
		
        ''' <summary>
        ''' ProductId and LinkedProductId are separate Long values, and no code in this class copies
        ''' them into the rows of RevenueAccounts.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return CLng(Me.Getter("ProductId"))
            End Get
            Set(value As Long)
                Me.Setter("ProductId", value)
            End Set
        End Property
		
#End Region

#Region "Roles"

        ''' <summary>
        ''' Stored by name like the attributes; it is the only member of the Roles region.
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

#Region "child collections"
#Region "RevenueAccounts"

        ''' <summary>
        ''' Read-only, so callers cannot assign a different collection through this property. CType
        ''' of Nothing returns Nothing, while a stored object of another type raises
        ''' InvalidCastException.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property RevenueAccounts() As ProductRevenueDistributions
            Get
                Return CType(Me.Getter("RevenueAccounts"), ProductRevenueDistributions)
            End Get
        End Property

#End Region

#End Region

#Region "property descriptors"

        ''' <summary>
        ''' Ten names cover the scalar properties only. RevenueAccounts also carries Bindable(True)
        ''' but has no name in the array, so its position is left to Sort.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim _properties(10) As String
            _properties(0) = "AddedBy"
            _properties(1) = "AddedOn"
            _properties(2) = "ChangedBy"
            _properties(3) = "ChangedOn"
            _properties(4) = "ConcurrencyId"
            _properties(5) = "DistributionMethodCode"
            _properties(6) = "EffectiveBeginDate"
            _properties(7) = "EffectiveEndDate"
            _properties(8) = "LinkedProductId"
            _properties(9) = "ProductId"
            Dim atts(0) As Attribute
            atts(0) = New System.ComponentModel.BindableAttribute(True)

            ' The descriptors come from the type App returns for ProductRevenueDistributionMaster,
            ' filtered by the Bindable(True) attribute in atts.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductRevenueDistributionMaster)), atts).Sort(_properties)
        End Function

#End Region

    End Class

End Namespace
