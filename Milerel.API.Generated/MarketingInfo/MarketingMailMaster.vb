' Represents one marketing mail master record as a serializable business object whose typed
' properties read and write named values through the inherited Getter and Setter, so no property
' value is kept in a field of this class. The constructors only forward to the base class, with
' one for each setup: empty, attached to a collection with an optional DataRow, built from a
' Schema, or rebuilt from serialization data. ContainerType names the matching collection class,
' and the two transient-serialization overrides just log and then defer to the base.
' PropertyDescriptors gives data-binding code the Bindable properties in a fixed order set by a
' name array rather than by declaration order.
Imports System
Imports System.Runtime.Serialization
Imports System.Data
Imports Milerel.Logging
Imports System.ComponentModel


Namespace MarketingInfo
    ''' <summary>
    ''' Serializable marks the type for the .NET runtime serializers, which pair with the
    ''' SerializationInfo constructor below; Description gives the label that component-model
    ''' tooling shows for the type.
    ''' </summary>
    <Serializable()> _
    <Description("Marketing Mail Master")> _
    Public Class MarketingMailMaster
        Inherits Milerel.API.Core.BusinessObject

        'Major Code LZ Region Starts. Please do NOT delete this line!
        'Major Code LZ Region Ends. Please do NOT delete this line!
        'Lz Region Starts. Please do NOT delete this line!
#Region "Initialization"
        ''' <summary>
        ''' One logger shared by every instance of this class; only the two serialization overrides
        ''' use it, and they tag each debug entry with the instance's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region "Constructors"
        '''<Summary>
        ''' Constructor element for data access
        ''' </Summary>
        Public Sub New()
            ' Creates a record with no container, row or schema, leaving all state setup to the
            ' base class.
            MyBase.New()
        End Sub

        '''<Summary>
        ''' Constructor element for data access
        ''' </Summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            ' Attaches the record to a collection but passes Nothing for the row, so this call
            ' supplies no DataRow data.
            MyBase.New(Container, Nothing)
        End Sub

        '''<Summary>
        ''' Constructor element for data access
        ''' </Summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
            ' Wraps a DataRow that already exists inside the given collection, instead of starting
            ' from an empty record.
            MyBase.New(Container, Row)
        End Sub
        '''<Summary>
        ''' Constructor element for data access
        ''' </Summary>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            ' Builds the record from a Schema, for callers that have the schema but no collection.
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Deserialization constructor: the runtime calls this exact signature to rebuild a
        ''' serialized instance, and it hands info and context straight to the base class.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region "Overrides"
        ''' <summary>
        ''' Reports MarketingMailMasters as the collection type for this record; as an override it
        ''' lets code holding a plain BusinessObject find the concrete collection type.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As System.Type
            Get
                Return GetType(Milerel.API.Generated.MarketingInfo.MarketingMailMasters)
            End Get
        End Property

        ''' <summary>
        ''' Hook on the serialization path; it logs the call, and the base call has to stay so that
        ''' whatever transient state the base class keeps is still written.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")


            ' There are no Transient properties/variables define on the 'MarketingMailMaster' class										   

            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Counterpart on the restore side; it logs and then lets the base class restore its own
        ''' transient state.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")


            ' There are no Transient properties/variables define on the 'MarketingMailMaster' class										


            MyBase.DeserializeTransientProperties()
        End Sub
#End Region

#Region "Properties"
        ''' <summary>
        ''' Every property below follows this pattern: the string passed to Getter and Setter equals
        ''' the property name, and the same name appears in the PropertyDescriptors array, which
        ''' fixes its position there. Bindable(True) is the attribute that PropertyDescriptors
        ''' filters on.
        ''' </summary>
        <Bindable(True)> _
        Public overridable Property OrganizationId() As System.String
            Get
                Return Getter("OrganizationId")
            End Get
            Set(ByVal value As System.String)
                Setter("OrganizationId", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property OrganizationUnitId() As System.String
            Get
                Return Getter("OrganizationUnitId")
            End Get
            Set(ByVal value As System.String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property KeyCode() As System.String
            Get
                Return Getter("KeyCode")
            End Get
            Set(ByVal value As System.String)
                Setter("KeyCode", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property EmailMessageCode() As System.String
            Get
                Return Getter("EmailMessageCode")
            End Get
            Set(ByVal value As System.String)
                Setter("EmailMessageCode", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property Description() As System.String
            Get
                Return Getter("Description")
            End Get
            Set(ByVal value As System.String)
                Setter("Description", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property MarketCode() As System.String
            Get
                Return Getter("MarketCode")
            End Get
            Set(ByVal value As System.String)
                Setter("MarketCode", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property ListCode() As System.String
            Get
                Return Getter("ListCode")
            End Get
            Set(ByVal value As System.String)
                Setter("ListCode", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property ProcessDate() As System.DateTime
            Get
                Return Getter("ProcessDate")
            End Get
            Set(ByVal value As System.DateTime)
                Setter("ProcessDate", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property MailDate() As System.DateTime
            Get
                Return Getter("MailDate")
            End Get
            Set(ByVal value As System.DateTime)
                Setter("MailDate", value)
            End Set
        End Property
        ''' <summary>
        ''' The four ControlOrder properties here are Int32, as is PhoneControlOrder, which is
        ''' declared further down with the later fields but belongs to the same set.
        ''' </summary>
        <Bindable(True)> _
        Public overridable Property EmailControlOrder() As System.Int32
            Get
                Return Getter("EmailControlOrder")
            End Get
            Set(ByVal value As System.Int32)
                Setter("EmailControlOrder", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property FaxControlOrder() As System.Int32
            Get
                Return Getter("FaxControlOrder")
            End Get
            Set(ByVal value As System.Int32)
                Setter("FaxControlOrder", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property MergeControlOrder() As System.Int32
            Get
                Return Getter("MergeControlOrder")
            End Get
            Set(ByVal value As System.Int32)
                Setter("MergeControlOrder", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property LabelControlOrder() As System.Int32
            Get
                Return Getter("LabelControlOrder")
            End Get
            Set(ByVal value As System.Int32)
                Setter("LabelControlOrder", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property TelemarketFlag() As System.Boolean
            Get
                Return Getter("TelemarketFlag")
            End Get
            Set(ByVal value As System.Boolean)
                Setter("TelemarketFlag", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property AssignedTo() As System.String
            Get
                Return Getter("AssignedTo")
            End Get
            Set(ByVal value As System.String)
                Setter("AssignedTo", value)
            End Set
        End Property
        ''' <summary>
        ''' The Processed counters are Int64, unlike the Int32 control orders, so they can hold
        ''' counts above Int32.MaxValue (2,147,483,647).
        ''' </summary>
        <Bindable(True)> _
        Public overridable Property RecordsProcessed() As System.Int64
            Get
                Return Getter("RecordsProcessed")
            End Get
            Set(ByVal value As System.Int64)
                Setter("RecordsProcessed", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property EmailProcessed() As System.Int64
            Get
                Return Getter("EmailProcessed")
            End Get
            Set(ByVal value As System.Int64)
                Setter("EmailProcessed", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property FaxProcessed() As System.Int64
            Get
                Return Getter("FaxProcessed")
            End Get
            Set(ByVal value As System.Int64)
                Setter("FaxProcessed", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property PhoneProcessed() As System.Int64
            Get
                Return Getter("PhoneProcessed")
            End Get
            Set(ByVal value As System.Int64)
                Setter("PhoneProcessed", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property MergeProcessed() As System.Int64
            Get
                Return Getter("MergeProcessed")
            End Get
            Set(ByVal value As System.Int64)
                Setter("MergeProcessed", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property LabelProcessed() As System.Int64
            Get
                Return Getter("LabelProcessed")
            End Get
            Set(ByVal value As System.Int64)
                Setter("LabelProcessed", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property ExcludeDuplicateMarketFlag() As System.Boolean
            Get
                Return Getter("ExcludeDuplicateMarketFlag")
            End Get
            Set(ByVal value As System.Boolean)
                Setter("ExcludeDuplicateMarketFlag", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property FollowListRulesFlag() As System.Boolean
            Get
                Return Getter("FollowListRulesFlag")
            End Get
            Set(ByVal value As System.Boolean)
                Setter("FollowListRulesFlag", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property MergeFilePath() As System.String
            Get
                Return Getter("MergeFilePath")
            End Get
            Set(ByVal value As System.String)
                Setter("MergeFilePath", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property AttachmentFilePath() As System.String
            Get
                Return Getter("AttachmentFilePath")
            End Get
            Set(ByVal value As System.String)
                Setter("AttachmentFilePath", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property SendersEmailAddress() As System.String
            Get
                Return Getter("SendersEmailAddress")
            End Get
            Set(ByVal value As System.String)
                Setter("SendersEmailAddress", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property Campaign() As System.String
            Get
                Return Getter("Campaign")
            End Get
            Set(ByVal value As System.String)
                Setter("Campaign", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property Appeal() As System.String
            Get
                Return Getter("Appeal")
            End Get
            Set(ByVal value As System.String)
                Setter("Appeal", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property Fund() As System.String
            Get
                Return Getter("Fund")
            End Get
            Set(ByVal value As System.String)
                Setter("Fund", value)
            End Set
        End Property
        ''' <summary>
        ''' The five audit properties from here through ConcurrencyId have no setter, so code using
        ''' this class can read them but cannot assign them through it.
        ''' </summary>
        <Bindable(True)> _
        Public overridable ReadOnly Property AddedBy() As System.String
            Get
                Return Getter("AddedBy")
            End Get
        End Property
        <Bindable(True)> _
        Public overridable ReadOnly Property AddedOn() As System.DateTime
            Get
                Return Getter("AddedOn")
            End Get
        End Property
        <Bindable(True)> _
        Public overridable ReadOnly Property ChangedBy() As System.String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property
        <Bindable(True)> _
        Public overridable ReadOnly Property ChangedOn() As System.DateTime
            Get
                Return Getter("ChangedOn")
            End Get
        End Property
        <Bindable(True)> _
        Public overridable ReadOnly Property ConcurrencyId() As System.Int64
            Get
                Return Getter("ConcurrencyId")
            End Get
        End Property
        ''' <summary>
        ''' Subsystem follows the audit block in both declaration order and the sort array, where it
        ''' sits at index 36 right after ConcurrencyId.
        ''' </summary>
        <Bindable(True)> _
        Public overridable Property Subsystem() As System.String
            Get
                Return Getter("Subsystem")
            End Get
            Set(ByVal value As System.String)
                Setter("Subsystem", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property PhoneControlOrder() As System.Int32
            Get
                Return Getter("PhoneControlOrder")
            End Get
            Set(ByVal value As System.Int32)
                Setter("PhoneControlOrder", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property ListDestination() As System.String
            Get
                Return Getter("ListDestination")
            End Get
            Set(ByVal value As System.String)
                Setter("ListDestination", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property LyrisTemplate() As System.String
            Get
                Return Getter("LyrisTemplate")
            End Get
            Set(ByVal value As System.String)
                Setter("LyrisTemplate", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property CreateActivityFlag() As System.Boolean
            Get
                Return Getter("CreateActivityFlag")
            End Get
            Set(ByVal value As System.Boolean)
                Setter("CreateActivityFlag", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property DisplayName() As System.String
            Get
                Return Getter("DisplayName")
            End Get
            Set(ByVal value As System.String)
                Setter("DisplayName", value)
            End Set
        End Property
        ''' <summary>
        ''' Unlike the other Flag properties, which are Boolean, this one is a String, so callers
        ''' compare text rather than True or False.
        ''' </summary>
        <Bindable(True)> _
        Public overridable Property LyrisSegmentFlag() As System.String
            Get
                Return Getter("LyrisSegmentFlag")
            End Get
            Set(ByVal value As System.String)
                Setter("LyrisSegmentFlag", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property LyrisSegmentName() As System.String
            Get
                Return Getter("LyrisSegmentName")
            End Get
            Set(ByVal value As System.String)
                Setter("LyrisSegmentName", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property ExcludeDoNotCallFlag() As System.Boolean
            Get
                Return Getter("ExcludeDoNotCallFlag")
            End Get
            Set(ByVal value As System.Boolean)
                Setter("ExcludeDoNotCallFlag", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property StandardLetterId() As System.String
            Get
                Return Getter("StandardLetterId")
            End Get
            Set(ByVal value As System.String)
                Setter("StandardLetterId", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property EmailMessageTemplate() As System.String
            Get
                Return Getter("EmailMessageTemplate")
            End Get
            Set(ByVal value As System.String)
                Setter("EmailMessageTemplate", value)
            End Set
        End Property
        ''' <summary>
        ''' AppealActivityCode and LabelFormatCode are declared near the end but sit at indexes 29
        ''' and 30 of the sort array, so the descriptor collection lists them right after Fund and
        ''' before AddedBy.
        ''' </summary>
        <Bindable(True)> _
        Public overridable Property AppealActivityCode() As System.String
            Get
                Return Getter("AppealActivityCode")
            End Get
            Set(ByVal value As System.String)
                Setter("AppealActivityCode", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property LabelFormatCode() As System.String
            Get
                Return Getter("LabelFormatCode")
            End Get
            Set(ByVal value As System.String)
                Setter("LabelFormatCode", value)
            End Set
        End Property
        ''' <summary>
        ''' Department is declared after LabelFormatCode but sits at index 44 of the sort array,
        ''' after LyrisSegmentName and before ExcludeDoNotCallFlag.
        ''' </summary>
        <Bindable(True)> _
        Public overridable Property Department() As System.String
            Get
                Return Getter("Department")
            End Get
            Set(ByVal value As System.String)
                Setter("Department", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property CallTopicCode() As System.String
            Get
                Return Getter("CallTopicCode")
            End Get
            Set(ByVal value As System.String)
                Setter("CallTopicCode", value)
            End Set
        End Property
        <Bindable(True)> _
        Public overridable Property CallTopicSubcode() As System.String
            Get
                Return Getter("CallTopicSubcode")
            End Get
            Set(ByVal value As System.String)
                Setter("CallTopicSubcode", value)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Builds the property descriptors used for data binding: it fetches the Bindable(True)
        ''' properties of the API type resolved for MarketingMailMaster, then reorders them by the
        ''' name list in sa. PropertyDescriptorCollection.Sort with a string array puts the named
        ''' descriptors first, in array order, and any others after them in the default order. A new
        ''' property left out of sa therefore still appears, but at the end.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            Dim pdc As ComponentModel.PropertyDescriptorCollection

            ' Position in this array is position in the returned collection; for example, sa(0)
            ' OrganizationId comes first and sa(49) EmailMessageTemplate comes last among the
            ' named ones.
            Dim sa(50) As String
            ' Single-slot attribute filter, filled with BindableAttribute(True) just before the
            ' lookup.
            Dim aa(0) As Attribute

            sa(0) = "OrganizationId"
            sa(1) = "OrganizationUnitId"
            sa(2) = "KeyCode"
            sa(3) = "EmailMessageCode"
            sa(4) = "Description"
            sa(5) = "MarketCode"
            sa(6) = "ListCode"
            sa(7) = "ProcessDate"
            sa(8) = "MailDate"
            sa(9) = "EmailControlOrder"
            sa(10) = "FaxControlOrder"
            sa(11) = "MergeControlOrder"
            sa(12) = "LabelControlOrder"
            sa(13) = "TelemarketFlag"
            sa(14) = "AssignedTo"
            sa(15) = "RecordsProcessed"
            sa(16) = "EmailProcessed"
            sa(17) = "FaxProcessed"
            sa(18) = "PhoneProcessed"
            sa(19) = "MergeProcessed"
            sa(20) = "LabelProcessed"
            sa(21) = "ExcludeDuplicateMarketFlag"
            sa(22) = "FollowListRulesFlag"
            sa(23) = "MergeFilePath"
            sa(24) = "AttachmentFilePath"
            sa(25) = "SendersEmailAddress"
            sa(26) = "Campaign"
            sa(27) = "Appeal"
            sa(28) = "Fund"
            sa(29) = "AppealActivityCode"
            sa(30) = "LabelFormatCode"
            sa(31) = "AddedBy"
            sa(32) = "AddedOn"
            sa(33) = "ChangedBy"
            sa(34) = "ChangedOn"
            sa(35) = "ConcurrencyId"
            sa(36) = "Subsystem"
            sa(37) = "PhoneControlOrder"
            sa(38) = "ListDestination"
            sa(39) = "LyrisTemplate"
            sa(40) = "CreateActivityFlag"
            sa(41) = "DisplayName"
            sa(42) = "LyrisSegmentFlag"
            sa(43) = "LyrisSegmentName"
            sa(44) = "Department"
            sa(45) = "ExcludeDoNotCallFlag"
            sa(46) = "CallTopicCode"
            sa(47) = "CallTopicSubcode"
            sa(48) = "StandardLetterId"
            sa(49) = "EmailMessageTemplate"

            ' Properties are selected by this attribute rather than by listing them, so each
            ' property above needs Bindable(True) to match it.
            aa(0) = New BindableAttribute(True)

            ' The descriptors come from whatever type App.GetAPITypeForInterface returns for this
            ' class, looked up through App.TypeCache, rather than from
            ' GetType(MarketingMailMaster) directly.
            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MarketingMailMaster)), aa)
            ' Sort returns a new collection and leaves pdc unchanged; for example, Subsystem comes
            ' out at position 36 because that is its index in sa.
            Return pdc.Sort(sa)
        End Function

        'Lz Region Ends. Please do NOT delete this line!
        'Major Code LZ Region Starts. Please do NOT delete this line!
        'Major Code LZ Region Ends. Please do NOT delete this line!

    End Class

End Namespace
