Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo

    ''' <summary>
    ''' Holds two kinds of state: properties kept in the base store through Getter/Setter under a
    ''' key equal to the property name, and values in Friend fields outside that store. Of the
    ''' latter, two are passed across tiers through TransientPropertyList.
    ''' </summary>
    <Serializable()>
    <Description("Customer Activity")>
    Public Class CustomerActivity
        Inherits BusinessObject

        ''' <summary>
        ''' One logger shared by all instances, used for the Debug traces in the two
        ''' transient-property overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Framework support for constructors and Current methods "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so no DataRow backs the object at construction.
        ''' </summary>
        Public Sub New(Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Rebuilds the object from serialized data by forwarding to the base. The two transient
        ''' values are assigned in DeserializeTransientProperties, not here.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub


        ''' <summary>
        ''' The collection type that holds CustomerActivity objects. FollowUpActivities is declared
        ''' with this same type.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(CustomerActivities)
            End Get
        End Property

#End Region


        ''' Add the transient properties to the dictionary as we need to keep pass the value to next tier.
        Protected Overrides Sub AddTransientPropertiesForSerialization()

            ' Of the values kept in plain fields rather than through Getter/Setter, only
            ' EmployerLabelName and IsActivityDocumentDeleteRequired are copied into
            ' TransientPropertyList here. ActivityCodeList, SubsystemList, StaffUserIdActiveList,
            ' the descriptions and the counts are not.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")


            ' The base adds its own transient entries first, and this override appends to the same
            ' list. The key strings used here must stay in step with
            ' DeserializeTransientProperties.
            MyBase.AddTransientPropertiesForSerialization()


            ' The entry is overwritten when the key already exists and added only when it does
            ' not. Running this method again on the same list leaves one entry per key, holding
            ' the current value.
            If TransientPropertyList.ContainsKey("EmployerLabelName") Then
                TransientPropertyList("EmployerLabelName") = EmployerLabelName
            Else
                TransientPropertyList.Add("EmployerLabelName", EmployerLabelName)
            End If


            If TransientPropertyList.ContainsKey("IsActivityDocumentDeleteRequired") Then
                TransientPropertyList("IsActivityDocumentDeleteRequired") = IsActivityDocumentDeleteRequired
            Else
                TransientPropertyList.Add("IsActivityDocumentDeleteRequired", IsActivityDocumentDeleteRequired)
            End If

        End Sub

        ''' Deserialize the transient properties.
        Protected Overrides Sub DeserializeTransientProperties()

            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")


            ' Base entries are restored before this class's two, in the same order they were
            ' added.
            MyBase.DeserializeTransientProperties()


            ' Both keys are read with no ContainsKey check, unlike the writing side.
            ' AddTransientPropertiesForSerialization must have stored them under exactly these
            ' strings. If Nothing was stored, EmployerLabelName becomes Nothing rather than its
            ' String.Empty default.
            EmployerLabelName = CType(TransientPropertyList("EmployerLabelName"), String)

            ' CType of a stored Nothing to Boolean gives False, so an unset value reads back as
            ' the same default the field starts with.
            IsActivityDocumentDeleteRequired = CType(TransientPropertyList("IsActivityDocumentDeleteRequired"), Boolean)

        End Sub


        ''' <summary>
        ''' The Friend fields let code in this assembly fill the read-only properties. Nothing in
        ''' this class assigns _ActivityCodeList, _SubsystemList or the counts, so they stay Nothing
        ''' or 0 until such code does.
        ''' </summary>
        Friend _ActivityCodeList As ICodeItemList
        <Bindable(True)>
        Public Overridable ReadOnly Property ActivityCodeList As ICodeItemList
            Get
                Return _ActivityCodeList
            End Get
        End Property

        ''' <summary>
        ''' Starts as String.Empty so the getter returns an empty string, not Nothing, before
        ''' anything is assigned.
        ''' </summary>
        Friend _AppealActivityDescription As String = String.Empty
        <Bindable(True)>
        Public Overridable ReadOnly Property AppealActivityDescription As String
            Get
                Return _AppealActivityDescription
            End Get
        End Property

        ''' <summary>
        ''' An unassigned count reads as 0, the Int32 default.
        ''' </summary>
        Friend _AttachmentsCount As Int32
        <Bindable(True)>
        Public Overridable ReadOnly Property AttachmentsCount As Int32
            Get
                Return _AttachmentsCount
            End Get
        End Property

        Friend _CallTopicSubCodeDescription As String = String.Empty
        <Bindable(True)>
        Public Overridable ReadOnly Property CallTopicSubCodeDescription As String
            Get
                Return _CallTopicSubCodeDescription
            End Get
        End Property

        ''' <summary>
        ''' One of the two plain-field values copied into TransientPropertyList on serialization.
        ''' Deserialization can set it to Nothing if Nothing was stored.
        ''' </summary>
        Friend _EmployerLabelName As String = String.Empty
        <Bindable(True)>
        Public Overridable Property EmployerLabelName As String
            Get
                Return _EmployerLabelName
            End Get
            Set(value As String)
                _EmployerLabelName = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to False and travels across tiers together with EmployerLabelName in the
        ''' transient property list.
        ''' </summary>
        Friend _IsActivityDocumentDeleteRequired As Boolean
        <Bindable(True)>
        Public Overridable Property IsActivityDocumentDeleteRequired As Boolean
            Get
                Return _IsActivityDocumentDeleteRequired
            End Get
            Set(value As Boolean)
                _IsActivityDocumentDeleteRequired = value
            End Set
        End Property

        Friend _LastFirstName As String = String.Empty
        <Bindable(True)>
        Public Overridable ReadOnly Property LastFirstName As String
            Get
                Return _LastFirstName
            End Get
        End Property

        Friend _MoreSubjectsCount As Int32
        <Bindable(True)>
        Public Overridable ReadOnly Property MoreSubjectsCount As Int32
            Get
                Return _MoreSubjectsCount
            End Get
        End Property

        Friend _ReferenceProductsCount As Int32
        <Bindable(True)>
        Public Overridable ReadOnly Property ReferenceProductsCount As Int32
            Get
                Return _ReferenceProductsCount
            End Get
        End Property

        ''' <summary>
        ''' Unlike ActivityCodeList and SubsystemList, this list has a public setter, so callers
        ''' outside the assembly can replace it.
        ''' </summary>
        Friend _StaffUserIdActiveList As ICodeItemList
        <Bindable(True)>
        Public Overridable Property StaffUserIdActiveList As ICodeItemList
            Get
                Return _StaffUserIdActiveList
            End Get
            Set(value As ICodeItemList)
                _StaffUserIdActiveList = value
            End Set
        End Property

        Friend _SubsystemList As ICodeItemList
        <Bindable(True)>
        Public Overridable ReadOnly Property SubsystemList As ICodeItemList
            Get
                Return _SubsystemList
            End Get
        End Property

        ''' <summary>
        ''' Getter and Setter take the property name as a string key. Renaming a property means
        ''' changing both key strings and its entry in PropertyDescriptors; otherwise it reads a
        ''' different key and loses its place in the descriptor order.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property CustomerActivityId As Int64
            Get
                Return CType(Getter("CustomerActivityId"), Int64)
            End Get
            Set(value As Int64)
                Setter("CustomerActivityId", value)
            End Set
        End Property

        ''' The organization id. Example: MILEREL.
        <Bindable(True)>
        Public Overridable Property OrganizationId As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        ''' The organization unit id. Example: MAIN.
        <Bindable(True)>
        Public Overridable Property OrganizationUnitId As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set(value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        ''' Optional. If single master, the master customer id. Example: 10000001.
        <Bindable(True)>
        Public Overridable Property MasterCustomerId As String
            Get
                Return CType(Getter("MasterCustomerId"), String)
            End Get
            Set(value As String)
                Setter("MasterCustomerId", value)
            End Set
        End Property

        ''' Optional. If single master, the sub customer id. Example: 01.
        <Bindable(True)>
        Public Overridable Property SubCustomerId As Int32
            Get
                ' If Getter returns Nothing, CType yields 0 here. The same holds for the other
                ' Int32 and Int64 properties, e.g. an unset CustomerActivityId reads as 0.
                Return CType(Getter("SubCustomerId"), Int32)
            End Get
            Set(value As Int32)
                Setter("SubCustomerId", value)
            End Set
        End Property

        ''' Optional. The order number associated with the activity. Example: SO000000000001.
        <Bindable(True)>
        Public Overridable Property OrderNumber As String
            Get
                Return CType(Getter("OrderNumber"), String)
            End Get
            Set(value As String)
                Setter("OrderNumber", value)
            End Set
        End Property

        ''' Only needed if an order number is specified. At the moment, only values of one (1) should be used.
        <Bindable(True)>
        Public Overridable Property OrderLineNumber As Int32
            Get
                Return CType(Getter("OrderLineNumber"), Int32)
            End Get
            Set(value As Int32)
                Setter("OrderLineNumber", value)
            End Set
        End Property

        ''' Optoinal. The letter id associated with the activity. Example: MEMRENEWAL.
        <Bindable(True)>
        Public Overridable Property LetterId As String
            Get
                Return CType(Getter("LetterId"), String)
            End Get
            Set(value As String)
                Setter("LetterId", value)
            End Set
        End Property

        ''' The date/time on which the activity was created. Example: 09-20-2016. 
        <Bindable(True)>
        Public Overridable Property ActivityDate As Date
            Get
                ' A Nothing from Getter becomes Date.MinValue (01/01/0001 00:00:00), not an empty
                ' date. The same applies to FollowupDate, FollowupActionDate, ResolvedDate,
                ' AddedOn and ChangedOn.
                Return CType(Getter("ActivityDate"), Date)
            End Get
            Set(value As Date)
                Setter("ActivityDate", value)
            End Set
        End Property

        ''' The activity text associated with the activity. Example: Tony provided account information.
        <Bindable(True)>
        Public Overridable Property ActivityText As String
            Get
                Return CType(Getter("ActivityText"), String)
            End Get
            Set(value As String)
                Setter("ActivityText", value)
            End Set
        End Property

        ''' Optional. The label of the address associated with the activity. Example: CTCC.
        <Bindable(True)>
        Public Overridable Property AddressLabel As String
            Get
                Return CType(Getter("AddressLabel"), String)
            End Get
            Set(value As String)
                Setter("AddressLabel", value)
            End Set
        End Property

        ''' Optional. The name of the individual the action was tracked for. Example: Mary Jones.
        <Bindable(True)>
        Public Overridable Property PersonContacted As String
            Get
                Return CType(Getter("PersonContacted"), String)
            End Get
            Set(value As String)
                Setter("PersonContacted", value)
            End Set
        End Property

        ''' Indicates that the activity has been resolved. Example: true.
        <Bindable(True)>
        Public Overridable Property ResolvedFlag As Boolean
            Get
                ' A Nothing from Getter becomes False, as for the other Boolean flags.
                Return CType(Getter("ResolvedFlag"), Boolean)
            End Get
            Set(value As Boolean)
                Setter("ResolvedFlag", value)
            End Set
        End Property

        ''' Optional. The reference customer. Example: 10000213.
        <Bindable(True)>
        Public Overridable Property ReferenceMasterCustomer As String
            Get
                Return CType(Getter("ReferenceMasterCustomer"), String)
            End Get
            Set(value As String)
                Setter("ReferenceMasterCustomer", value)
            End Set
        End Property

        ''' Optional. The reference customer sub. Example: 01.
        <Bindable(True)>
        Public Overridable Property ReferenceSubCustomer As Int32
            Get
                Return CType(Getter("ReferenceSubCustomer"), Int32)
            End Get
            Set(value As Int32)
                Setter("ReferenceSubCustomer", value)
            End Set
        End Property

        ''' The date/time on which the alert should be generated. Example: 09-20-2016 10:00:00.
        <Bindable(True)>
        Public Overridable Property FollowupDate As Date
            Get
                Return CType(Getter("FollowupDate"), Date)
            End Get
            Set(value As Date)
                Setter("FollowupDate", value)
            End Set
        End Property

        ''' The date/time on which the follow-up activity is resolved. Example: 09-21-2016.
        <Bindable(True)>
        Public Overridable Property FollowupActionDate As Date
            Get
                Return CType(Getter("FollowupActionDate"), Date)
            End Get
            Set(value As Date)
                Setter("FollowupActionDate", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ParentActivityId As Int64
            Get
                Return CType(Getter("ParentActivityId"), Int64)
            End Get
            Set(value As Int64)
                Setter("ParentActivityId", value)
            End Set
        End Property

        ''' Optional. A high-level description of the activity. 
        <Bindable(True)>
        Public Overridable Property Comments As String
            Get
                Return CType(Getter("Comments"), String)
            End Get
            Set(value As String)
                Setter("Comments", value)
            End Set
        End Property

        ''' Optional. The key code associated with the activity; this is used to track source information. Example: RENEW2016.
        <Bindable(True)>
        Public Overridable Property KeyCode As String
            Get
                Return CType(Getter("KeyCode"), String)
            End Get
            Set(value As String)
                Setter("KeyCode", value)
            End Set
        End Property

        ''' The market code used to track source information. Example: REN1.
        <Bindable(True)>
        Public Overridable Property MarketCode As String
            Get
                Return CType(Getter("MarketCode"), String)
            End Get
            Set(value As String)
                Setter("MarketCode", value)
            End Set
        End Property

        ''' The list code used to track source information. Example: MEMRENEWAL.
        ''' Will be used to find letter id based on priority order.
        <Bindable(True)>
        Public Overridable Property ListCode As String
            Get
                Return CType(Getter("ListCode"), String)
            End Get
            Set(value As String)
                Setter("ListCode", value)
            End Set
        End Property

        ''' The unique identifier of the prospect in Mailroom. 
        <Bindable(True)>
        Public Overridable Property ProspectId As String
            Get
                Return CType(Getter("ProspectId"), String)
            End Get
            Set(value As String)
                Setter("ProspectId", value)
            End Set
        End Property

        ''' Indicates if this activity should be "Displayed in detail."
        <Bindable(True)>
        Public Overridable Property DetailDisplayFlag As Boolean
            Get
                Return CType(Getter("DetailDisplayFlag"), Boolean)
            End Get
            Set(value As Boolean)
                Setter("DetailDisplayFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter here, so their
        ''' values reach the object only through the base store.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn As Date
            Get
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId As Int64
            Get
                Return CType(Getter("ConcurrencyId"), Int64)
            End Get
        End Property

        ''' The bill master customer if different from master customer. 
        <Bindable(True)>
        Public Overridable Property BillMasterCustomerId As String
            Get
                Return CType(Getter("BillMasterCustomerId"), String)
            End Get
            Set(value As String)
                Setter("BillMasterCustomerId", value)
            End Set
        End Property

        ''' The bill sub customer if different from master customer. 
        <Bindable(True)>
        Public Overridable Property BillSubCustomerId As Int32
            Get
                Return CType(Getter("BillSubCustomerId"), Int32)
            End Get
            Set(value As Int32)
                Setter("BillSubCustomerId", value)
            End Set
        End Property

        ''' The customer invloved in this activity is an employee at the employer. 
        ''' This is the employer master customer.
        <Bindable(True)>
        Public Overridable Property EmployerMasterCustomer As String
            Get
                Return CType(Getter("EmployerMasterCustomer"), String)
            End Get
            Set(value As String)
                Setter("EmployerMasterCustomer", value)
            End Set
        End Property

        ''' The customer invloved in this activity is an employee at the employer. 
        ''' This is the employer sub customer.
        <Bindable(True)>
        Public Overridable Property EmployerSubCustomer As Int32
            Get
                Return CType(Getter("EmployerSubCustomer"), Int32)
            End Get
            Set(value As Int32)
                Setter("EmployerSubCustomer", value)
            End Set
        End Property

        ''' The private contact flag used to restict an activity from being shown in the view of the Customer Portal website.
        <Bindable(True)>
        Public Overridable Property PrivateContactFlag As Boolean
            Get
                Return CType(Getter("PrivateContactFlag"), Boolean)
            End Get
            Set(value As Boolean)
                Setter("PrivateContactFlag", value)
            End Set
        End Property

        ''' The date this customer activity issue was resolved.
        <Bindable(True)>
        Public Overridable Property ResolvedDate As Date
            Get
                Return CType(Getter("ResolvedDate"), Date)
            End Get
            Set(value As Date)
                Setter("ResolvedDate", value)
            End Set
        End Property

        ''' Unique number assigned to the Activity Messages records
        <Bindable(True)>
        Public Overridable ReadOnly Property ActivityMessageId As Int32
            Get
                Return CType(Getter("ActivityMessageId"), Int32)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable Property AbstractSubmissionId As Int64
            Get
                Return CType(Getter("AbstractSubmissionId"), Int64)
            End Get
            Set(value As Int64)
                Setter("AbstractSubmissionId", value)
            End Set
        End Property

        ''' The unique identifier of the response email. 
        <Bindable(True)>
        Public Overridable ReadOnly Property NTSSentMessageUniqueID As String
            Get
                Return CType(Getter("NTSSentMessageUniqueID"), String)
            End Get
        End Property

        ''' The conversation id of the outlook item.
        <Bindable(True)>
        Public Overridable Property OutlookConversationId As String
            Get
                Return CType(Getter("OutlookConversationId"), String)
            End Get
            Set(value As String)
                Setter("OutlookConversationId", value)
            End Set
        End Property

        ''' The activity id of the outlook item.
        <Bindable(True)>
        Public Overridable Property OutlookActivityId As String
            Get
                Return CType(Getter("OutlookActivityId"), String)
            End Get
            Set(value As String)
                Setter("OutlookActivityId", value)
            End Set
        End Property

        ''' Email related information truncated to 4,000 characters which are required for processing email threads if conversation scenario
        ''' For e.g. To, From, Unique Email Identifiers like Subject
        <Bindable(True)>
        Public Overridable ReadOnly Property EmailHeader As String
            Get
                Return CType(Getter("EmailHeader"), String)
            End Get
        End Property

        ''' Email file name    e.g. "2020-02-18 2222.msg"
        <Bindable(True)>
        Public Overridable ReadOnly Property EmailFileName As String
            Get
                Return CType(Getter("EmailFileName"), String)
            End Get
        End Property

        ''' Resolution of the customer activity
        <Bindable(True)>
        Public Overridable Property Resolution As String
            Get
                Return CType(Getter("Resolution"), String)
            End Get
            Set(value As String)
                Setter("Resolution", value)
            End Set
        End Property

        ''' ON_BEHALF_MASTER_CUSTOMER_ID column of the CustomerActivity table is the On Behalf Customer
        <Bindable(True)>
        Public Overridable Property OnBehalfMasterCustomer As String
            Get
                Return CType(Getter("OnBehalfMasterCustomer"), String)
            End Get
            Set(value As String)
                Setter("OnBehalfMasterCustomer", value)
            End Set
        End Property

        ''' ON_BEHALF_SUB_CUSTOMER_ID column of the CustomerActivity table is the On Behalf Customer
        <Bindable(True)>
        Public Overridable Property OnBehalfSubCustomer As Int32
            Get
                Return CType(Getter("OnBehalfSubCustomer"), Int32)
            End Get
            Set(value As Int32)
                Setter("OnBehalfSubCustomer", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property MKT800EmailMessageCode As String
            Get
                Return CType(Getter("MKT800EmailMessageCode"), String)
            End Get
            Set(value As String)
                Setter("MKT800EmailMessageCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property MKT800STDLetterFileName As String
            Get
                Return CType(Getter("MKT800STDLetterFileName"), String)
            End Get
            Set(value As String)
                Setter("MKT800STDLetterFileName", value)
            End Set
        End Property

        ''' The list segment code associated with an activity. Example: 2017.
        <Bindable(True)>
        Public Overridable Property ListSegment As String
            Get
                Return CType(Getter("ListSegment"), String)
            End Get
            Set(value As String)
                Setter("ListSegment", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ActivityCode As String
            Get
                Return CType(Getter("ActivityCode"), String)
            End Get
            Set(value As String)
                Setter("ActivityCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ActivitySubcode As String
            Get
                Return CType(Getter("ActivitySubcode"), String)
            End Get
            Set(value As String)
                Setter("ActivitySubcode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property DRATATIXOperatorBranchCode As String
            Get
                Return CType(Getter("DRATATIXOperatorBranchCode"), String)
            End Get
            Set(value As String)
                Setter("DRATATIXOperatorBranchCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property DRATATIXStaffBranchCode As String
            Get
                Return CType(Getter("DRATATIXStaffBranchCode"), String)
            End Get
            Set(value As String)
                Setter("DRATATIXStaffBranchCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property Subsystem As String
            Get
                Return CType(Getter("Subsystem"), String)
            End Get
            Set(value As String)
                Setter("Subsystem", value)
            End Set
        End Property

        ''' The userid of the staff member who provided the service for the action. Example: JDOE.
        '''  Read-only from base module; Will be inserted automatically based on the user. 
        '''  This property only used for the API inputs and validation purpose.
        '''  If need to log to customer information tracking, add this userid to the ScreenUserId of CustomerActivityEvent properties.
        <Bindable(True)>
        Public Overridable Property StaffUserId As String
            Get
                Return CType(Getter("StaffUserId"), String)
            End Get
            Set(value As String)
                Setter("StaffUserId", value)
            End Set
        End Property

        ''' The global class code. Example: ALT1.
        <Bindable(True)>
        Public Overridable Property CustomerClassCode As String
            Get
                Return CType(Getter("CustomerClassCode"), String)
            End Get
            Set(value As String)
                Setter("CustomerClassCode", value)
            End Set
        End Property

        ''' The customer status code. Example: REN.
        <Bindable(True)>
        Public Overridable Property CustomerStatusCode As String
            Get
                Return CType(Getter("CustomerStatusCode"), String)
            End Get
            Set(value As String)
                Setter("CustomerStatusCode", value)
            End Set
        End Property

        ''' The author role to whom should see or notice of the activity. Example: BLOG. 
        ''' If passed,  the Author user id, Add date and Entered fields are populated automatically.
        ''' Alternatively allows added by and added on to be populated if both provided.
        <Bindable(True)>
        Public Overridable Property AuthorRoleCode As String
            Get
                Return CType(Getter("AuthorRoleCode"), String)
            End Get
            Set(value As String)
                Setter("AuthorRoleCode", value)
            End Set
        End Property

        ''' List of supporting documents associated with the activity.
        <Bindable(True)>
        Public Overridable ReadOnly Property ActivityDocs As CustomerActivityDocuments
            Get
                ' CType throws InvalidCastException if the stored value is not a
                ' CustomerActivityDocuments; Nothing passes through as Nothing. The same holds for
                ' the other object-valued properties below.
                Return CType(Getter("ActivityDocs"), CustomerActivityDocuments)
            End Get
        End Property

        ''' Customer information and address.
        <Bindable(True)>
        Public Overridable ReadOnly Property Customer As Customer
            Get
                Return CType(Getter("Customer"), Customer)
            End Get
        End Property

        ''' The employer master customer gotten from the individual acctivity.
        <Bindable(True)>
        Public Overridable ReadOnly Property Employer As Customer
            Get
                Return CType(Getter("Employer"), Customer)
            End Get
        End Property

        ''' Additional tasks such as follow-ups and reminders associated with the activity.
        <Bindable(True)>
        Public Overridable ReadOnly Property FollowUpActivities As CustomerActivities
            Get
                Return CType(Getter("FollowUpActivities"), CustomerActivities)
            End Get
        End Property

        ''' Collection of letters that are related to the activity.
        <Bindable(True)>
        Public Overridable ReadOnly Property LetterInfo As ApplicationInfo.ApplicationStandardLetter
            Get
                Return CType(Getter("LetterInfo"), ApplicationInfo.ApplicationStandardLetter)
            End Get
        End Property

        ''' On Behalf Customer is a Subject, which is linked to the Activity. 
        ''' Defaulted to the Related Customer. 
        ''' Used primarily on Re-direct Invoice Address Activity.
        <Bindable(True)>
        Public Overridable ReadOnly Property OnBehalfCustomer As Customer
            Get
                Return CType(Getter("OnBehalfCustomer"), Customer)
            End Get
        End Property

        ''' Initial activity which spawned the current activity.
        ''' E.g call -> Send Letter -> Follow-up Call will be for next two activities
        <Bindable(True)>
        Public Overridable ReadOnly Property ParentActivityRecord As CustomerActivity
            Get
                ' Returns the same type, so following ParentActivityRecord repeatedly walks up a
                ' chain of activities. The getter only casts what the store holds.
                Return CType(Getter("ParentActivityRecord"), CustomerActivity)
            End Get
        End Property

        ''' The reference customer information truncated to 4,000 characters.
        <Bindable(True)>
        Public Overridable ReadOnly Property ReferenceCustomer As Customer
            Get
                Return CType(Getter("ReferenceCustomer"), Customer)
            End Get
        End Property

        ''' Other products associated with the activity.
        <Bindable(True)>
        Public Overridable ReadOnly Property ReferenceProducts As CustomerActivityProducts
            Get
                Return CType(Getter("ReferenceProducts"), CustomerActivityProducts)
            End Get
        End Property

        ''' Information about the staff member.
        <Bindable(True)>
        Public Overridable ReadOnly Property StaffUserInfo As PersonaSecurityInfo.PersonaSecurityUser
            Get
                Return CType(Getter("StaffUserInfo"), PersonaSecurityInfo.PersonaSecurityUser)
            End Get
        End Property

#Region " Framework required code "

        ''' Returns property descriptors for all of the interface properties.
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim RetVal As System.ComponentModel.PropertyDescriptorCollection

            Dim Names() As String = New String(57) {}
            Dim Attrs() As Attribute = New Attribute(0) {}

            ' Names sets the order of the returned descriptors. Listed names come first, in this
            ' order. Bindable properties left out, such as ActivityCodeList, AttachmentsCount and
            ' EmployerLabelName, follow in the collection's default order. A new column property
            ' needs an entry here to get a fixed position.
            Names(0) = "ActivityCode"
            Names(1) = "ActivitySubcode"
            Names(2) = "DRATATIXOperatorBranchCode"
            Names(3) = "DRATATIXStaffBranchCode"
            Names(4) = "CustomerActivityId"
            Names(5) = "OrganizationId"
            Names(6) = "OrganizationUnitId"
            Names(7) = "MasterCustomerId"
            Names(8) = "SubCustomerId"
            Names(9) = "Subsystem"
            Names(10) = "OrderNumber"
            Names(11) = "OrderLineNumber"
            Names(12) = "LetterId"
            Names(13) = "ActivityDate"
            Names(14) = "ActivityText"
            Names(15) = "AddressLabel"
            Names(16) = "PersonContacted"
            Names(17) = "StaffUserId"
            Names(18) = "ResolvedFlag"
            Names(19) = "ReferenceMasterCustomer"
            Names(20) = "ReferenceSubCustomer"
            Names(21) = "FollowupDate"
            Names(22) = "FollowupActionDate"
            Names(23) = "ParentActivityId"
            Names(24) = "Comments"
            Names(25) = "KeyCode"
            Names(26) = "MarketCode"
            Names(27) = "ListCode"
            Names(28) = "ProspectId"
            Names(29) = "DetailDisplayFlag"
            Names(30) = "AddedBy"
            Names(31) = "AddedOn"
            Names(32) = "ChangedBy"
            Names(33) = "ChangedOn"
            Names(34) = "ConcurrencyId"
            Names(35) = "BillMasterCustomerId"
            Names(36) = "BillSubCustomerId"
            Names(37) = "EmployerMasterCustomer"
            Names(38) = "EmployerSubCustomer"
            Names(39) = "CustomerClassCode"
            Names(40) = "CustomerStatusCode"
            Names(41) = "PrivateContactFlag"
            Names(42) = "ResolvedDate"
            Names(43) = "ActivityMessageId"
            Names(44) = "AbstractSubmissionId"
            Names(45) = "AuthorRoleCode"
            Names(46) = "NTSSentMessageUniqueID"
            Names(47) = "OutlookConversationId"
            Names(48) = "OutlookActivityId"
            Names(49) = "EmailHeader"
            Names(50) = "EmailFileName"
            Names(51) = "Resolution"
            Names(52) = "OnBehalfMasterCustomer"
            Names(53) = "OnBehalfSubCustomer"
            Names(54) = "MKT800EmailMessageCode"
            Names(55) = "MKT800STDLetterFileName"
            Names(56) = "ListSegment"

            ' The one attribute passed with the type is BindableAttribute(True), the same
            ' attribute every public property in this class carries.
            Attrs(0) = New BindableAttribute(True)

            ' Properties are looked up on the type that GetAPITypeForInterface returns for
            ' CustomerActivity, not on GetType(CustomerActivity) directly.
            RetVal = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerActivity)), Attrs)

            ' Sort returns a new collection in the requested order, and RetVal itself keeps the
            ' order TypeCache produced. Only the sorted copy is returned.
            Return RetVal.Sort(Names)
        End Function

        ''' <summary>
        ''' Each of these Overridable members throws NotImplementedException on every call in this
        ''' class. Only an override in a derived class makes them usable, so a caller holding a
        ''' plain CustomerActivity gets the exception.
        ''' </summary>
        Public Overridable Function AddFollowupRecord() As CustomerActivity
            Throw New NotImplementedException(" AddFollowupRecord is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function AssignBestStaffToHandleCall() As String
            Throw New NotImplementedException(" AssignBestStaffToHandleCall is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function CreateActivityDocument(DocumentPath As String, DocumentName As String) As CustomerActivityDocument
            Throw New NotImplementedException(" CreateActivityDocument is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function DeleteActivityDocument(CustomerActivityDocumentId As Int64) As Boolean
            Throw New NotImplementedException(" DeleteActivityDocument is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function DeleteServerSideActivityDocument() As Boolean
            Throw New NotImplementedException(" DeleteServerSideActivityDocument is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function GetParentActivityId(plngValue As Int64) As Int64
            Throw New NotImplementedException(" GetParentActivityId is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Sub UpdateCustomerActivityInformation()
            Throw New NotImplementedException(" UpdateCustomerActivityInformation is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

#End Region


    End Class


End Namespace
