' Defines a customer sales assignment record and its collection type. Persisted values such as
' customer, territory, sales rep, dates and flags are read and written through the base
' BusinessObject Getter and Setter, keyed by the property name. Two Boolean flags are kept in
' plain fields instead, and they travel through serialization only by being copied into
' TransientPropertyList before serializing and read back after deserializing. PropertyDescriptors
' gives callers the bindable properties in a fixed display order.
#Region "Imports"

Imports System
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Core

Imports Milerel.Logging

#End Region

Namespace CustomerInfo
    <Serializable()> _
    <Description("Customer Sales Assignment")> _
    Partial Public Class CustomerSalesAssignment
        Inherits BusinessObject

        ''' <summary>
        ''' Backing fields for the two transient flags, which are not stored through Getter and
        ''' Setter. Because they are Friend, code in the same assembly can set them directly and
        ''' skip the Overridable properties.
        ''' </summary>
        Friend _IsAddedFromValidationIssue As Boolean
        Friend _IsAutoCreateSalesAssignUpdate As Boolean

        ''' <summary>
        ''' The parameterless constructor passes no container, row or schema to the base.
        ''' </summary>
        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Ties the object to a collection but passes Nothing as its row, so the base receives no
        ''' existing DataRow.
        ''' </summary>
        Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Wraps an existing DataRow inside the given collection, presumably so that Getter and
        ''' Setter work on that row's values.
        ''' </summary>
        Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Builds the object from a Schema instead of from a container and row.
        ''' </summary>
        Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        #Region "Serialization Support for Derived Classes"

        ''' <summary>
        ''' Deserialization constructor, with the standard SerializationInfo and StreamingContext
        ''' signature. It hands both to the base, which restores state before
        ''' DeserializeTransientProperties puts the flags back.
        ''' </summary>
        Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        #End Region

        ''' <summary>
        ''' Names CustomerSalesAssignments as the collection type that holds these objects, matching
        ''' the BusinessObjectCollection the constructors accept.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As System.Type
            Get
                Return GetType(CustomerSalesAssignments)
            End Get
        End Property

        #Region "Transient Property Support for Serialization"

        ''' <summary>
        ''' Copies the two transient flags into TransientPropertyList so they are serialized with
        ''' the base state. For each key it updates an existing entry or adds a new one, so calling
        ''' this more than once never adds a key twice. The base call runs first so base-class
        ''' entries are in place before these are written.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            ' Call the base class method first.
            MyBase.AddTransientPropertiesForSerialization()

            ' Add transient properties for this class. 
            If Me.TransientPropertyList.ContainsKey("IsAddedFromValidationIssue") Then
                'Check of Update List contains data or not. If data already existed update and don't add to updatelist
                Me.TransientPropertyList("IsAddedFromValidationIssue") = Me.IsAddedFromValidationIssue
            Else
                'Add data to List
                Me.TransientPropertyList.Add("IsAddedFromValidationIssue", Me.IsAddedFromValidationIssue)
            End If

            ' The key string here must match the one read back in DeserializeTransientProperties
            ' exactly, or the flag is not restored.
            If Me.TransientPropertyList.ContainsKey("IsAutoCreateSalesAssignUpdate") Then
                'Check of Update List contains data or not. If data already existed update and don't add to updatelist
                Me.TransientPropertyList("IsAutoCreateSalesAssignUpdate") = Me.IsAutoCreateSalesAssignUpdate
            Else
                'Add data to List
                Me.TransientPropertyList.Add("IsAutoCreateSalesAssignUpdate", Me.IsAutoCreateSalesAssignUpdate)
            End If

        End Sub

        ''' <summary>
        ''' Restores the transient flags after deserialization by reading TransientPropertyList
        ''' through the same keys AddTransientPropertiesForSerialization wrote. It runs the base
        ''' restore first and then casts each stored value back to Boolean.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            ' Call the base class method first.
            MyBase.DeserializeTransientProperties()

            ' Restore transient properties for this class. 
            Me.IsAddedFromValidationIssue = CType(Me.TransientPropertyList("IsAddedFromValidationIssue"), Boolean)
            ' This reads the key directly with no ContainsKey check, unlike the write side, so it
            ' expects the entry to have been written before serialization.
            Me.IsAutoCreateSalesAssignUpdate = CType(Me.TransientPropertyList("IsAutoCreateSalesAssignUpdate"), Boolean)
        End Sub

        #End Region

        ''' <summary>
        ''' One shared logger for the class, used only for the debug trace at the start of the two
        ''' serialization overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        'Generated code for Transient Property
        'Transient Property not mapped to DB.
        <Bindable(True)> _
        Public Overridable Property IsAddedFromValidationIssue As Boolean
            Get
                ' Returns the field directly, so the value lives only in this instance and is not
                ' part of the underlying row.
                Return _IsAddedFromValidationIssue
            End Get
            Set(value As Boolean)
                _IsAddedFromValidationIssue = value
            End Set
        End Property

        ''' <summary>
        ''' Marked Bindable like the persisted properties, so the Bindable(True) filter in
        ''' PropertyDescriptors also returns it. Because it is not in the ordered name list, it is
        ''' placed after the listed names.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IsAutoCreateSalesAssignUpdate As Boolean
            Get
                Return _IsAutoCreateSalesAssignUpdate
            End Get
            Set(value As Boolean)
                _IsAutoCreateSalesAssignUpdate = value
            End Set
        End Property


        ' Read/Write property CustomerSalesAssignmentId
        <Bindable(True)> _
        Public Overridable Property CustomerSalesAssignmentId As Long

            Get
                ' Every persisted property follows this pattern: the string key passed to Getter
                ' and Setter is the only link to the stored value. Renaming the property without
                ' changing the string, or the reverse, would separate the two. The value returned
                ' by Getter is converted to the property's declared type on return.
                Return Me.Getter("CustomerSalesAssignmentId")
            End Get

            Set(value As Long)
                Me.Setter("CustomerSalesAssignmentId", value)
            End Set

        End Property

        ' Read/Write property OrganizationId
        <Bindable(True)> _
        Public Overridable Property OrganizationId As String

            Get
                Return Me.Getter("OrganizationId")
            End Get

            Set(value As String)
                Me.Setter("OrganizationId", value)
            End Set

        End Property

        ' Read/Write property OrganizationUnitId
        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId As String

            Get
                Return Me.Getter("OrganizationUnitId")
            End Get

            Set(value As String)
                Me.Setter("OrganizationUnitId", value)
            End Set

        End Property

        ' Read/Write property MasterCustomerId
        <Bindable(True)> _
        Public Overridable Property MasterCustomerId As String

            Get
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

        ' Read/Write property SalesTerritory
        <Bindable(True)> _
        Public Overridable Property SalesTerritory As String

            Get
                Return Me.Getter("SalesTerritory")
            End Get

            Set(value As String)
                Me.Setter("SalesTerritory", value)
            End Set

        End Property

        ' Read/Write property Subsystem
        <Bindable(True)> _
        Public Overridable Property Subsystem As String

            Get
                Return Me.Getter("Subsystem")
            End Get

            Set(value As String)
                Me.Setter("Subsystem", value)
            End Set

        End Property

        ' Read/Write property SalesForceAutomationSalesRepSubsystemID
        <Bindable(True)> _
        Public Overridable Property SalesForceAutomationSalesRepSubsystemID As Long

            Get
                ' Both sales-force IDs below are Long. The subsystem ID and the territory sales
                ' rep ID are separate keys, even though their names look alike.
                Return Me.Getter("SalesForceAutomationSalesRepSubsystemID")
            End Get

            Set(value As Long)
                Me.Setter("SalesForceAutomationSalesRepSubsystemID", value)
            End Set

        End Property

        ' Read/Write property SalesForceAutomationSalesTerritorySalesRepID
        <Bindable(True)> _
        Public Overridable Property SalesForceAutomationSalesTerritorySalesRepID As Long

            Get
                Return Me.Getter("SalesForceAutomationSalesTerritorySalesRepID")
            End Get

            Set(value As Long)
                Me.Setter("SalesForceAutomationSalesTerritorySalesRepID", value)
            End Set

        End Property

        ' Read/Write property ActiveFlag
        <Bindable(True)> _
        Public Overridable Property ActiveFlag As Boolean

            Get
                Return Me.Getter("ActiveFlag")
            End Get

            Set(value As Boolean)
                Me.Setter("ActiveFlag", value)
            End Set

        End Property

        ' Read/Write property BeginDate
        <Bindable(True)> _
        Public Overridable Property BeginDate As Date

            Get
                ' BeginDate and EndDate are plain Date values with no check here that EndDate is
                ' after BeginDate.
                Return Me.Getter("BeginDate")
            End Get

            Set(value As Date)
                Me.Setter("BeginDate", value)
            End Set

        End Property

        ' Read/Write property EndDate
        <Bindable(True)> _
        Public Overridable Property EndDate As Date

            Get
                Return Me.Getter("EndDate")
            End Get

            Set(value As Date)
                Me.Setter("EndDate", value)
            End Set

        End Property

        ' Read/Write property MapToAddressFlag
        <Bindable(True)> _
        Public Overridable Property MapToAddressFlag As Boolean

            Get
                Return Me.Getter("MapToAddressFlag")
            End Get

            Set(value As Boolean)
                Me.Setter("MapToAddressFlag", value)
            End Set

        End Property

        ' Read/Write property MapToCustomerClassFlag
        <Bindable(True)> _
        Public Overridable Property MapToCustomerClassFlag As Boolean

            Get
                Return Me.Getter("MapToCustomerClassFlag")
            End Get

            Set(value As Boolean)
                Me.Setter("MapToCustomerClassFlag", value)
            End Set

        End Property

        ' Read/Write property MapToCustomerDemographicFlag
        <Bindable(True)> _
        Public Overridable Property MapToCustomerDemographicFlag As Boolean

            Get
                Return Me.Getter("MapToCustomerDemographicFlag")
            End Get

            Set(value As Boolean)
                Me.Setter("MapToCustomerDemographicFlag", value)
            End Set

        End Property

        ' Read/Write property Comments
        <Bindable(True)> _
        Public Overridable Property Comments As String

            Get
                Return Me.Getter("Comments")
            End Get

            Set(value As String)
                Me.Setter("Comments", value)
            End Set

        End Property

        ' Read/Write property SalesForceAutomationSalesTerritoryMappingId
        <Bindable(True)> _
        Public Overridable Property SalesForceAutomationSalesTerritoryMappingId As Long

            Get
                Return Me.Getter("SalesForceAutomationSalesTerritoryMappingId")
            End Get

            Set(value As Long)
                Me.Setter("SalesForceAutomationSalesTerritoryMappingId", value)
            End Set

        End Property

        ''' <summary>
        ''' The audit properties AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no
        ''' setter in this class. They can only be read through Getter, so their values come from
        ''' whatever fills the underlying storage.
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

        ''' <summary>
        ''' ConcurrencyId is exposed read-only as a Long.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                Return Me.Getter("ConcurrencyId")
            End Get
        End Property

        ' Read/Write property SalesAssignmentTypeCode
        <Bindable(True)> _
        Public Overridable Property SalesAssignmentTypeCode As String

            Get
                ' SalesAssignmentTypeCode is declared last, but PropertyDescriptors puts it sixth,
                ' right after SubCustomerId, because display order comes from the name list and
                ' not from declaration order.
                Return Me.Getter("SalesAssignmentTypeCode")
            End Get

            Set(value As String)
                Me.Setter("SalesAssignmentTypeCode", value)
            End Set

        End Property


        ''' <summary>
        ''' Returns the Bindable(True) properties in a fixed order. It gets the descriptors through
        ''' App.TypeCache for the type that App.GetAPITypeForInterface resolves for this class, then
        ''' reorders them with PropertyDescriptorCollection.Sort.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Sets display order. With Sort(String()), the listed names come first in this order
            ' and any other returned properties follow in alphabetical order. For example,
            ' IsAddedFromValidationIssue and IsAutoCreateSalesAssignUpdate are Bindable but not
            ' listed, so they come after ConcurrencyId. A new bindable property needs an entry
            ' here to get a set position.
            Dim l_PropertyNames() As String = _
             {"CustomerSalesAssignmentId",
              "OrganizationId",
              "OrganizationUnitId",
              "MasterCustomerId",
              "SubCustomerId",
              "SalesAssignmentTypeCode",
              "SalesTerritory",
              "Subsystem",
              "SalesForceAutomationSalesRepSubsystemID",
              "SalesForceAutomationSalesTerritorySalesRepID",
              "ActiveFlag",
              "BeginDate",
              "EndDate",
              "MapToAddressFlag",
              "MapToCustomerClassFlag",
              "MapToCustomerDemographicFlag",
              "Comments",
              "SalesForceAutomationSalesTerritoryMappingId",
              "AddedBy",
              "AddedOn",
              "ChangedBy",
              "ChangedOn",
              "ConcurrencyId",
              Nothing}
            ' The attribute filter passed to GetProperties, intended to limit the result to
            ' properties marked Bindable(True).
            Dim l_Attributes() As Attribute = {New System.ComponentModel.BindableAttribute(True)}
            Dim l_Collection As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerInfo.CustomerSalesAssignment)), l_Attributes)

            ' Sort returns a new, reordered collection rather than changing l_Collection in place,
            ' so the returned value is the one to use.
            Return l_Collection.Sort(l_PropertyNames)
        End Function

    End Class

#Region "Collection Class"

    <CollectionDataContract()> _
    Partial Public Class CustomerSalesAssignments
        Inherits BusinessObjectCollection

    End Class

#End Region

End Namespace
