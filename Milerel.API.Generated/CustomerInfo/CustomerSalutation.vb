' Defines a customer salutation record and its collection type. Customer keys, salutation text,
' salutation type code, a default flag and read-only audit values are read and written through the
' base BusinessObject Getter and Setter, keyed by property name. The serialization overrides only
' log and delegate to the base, because this class has no transient properties of its own.
' PropertyDescriptors returns the bindable properties in a fixed display order.
#Region "Imports"

Imports System
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Core

Imports Milerel.Logging

#End Region

Namespace CustomerInfo
    <Serializable()> _
    <Description("Customer Salutation")> _
    Partial Public Class CustomerSalutation
        Inherits BusinessObject

        ''' <summary>
        ''' These constructors pass their arguments unchanged to BusinessObject: no arguments, a
        ''' container with no row, a container with an existing row, or a schema.
        ''' </summary>
        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the object starts without an existing DataRow.
        ''' </summary>
        Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        #Region "Serialization Support for Derived Classes"

        ''' <summary>
        ''' Deserialization constructor that hands SerializationInfo and StreamingContext to the
        ''' base.
        ''' </summary>
        Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        #End Region

        ''' <summary>
        ''' Names CustomerSalutations as the collection type that holds these objects.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As System.Type
            Get
                Return GetType(CustomerSalutations)
            End Get
        End Property

        #Region "Transient Property Support for Serialization"

        ''' <summary>
        ''' Has nothing of its own to add to TransientPropertyList, so it only logs and calls the
        ''' base. Keeping the override leaves a place to add transient flags, following the same
        ''' add-or-update pattern as CustomerSalesAssignment.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            ' Call the base class method first.
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Mirrors the method above. Any key added there would also need to be read back here after
        ''' the base restore.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            ' Call the base class method first.
            MyBase.DeserializeTransientProperties()
        End Sub

        #End Region

        ''' <summary>
        ''' Shared per-class logger, used only by the two serialization overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()


        ' Read/Write property MasterCustomerId
        <Bindable(True)> _
        Public Overridable Property MasterCustomerId As String

            Get
                ' The string key passed to Getter and Setter must match the property name used in
                ' PropertyDescriptors and in storage.
                Return Me.Getter("MasterCustomerId")
            End Get

            Set(value As String)
                Me.Setter("MasterCustomerId", value)
            End Set

        End Property

        ' Read/Write property SubCustomerId
        <Bindable(True)> _
        Public Overridable Property SubCustomerId As Integer

            Get
                Return Me.Getter("SubCustomerId")
            End Get

            Set(value As Integer)
                Me.Setter("SubCustomerId", value)
            End Set

        End Property

        ' Read/Write property Salutation
        <Bindable(True)> _
        Public Overridable Property Salutation As String

            Get
                Return Me.Getter("Salutation")
            End Get

            Set(value As String)
                Me.Setter("Salutation", value)
            End Set

        End Property

        ' Read/Write property DefaultFlag
        <Bindable(True)> _
        Public Overridable Property DefaultFlag As Boolean

            Get
                ' DefaultFlag is stored like any other column, and nothing here stops several
                ' salutations for one customer from having it set.
                Return Me.Getter("DefaultFlag")
            End Get

            Set(value As Boolean)
                Me.Setter("DefaultFlag", value)
            End Set

        End Property

        ''' <summary>
        ''' The audit values AddedBy through ConcurrencyId have no setter here and are only read
        ''' through Getter.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy As String
            Get
                Return Me.Getter("AddedBy")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn As Date
            Get
                Return Me.Getter("AddedOn")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return Me.Getter("ChangedBy")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn As Date
            Get
                Return Me.Getter("ChangedOn")
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                Return Me.Getter("ConcurrencyId")
            End Get
        End Property

        ' Read/Write property SalutationTypeCode
        <Bindable(True)> _
        Public Overridable Property SalutationTypeCode As String

            Get
                Return Me.Getter("SalutationTypeCode")
            End Get

            Set(value As String)
                Me.Setter("SalutationTypeCode", value)
            End Set

        End Property


        ''' <summary>
        ''' Returns the Bindable(True) properties of the resolved API type. The list puts
        ''' SalutationTypeCode third, before Salutation, although it is declared after the audit
        ''' properties. Because PropertyDescriptorCollection.Sort follows this array, any bindable
        ''' property left out of it would be placed after ConcurrencyId in alphabetical order.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim l_PropertyNames() As String = _
             {"MasterCustomerId",
              "SubCustomerId",
              "SalutationTypeCode",
              "Salutation",
              "DefaultFlag",
              "AddedBy",
              "AddedOn",
              "ChangedBy",
              "ChangedOn",
              "ConcurrencyId",
              Nothing}
            Dim l_Attributes() As Attribute = {New System.ComponentModel.BindableAttribute(True)}
            Dim l_Collection As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerInfo.CustomerSalutation)), l_Attributes)

            ' Returns the reordered collection produced by Sort, not the original collection.
            Return l_Collection.Sort(l_PropertyNames)
        End Function

    End Class

#Region "Collection Class"

    <CollectionDataContract()> _
    Partial Public Class CustomerSalutations
        Inherits BusinessObjectCollection

    End Class

#End Region

End Namespace
