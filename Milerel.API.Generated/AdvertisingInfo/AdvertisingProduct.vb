' Exposes one advertising product record as a typed BusinessObject. Each property reads a named
' value through the base class Getter and converts it with a VB cast, and each settable property
' writes through Setter under the same name, so the base class holds the data and this class only
' names and types it. Audit and concurrency values and the three related objects have getters
' only. The constructors pass straight to BusinessObject, ContainerType ties the record to
' AdvertisingProducts, and PropertyDescriptors returns the bindable properties in a fixed display
' order. The two Set methods throw unless a derived class overrides them.
Imports Milerel.Logging
Imports System.ComponentModel
Imports Milerel.API.Core

Namespace AdvertisingInfo
    <DescriptionAttribute("Advertising Product"), Serializable()> _
    Public Class AdvertisingProduct

		Inherits BusinessObject
		''' <summary>
		''' Shared by every instance of the class; both serialization overrides write their debug
		''' lines through it, tagged with the instance's BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		#Region " Public Constructors "
		Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Attaches the record to a collection with no backing DataRow, the same as the
        ''' two-argument constructor with Row set to Nothing.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Create a new BusinessObject based on the input schema
        ''' </summary>
        ''' <param name="Schema">Schema of this BusinessObject</param>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Matches the constructor signature that .NET runtime serialization calls for
        ''' ISerializable types; info and context go to BusinessObject unchanged.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub
		#End Region ' Public Constructors 
		
		#Region "Business Object class Overrides"
        ''' <summary>
        ''' Gives AdvertisingProducts as the collection type for product records, returned as a Type
        ''' so no collection is created; change it together with that collection class.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(AdvertisingProducts)
            End Get
        End Property

        ''' <summary>
        ''' Add any transient serialization work
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
			' The log line comes before the base call, so the trace shows the call even if the
			' base serialization work throws.
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            ' Adds transient work to the data structure to be serialized 
            ' if methods are overridden, calling MyBase.AddTransientPropertiesForSerialization will ensure native functionality for the BusinessObject class to operate
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Add any transient deserialization work
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub
#End Region 'Business Object Overrides

		#Region " Public Properties "
        <Bindable(true)> _
        Public Overridable Property ProductId() As Long
            Get
                ' CLng converts the Object from Getter: a Nothing value reads as 0 and a DBNull
                ' value throws InvalidCastException, so if the base returns Nothing for an unset
                ' id it looks the same as a zero id.
                Return CLng(Getter("ProductId"))
            End Get
            Set(ByVal value As Long)
                Setter("ProductId", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property AdTypeCode() As String
            Get
                ' CStr leaves Nothing as Nothing, so a missing code reads as a null string, unlike
                ' the numeric and flag properties, which fall back to a default.
                Return CStr(Getter("AdTypeCode"))
            End Get
            Set(ByVal value As String)
                Setter("AdTypeCode", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property AdSizeCode() As String
            Get
                Return CStr(Getter("AdSizeCode"))
            End Get
            Set(ByVal value As String)
                Setter("AdSizeCode", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property AdColorWebmediaCode() As String
            Get
                Return CStr(Getter("AdColorWebmediaCode"))
            End Get
            Set(ByVal value As String)
                Setter("AdColorWebmediaCode", value)
            End Set
        End Property
        ''' <summary>
        ''' CBool maps Nothing to False and any nonzero number to True, e.g. a stored 1 reads as
        ''' True and 0 as False.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property RequiresContractFlag() As Boolean
            Get
                Return CBool(Getter("RequiresContractFlag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("RequiresContractFlag", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property IncludeInPgPlanFlag() As Boolean
            Get
                Return CBool(Getter("IncludeInPgPlanFlag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("IncludeInPgPlanFlag", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property IncludeInPercentFeeFlag() As Boolean
            Get
                Return CBool(Getter("IncludeInPercentFeeFlag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("IncludeInPercentFeeFlag", value)
            End Set
        End Property
        ''' <summary>
        ''' AddedBy through ConcurrencyId have no setters, so client code cannot assign them through
        ''' this class; their values come only from what Getter returns.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property
        <Bindable(true)> _
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                ' CDate turns Nothing into DateTime.MinValue, so an unset AddedOn reads as that
                ' value instead of raising an error.
                Return CDate(Getter("AddedOn"))
            End Get
        End Property
        <Bindable(true)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property
        <Bindable(true)> _
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property
        <Bindable(true)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property
        ''' <summary>
        ''' The three Restricted quantities are stored independently and nothing here keeps
        ''' remaining equal to sale minus sold, e.g. raising sold from 3 to 4 leaves remaining
        ''' unchanged.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property RestrictedSaleQuantity() As Long
            Get
                Return CLng(Getter("RestrictedSaleQuantity"))
            End Get
            Set(ByVal value As Long)
                Setter("RestrictedSaleQuantity", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property RestrictedSoldQuantity() As Long
            Get
                Return CLng(Getter("RestrictedSoldQuantity"))
            End Get
            Set(ByVal value As Long)
                Setter("RestrictedSoldQuantity", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property RestrictedRemainingForSaleQuantity() As Long
            Get
                Return CLng(Getter("RestrictedRemainingForSaleQuantity"))
            End Get
            Set(ByVal value As Long)
                Setter("RestrictedRemainingForSaleQuantity", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property UseAdvertisingRateCardPricingFlag() As Boolean
            Get
                Return CBool(Getter("UseAdvertisingRateCardPricingFlag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("UseAdvertisingRateCardPricingFlag", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property ReportSortOrder() As Integer
            Get
                ' CInt, not CLng, so a stored value above Integer.MaxValue (2147483647) throws
                ' OverflowException on read.
                Return CInt(Getter("ReportSortOrder"))
            End Get
            Set(ByVal value As Integer)
                Setter("ReportSortOrder", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property PercentFeeFlag() As Boolean
            Get
                Return CBool(Getter("PercentFeeFlag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("PercentFeeFlag", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property AdPremiumPositionCode() As String
            Get
                Return CStr(Getter("AdPremiumPositionCode"))
            End Get
            Set(ByVal value As String)
                Setter("AdPremiumPositionCode", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property AssociatedProductTypeCode() As String
            Get
                Return CStr(Getter("AssociatedProductTypeCode"))
            End Get
            Set(ByVal value As String)
                Setter("AssociatedProductTypeCode", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property InvoiceRuleCode() As String
            Get
                Return CStr(Getter("InvoiceRuleCode"))
            End Get
            Set(ByVal value As String)
                Setter("InvoiceRuleCode", value)
            End Set
        End Property
        ''' <summary>
        ''' The three related-object properties cast with CType, so a stored object of another type
        ''' throws InvalidCastException, and Nothing comes back as Nothing.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable ReadOnly Property AdSize() As AdvertisingAdSize
            Get
                Return CType(Getter("AdSize"),AdvertisingAdSize)
            End Get
        End Property
        <Bindable(true)> _
        Public Overridable ReadOnly Property AdvertisingProductQuantityByIssueViewList() As AdvertisingProductQuantityByIssueViewList
            Get
                Return CType(Getter("AdvertisingProductQuantityByIssueViewList"),AdvertisingProductQuantityByIssueViewList)
            End Get
        End Property
        <Bindable(true)> _
        Public Overridable ReadOnly Property AssociatedProductInfo() As Milerel.API.Generated.ProductInfo.Product
            Get
                Return CType(Getter("AssociatedProductInfo"),Milerel.API.Generated.ProductInfo.Product)
            End Get
        End Property
		#End Region ' Public Properties 

        #Region "Property Collections"
        ''' <summary>
        ''' A subset of properties as a collection
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim Props As PropertyDescriptorCollection

            ' PropertyDescriptorCollection.Sort places the named descriptors first, in this order.
            ' For example, AdPremiumPositionCode comes fifth, right after AdColorWebmediaCode,
            ' although it is declared later. Any others follow in the collection's default order,
            ' so AdSize, AdvertisingProductQuantityByIssueViewList and AssociatedProductInfo,
            ' which are not listed, land after PercentFeeFlag if they are returned.
            Dim MemberNames() As String = {"ProductId", "AdTypeCode", "AdSizeCode", "AdColorWebmediaCode", "AdPremiumPositionCode", "RequiresContractFlag", "IncludeInPgPlanFlag", "IncludeInPercentFeeFlag", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "AssociatedProductTypeCode", "RestrictedSaleQuantity", "RestrictedSoldQuantity", "RestrictedRemainingForSaleQuantity", "InvoiceRuleCode", "UseAdvertisingRateCardPricingFlag", "ReportSortOrder", "PercentFeeFlag", Nothing}

            ' Only properties carrying BindableAttribute(True) pass this filter, so a new property
            ' needs the attribute to appear at all and a name in MemberNames to get a fixed place.
            Dim Attributes() As Attribute = New Attribute() {New BindableAttribute(True)}

            ' Properties are read from the type that App.GetAPITypeForInterface returns for
            ' AdvertisingProduct, looked up through App.TypeCache, rather than directly from this
            ' class.
            Props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(AdvertisingProduct)), Attributes)
            Return Props.Sort(MemberNames)
        End Function
        #End Region ' Property Collections 

		#Region " Public Methods "
        ''' <summary>
        ''' Always throws NotImplementedException at this level and never uses value; only an
        ''' override gives it behaviour, while the RestrictedSaleQuantity setter still writes the
        ''' value directly.
        ''' </summary>
        Public Overridable Sub SetRestrictedSaleQuantity(ByVal value As Long)
            Throw New NotImplementedException(" SetRestrictedSaleQuantity is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
        ''' <summary>
        ''' Same pattern as SetRestrictedSaleQuantity: on an instance without an override, any call
        ''' throws.
        ''' </summary>
        Public Overridable Sub SetRestrictedSoldQuantity(ByVal value As Long)
            Throw New NotImplementedException(" SetRestrictedSoldQuantity is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
		#End Region ' Public Methods
    End Class
End Namespace
