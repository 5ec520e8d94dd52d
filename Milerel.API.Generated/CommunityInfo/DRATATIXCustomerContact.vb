Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CommunityInfo
    ''' <summary>
    ''' One logged contact with a customer: when it happened, who made it, its type code and a
    ''' comment. Every value goes through Getter and Setter by name, so each name string must match
    ''' the schema field exactly.
    ''' </summary>
    <Serializable()> <Description("Customer Contact")> Public Class DRATATIXCustomerContact
        Inherits BusinessObject

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        '-- <summary>Default constructor for DRATATIXCustomerContact</summary>
        Public Sub New()
            MyBase.New()
        End Sub

        '-- <summary>Helper constructor for DRATATIXCustomerContact</summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        '-- <summary>Helper constructor for DRATATIXCustomerContact</summary>
        '-- <remarks>Creates an instance using the passed DataRow</remarks>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        '-- <summary>Helper constructor for DRATATIXCustomerContact</summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        '-- <summary>Helper constructor for DRATATIXCustomerContact</summary>
        '-- <remarks>Created to support serialization</remarks>
        '-- <param name='info'>Serialization info</param>
        '-- <param name='context'>Streaming context</param>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' .NET serialization calls a constructor with exactly this signature to rebuild the
            ' object. Restoring is left to the base.
            MyBase.New(info, context)
        End Sub

        '-- <summary>DRATATIXCustomerContacts returns the type of the BusinessObjectCollection containing DRATATIXCustomerContact</summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ' Must name the collection class that holds these items. If either is renamed,
                ' change both together.
                Return GetType(DRATATIXCustomerContacts)
            End Get
        End Property

        '-- <summary>This method can be overwritten to add non-persistent properties that will be serialized</summary>

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Values added here travel with the serialized object. They must be read back under
            ' the same names in DeserializeTransientProperties.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        '-- <summary>This method can be overwritten to get data from the serialization dictionary and initialize non-persistent properties</summary>

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        '-- <summary>Gets or sets the value of the MasterCustomerId property</summary>
        <Bindable(True)> Public Overridable Property MasterCustomerId() As String
            Get
                Return CType(Me.Getter("MasterCustomerId"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("MasterCustomerId", Value)
            End Set
        End Property


        '-- <summary>Gets or sets the value of the SubCustomerId property</summary>
        <Bindable(True)> Public Overridable Property SubCustomerId() As Int32
            Get
                Return CType(Me.Getter("SubCustomerId"), Int32)
            End Get
            Set(ByVal Value As Int32)
                Me.Setter("SubCustomerId", Value)
            End Set
        End Property

        ''' <summary>
        ''' A Nothing from Getter reads back as Date.MinValue, not as an empty date. Check for that
        ''' value before showing or comparing it.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXContactDate() As Date
            Get
                Return CType(Me.Getter("DRATATIXContactDate"), Date)
            End Get
            Set(ByVal Value As Date)
                Me.Setter("DRATATIXContactDate", Value)
            End Set
        End Property

        '-- <summary>Gets or sets the value of the ContactComment property</summary>
        <Bindable(True)> Public Overridable Property DRATATIXContactComment() As String
            Get
                Return CType(Me.Getter("DRATATIXContactComment"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXContactComment", Value)
            End Set
        End Property


        '-- <summary>Gets the value of the AddedBy property</summary>
        <Bindable(True)> Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' AddedBy through ConcurrencyId have no Set, so callers cannot change them through
                ' these properties.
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

        <Bindable(True)> Public Overridable Property DRATATIXContactTypeCode() As String
            Get
                Return CType(Me.Getter("DRATATIXContactTypeCode"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXContactTypeCode", Value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property DRATATIXContactBy() As String
            Get
                Return CType(Me.Getter("DRATATIXContactBy"), String)
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXContactBy", Value)
            End Set
        End Property

        '-- <summary>Returns names and descriptions of all properties of DRATATIXCustomerContact</summary>
        '-- <remarks>This should be used during UI binding for better performance</remarks>
        '-- <returns>PropertyDescriptorCollection</returns>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

            ' The bound is the highest index, not the count: (11) gives 12 slots for the 11 names
            ' at 0 to 10. Add a new property at the next index and raise the bound.
            Dim PropertyNames(11) As String
            Dim Attributes(0) As Attribute

            PropertyNames(0) = "MasterCustomerId"
            PropertyNames(1) = "SubCustomerId"
            PropertyNames(2) = "DRATATIXContactDate"
            ' The list, not the declaration order, sets the binding order. The type code and
            ' DRATATIXContactBy come before the comment, although they are declared after the audit
            ' fields.
            PropertyNames(3) = "DRATATIXContactTypeCode"
            PropertyNames(4) = "DRATATIXContactBy"
            PropertyNames(5) = "DRATATIXContactComment"
            PropertyNames(6) = "AddedBy"
            PropertyNames(7) = "AddedOn"
            PropertyNames(8) = "ChangedBy"
            PropertyNames(9) = "ChangedOn"
            PropertyNames(10) = "ConcurrencyId"
            Attributes(0) = New BindableAttribute(True)

            ' Only Bindable(True) is passed as the attribute set, so any new property must carry
            ' <Bindable(True)>. Results are then ordered by PropertyNames.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(DRATATIXCustomerContact)), Attributes).Sort(PropertyNames)
        End Function

    End Class

End Namespace
