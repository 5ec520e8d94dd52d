' Exposes classified and display ad page figures together with product, issue and supplement
' sequence numbers, organization identifiers and a media code as a read-only business object. Each
' data property reads through Getter with a literal key and a CType cast, and none has a setter.
' Construction and serialization are forwarded to BusinessObject unchanged, and
' PropertyDescriptors orders the Bindable properties by its name list.
Imports System
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Logging

Namespace SubscriptionInfo
    <Serializable(), ComponentModel.Description("Subscription Issue Advertising Ad Pages View")>
    Public Class SubscriptionIssueAdvertisingAdPagesView
        Inherits BusinessObject
        
        ''' <summary>
        ''' Logger instance for SubscriptionIssueAdvertisingAdPagesView
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as the DataRow, so the object joins the collection without a row.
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
        
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
        
        ''' <summary>
        ''' Names SubscriptionIssueAdvertisingAdPagesViewList as the collection type; keep it in
        ''' step if that class changes.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(SubscriptionIssueAdvertisingAdPagesViewList)
            End Get
        End Property
        
        ''' <summary>
        ''' Logs, then defers to the base; this class adds no transient values of its own.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            
            MyBase.DeserializeTransientProperties()
        End Sub
        
#Region "Business Properties and Methods"
        
        ''' <summary>
        ''' Decimal, so fractional page counts are kept; a Nothing value casts to 0.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable ReadOnly Property ClassifiedAdPages As System.Decimal
            Get
                Return CType(Getter("ClassifiedAdPages"),System.Decimal)
            End Get
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable ReadOnly Property DisplayAdPages As System.Decimal
            Get
                Return CType(Getter("DisplayAdPages"),System.Decimal)
            End Get
        End Property
        
        ''' <summary>
        ''' Read-only here, although SubscriptionIssue lets callers set a property of the same name.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable ReadOnly Property IssueSeq As System.Int64
            Get
                Return CType(Getter("IssueSeq"),System.Int64)
            End Get
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable ReadOnly Property OrganizationId As System.String
            Get
                Return CType(Getter("OrganizationId"),System.String)
            End Get
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable ReadOnly Property OrganizationUnitId As System.String
            Get
                Return CType(Getter("OrganizationUnitId"),System.String)
            End Get
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable ReadOnly Property ProductId As System.Int64
            Get
                Return CType(Getter("ProductId"),System.Int64)
            End Get
        End Property
        
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable ReadOnly Property SupplementSeq As System.Int64
            Get
                Return CType(Getter("SupplementSeq"),System.Int64)
            End Get
        End Property
        
        ''' <summary>
        ''' Declared last but placed at f(3) in PropertyDescriptors, so bound views show it between
        ''' IssueSeq and OrganizationId.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>  _
        Public Overridable ReadOnly Property MediaCode As System.String
            Get
                Return CType(Getter("MediaCode"),System.String)
            End Get
        End Property
        
        ''' <summary>
        ''' Shared Shadows, so the version called is chosen by the type named at the call site. It
        ''' gets the Bindable(True) properties from the type cache and returns a new collection with
        ''' the eight listed names first, in f's order, and any others after them.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors As System.ComponentModel.PropertyDescriptorCollection
            Dim c As System.ComponentModel.PropertyDescriptorCollection
            Dim f(8) As String
            Dim o(0) As System.Attribute
            f(0) = "ClassifiedAdPages"
            f(1) = "DisplayAdPages"
            f(2) = "IssueSeq"
            f(3) = "MediaCode"
            f(4) = "OrganizationId"
            f(5) = "OrganizationUnitId"
            f(6) = "ProductId"
            f(7) = "SupplementSeq"
            o(0) = New System.ComponentModel.BindableAttribute(True)
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(SubscriptionIssueAdvertisingAdPagesView)), o)
            Return c.Sort(f)
        End Function
        
#End Region
        
    End Class
    
End Namespace
