' Represents one issue record as an editable business object. Most properties read from the
' inherited store through Getter and write back through Setter under the same literal key.
' AddedBy, AddedOn, ChangedBy, ChangedOn, ConcurrencyId and the related Product have no setter.
' IssueEndDate is the exception: it returns a Friend field instead of using Getter. The
' constructors and serialization hooks only forward to BusinessObject. PropertyDescriptors returns
' the Bindable properties ordered by its name array.
Imports System
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Logging

Namespace SubscriptionInfo
    <Serializable(), ComponentModel.Description("Subscription Issue")>
    Public Class SubscriptionIssue
        Inherits BusinessObject
        
        ''' <summary>
        ''' Logger instance for SubscriptionIssue
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as the DataRow, so the object belongs to the collection but is built
        ''' without a row.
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
        ''' Serialization constructor that forwards info and context unchanged, so restored state
        ''' comes only from the base.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
        
        ''' <summary>
        ''' Names SubscriptionIssues as the collection type for these objects; keep it in step if
        ''' that class is renamed.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(SubscriptionIssues)
            End Get
        End Property
        
        ''' <summary>
        ''' Logs before calling the base, so the trace line appears even if the base throws; this
        ''' class adds no transient values.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        
        ''' <summary>
        ''' Logs, then lets the base restore transient values; nothing extra is restored here, so a
        ''' new transient member needs handling in both hooks.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            
            MyBase.DeserializeTransientProperties()
        End Sub
        
#Region "Business Properties and Methods"
        
        
        ''' <summary>
        ''' Unlike every other property here, it returns the field below instead of calling Getter,
        ''' so its value lives only in this object and not in the base store. It is missing from the
        ''' PropertyDescriptors name list, so if the type cache returns it, it sorts after the
        ''' listed names.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable ReadOnly Property IssueEndDate As System.DateTime
            Get
                Return _IssueEndDate
            End Get
        End Property
        ''' <summary>
        ''' Friend, so code in this assembly can assign it; nothing in this class writes it, so it
        ''' stays at DateTime's default until something does.
        ''' </summary>
        Friend _IssueEndDate As System.DateTime
        
        ''' <summary>
        ''' With no Setter call here, AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId can
        ''' change only through the base or its store, never through this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable ReadOnly Property AddedBy As System.String
            Get
                Return CType(Getter("AddedBy"),System.String)
            End Get
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable ReadOnly Property AddedOn As System.DateTime
            Get
                Return CType(Getter("AddedOn"),System.DateTime)
            End Get
        End Property
        
        ''' <summary>
        ''' Get and Set use the same literal key. Value reaches Setter as Object, so the DateTime is
        ''' boxed, and any validation or change tracking is the base's concern. Every writable
        ''' property below follows this pattern.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property AdSpaceCloseDate As System.DateTime
            Get
                Return CType(Getter("AdSpaceCloseDate"),System.DateTime)
            End Get
            Set
                Setter("AdSpaceCloseDate", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property AdvertisingClassifiedAdPages As System.Int32
            Get
                Return CType(Getter("AdvertisingClassifiedAdPages"),System.Int32)
            End Get
            Set
                Setter("AdvertisingClassifiedAdPages", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property AdvertisingDisplayAdPages As System.Int32
            Get
                Return CType(Getter("AdvertisingDisplayAdPages"),System.Int32)
            End Get
            Set
                Setter("AdvertisingDisplayAdPages", Value)
            End Set
        End Property
        
        ''' <summary>
        ''' Int32 here, whereas SubscriptionIssueAdvertisingAdPagesView exposes its ad page figures
        ''' as Decimal; converting one to the other with CType rounds away any fraction.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property AdvertisingPages As System.Int32
            Get
                Return CType(Getter("AdvertisingPages"),System.Int32)
            End Get
            Set
                Setter("AdvertisingPages", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property ArtDueDate As System.DateTime
            Get
                Return CType(Getter("ArtDueDate"),System.DateTime)
            End Get
            Set
                Setter("ArtDueDate", Value)
            End Set
        End Property
        
        ''' <summary>
        ''' Int64 quantity; a Nothing value casts to 0, so an unset quantity reads as zero.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property AvailableQuantity As System.Int64
            Get
                Return CType(Getter("AvailableQuantity"),System.Int64)
            End Get
            Set
                Setter("AvailableQuantity", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property BackIssuesQuantity As System.Int64
            Get
                Return CType(Getter("BackIssuesQuantity"),System.Int64)
            End Get
            Set
                Setter("BackIssuesQuantity", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property CameraReadyDueDate As System.DateTime
            Get
                Return CType(Getter("CameraReadyDueDate"),System.DateTime)
            End Get
            Set
                Setter("CameraReadyDueDate", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable ReadOnly Property ChangedBy As System.String
            Get
                Return CType(Getter("ChangedBy"),System.String)
            End Get
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable ReadOnly Property ChangedOn As System.DateTime
            Get
                Return CType(Getter("ChangedOn"),System.DateTime)
            End Get
        End Property
        
        ''' <summary>
        ''' Read-only Int64 taken from the store; no code in this class changes it, so it reflects
        ''' only what the base holds.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable ReadOnly Property ConcurrencyId As System.Int64
            Get
                Return CType(Getter("ConcurrencyId"),System.Int64)
            End Get
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property CopyDueDate As System.DateTime
            Get
                Return CType(Getter("CopyDueDate"),System.DateTime)
            End Get
            Set
                Setter("CopyDueDate", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property DamagedQuantity As System.Int64
            Get
                Return CType(Getter("DamagedQuantity"),System.Int64)
            End Get
            Set
                Setter("DamagedQuantity", Value)
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing value stays Nothing after the String cast, so callers must allow for a null
        ''' description.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property Description As System.String
            Get
                Return CType(Getter("Description"),System.String)
            End Get
            Set
                Setter("Description", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property DigitalFileDueDate As System.DateTime
            Get
                Return CType(Getter("DigitalFileDueDate"),System.DateTime)
            End Get
            Set
                Setter("DigitalFileDueDate", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property FulfillDate As System.DateTime
            Get
                Return CType(Getter("FulfillDate"),System.DateTime)
            End Get
            Set
                Setter("FulfillDate", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property FulfilledQuantity As System.Int64
            Get
                Return CType(Getter("FulfilledQuantity"),System.Int64)
            End Get
            Set
                Setter("FulfilledQuantity", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property Issue As System.String
            Get
                Return CType(Getter("Issue"),System.String)
            End Get
            Set
                Setter("Issue", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property IssueDate As System.DateTime
            Get
                Return CType(Getter("IssueDate"),System.DateTime)
            End Get
            Set
                Setter("IssueDate", Value)
            End Set
        End Property
        
        ''' <summary>
        ''' Writable here, though the same name is read-only in
        ''' SubscriptionIssueAdvertisingAdPagesView.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property IssueSeq As System.Int64
            Get
                Return CType(Getter("IssueSeq"),System.Int64)
            End Get
            Set
                Setter("IssueSeq", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property MailDate As System.DateTime
            Get
                Return CType(Getter("MailDate"),System.DateTime)
            End Get
            Set
                Setter("MailDate", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property OrderedQuantity As System.Int64
            Get
                Return CType(Getter("OrderedQuantity"),System.Int64)
            End Get
            Set
                Setter("OrderedQuantity", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property Pages As System.Int32
            Get
                Return CType(Getter("Pages"),System.Int32)
            End Get
            Set
                Setter("Pages", Value)
            End Set
        End Property
        
        ''' <summary>
        ''' Writable on its own, separately from the read-only Product property below; nothing in
        ''' this class keeps the two in step.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property ProductId As System.Int64
            Get
                Return CType(Getter("ProductId"),System.Int64)
            End Get
            Set
                Setter("ProductId", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property ReplacementQTY As System.Int64
            Get
                Return CType(Getter("ReplacementQTY"),System.Int64)
            End Get
            Set
                Setter("ReplacementQTY", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property SingleCopyQuantity As System.Int64
            Get
                Return CType(Getter("SingleCopyQuantity"),System.Int64)
            End Get
            Set
                Setter("SingleCopyQuantity", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property StartPage As System.Int32
            Get
                Return CType(Getter("StartPage"),System.Int32)
            End Get
            Set
                Setter("StartPage", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property SupplementSeq As System.Int64
            Get
                Return CType(Getter("SupplementSeq"),System.Int64)
            End Get
            Set
                Setter("SupplementSeq", Value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable Property Volume As System.Int32
            Get
                Return CType(Getter("Volume"),System.Int32)
            End Get
            Set
                Setter("Volume", Value)
            End Set
        End Property
        
        ''' <summary>
        ''' Casts the stored value to Product. CType gives Nothing when the value is Nothing and
        ''' throws InvalidCastException when it is some other type; it is also absent from the name
        ''' list in PropertyDescriptors.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable ReadOnly Property Product As Milerel.API.Generated.ProductInfo.Product
            Get
                Return CType(Getter("Product"),Milerel.API.Generated.ProductInfo.Product)
            End Get
        End Property
        
        ''' <summary>
        ''' Shared Shadows hides the base's shared PropertyDescriptors, and the call binds to the
        ''' type named at the call site. It filters properties on BindableAttribute(True) through
        ''' the application type cache, then orders them by the name list.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors As System.ComponentModel.PropertyDescriptorCollection
            Dim c As System.ComponentModel.PropertyDescriptorCollection
            ' Holds the 31 names f(0) to f(30), each of which must match a property name exactly;
            ' IssueEndDate and Product are not among them.
            Dim f(31) As String
            Dim o(0) As System.Attribute
            f(0) = "AddedBy"
            f(1) = "AddedOn"
            f(2) = "AdSpaceCloseDate"
            f(3) = "AdvertisingClassifiedAdPages"
            f(4) = "AdvertisingDisplayAdPages"
            f(5) = "AdvertisingPages"
            f(6) = "ArtDueDate"
            f(7) = "AvailableQuantity"
            f(8) = "BackIssuesQuantity"
            f(9) = "CameraReadyDueDate"
            f(10) = "ChangedBy"
            f(11) = "ChangedOn"
            f(12) = "ConcurrencyId"
            f(13) = "CopyDueDate"
            f(14) = "DamagedQuantity"
            f(15) = "Description"
            f(16) = "DigitalFileDueDate"
            f(17) = "FulfillDate"
            f(18) = "FulfilledQuantity"
            f(19) = "Issue"
            f(20) = "IssueDate"
            f(21) = "IssueSeq"
            f(22) = "MailDate"
            f(23) = "OrderedQuantity"
            f(24) = "Pages"
            f(25) = "ProductId"
            f(26) = "ReplacementQTY"
            f(27) = "SingleCopyQuantity"
            f(28) = "StartPage"
            f(29) = "SupplementSeq"
            f(30) = "Volume"
            ' Single filter attribute, matching the Bindable(True) marker on each property above.
            o(0) = New System.ComponentModel.BindableAttribute(True)
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(SubscriptionIssue)), o)
            ' The listed names come first in f's order and the rest follow in the default order:
            ' for example, AddedBy at f(0) leads, while Product, if returned, comes after Volume.
            Return c.Sort(f)
        End Function
        
#End Region
        
    End Class
    
End Namespace
