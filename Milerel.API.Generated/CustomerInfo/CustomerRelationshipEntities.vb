' Defines two data objects, one for documents tied to a customer and one for relationships between
' customers, both built on BusinessObject. Most properties read and write a name-keyed store
' through Getter and Setter. IsFileUploadRequired and RecordType live in fields instead, so each
' class copies its field into TransientPropertyList when serialization is prepared and reads it
' back in DeserializeTransientProperties. Both overrides call the base first and must use the same
' key string. Each class names its collection type through ContainerType and offers a shared
' PropertyDescriptors function that returns its Bindable(True) properties in a fixed column order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Contract

Namespace CustomerInfo

    ''' <summary>
    ''' Data object for one document record keyed by MasterCustomerId and SubCustomerId. Its code,
    ''' subcode, path, date, year and comments go through the Getter and Setter store, while
    ''' IsFileUploadRequired is held in a field.
    ''' </summary>
    <Serializable(), Description("Customer Related Document")>
    Public Class CustomerRelatedDocument
        Inherits BusinessObject

        ''' <summary>
        ''' One shared logger for the class, used here only for debug traces in the two
        ''' transient-property overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, unlike the next overload, which hands the base an existing
        ''' DataRow.
        ''' </summary>
        Public Sub New(ByVal Container as BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container as BusinessObjectCollection, ByVal Row as System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema as Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Serialization constructor that pairs with the Serializable attribute;
        ''' IsFileUploadRequired is not set here but in DeserializeTransientProperties.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType as Type
            Get
                ' Tells the base class which collection type holds these objects; it must stay in
                ' step with the CustomerRelatedDocuments class.
                Return GetType(CustomerRelatedDocuments)
            End Get
        End property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' The base list is prepared first, and the field value is then written on top of it
            ' under its own key.
            MyBase.AddTransientPropertiesForSerialization()
            ' Checking for the key first means serializing the same object a second time
            ' overwrites the entry instead of calling Add on a key that is already there.
            If (Me.TransientPropertyList.ContainsKey("IsFileUploadRequired")) Then
                Me.TransientPropertyList("IsFileUploadRequired") = Me.IsFileUploadRequired
            Else
                Me.TransientPropertyList.Add("IsFileUploadRequired", Me.IsFileUploadRequired)
            End If

        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
            ' The key must match the one written in AddTransientPropertiesForSerialization; CType
            ' turns a stored Nothing into False.
            Me.IsFileUploadRequired = CType(Me.TransientPropertyList("IsFileUploadRequired"), System.Boolean)
        End Sub

        ''' <summary>
        ''' Friend backing field that defaults to False; because it is outside the Getter and Setter
        ''' store, serialization carries it only through the transient list.
        ''' </summary>
        Friend _IsFileUploadRequired as Boolean

        <Bindable(true)>
        Public Overridable Property IsFileUploadRequired as Boolean
            Get
                Return _IsFileUploadRequired
            End Get
            Set
                _IsFileUploadRequired = Value
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property CustomerRelatedDocumentId as Long
            Get
                ' Getter returns Object and CType converts it, so a Nothing from the store reads
                ' as 0 rather than failing.
                Return CType(Me.Getter("CustomerRelatedDocumentId"),long)
            End Get
            Set
                Me.Setter("CustomerRelatedDocumentId",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property MasterCustomerId as String
            Get
                Return CType(Me.Getter("MasterCustomerId"),String)
            End Get
            Set
                Me.Setter("MasterCustomerId",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property SubCustomerId as Integer
            Get
                Return CType(Me.Getter("SubCustomerId"),Integer)
            End Get
            Set
                Me.Setter("SubCustomerId",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property RelatedDocumentDescription as String
            Get
                Return CType(Me.Getter("RelatedDocumentDescription"),String)
            End Get
            Set
                Me.Setter("RelatedDocumentDescription",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property RelatedDocumentPath as String
            Get
                Return CType(Me.Getter("RelatedDocumentPath"),String)
            End Get
            Set
                Me.Setter("RelatedDocumentPath",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property RelatedDocumentDate as Date
            Get
                ' A Nothing from the store comes back as the default Date value, not as an empty
                ' date.
                Return CType(Me.Getter("RelatedDocumentDate"),Date)
            End Get
            Set
                Me.Setter("RelatedDocumentDate",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property RelatedDocumentYear as Integer
            Get
                Return CType(Me.Getter("RelatedDocumentYear"),Integer)
            End Get
            Set
                Me.Setter("RelatedDocumentYear",Value)
            End Set
        End Property

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy and ChangedOn have no setters, so callers only see what the
        ''' store supplies and cannot change it through this class.
        ''' </summary>
        <Bindable(true)>
        Public Overridable ReadOnly Property AddedBy as String
            Get
                Return CType(Me.Getter("AddedBy"),String)
            End Get
        End Property

        <Bindable(true)>
        Public Overridable ReadOnly Property AddedOn as Date
            Get
                Return CType(Me.Getter("AddedOn"),Date)
            End Get
        End Property

        <Bindable(true)>
        Public Overridable ReadOnly Property ChangedBy as String
            Get
                Return CType(Me.Getter("ChangedBy"),String)
            End Get
        End Property

        <Bindable(true)>
        Public Overridable ReadOnly Property ChangedOn as Date
            Get
                Return CType(Me.Getter("ChangedOn"),Date)
            End Get
        End Property

        ''' <summary>
        ''' Read-only like the audit fields; the class never sets it, so its value always comes from
        ''' the store.
        ''' </summary>
        <Bindable(true)>
        Public Overridable ReadOnly Property ConcurrencyId as Long
            Get
                Return CType(Me.Getter("ConcurrencyId"),long)
            End Get
        End Property

        <Bindable(true)>
        Public Overridable Property RelatedDocumentComments as String
            Get
                Return CType(Me.Getter("RelatedDocumentComments"),String)
            End Get
            Set
                Me.Setter("RelatedDocumentComments",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property RelatedDocumentCode as String
            Get
                Return CType(Me.Getter("RelatedDocumentCode"),String)
            End Get
            Set
                Me.Setter("RelatedDocumentCode",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property RelatedDocumentSubcode as String
            Get
                Return CType(Me.Getter("RelatedDocumentSubcode"),String)
            End Get
            Set
                Me.Setter("RelatedDocumentSubcode",Value)
            End Set
        End Property
        ''' <summary>
        ''' Builds the column list, fetches the class's Bindable(True) descriptors and returns them
        ''' sorted into that list's order.
        ''' </summary>
        Public Shared Function PropertyDescriptors As PropertyDescriptorCollection
            Dim col As PropertyDescriptorCollection
            Dim ColumnList(15) As String
            Dim Attributes(0) As Attribute
            ' The order of these entries, not the order of the property declarations, sets the
            ' column order. For example, RelatedDocumentCode and RelatedDocumentSubcode are
            ' declared near the end but are placed fourth and fifth here.
            ColumnList(0)="CustomerRelatedDocumentId"
            ColumnList(1)="MasterCustomerId"
            ColumnList(2)="SubCustomerId"
            ColumnList(3)="RelatedDocumentCode"
            ColumnList(4)="RelatedDocumentSubcode"
            ColumnList(5)="RelatedDocumentDescription"
            ColumnList(6)="RelatedDocumentPath"
            ColumnList(7)="RelatedDocumentDate"
            ColumnList(8)="RelatedDocumentYear"
            ColumnList(9)="AddedBy"
            ColumnList(10)="AddedOn"
            ColumnList(11)="ChangedBy"
            ColumnList(12)="ChangedOn"
            ColumnList(13)="ConcurrencyId"
            ColumnList(14)="RelatedDocumentComments"
            ' A one-element attribute array works as a filter, so only properties marked
            ' Bindable(True) are returned.
            Attributes(0)=New BindableAttribute(True)
            ' The lookup runs on the type that App.GetAPITypeForInterface returns for
            ' CustomerRelatedDocument, not directly on GetType(CustomerRelatedDocument).
            ' IsFileUploadRequired is bindable but not listed, so its position is left to the
            ' sort.
            col=App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerRelatedDocument)),Attributes)
            ' PropertyDescriptorCollection.Sort returns a new collection with the named properties
            ' first, in array order, followed by the rest in the collection's default order.
            Return col.Sort(ColumnList)
        End Function
    End Class

    ''' <summary>
    ''' Data object for a relationship between two customers, each given as a MasterCustomerId and
    ''' SubCustomerId pair. RecordType, DRATATIXAge and ConsitituentName live in fields rather than the
    ''' Getter and Setter store.
    ''' </summary>
    <Serializable(), Description("Customer Relationship")>
    Public Class CustomerRelationship
        Inherits BusinessObject

        ''' <summary>
        ''' Shared logger, used only in the two transient-property overrides below.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row argument, unlike the overload that also takes a DataRow.
        ''' </summary>
        Public Sub New(ByVal Container as BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container as BusinessObjectCollection, ByVal Row as System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema as Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Serialization constructor; RecordType is set afterwards by
        ''' DeserializeTransientProperties rather than here.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType as Type
            Get
                ' Names CustomerRelationships as the collection type for these objects; changing
                ' one side without the other breaks that link.
                Return GetType(CustomerRelationships)
            End Get
        End property

        ''' <summary>
        ''' Copies RecordType into TransientPropertyList so it survives serialization. DRATATIXAge and
        ''' ConsitituentName are not added, so they are not carried this way.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
            If (Me.TransientPropertyList.ContainsKey("RecordType")) Then
                Me.TransientPropertyList("RecordType") = Me.RecordType
            Else
                Me.TransientPropertyList.Add("RecordType", Me.RecordType)
            End If

        End Sub

        ''' <summary>
        ''' Reads the value under the same "RecordType" key that
        ''' AddTransientPropertiesForSerialization writes; if the stored value is Nothing,
        ''' RecordType becomes Nothing rather than String.Empty.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
            Me.RecordType = CType(Me.TransientPropertyList("RecordType"), System.String)
        End Sub

        ''' <summary>
        ''' Friend field with no public setter, so only code in the same assembly can assign it; the
        ''' initializer makes readers get an empty string rather than Nothing until it is set.
        ''' </summary>
        Friend _DRATATIXAge as String = String.Empty

        <Bindable(true)>
        Public Overridable ReadOnly Property DRATATIXAge as String
            Get
                Return Me._DRATATIXAge
            End Get
        End Property

        ''' <summary>
        ''' Like _DRATATIXAge, this is written only through the Friend field, and the read-only
        ''' property exposes it.
        ''' </summary>
        Friend _ConsitituentName as String = String.Empty

        <Bindable(true)>
        Public Overridable ReadOnly Property ConsitituentName as String
            Get
                Return Me._ConsitituentName
            End Get
        End Property

        ''' <summary>
        ''' Defaults to String.Empty and is the only one of the three field-held values that the
        ''' transient list carries through serialization.
        ''' </summary>
        Friend _RecordType as String =  String.Empty

        <Bindable(true)>
        Public Overridable Property RecordType as String
            Get
                Return Me._RecordType
            End Get
            Set
                Me._RecordType = Value
            End Set
        End Property

        ''' <summary>
        ''' A stored Boolean that is listed first in the PropertyDescriptors column order.
        ''' </summary>
        <Bindable(true)>
        Public Overridable Property DRATATIXAffiliateManagerFlag as Boolean
            Get
                Return CType(Me.Getter("DRATATIXAffiliateManagerFlag"),Boolean)
            End Get
            Set
                Me.Setter("DRATATIXAffiliateManagerFlag",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property CustomerRelationshipId as Long
            Get
                Return CType(Me.Getter("CustomerRelationshipId"),long)
            End Get
            Set
                Me.Setter("CustomerRelationshipId",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property MasterCustomerId as String
            Get
                Return CType(Me.Getter("MasterCustomerId"),String)
            End Get
            Set
                Me.Setter("MasterCustomerId",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property SubCustomerId as Integer
            Get
                Return CType(Me.Getter("SubCustomerId"),Integer)
            End Get
            Set
                Me.Setter("SubCustomerId",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property RelatedMasterCustomerId as String
            Get
                Return CType(Me.Getter("RelatedMasterCustomerId"),String)
            End Get
            Set
                Me.Setter("RelatedMasterCustomerId",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property RelatedSubCustomerId as Integer
            Get
                Return CType(Me.Getter("RelatedSubCustomerId"),Integer)
            End Get
            Set
                Me.Setter("RelatedSubCustomerId",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property RelatedName as String
            Get
                Return CType(Me.Getter("RelatedName"),String)
            End Get
            Set
                Me.Setter("RelatedName",Value)
            End Set
        End Property

        ''' <summary>
        ''' ReciprocalId and ReciprocalCode are plain stored values; nothing in this class keeps
        ''' them in step with any matching record.
        ''' </summary>
        <Bindable(true)>
        Public Overridable Property ReciprocalId as Long
            Get
                Return CType(Me.Getter("ReciprocalId"),long)
            End Get
            Set
                Me.Setter("ReciprocalId",Value)
            End Set
        End Property

        ''' <summary>
        ''' Neither BeginDate nor EndDate is checked against the other here, and a Nothing from the
        ''' store reads as the default Date value.
        ''' </summary>
        <Bindable(true)>
        Public Overridable Property BeginDate as Date
            Get
                Return CType(Me.Getter("BeginDate"),Date)
            End Get
            Set
                Me.Setter("BeginDate",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property EndDate as Date
            Get
                Return CType(Me.Getter("EndDate"),Date)
            End Get
            Set
                Me.Setter("EndDate",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property PrimaryEmployerFlag as Boolean
            Get
                Return CType(Me.Getter("PrimaryEmployerFlag"),Boolean)
            End Get
            Set
                Me.Setter("PrimaryEmployerFlag",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property FullTimeFlag as Boolean
            Get
                Return CType(Me.Getter("FullTimeFlag"),Boolean)
            End Get
            Set
                Me.Setter("FullTimeFlag",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property SupervisorName as String
            Get
                Return CType(Me.Getter("SupervisorName"),String)
            End Get
            Set
                Me.Setter("SupervisorName",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property PrimaryContactFlag as Boolean
            Get
                Return CType(Me.Getter("PrimaryContactFlag"),Boolean)
            End Get
            Set
                Me.Setter("PrimaryContactFlag",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable ReadOnly Property AddedBy as String
            Get
                Return CType(Me.Getter("AddedBy"),String)
            End Get
        End Property

        <Bindable(true)>
        Public Overridable ReadOnly Property AddedOn as Date
            Get
                Return CType(Me.Getter("AddedOn"),Date)
            End Get
        End Property

        <Bindable(true)>
        Public Overridable ReadOnly Property ChangedBy as String
            Get
                Return CType(Me.Getter("ChangedBy"),String)
            End Get
        End Property

        <Bindable(true)>
        Public Overridable ReadOnly Property ChangedOn as Date
            Get
                Return CType(Me.Getter("ChangedOn"),Date)
            End Get
        End Property

        <Bindable(true)>
        Public Overridable ReadOnly Property ConcurrencyId as Long
            Get
                Return CType(Me.Getter("ConcurrencyId"),long)
            End Get
        End Property

        <Bindable(true)>
        Public Overridable Property Comments as String
            Get
                Return CType(Me.Getter("Comments"),String)
            End Get
            Set
                Me.Setter("Comments",Value)
            End Set
        End Property

        ''' <summary>
        ''' Read-only and taken straight from the store; nothing here derives it from BeginDate or
        ''' EndDate.
        ''' </summary>
        <Bindable(true)>
        Public Overridable ReadOnly Property ActiveFlag as Boolean
            Get
                Return CType(Me.Getter("ActiveFlag"),Boolean)
            End Get
        End Property

        <Bindable(true)>
        Public Overridable Property RelationshipType as String
            Get
                Return CType(Me.Getter("RelationshipType"),String)
            End Get
            Set
                Me.Setter("RelationshipType",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property RelationshipCode as String
            Get
                Return CType(Me.Getter("RelationshipCode"),String)
            End Get
            Set
                Me.Setter("RelationshipCode",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property ReciprocalCode as String
            Get
                Return CType(Me.Getter("ReciprocalCode"),String)
            End Get
            Set
                Me.Setter("ReciprocalCode",Value)
            End Set
        End Property

        <Bindable(true)>
        Public Overridable Property JobFunctionCode as String
            Get
                Return CType(Me.Getter("JobFunctionCode"),String)
            End Get
            Set
                Me.Setter("JobFunctionCode",Value)
            End Set
        End Property

        ''' <summary>
        ''' Returns the stored object cast to Customer; a Nothing passes through, but an object of
        ''' any other type makes CType throw InvalidCastException.
        ''' </summary>
        <Bindable(true)>
        Public Overridable ReadOnly Property Customer as Customer
            Get
                Return CType(Me.Getter("Customer"),Customer)
            End Get
        End Property

        ''' <summary>
        ''' Same rule as Customer, but for the customer on the other side of the relationship.
        ''' </summary>
        <Bindable(true)>
        Public Overridable ReadOnly Property RelatedCustomer as Customer
            Get
                Return CType(Me.Getter("RelatedCustomer"),Customer)
            End Get
        End Property
        ''' <summary>
        ''' Returns the class's bindable property descriptors ordered by the column list below, as
        ''' in CustomerRelatedDocument.PropertyDescriptors.
        ''' </summary>
        Public Shared Function PropertyDescriptors As PropertyDescriptorCollection
            Dim col As PropertyDescriptorCollection
            Dim ColumnList(25) As String
            Dim Attributes(0) As Attribute
            ' Declaration order is not column order. For example, JobFunctionCode is declared
            ' after ReciprocalCode but sits at index 15, between FullTimeFlag and SupervisorName.
            ColumnList(0)="DRATATIXAffiliateManagerFlag"
            ColumnList(1)="CustomerRelationshipId"
            ColumnList(2)="MasterCustomerId"
            ColumnList(3)="SubCustomerId"
            ColumnList(4)="RelatedMasterCustomerId"
            ColumnList(5)="RelatedSubCustomerId"
            ColumnList(6)="RelatedName"
            ColumnList(7)="RelationshipType"
            ColumnList(8)="RelationshipCode"
            ColumnList(9)="ReciprocalCode"
            ColumnList(10)="ReciprocalId"
            ColumnList(11)="BeginDate"
            ColumnList(12)="EndDate"
            ColumnList(13)="PrimaryEmployerFlag"
            ColumnList(14)="FullTimeFlag"
            ColumnList(15)="JobFunctionCode"
            ColumnList(16)="SupervisorName"
            ColumnList(17)="PrimaryContactFlag"
            ColumnList(18)="AddedBy"
            ColumnList(19)="AddedOn"
            ColumnList(20)="ChangedBy"
            ColumnList(21)="ChangedOn"
            ColumnList(22)="ConcurrencyId"
            ColumnList(23)="Comments"
            ColumnList(24)="ActiveFlag"
            ' The single BindableAttribute(True) entry filters the lookup to properties that carry
            ' that attribute.
            Attributes(0)=New BindableAttribute(True)
            col=App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerRelationship)),Attributes)
            ' Unlisted bindable properties (DRATATIXAge, ConsitituentName, RecordType, Customer,
            ' RelatedCustomer) follow ActiveFlag in the collection's default order.
            Return col.Sort(ColumnList)
        End Function
    End Class
End Namespace
