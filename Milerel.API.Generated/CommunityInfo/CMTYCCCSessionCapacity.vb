Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API
Imports Milerel.Logging

Namespace CommunityInfo
    ''' <summary>
    ''' One care session's capacity row for a product and date. Apart from DRATATIXAvailable, every
    ''' value goes through Getter and Setter by name, so each name string must match the schema
    ''' field exactly.
    ''' </summary>
    <Serializable()> <Description("CCC Session Capacity")> Public Class CMTYCCCSessionCapacity
        Inherits BusinessObject

        ''' <summary>
        ''' Kept in this field rather than behind Getter and Setter. Because it is Friend, only code
        ''' in this assembly can assign it.
        ''' </summary>
        Friend _DRATATIXAvailable As Int32

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        '-- <summary>Default constructor for CMTYCCCSessionCapacity</summary>
        Public Sub New()
            MyBase.New()
        End Sub

        '-- <summary>Helper constructor for CMTYCCCSessionCapacity</summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        '-- <summary>Helper constructor for CMTYCCCSessionCapacity</summary>
        '-- <remarks>Creates an instance using the passed DataRow</remarks>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        '-- <summary>Helper constructor for CMTYCCCSessionCapacity</summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        '-- <summary>Helper constructor for CMTYCCCSessionCapacity</summary>
        '-- <remarks>Created to support serialization</remarks>
        '-- <param name='info'>Serialization info</param>
        '-- <param name='context'>Streaming context</param>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' .NET serialization calls a constructor with exactly this signature to rebuild the
            ' object. All restoring is left to the base.
            MyBase.New(info, context)
        End Sub

        '-- <summary>CMTYCCCSessionCapacities returns the type of the BusinessObjectCollection containing CMTYCCCSessionCapacity</summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ' Must name the collection class that holds these items. If either class is
                ' renamed, change both together.
                Return GetType(CMTYCCCSessionCapacities)
            End Get
        End Property

        '-- <summary>This method can be overwritten to add non-persistent properties that will be serialized</summary>

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Values added here travel with the serialized object. They must be read back under
            ' the same names in DeserializeTransientProperties.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
            TransientPropertyList("DRATATIXAvailable") = _DRATATIXAvailable
        End Sub

        '-- <summary>This method can be overwritten to get data from the serialization dictionary and initialize non-persistent properties</summary>

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
            If TransientPropertyList.ContainsKey("DRATATIXAvailable") Then _DRATATIXAvailable = CInt(TransientPropertyList("DRATATIXAvailable"))
        End Sub

        ''' <summary>
        ''' Read-only, and it does not appear in the PropertyNames order list below.
        ''' </summary>
        <Bindable(True)> Public Overridable ReadOnly Property DRATATIXAvailable() As Int32
            Get
                Return _DRATATIXAvailable
            End Get
        End Property

        '-- <summary>Gets or sets the value of the ProductId property</summary>
        <Bindable(True)> Public Overridable Property ProductId() As Long
            Get
                Return CType(Me.Getter("ProductId"), Long)
            End Get
            Set(ByVal Value As Long)
                Me.Setter("ProductId", Value)
            End Set
        End Property


        '-- <summary>Gets or sets the value of the DRATATIXDate property</summary>
        <Bindable(True)> Public Overridable Property DRATATIXDate() As Date
            Get
                Return CType(Me.Getter("DRATATIXDate"), Date)
            End Get
            Set(ByVal Value As Date)
                Me.Setter("DRATATIXDate", Value)
            End Set
        End Property


        '-- <summary>Gets or sets the value of the DRATATIXActiveFlag property</summary>
        <Bindable(True)> Public Overridable Property DRATATIXActiveFlag() As Boolean
            Get
                Return CType(Me.Getter("DRATATIXActiveFlag"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("DRATATIXActiveFlag", Value)
            End Set
        End Property


        '-- <summary>Gets or sets the value of the DRATATIXCapacity property</summary>
        <Bindable(True)> Public Overridable Property DRATATIXCapacity() As Int32
            Get
                ' Setter takes the value as given. Nothing here keeps DRATATIXRegistered or
                ' DRATATIXWaitlisted within DRATATIXCapacity or rejects negatives. If Getter yields
                ' Nothing, CType gives 0, so an unset count reads as zero.
                Return CType(Me.Getter("DRATATIXCapacity"), Int32)
            End Get
            Set(ByVal Value As Int32)
                Me.Setter("DRATATIXCapacity", Value)
            End Set
        End Property


        '-- <summary>Gets or sets the value of the DRATATIXRegistered property</summary>
        <Bindable(True)> Public Overridable Property DRATATIXRegistered() As Int32
            Get
                Return CType(Me.Getter("DRATATIXRegistered"), Int32)
            End Get
            Set(ByVal Value As Int32)
                Me.Setter("DRATATIXRegistered", Value)
            End Set
        End Property


        '-- <summary>Gets or sets the value of the DRATATIXWaitlisted property</summary>
        <Bindable(True)> Public Overridable Property DRATATIXWaitlisted() As Int32
            Get
                Return CType(Me.Getter("DRATATIXWaitlisted"), Int32)
            End Get
            Set(ByVal Value As Int32)
                Me.Setter("DRATATIXWaitlisted", Value)
            End Set
        End Property


        '-- <summary>Gets the value of the AddedBy property</summary>
        <Bindable(True)> Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Me.Getter("AddedBy"), String)
            End Get
        End Property


        '-- <summary>Gets the value of the AddedOn property</summary>
        <Bindable(True)> Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Me.Getter("AddedOn"), Date)
            End Get
        End Property


        '-- <summary>Gets the value of the ChangedBy property</summary>
        <Bindable(True)> Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Me.Getter("ChangedBy"), String)
            End Get
        End Property


        '-- <summary>Gets the value of the ChangedOn property</summary>
        <Bindable(True)> Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Me.Getter("ChangedOn"), Date)
            End Get
        End Property


        '-- <summary>Gets the value of the ConcurrencyId property</summary>
        <Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Me.Getter("ConcurrencyId"), Long)
            End Get
        End Property

        '-- <summary>Gets or sets the value of the SessionCode property</summary>
        <Bindable(True)> Public Overridable Property DRATATIXSessionCode() As String
            Get
                Return CType(Me.Getter("DRATATIXSessionCode"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXSessionCode", Value)
            End Set
        End Property

        '-- <summary>Gets ProductInfo of CMTYCCCSessionCapacity</summary>
        <Bindable(True)> Public Overridable ReadOnly Property ProductInfo() As Milerel.API.Generated.ProductInfo.Product
            Get
                Return CType(Me.Getter("ProductInfo"), Milerel.API.Generated.ProductInfo.Product)
            End Get
        End Property

        '-- <summary>Returns names and descriptions of all properties of CMTYCCCSessionCapacity</summary>
        '-- <remarks>This should be used during UI binding for better performance</remarks>
        '-- <returns>PropertyDescriptorCollection</returns>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

            ' The bound is the highest index, not the count: (12) gives 13 slots for the 12 names
            ' at 0 to 11. When adding a property, put it at the next index and raise the bound.
            Dim PropertyNames(12) As String
            Dim Attributes(0) As Attribute

            PropertyNames(0) = "ProductId"
            PropertyNames(1) = "DRATATIXDate"
            PropertyNames(2) = "DRATATIXSessionCode"
            PropertyNames(3) = "DRATATIXActiveFlag"
            PropertyNames(4) = "DRATATIXCapacity"
            PropertyNames(5) = "DRATATIXRegistered"
            PropertyNames(6) = "DRATATIXWaitlisted"
            PropertyNames(7) = "AddedBy"
            PropertyNames(8) = "AddedOn"
            PropertyNames(9) = "ChangedBy"
            PropertyNames(10) = "ChangedOn"
            PropertyNames(11) = "ConcurrencyId"
            ' Only Bindable(True) is passed as the attribute set, so any property meant for
            ' binding must carry <Bindable(True)>.
            Attributes(0) = New BindableAttribute(True)

            ' Descriptors are taken for the type that App.GetAPITypeForInterface gives for this
            ' class, then ordered by PropertyNames. That order is the one screens bind in.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CMTYCCCSessionCapacity)), Attributes).Sort(PropertyNames)
        End Function

    End Class

End Namespace
