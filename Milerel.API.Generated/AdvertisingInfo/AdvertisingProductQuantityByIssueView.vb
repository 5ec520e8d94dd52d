' Holds one row of a per-issue product quantity view as a typed BusinessObject, combining
' advertising product codes and their descriptions with product status, issue, fulfilment and
' restricted-quantity values. Every property can be read and written: the getter casts whatever
' Getter returns for the property's name, and the setter passes the value to Setter under the same
' name, so the base class owns the data. ContainerType links each row to
' AdvertisingProductQuantityByIssueViewList, the same list type that AdvertisingProduct returns
' from its property of that name. PropertyDescriptors returns the bindable properties with each
' code placed just before its description.
Imports Milerel.Logging
Imports System.ComponentModel
Imports Milerel.API.Core

Namespace AdvertisingInfo
    <DescriptionAttribute("Advertising Product Quantity By Issue View"), Serializable()> _
    Public Class AdvertisingProductQuantityByIssueView

		Inherits BusinessObject
		''' <summary>
		''' One logger serves all rows; the two serialization overrides tag their debug output with
		''' each row's BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		#Region " Public Constructors "
		Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Attaches the row to a collection without a DataRow by passing Nothing as the Row
        ''' argument of the base constructor.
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
        ''' Has the signature that .NET runtime serialization calls for ISerializable types; both
        ''' arguments go to BusinessObject unchanged.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub
		#End Region ' Public Constructors 
		
		#Region "Business Object class Overrides"
        ''' <summary>
        ''' Returns the same list type that
        ''' AdvertisingProduct.AdvertisingProductQuantityByIssueViewList is cast to, so both files
        ''' must keep this type name in step.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(AdvertisingProductQuantityByIssueViewList)
            End Get
        End Property

        ''' <summary>
        ''' Add any transient serialization work
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
			' Logging first means the trace shows the call even when the base serialization work
			' fails.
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
        ''' <summary>
        ''' Long, like ProductId in AdvertisingProduct: CLng turns a Nothing value into 0 and parses
        ''' a numeric string, e.g. "42" becomes 42.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property AdvertisingProductId() As Long
            Get
                Return CLng(Getter("AdvertisingProductId"))
            End Get
            Set(ByVal value As Long)
                Setter("AdvertisingProductId", value)
            End Set
        End Property
        ''' <summary>
        ''' Each code has a matching description property, such as AdTypeCode and AdTypeDescription,
        ''' and the setters write them separately, so changing a code leaves its description as it
        ''' was.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property MediaDescription() As String
            Get
                Return CStr(Getter("MediaDescription"))
            End Get
            Set(ByVal value As String)
                Setter("MediaDescription", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property ProductCode() As String
            Get
                Return CStr(Getter("ProductCode"))
            End Get
            Set(ByVal value As String)
                Setter("ProductCode", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property AdTypeCode() As String
            Get
                Return CStr(Getter("AdTypeCode"))
            End Get
            Set(ByVal value As String)
                Setter("AdTypeCode", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property AdTypeDescription() As String
            Get
                Return CStr(Getter("AdTypeDescription"))
            End Get
            Set(ByVal value As String)
                Setter("AdTypeDescription", value)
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
        Public Overridable Property AdSizeDescription() As String
            Get
                Return CStr(Getter("AdSizeDescription"))
            End Get
            Set(ByVal value As String)
                Setter("AdSizeDescription", value)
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
        <Bindable(true)> _
        Public Overridable Property AdColorWebmediaDescription() As String
            Get
                Return CStr(Getter("AdColorWebmediaDescription"))
            End Get
            Set(ByVal value As String)
                Setter("AdColorWebmediaDescription", value)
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
        Public Overridable Property AdPremiumPositionDescription() As String
            Get
                Return CStr(Getter("AdPremiumPositionDescription"))
            End Get
            Set(ByVal value As String)
                Setter("AdPremiumPositionDescription", value)
            End Set
        End Property
        ''' <summary>
        ''' IsAPremiumPositionProductFlag, IsARestrictedSaleProductFlag and IsASurchargeProductFlag
        ''' are typed String, not Boolean like ValidFlag. The getter returns the stored text through
        ''' CStr and the setter accepts any string, so callers must compare against the stored text
        ''' rather than test True or False.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property IsAPremiumPositionProductFlag() As String
            Get
                Return CStr(Getter("IsAPremiumPositionProductFlag"))
            End Get
            Set(ByVal value As String)
                Setter("IsAPremiumPositionProductFlag", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property IsARestrictedSaleProductFlag() As String
            Get
                Return CStr(Getter("IsARestrictedSaleProductFlag"))
            End Get
            Set(ByVal value As String)
                Setter("IsARestrictedSaleProductFlag", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property IsASurchargeProductFlag() As String
            Get
                Return CStr(Getter("IsASurchargeProductFlag"))
            End Get
            Set(ByVal value As String)
                Setter("IsASurchargeProductFlag", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property ShortName() As String
            Get
                Return CStr(Getter("ShortName"))
            End Get
            Set(ByVal value As String)
                Setter("ShortName", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property LongName() As String
            Get
                Return CStr(Getter("LongName"))
            End Get
            Set(ByVal value As String)
                Setter("LongName", value)
            End Set
        End Property
        ''' <summary>
        ''' CDate returns a stored DateTime as it is, but it parses a String value with the current
        ''' culture, so the same text can give different dates under different regional settings;
        ''' Nothing reads as DateTime.MinValue.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property AvailableDate() As DateTime
            Get
                Return CDate(Getter("AvailableDate"))
            End Get
            Set(ByVal value As DateTime)
                Setter("AvailableDate", value)
            End Set
        End Property
        ''' <summary>
        ''' ExpirationDate and AvailableDate are set independently, and nothing here checks that one
        ''' is later than the other.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property ExpirationDate() As DateTime
            Get
                Return CDate(Getter("ExpirationDate"))
            End Get
            Set(ByVal value As DateTime)
                Setter("ExpirationDate", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property ProductStatusDescription() As String
            Get
                Return CStr(Getter("ProductStatusDescription"))
            End Get
            Set(ByVal value As String)
                Setter("ProductStatusDescription", value)
            End Set
        End Property
        ''' <summary>
        ''' CBool turns Nothing into False, so an unset ValidFlag cannot be told apart from a False
        ''' one; MasterProductFlag behaves the same way.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property ValidFlag() As Boolean
            Get
                Return CBool(Getter("ValidFlag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("ValidFlag", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property MasterProductFlag() As Boolean
            Get
                Return CBool(Getter("MasterProductFlag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("MasterProductFlag", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property ProductTypeDescription() As String
            Get
                Return CStr(Getter("ProductTypeDescription"))
            End Get
            Set(ByVal value As String)
                Setter("ProductTypeDescription", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property ProductClassDescription() As String
            Get
                Return CStr(Getter("ProductClassDescription"))
            End Get
            Set(ByVal value As String)
                Setter("ProductClassDescription", value)
            End Set
        End Property
        ''' <summary>
        ''' SubscriptionProductId, IssueSeq and SupplementSeq are Longs; a Nothing value from Getter
        ''' reads as 0 in each, so 0 cannot mark a missing sequence.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property SubscriptionProductId() As Long
            Get
                Return CLng(Getter("SubscriptionProductId"))
            End Get
            Set(ByVal value As Long)
                Setter("SubscriptionProductId", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property IssueSeq() As Long
            Get
                Return CLng(Getter("IssueSeq"))
            End Get
            Set(ByVal value As Long)
                Setter("IssueSeq", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property SupplementSeq() As Long
            Get
                Return CLng(Getter("SupplementSeq"))
            End Get
            Set(ByVal value As Long)
                Setter("SupplementSeq", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property IssueDate() As DateTime
            Get
                Return CDate(Getter("IssueDate"))
            End Get
            Set(ByVal value As DateTime)
                Setter("IssueDate", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property Description() As String
            Get
                Return CStr(Getter("Description"))
            End Get
            Set(ByVal value As String)
                Setter("Description", value)
            End Set
        End Property
        ''' <summary>
        ''' Decimal keeps fractions such as 2.5 exactly; CDec converts a stored Double or numeric
        ''' string and reads Nothing as 0.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property Volume() As Decimal
            Get
                Return CDec(Getter("Volume"))
            End Get
            Set(ByVal value As Decimal)
                Setter("Volume", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property FulfillDate() As DateTime
            Get
                Return CDate(Getter("FulfillDate"))
            End Get
            Set(ByVal value As DateTime)
                Setter("FulfillDate", value)
            End Set
        End Property
        ''' <summary>
        ''' Typed String like the other Is...Flag properties and set independently of FulfillDate,
        ''' so the two can disagree.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property IsFulfilledFlag() As String
            Get
                Return CStr(Getter("IsFulfilledFlag"))
            End Get
            Set(ByVal value As String)
                Setter("IsFulfilledFlag", value)
            End Set
        End Property
        ''' <summary>
        ''' Long here, while RestrictedSoldQuantity below is Decimal; in AdvertisingProduct, the
        ''' properties with these names are both Long.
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
        ''' <summary>
        ''' Copying this value into AdvertisingProduct.RestrictedSoldQuantity needs a Long
        ''' conversion, and CLng rounds halves to even, e.g. 2.5 becomes 2 and 3.5 becomes 4.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property RestrictedSoldQuantity() As Decimal
            Get
                Return CDec(Getter("RestrictedSoldQuantity"))
            End Get
            Set(ByVal value As Decimal)
                Setter("RestrictedSoldQuantity", value)
            End Set
        End Property
        ''' <summary>
        ''' MediaCode and the status, type and class code properties are declared after their
        ''' descriptions, but PropertyDescriptors lists each code just before its description.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property MediaCode() As String
            Get
                Return CStr(Getter("MediaCode"))
            End Get
            Set(ByVal value As String)
                Setter("MediaCode", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property ProductStatusCode() As String
            Get
                Return CStr(Getter("ProductStatusCode"))
            End Get
            Set(ByVal value As String)
                Setter("ProductStatusCode", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property ProductTypeCode() As String
            Get
                Return CStr(Getter("ProductTypeCode"))
            End Get
            Set(ByVal value As String)
                Setter("ProductTypeCode", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property ProductClassCode() As String
            Get
                Return CStr(Getter("ProductClassCode"))
            End Get
            Set(ByVal value As String)
                Setter("ProductClassCode", value)
            End Set
        End Property
		#End Region ' Public Properties 

        #Region "Property Collections"
        ''' <summary>
        ''' A subset of properties as a collection
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim Props As PropertyDescriptorCollection

            ' Sort puts these names first in this order. For example, MediaCode comes second and
            ' ProductStatusCode comes just before ProductStatusDescription, although both codes
            ' are declared near the end. All 37 properties declared in this class are named, so
            ' only properties defined elsewhere in the looked-up type fall into the default-order
            ' tail.
            Dim MemberNames() As String = {"AdvertisingProductId", "MediaCode", "MediaDescription", "ProductCode", "AdTypeCode", "AdTypeDescription", "AdSizeCode", "AdSizeDescription", "AdColorWebmediaCode", "AdColorWebmediaDescription", "AdPremiumPositionCode", "AdPremiumPositionDescription", "IsAPremiumPositionProductFlag", "IsARestrictedSaleProductFlag", "IsASurchargeProductFlag", "ShortName", "LongName", "AvailableDate", "ExpirationDate", "ProductStatusCode", "ProductStatusDescription", "ValidFlag", "MasterProductFlag", "ProductTypeCode", "ProductTypeDescription", "ProductClassCode", "ProductClassDescription", "SubscriptionProductId", "IssueSeq", "SupplementSeq", "IssueDate", "Description", "Volume", "FulfillDate", "IsFulfilledFlag", "RestrictedSaleQuantity", "RestrictedSoldQuantity", Nothing}

            ' A new property shows up only if it carries BindableAttribute(True); to keep its
            ' place, its name must also be added to MemberNames.
            Dim Attributes() As Attribute = New Attribute() {New BindableAttribute(True)}

            ' Looks up the type that App.GetAPITypeForInterface maps this class to, through
            ' App.TypeCache, and reads its properties rather than this class's properties
            ' directly.
            Props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(AdvertisingProductQuantityByIssueView)), Attributes)
            Return Props.Sort(MemberNames)
        End Function
        #End Region ' Property Collections 

    End Class
End Namespace
