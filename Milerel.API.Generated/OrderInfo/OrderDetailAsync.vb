' Exposes one business object whose 52 public properties each read and write a named value through
' the base BusinessObject's Getter and Setter, always using a key string equal to the property
' name. The constructors only forward to the base class, so the base decides where the values
' live: a DataRow from a container, a Schema, or serialized data. ContainerType ties the object to
' its OrderDetailAsyncs list type. The two serialization overrides log a Debug line and then defer
' to the base. PropertyDescriptors returns the bindable properties for UI binding, ordered by a
' fixed name list that has to be kept in step with the properties.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging


Namespace OrderInfo
    ''' <summary>
    ''' Generated class for business object Order Detail Async 
    ''' </summary>
    <Serializable>
    <Description("Order Detail Async")>
    Public Class [OrderDetailAsync]
        Inherits BusinessObject

        ''' <summary>
        ''' One logger shared by every instance of this class. In this class only the two
        ''' serialization overrides use it, and each writes a Debug entry tagged with the instance's
        ''' BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region " Constructors "
    
        ''' <summary>
        ''' None of the five constructors adds state of its own. Any setup an instance needs comes
        ''' from the BusinessObject constructor it forwards to.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The container-only overload passes Nothing as the row. It reaches the same base
        ''' constructor as the two-argument overload, but without row data, and BusinessObject
        ''' decides how a Nothing row is handled.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Used when an instance is built over an existing DataRow held by a container. Getter and
        ''' Setter then work against whatever storage the base builds from that pair.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Builds the object from a Schema alone. No container is passed, so the ContainerType link
        ''' below is the only tie to the list class that this file provides.
        ''' </summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Matches the (SerializationInfo, StreamingContext) signature that .NET's
        ''' ISerializable-based deserialization invokes. It restores nothing itself and leaves all
        ''' of that to the base.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        'this is a strong linkage between objects and their lists
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' Returns the list type that holds objects of this class, so code that only has an
                ' instance can find its collection type. If the list class is renamed, this
                ' GetType must change with it or the file will not compile.
                Return GetType([OrderDetailAsyncs])
            End Get
        End Property

#End Region 

        ''' <summary>
        ''' Called automatically by serialization framework
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The log line comes before the base call, so the Debug entry is written even if the
            ' base call throws.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' Keep this base call. Per the note below, class-specific transient properties go
            ' after it. As written, this override adds nothing beyond the log line.
            MyBase.AddTransientPropertiesForSerialization()

            'Add your transient properties to the standard list here, derived classes will reference these to serialize appropriately
            'Generally used for situations where you add custom/one-off properties to your object and need them serialized as well
        End Sub

        ''' <summary>
        ''' Called automatically by serialization framework
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Pairs with AddTransientPropertiesForSerialization. Any transient property added
            ' there would be restored here, after the base call.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#Region " Properties "
                ''' <summary>
                ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId are the five read-only
                ''' properties here. They have a Get but no Set, so callers can read them but
                ''' nothing in this class writes them. The other 47 properties are read/write.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable ReadOnly Property [AddedBy] As String
                    Get
                       ' For every property in this file, the key passed to Getter and Setter is
                       ' the property name verbatim. Renaming a property without its key string,
                       ' or the reverse, separates the two, and the name list in
                       ' PropertyDescriptors must change as well.
                       Return Getter("AddedBy")
                    End Get
                End Property
                <Bindable(True)> _
                Public Overridable ReadOnly Property [AddedOn] As Date
                    Get
                       ' Date, Long, Decimal, Integer and Boolean are value types. If Getter hands
                       ' back Nothing, VB turns it into the type's default: 1 January of year 1
                       ' for Date, 0 for numbers, False for Boolean. An empty value and a real
                       ' default then look the same to callers.
                       Return Getter("AddedOn")
                    End Get
                End Property
                ''' <summary>
                ''' Each writable property passes its Value straight to Setter under the same key
                ''' its Get reads. This class does no validation or range check, so limits on values
                ''' such as Amount must come from the base class or from callers.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable Property [Amount] As Decimal
                    Get
                        Return Getter("Amount")
                    End Get
                    Set(ByVal Value as Decimal)
                        Setter("Amount", Value)
                    End Set
                End Property
                ''' <summary>
                ''' Flag properties are Boolean. As noted at AddedOn, a Nothing from Getter reads
                ''' back as False, so False alone cannot tell an unset flag from a cleared one.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable Property [AnonymousFlag] As Boolean
                    Get
                        Return Getter("AnonymousFlag")
                    End Get
                    Set(ByVal Value as Boolean)
                        Setter("AnonymousFlag", Value)
                    End Set
                End Property
                ''' <summary>
                ''' String properties are the only ones whose getter can pass Nothing through
                ''' unchanged. Callers reading Appeal, Campaign and the other String values need to
                ''' handle Nothing as well as empty text.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable Property [Appeal] As String
                    Get
                        Return Getter("Appeal")
                    End Get
                    Set(ByVal Value as String)
                        Setter("Appeal", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [BidNumber] As String
                    Get
                        Return Getter("BidNumber")
                    End Get
                    Set(ByVal Value as String)
                        Setter("BidNumber", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [Campaign] As String
                    Get
                        Return Getter("Campaign")
                    End Get
                    Set(ByVal Value as String)
                        Setter("Campaign", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable ReadOnly Property [ChangedBy] As String
                    Get
                       Return Getter("ChangedBy")
                    End Get
                End Property
                <Bindable(True)> _
                Public Overridable ReadOnly Property [ChangedOn] As Date
                    Get
                       Return Getter("ChangedOn")
                    End Get
                End Property
                <Bindable(True)> _
                Public Overridable Property [Comments] As String
                    Get
                        Return Getter("Comments")
                    End Get
                    Set(ByVal Value as String)
                        Setter("Comments", Value)
                    End Set
                End Property
                ''' <summary>
                ''' ConcurrencyId is a read-only Long. It appears among the bindable properties and
                ''' in the name list, but it has no Set, so binding code cannot change it through
                ''' this property.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable ReadOnly Property [ConcurrencyId] As Long
                    Get
                       Return Getter("ConcurrencyId")
                    End Get
                End Property
                <Bindable(True)> _
                Public Overridable Property [Description] As String
                    Get
                        Return Getter("Description")
                    End Get
                    Set(ByVal Value as String)
                        Setter("Description", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [ExistingPledgePaymentFlag] As Boolean
                    Get
                        Return Getter("ExistingPledgePaymentFlag")
                    End Get
                    Set(ByVal Value as Boolean)
                        Setter("ExistingPledgePaymentFlag", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [Fund] As String
                    Get
                        Return Getter("Fund")
                    End Get
                    Set(ByVal Value as String)
                        Setter("Fund", Value)
                    End Set
                End Property
                ''' <summary>
                ''' Ids such as FundEventTeamId are Long. Following the rule at AddedOn, a Nothing
                ''' from Getter reads as 0, so code that tests for a missing id will see 0 rather
                ''' than an error.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable Property [FundEventTeamId] As Long
                    Get
                        Return Getter("FundEventTeamId")
                    End Get
                    Set(ByVal Value as Long)
                        Setter("FundEventTeamId", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [FundRaisingEventDetailId] As Long
                    Get
                        Return Getter("FundRaisingEventDetailId")
                    End Get
                    Set(ByVal Value as Long)
                        Setter("FundRaisingEventDetailId", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [FundRaisingEventId] As Long
                    Get
                        Return Getter("FundRaisingEventId")
                    End Get
                    Set(ByVal Value as Long)
                        Setter("FundRaisingEventId", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [GiftFrequencyCode] As String
                    Get
                        Return Getter("GiftFrequencyCode")
                    End Get
                    Set(ByVal Value as String)
                        Setter("GiftFrequencyCode", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [ItemId] As Long
                    Get
                        Return Getter("ItemId")
                    End Get
                    Set(ByVal Value as Long)
                        Setter("ItemId", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [KeyCode] As String
                    Get
                        Return Getter("KeyCode")
                    End Get
                    Set(ByVal Value as String)
                        Setter("KeyCode", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [LineStatusCode] As String
                    Get
                        Return Getter("LineStatusCode")
                    End Get
                    Set(ByVal Value as String)
                        Setter("LineStatusCode", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [ListCode] As String
                    Get
                        Return Getter("ListCode")
                    End Get
                    Set(ByVal Value as String)
                        Setter("ListCode", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [ListDonorAs] As String
                    Get
                        Return Getter("ListDonorAs")
                    End Get
                    Set(ByVal Value as String)
                        Setter("ListDonorAs", Value)
                    End Set
                End Property
                ''' <summary>
                ''' LoadNumber, OnsiteOrderLineNumber, OrderLineNumber and PledgePeriod are Decimal
                ''' rather than an integer type. Fractional values pass through Setter unchanged,
                ''' and no rounding happens in this class.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable Property [LoadNumber] As Decimal
                    Get
                        Return Getter("LoadNumber")
                    End Get
                    Set(ByVal Value as Decimal)
                        Setter("LoadNumber", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [MappedApproachFlag] As Boolean
                    Get
                        Return Getter("MappedApproachFlag")
                    End Get
                    Set(ByVal Value as Boolean)
                        Setter("MappedApproachFlag", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [MarketCode] As String
                    Get
                        Return Getter("MarketCode")
                    End Get
                    Set(ByVal Value as String)
                        Setter("MarketCode", Value)
                    End Set
                End Property
                ''' <summary>
                ''' NextRecurringGiftDate, PledgeStartDate and PledgeEndDate are set independently.
                ''' The setters accept any Date, including the default, and this class checks no
                ''' order between them.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable Property [NextRecurringGiftDate] As Date
                    Get
                        Return Getter("NextRecurringGiftDate")
                    End Get
                    Set(ByVal Value as Date)
                        Setter("NextRecurringGiftDate", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [OnsiteOrderLineNumber] As Decimal
                    Get
                        Return Getter("OnsiteOrderLineNumber")
                    End Get
                    Set(ByVal Value as Decimal)
                        Setter("OnsiteOrderLineNumber", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [OrderFailedReason] As String
                    Get
                        Return Getter("OrderFailedReason")
                    End Get
                    Set(ByVal Value as String)
                        Setter("OrderFailedReason", Value)
                    End Set
                End Property
                ''' <summary>
                ''' OrderNumber (String) and OrderLineNumber (Decimal) appear with the same key
                ''' names and types on the award nomination classes in this namespace. Changing a
                ''' type here leaves the pair out of step with those classes.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable Property [OrderLineNumber] As Decimal
                    Get
                        Return Getter("OrderLineNumber")
                    End Get
                    Set(ByVal Value as Decimal)
                        Setter("OrderLineNumber", Value)
                    End Set
                End Property
                ''' <summary>
                ''' OrderMasterAsyncId is a plain Long settable like any other field. Nothing in
                ''' this class checks that it refers to an existing record.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable Property [OrderMasterAsyncId] As Long
                    Get
                        Return Getter("OrderMasterAsyncId")
                    End Get
                    Set(ByVal Value as Long)
                        Setter("OrderMasterAsyncId", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [OrderNumber] As String
                    Get
                        Return Getter("OrderNumber")
                    End Get
                    Set(ByVal Value as String)
                        Setter("OrderNumber", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [PledgeEndDate] As Date
                    Get
                        Return Getter("PledgeEndDate")
                    End Get
                    Set(ByVal Value as Date)
                        Setter("PledgeEndDate", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [PledgePaymentFrequencyCode] As String
                    Get
                        Return Getter("PledgePaymentFrequencyCode")
                    End Get
                    Set(ByVal Value as String)
                        Setter("PledgePaymentFrequencyCode", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [PledgePeriod] As Decimal
                    Get
                        Return Getter("PledgePeriod")
                    End Get
                    Set(ByVal Value as Decimal)
                        Setter("PledgePeriod", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [PledgeStartDate] As Date
                    Get
                        Return Getter("PledgeStartDate")
                    End Get
                    Set(ByVal Value as Date)
                        Setter("PledgeStartDate", Value)
                    End Set
                End Property
                ''' <summary>
                ''' ProcessedToProductionDate and ProcessedToProductionFlag live under separate
                ''' keys. Setting one does not touch the other here, so callers that update both
                ''' must set each themselves.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable Property [ProcessedToProductionDate] As Date
                    Get
                        Return Getter("ProcessedToProductionDate")
                    End Get
                    Set(ByVal Value as Date)
                        Setter("ProcessedToProductionDate", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [ProcessedToProductionFlag] As Boolean
                    Get
                        Return Getter("ProcessedToProductionFlag")
                    End Get
                    Set(ByVal Value as Boolean)
                        Setter("ProcessedToProductionFlag", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [ProcessingComments] As String
                    Get
                        Return Getter("ProcessingComments")
                    End Get
                    Set(ByVal Value as String)
                        Setter("ProcessingComments", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [ProcessingStatusCode] As String
                    Get
                        Return Getter("ProcessingStatusCode")
                    End Get
                    Set(ByVal Value as String)
                        Setter("ProcessingStatusCode", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [ProductId] As Long
                    Get
                        Return Getter("ProductId")
                    End Get
                    Set(ByVal Value as Long)
                        Setter("ProductId", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [ProductMapId] As Long
                    Get
                        Return Getter("ProductMapId")
                    End Get
                    Set(ByVal Value as Long)
                        Setter("ProductMapId", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [ReceivedAtSiteFlag] As Boolean
                    Get
                        Return Getter("ReceivedAtSiteFlag")
                    End Get
                    Set(ByVal Value as Boolean)
                        Setter("ReceivedAtSiteFlag", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [RecurringGiftFlag] As Boolean
                    Get
                        Return Getter("RecurringGiftFlag")
                    End Get
                    Set(ByVal Value as Boolean)
                        Setter("RecurringGiftFlag", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [RecurringGiftStatusCode] As String
                    Get
                        Return Getter("RecurringGiftStatusCode")
                    End Get
                    Set(ByVal Value as String)
                        Setter("RecurringGiftStatusCode", Value)
                    End Set
                End Property
                ''' <summary>
                ''' SolicitorMastCust is a String while SolicitorSubCust is an Integer. They are
                ''' stored under separate keys, and this class does not keep them in step.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable Property [SolicitorMastCust] As String
                    Get
                        Return Getter("SolicitorMastCust")
                    End Get
                    Set(ByVal Value as String)
                        Setter("SolicitorMastCust", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [SolicitorSubCust] As Integer
                    Get
                        Return Getter("SolicitorSubCust")
                    End Get
                    Set(ByVal Value as Integer)
                        Setter("SolicitorSubCust", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [SubItemId] As Long
                    Get
                        Return Getter("SubItemId")
                    End Get
                    Set(ByVal Value as Long)
                        Setter("SubItemId", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [TotalPledgeAmount] As Decimal
                    Get
                        Return Getter("TotalPledgeAmount")
                    End Get
                    Set(ByVal Value as Decimal)
                        Setter("TotalPledgeAmount", Value)
                    End Set
                End Property
                ''' <summary>
                ''' The property name, the Getter/Setter key and the propertyOrder entry all spell
                ''' TRSJobId with a capital TRS. Any change in spelling or case has to be made in
                ''' all three places.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable Property [TRSJobId] As Long
                    Get
                        Return Getter("TRSJobId")
                    End Get
                    Set(ByVal Value as Long)
                        Setter("TRSJobId", Value)
                    End Set
                End Property
                ''' <summary>
                ''' WalkerMasterCustomerId (String) and WalkerSubCustomerId (Integer) follow the
                ''' same split as the Solicitor pair above: each is set separately and nothing here
                ''' validates them together.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable Property [WalkerMasterCustomerId] As String
                    Get
                        Return Getter("WalkerMasterCustomerId")
                    End Get
                    Set(ByVal Value as String)
                        Setter("WalkerMasterCustomerId", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [WalkerSubCustomerId] As Integer
                    Get
                        Return Getter("WalkerSubCustomerId")
                    End Get
                    Set(ByVal Value as Integer)
                        ' This is the last property. Any property added after it also needs its
                        ' name in propertyOrder, or PropertyDescriptors will not place it among
                        ' the named, ordered entries.
                        Setter("WalkerSubCustomerId", Value)
                    End Set
                End Property

        ''' <summary>
        ''' This is primarily included in case binding is needed on this object in a UI
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Being Shared Shadows, this hides the base member of the same name, so a call through
            ' BusinessObject or a base-typed variable reaches the base version. The list holds 52
            ' names in case-insensitive alphabetical order plus a trailing Nothing, and every
            ' property here carries the BindableAttribute(True) passed as the filter.
            ' pdc.Sort(String()) resolves to PropertyDescriptorCollection's own Sort, which VB
            ' prefers over an extension with the same signature. It returns a new collection with
            ' named descriptors first in array order, so Amount (third) precedes ChangedOn
            ' (ninth).
            Dim pdc As PropertyDescriptorCollection

            'determine properties (and order you want them to appear for binding)
            Dim propertyOrder As String() = {
                                    "AddedBy",
                                    "AddedOn",
                                    "Amount",
                                    "AnonymousFlag",
                                    "Appeal",
                                    "BidNumber",
                                    "Campaign",
                                    "ChangedBy",
                                    "ChangedOn",
                                    "Comments",
                                    "ConcurrencyId",
                                    "Description",
                                    "ExistingPledgePaymentFlag",
                                    "Fund",
                                    "FundEventTeamId",
                                    "FundRaisingEventDetailId",
                                    "FundRaisingEventId",
                                    "GiftFrequencyCode",
                                    "ItemId",
                                    "KeyCode",
                                    "LineStatusCode",
                                    "ListCode",
                                    "ListDonorAs",
                                    "LoadNumber",
                                    "MappedApproachFlag",
                                    "MarketCode",
                                    "NextRecurringGiftDate",
                                    "OnsiteOrderLineNumber",
                                    "OrderFailedReason",
                                    "OrderLineNumber",
                                    "OrderMasterAsyncId",
                                    "OrderNumber",
                                    "PledgeEndDate",
                                    "PledgePaymentFrequencyCode",
                                    "PledgePeriod",
                                    "PledgeStartDate",
                                    "ProcessedToProductionDate",
                                    "ProcessedToProductionFlag",
                                    "ProcessingComments",
                                    "ProcessingStatusCode",
                                    "ProductId",
                                    "ProductMapId",
                                    "ReceivedAtSiteFlag",
                                    "RecurringGiftFlag",
                                    "RecurringGiftStatusCode",
                                    "SolicitorMastCust",
                                    "SolicitorSubCust",
                                    "SubItemId",
                                    "TotalPledgeAmount",
                                    "TRSJobId",
                                    "WalkerMasterCustomerId",
                                    "WalkerSubCustomerId",
                                    Nothing
                                }

            'Set up any attributes you want applied to every property
            Dim attributes = New System.Attribute() {
                                    New BindableAttribute(True)
                                }

            'Get the PropertyDescriptorCollection for this type (hits the cache)
            pdc = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType([OrderDetailAsync])), attributes)

            'Now use the sort extension to return them in the right order
            Return pdc.Sort(propertyOrder)
        End Function

#End Region


    End Class
End Namespace
