' Represents one membership subscription line on an order as an editable business object. Most
' properties read and write named values through the inherited Getter and Setter, while six are
' kept in plain fields on the instance instead. Three of those fields,
' DigitalSubscriptionEmailAddress, IsMarkedForDelete and RefreshDigitalEmailAddress, are copied
' into TransientPropertyList by AddTransientPropertiesForSerialization and read back under the
' same keys by DeserializeTransientProperties, so the two hooks must change together. The other
' three field-backed properties have no setter and can be changed only through their Friend
' fields. PropertyDescriptors orders the Getter-backed properties for binding, and
' TransferToAlternateEdition throws at this level.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.API.Core

Namespace OrderInfo

    ''' <summary>
    ''' Order Membership Subscription generated class
    ''' </summary>

    <Serializable()> _
    <Description("Order Membership Subscription")> _
    Public Class OrderMembershipSubscription
        Inherits BusinessObject

#Region " Constructors "

        ''' <summary>
        ''' One logger shared by every instance; both serialization hooks trace through it together
        ''' with the instance's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Initializes a new instance of the <see cref="OrderMembershipSubscription" /> class.
        ''' Use this constructor, if you want to create a new instance of the Order Membership Subscription.
        ''' </summary>
        Public Sub New()
            ' Calls the parameterless base constructor explicitly, giving a standalone object that
            ' is not attached to any container.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="OrderMembershipSubscription" /> class.
        ''' 	Use this constructor, if you will be adding this business object to an <see cref="OrderMembershipSubscriptions" />
        ''' </summary>
        ''' <param name="Container">The container.</param>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' A Nothing row means the object joins the container with no existing data; use the
            ' next overload to wrap a row that is already populated.
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="OrderMembershipSubscription" /> class.
        ''' 	Use this constructor, if you will be adding this business object to an <see cref="OrderMembershipSubscriptions" />
        ''' 	and have a <see cref="DataRow" /> containing an existing a Order Membership Subscription
        ''' </summary>
        ''' <param name="Container">The container.</param>
        ''' <param name="Row">The row containing the existing Order Membership Subscription.</param>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            ' The row is passed to the base as is, so Getter-backed properties start from the
            ' values it already holds.
            MyBase.New(Container, Row)
        End Sub

#End Region

        ''' <summary>
        ''' Initializes a new instance of the <see cref="OrderMembershipSubscription" /> class using the schema.
        ''' </summary>
        Sub New(ByVal Schema As Schema)
            ' Builds the object from a Schema only, with no container and no row.
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="OrderMembershipSubscription" /> class from serialized data.
        ''' </summary>
        ''' <param name="info">The info.</param>
        ''' <param name="context">The context.</param>
        Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' All restoring is left to the base here. The three field-backed values that are
            ' serialized come back only through DeserializeTransientProperties.
            MyBase.New(info, context)
        End Sub

#Region " Overrides "

        ''' <summary>
        ''' Names OrderMembershipSubscriptions as the collection type for these objects, matching
        ''' the container constructors above.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(OrderMembershipSubscriptions)
            End Get
        End Property


        ''' <summary>
        ''' After the base adds its own entries, copies the three field-backed values that must
        ''' survive serialization into TransientPropertyList.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
            ' The update-or-add check avoids calling Add for a key that is already present, for
            ' example on a second call; in that case the existing entry simply takes the current
            ' value.
            If TransientPropertyList.ContainsKey("DigitalSubscriptionEmailAddress") Then
                TransientPropertyList("DigitalSubscriptionEmailAddress") = Me.DigitalSubscriptionEmailAddress
            Else
                TransientPropertyList.Add("DigitalSubscriptionEmailAddress", Me.DigitalSubscriptionEmailAddress)
            End If
            ' The Boolean is stored boxed as Object, and DeserializeTransientProperties unboxes it
            ' with CType(..., Boolean).
            If TransientPropertyList.ContainsKey("IsMarkedForDelete") Then
                TransientPropertyList("IsMarkedForDelete") = Me.IsMarkedForDelete
            Else
                TransientPropertyList.Add("IsMarkedForDelete", Me.IsMarkedForDelete)
            End If
            ' This key string must match the one read in DeserializeTransientProperties, or the
            ' value would not be found on the way back.
            If TransientPropertyList.ContainsKey("RefreshDigitalEmailAddress") Then
                TransientPropertyList("RefreshDigitalEmailAddress") = Me.RefreshDigitalEmailAddress
            Else
                TransientPropertyList.Add("RefreshDigitalEmailAddress", Me.RefreshDigitalEmailAddress)
            End If

        End Sub

        ''' <summary>
        ''' Reads back the three keys that AddTransientPropertiesForSerialization wrote, after the
        ''' base has restored its own state. IsMembershipAssociateActive, SubscriberName and
        ''' SubscriptionProductName are not part of this exchange, so nothing here restores them.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

            ' CType of Nothing to String yields Nothing, so an address set to Nothing before
            ' serialization comes back as Nothing, not as String.Empty.
            Me.DigitalSubscriptionEmailAddress  = CType(Me.TransientPropertyList("DigitalSubscriptionEmailAddress"), String)
			' A Nothing entry converts to False here rather than raising an error; the same holds
			' for RefreshDigitalEmailAddress on the next line.
			Me.IsMarkedForDelete  = CType(Me.TransientPropertyList("IsMarkedForDelete"), Boolean)
			Me.RefreshDigitalEmailAddress  = CType(Me.TransientPropertyList("RefreshDigitalEmailAddress"), Boolean)
        End Sub
#End Region

#Region " Properties "

        ''' <summary>
        ''' Held in a plain field rather than in the Getter store, so the value lives only on this
        ''' instance and crosses serialization only through the transient list.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public Overloads Property DigitalSubscriptionEmailAddress() As String
                Get
                    return _DigitalSubscriptionEmailAddress
                End Get
            Set (value As String)
                _DigitalSubscriptionEmailAddress = value
            End Set
            End Property
            ''' <summary>
            ''' Starts as String.Empty, so a new object reports an empty address rather than Nothing
            ''' until one is assigned.
            ''' </summary>
            Friend _DigitalSubscriptionEmailAddress As String = string.Empty

        <Bindable(True)> _
        Overridable Public Overloads Property IsMarkedForDelete() As Boolean
                Get
                    return _IsMarkedForDelete
                End Get
            Set (value As Boolean)
                _IsMarkedForDelete = value
            End Set
            End Property
            ''' <summary>
            ''' Defaults to False until it is set through the property or the Friend field.
            ''' </summary>
            Friend _IsMarkedForDelete As Boolean

        ''' <summary>
        ''' Read-only to callers; only code with Friend access can change the backing field, and the
        ''' value is not written to the transient list.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public ReadOnly Property IsMembershipAssociateActive() As Boolean
                Get
                    return _IsMembershipAssociateActive
                End Get
            End Property
            Friend _IsMembershipAssociateActive As Boolean

        <Bindable(True)> _
        Overridable Public Overloads Property RefreshDigitalEmailAddress() As Boolean
                Get
                    return _RefreshDigitalEmailAddress
                End Get
            Set (value As Boolean)
                _RefreshDigitalEmailAddress = value
            End Set
            End Property
            Friend _RefreshDigitalEmailAddress As Boolean

        ''' <summary>
        ''' Field-backed and read-only like IsMembershipAssociateActive; it starts as String.Empty
        ''' and is not carried through the transient list either.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public ReadOnly Property SubscriberName() As String
                Get
                    return _SubscriberName
                End Get
            End Property
            Friend _SubscriberName As String = string.Empty

        <Bindable(True)> _
        Overridable Public ReadOnly Property SubscriptionProductName() As String
                Get
                    return _SubscriptionProductName
                End Get
            End Property
            Friend _SubscriptionProductName As String = string.Empty

        ''' <summary>
        ''' A Getter-backed value with no setter, so callers of this class cannot assign it; CStr
        ''' converts whatever Object Getter returns.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public ReadOnly Property AddedBy() As String
            Get
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property AddedOn() As DateTime
            Get
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public Property AddressTypeCode() As String
            Get
                Return CStr(Me.Getter("AddressTypeCode"))
            End Get
            
            Set(ByVal value As String)
                Me.Setter("AddressTypeCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property BackIssuesFlag() As Boolean
            Get
                Return CBool(Me.Getter("BackIssuesFlag"))
            End Get
            
            Set(ByVal value As Boolean)
                Me.Setter("BackIssuesFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public ReadOnly Property ChangedOn() As DateTime
            Get
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Overridable Public Property Comments() As String
            Get
                Return CStr(Me.Getter("Comments"))
            End Get
            
            Set(ByVal value As String)
                Me.Setter("Comments", value)
            End Set
        End Property

        ''' <summary>
        ''' Read-only. CLng converts the stored Object to a Long, rounding fractions half to even
        ''' and throwing OverflowException outside the Int64 range.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property

        ''' <summary>
        ''' The Long is handed to Setter boxed as Object under the same key the getter reads.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public Property CustomerAddressId() As Long
            Get
                Return CLng(Me.Getter("CustomerAddressId"))
            End Get
            
            Set(ByVal value As Long)
                Me.Setter("CustomerAddressId", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property EmailNotificationForDigitalSubscriptionFlag() As Boolean
            Get
                Return CBool(Me.Getter("EmailNotificationForDigitalSubscriptionFlag"))
            End Get
            
            Set(ByVal value As Boolean)
                Me.Setter("EmailNotificationForDigitalSubscriptionFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property MasterCustomerId() As String
            Get
                Return CStr(Me.Getter("MasterCustomerId"))
            End Get
            
            Set(ByVal value As String)
                Me.Setter("MasterCustomerId", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property OptedOut() As Boolean
            Get
                Return CBool(Me.Getter("OptedOut"))
            End Get
            
            Set(ByVal value As Boolean)
                Me.Setter("OptedOut", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property OptedOutDate() As DateTime
            Get
                Return CDate(Me.Getter("OptedOutDate"))
            End Get
            
            Set(ByVal value As DateTime)
                Me.Setter("OptedOutDate", value)
            End Set
        End Property

        ''' <summary>
        ''' Typed as Integer here; CInt rounds a fractional stored value half to even, so 3.5 reads
        ''' as 4 and 2.5 as 2.
        ''' </summary>
        <Bindable(True)> _
        Overridable Public Property OrderLineNumber() As Integer
            Get
                Return CInt(Me.Getter("OrderLineNumber"))
            End Get
            
            Set(ByVal value As Integer)
                Me.Setter("OrderLineNumber", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property OrderNumber() As String
            Get
                Return CStr(Me.Getter("OrderNumber"))
            End Get
            
            Set(ByVal value As String)
                Me.Setter("OrderNumber", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property OrderQuantity() As Long
            Get
                Return CLng(Me.Getter("OrderQuantity"))
            End Get
            
            Set(ByVal value As Long)
                Me.Setter("OrderQuantity", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property ShipViaCode() As String
            Get
                Return CStr(Me.Getter("ShipViaCode"))
            End Get
            
            Set(ByVal value As String)
                Me.Setter("ShipViaCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property SubCustomerId() As Integer
            Get
                Return CInt(Me.Getter("SubCustomerId"))
            End Get
            
            Set(ByVal value As Integer)
                Me.Setter("SubCustomerId", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property SubProductId() As Long
            Get
                Return CLng(Me.Getter("SubProductId"))
            End Get
            
            Set(ByVal value As Long)
                Me.Setter("SubProductId", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property SubRateCode() As String
            Get
                Return CStr(Me.Getter("SubRateCode"))
            End Get
            
            Set(ByVal value As String)
                Me.Setter("SubRateCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property SubRateStructure() As String
            Get
                Return CStr(Me.Getter("SubRateStructure"))
            End Get
            
            Set(ByVal value As String)
                Me.Setter("SubRateStructure", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property TransferFromToProductId() As Long
            Get
                Return CLng(Me.Getter("TransferFromToProductId"))
            End Get
            
            Set(ByVal value As Long)
                Me.Setter("TransferFromToProductId", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property TransferPrintDigitalCode() As String
            Get
                Return CStr(Me.Getter("TransferPrintDigitalCode"))
            End Get
            
            Set(ByVal value As String)
                Me.Setter("TransferPrintDigitalCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Overridable Public Property TransferPrintDigitalDate() As DateTime
            Get
                Return CDate(Me.Getter("TransferPrintDigitalDate"))
            End Get
            
            Set(ByVal value As DateTime)
                Me.Setter("TransferPrintDigitalDate", value)
            End Set
        End Property

                                ''' <summary>
                                ''' Navigation property: the Getter result is cast with CType, so
                                ''' Nothing stays Nothing and an object of any other type raises
                                ''' InvalidCastException. It does not appear in PropertyList.
                                ''' </summary>
                                <Bindable(True)> _
            Overridable Public ReadOnly Property Customer() As Milerel.API.Generated.CustomerInfo.Customer                
                                                Get
                    Return CType(Me.Getter("Customer"), Milerel.API.Generated.CustomerInfo.Customer)
                End Get
            End Property

                        ''' <summary>
                        ''' Same pattern as Customer, cast to OrderMembershipAssociate; also left
                        ''' out of PropertyList.
                        ''' </summary>
                        <Bindable(True)> _
            Overridable Public ReadOnly Property MembershipAssociateInfo() As OrderMembershipAssociate                
                                Get
                    Return CType(Me.Getter("MembershipAssociateInfo"), OrderMembershipAssociate)
                End Get
            End Property

                        <Bindable(True)> _
            Overridable Public ReadOnly Property OrderDetail() As OrderDetail                
                                Get
                    Return CType(Me.Getter("OrderDetail"), OrderDetail)
                End Get
            End Property

                        <Bindable(True)> _
            Overridable Public ReadOnly Property Product() As Milerel.API.Generated.ProductInfo.Product                
                                                Get
                    Return CType(Me.Getter("Product"), Milerel.API.Generated.ProductInfo.Product)
                End Get
            End Property

            
        ''' <summary>
        ''' Gets a list of Property Descriptors needed to implement ICustomTypeDescriptor.
        ''' </summary>
        ''' <returns>PropertyDescriptorCollection.</returns>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

            Dim Pdc As PropertyDescriptorCollection

            ' Names only the 24 Getter-backed properties; the six field-backed properties and the
            ' four navigation properties are left out.
            Dim PropertyList(24) As String
            ' A single-element filter holding BindableAttribute(True), the attribute every
            ' property in this class carries, including the field-backed and navigation ones.
            Dim AttributeList(0) As Attribute

            'properties

PropertyList(0) = "AddedBy"
PropertyList(1) = "AddedOn"
PropertyList(2) = "AddressTypeCode"
PropertyList(3) = "BackIssuesFlag"
PropertyList(4) = "ChangedBy"
PropertyList(5) = "ChangedOn"
PropertyList(6) = "Comments"
PropertyList(7) = "ConcurrencyId"
PropertyList(8) = "CustomerAddressId"
PropertyList(9) = "EmailNotificationForDigitalSubscriptionFlag"
PropertyList(10) = "MasterCustomerId"
PropertyList(11) = "OptedOut"
PropertyList(12) = "OptedOutDate"
PropertyList(13) = "OrderLineNumber"
PropertyList(14) = "OrderNumber"
PropertyList(15) = "OrderQuantity"
PropertyList(16) = "ShipViaCode"
PropertyList(17) = "SubCustomerId"
PropertyList(18) = "SubProductId"
PropertyList(19) = "SubRateCode"
PropertyList(20) = "SubRateStructure"
PropertyList(21) = "TransferFromToProductId"
PropertyList(22) = "TransferPrintDigitalCode"
PropertyList(23) = "TransferPrintDigitalDate"

            '' Add any Attributes for the Object
    AttributeList(0) = New BindableAttribute(True)

            ' Descriptors are looked up on the type App.GetAPITypeForInterface returns for this
            ' class, through App.TypeCache and the attribute filter above.
            Pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderMembershipSubscription)), AttributeList)

            ' Sort places the 24 listed names first, in this order; any other descriptor returned,
            ' such as Customer or SubscriberName, follows in the collection's default order after
            ' TransferPrintDigitalDate.
            Return Pdc.Sort(PropertyList)
        End Function

#End Region


    ''' <summary>
    ''' Throws NotImplementedException on every call at this level; because the method is
    ''' Overridable, a derived class can replace it, and the message points callers to that method.
    ''' </summary>
    Public Overridable Function TransferToAlternateEdition() As Boolean
       Throw New NotImplementedException(" TransferToAlternateEdition is not implemeted in the generated layer.  Please use the base layer method.")
    End Function
    
    End Class

End Namespace
