' Holds one order-detail row as a bindable business object keyed by order number and line number.
' Most properties read or write a named value through the base class's Getter and Setter and
' convert it with CStr, CDate, CLng or CDec. Four read-only properties instead return Friend
' fields that sit outside that store. The constructors all defer to BusinessObject, ContainerType
' ties the item to OrderDetailECDInfoList, and the two serialization overrides only log before
' delegating. PropertyDescriptors builds the descriptor set for the Bindable(True) properties and
' orders it by a fixed list of names.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace OrderInfo

    <Serializable()> _
    <Description("Order Detail Ecd Info")> _
    Public Class OrderDetailECDInfo

        Inherits BusinessObject

        ''' <summary>
        ''' Shared by every instance; each debug call passes the instance's BusinessContext, so log
        ''' entries can be traced to a particular object.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        ''' <summary>
        ''' The four Friend fields back the transient properties below. Friend lets other code in
        ''' the same assembly fill them. The string fields start as String.Empty, so their getters
        ''' return an empty string rather than Nothing until something assigns them.
        ''' </summary>
        Friend _DownloadUntilDateString As String = String.Empty
        Friend _FileName As String = String.Empty
        ''' <summary>
        ''' Starts at 0 until assigned, so an unset value reads the same as a purchase count of
        ''' zero.
        ''' </summary>
        Friend _NumberOfDownloadsPurchased As Long
        Friend _StatusDateString As String = String.Empty

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the object is created inside the container without any row
        ''' data behind it.
        ''' </summary>
        Public Sub New(container As BusinessObjectCollection)
            MyBase.New(container, Nothing)
        End Sub

        ''' <summary>
        ''' Binds the object to an existing DataRow within its container; the Getter and Setter
        ''' calls below work against whatever the base keeps from this.
        ''' </summary>
        Public Sub New(container As BusinessObjectCollection, row As DataRow)
            MyBase.New(container, row)
        End Sub

        Public Sub New(schema As Schema)
            MyBase.New(schema)
        End Sub

        ''' <summary>
        ''' Deserialization constructor; it forwards info and context to the base unchanged and
        ''' restores nothing of its own.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Names the collection type that holds items of this class, so code that works from an
        ''' item can find or create its list type.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(OrderDetailECDInfoList)
            End Get
        End Property

#Region "serialization handling"
        ''' <summary>
        ''' Writes the log line before calling the base, so the entry is recorded even if the base
        ''' throws. Apart from that line, the behaviour is the base's.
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

#Region "Transient Properties"
        ''' <summary>
        ''' Transient properties read the Friend fields directly, not through Getter, and have no
        ''' setters, so only code inside the assembly can change them.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property DownloadUntilDateString() As String
            Get
                Return _DownloadUntilDateString
            End Get
        End Property
        <Bindable(True)> _
        Public Overridable ReadOnly Property FileName() As String
            Get
                Return _FileName
            End Get
        End Property
        <Bindable(True)> _
        Public Overridable ReadOnly Property NumberOfDownloadsPurchased() As Long
            Get
                Return _NumberOfDownloadsPurchased
            End Get
        End Property
        <Bindable(True)> _
        Public Overridable ReadOnly Property StatusDateString() As String
            Get
                Return _StatusDateString
            End Get
        End Property

#End Region

#Region "Fields"

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' Audit properties have no setter, so their values can only come from the base
                ' store and cannot be assigned through this class.
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                ' If Getter returns Nothing, CDate yields Date.MinValue (1/1/0001) instead of
                ' failing, so an absent date and a real minimum date look the same.
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' CLng(Nothing) is 0, so a missing concurrency value reads as 0.
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property DownloadCount() As Long
            Get
                Return CLng(Getter("DownloadCount"))
            End Get
            Set(value As Long)
                ' The key string must match the one the getter reads; a typo in either would split
                ' reads and writes across two different names.
                Setter("DownloadCount", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DownloadUntilDate() As Date
            Get
                Return CDate(Getter("DownloadUntilDate"))
            End Get
            Set(value As Date)
                Setter("DownloadUntilDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property FileId() As Long
            Get
                Return CLng(Getter("FileId"))
            End Get
            Set(value As Long)
                Setter("FileId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderLineNumber() As Decimal
            Get
                ' Line numbers are Decimal here; CDec(Nothing) gives 0.
                Return CDec(Getter("OrderLineNumber"))
            End Get
            Set(value As Decimal)
                Setter("OrderLineNumber", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderNumber() As String
            Get
                Return CStr(Getter("OrderNumber"))
            End Get
            Set(value As String)
                Setter("OrderNumber", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property StatusDate() As Date
            Get
                Return CDate(Getter("StatusDate"))
            End Get
            Set(value As Date)
                Setter("StatusDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Status() As String
            Get
                Return CStr(Getter("Status"))
            End Get
            Set(value As String)
                Setter("Status", value)
            End Set
        End Property

#End Region

#Region "Relationships"

        <Bindable(True)> _
        Public Overridable ReadOnly Property DCDFileDetails() As DigitalContentDeliveryInfo.DigitalContentDeliverySetupList
            Get
                ' CType on a Nothing result returns Nothing for this reference type, so callers
                ' must allow for an unset relationship.
                Return CType(Getter("DCDFileDetails"), DigitalContentDeliveryInfo.DigitalContentDeliverySetupList)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderDetail() As OrderDetail
            Get
                Return CType(Getter("OrderDetail"), OrderDetail)
            End Get
        End Property

#End Region

#Region "Property Descriptors"

        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Names are in alphabetical order, so Status comes before StatusDate even though
            ' StatusDate is declared first. The transient properties are Bindable too but are not
            ' named in this list.
            Dim propertyDirectives() As String = {"AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "DownloadCount", "DownloadUntilDate", "FileId", "OrderLineNumber", "OrderNumber", "Status", "StatusDate", Nothing}
            ' Only properties carrying BindableAttribute(True) pass this filter, which is why
            ' every exposed property above is marked that way.
            Dim attributes() As Attribute = {New BindableAttribute(True)}
            ' GetProperties receives the type that GetAPITypeForInterface maps this class to,
            ' which need not be this class itself; the resulting collection is then reordered by
            ' the name list.
            Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderDetailECDInfo)), attributes).Sort(propertyDirectives)
        End Function
#End Region

    End Class

End Namespace
