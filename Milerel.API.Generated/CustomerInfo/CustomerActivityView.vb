' Exposes one customer activity view record as a bindable business object built on BusinessObject.
' Most properties pass a string equal to the property's own name to the inherited Getter and
' Setter. Thirteen read-only display properties instead return Friend fields, which this class
' never assigns. The constructors only forward to the matching base constructors, and the two
' serialization hooks log before deferring to the base. ContainerType ties the object to
' CustomerActivityViewList, and the shared PropertyDescriptors function returns this type's
' Bindable property descriptors in a fixed name order for binding.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging
Namespace CustomerInfo
'''<summary>
'''	This application generated and managed object represents Customer Activity View.
'''This class also inherits instance methods from its parent classes.
'''</summary>
<DescriptionAttribute("Customer Activity View")> _
<Global.System.SerializableAttribute()> _
Public Class CustomerActivityView
	Inherits BusinessObject
    ''' <summary>
    ''' Created once for the class and shared by every instance. The debug entries written by the
    ''' serialization hooks pass BusinessContext along with the message text.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    '''<Summary>
    ''' This internal variable contains the property value for Attachment Image icon. 
    '''</Summary>
    Friend _AttachmentImageIcon As String = System.String.Empty
    '''<Summary>
    ''' This internal variable contains the property value for the Attachments Count. 
    '''</Summary>
    Friend _AttachmentsCount As Integer
    '''<Summary>
    ''' This internal variable contains the property value for Attachment tool tip. 
    '''</Summary>
    Friend _AttachmentToolTip As String = System.String.Empty
    '''<Summary>
    ''' This internal variable contains the property value for Comment Image icon. 
    '''</Summary>
    Friend _CommentImageIcon As String = System.String.Empty
    '''<Summary>
    ''' This internal variable contains the property value for Email Image icon. 
    '''</Summary>
    Friend _EmailImageIcon As String = System.String.Empty
    '''<Summary>
    ''' This internal variable contains the property value for Email tool tip. 
    '''</Summary>
    Friend _EmailToolTip As String = System.String.Empty
    '''<Summary>
    ''' This internal variable contains the property value for More Subject Count. 
    '''</Summary>
    Friend _MoreSubjectsCount As Integer
    '''<Summary>
    ''' This internal variable contains the property value for Overdue Text. 
    '''</Summary>
    Friend _OverdueText As String = System.String.Empty
    '''<Summary>
    ''' This internal variable contains the property value for Reference Products Count. 
    '''</Summary>
    Friend _ReferenceProductsCount As Integer
    '''<Summary>
    ''' This internal variable contains the property value for Resolution Image icon. 
    '''</Summary>
    Friend _ResolutionImageIcon As String = System.String.Empty
    '''<Summary>
    ''' This internal variable contains the property value for Resolved Text. 
    '''</Summary>
    Friend _ResolvedText As String = System.String.Empty
    '''<Summary>
    ''' This internal variable contains the property value for Resolve tool tip. 
    '''</Summary>
    Friend _ResolveToolTip As String = System.String.Empty
    '''<Summary>
    ''' This internal variable contains the property value for Topic Subject. 
    '''</Summary>
    Friend _TopicSubject As String = System.String.Empty


    '''<Summary>
    ''' The class constructor.
    '''</Summary>
    Public Sub New()
        ' VB does not inherit constructors. Each base constructor this type should support is
        ' therefore redeclared here and forwarded unchanged, and removing one makes that way of
        ' creating a CustomerActivityView unavailable.
        MyBase.New()
    End Sub

    '''<Summary>
    '''The overloaded class constructor with the container which manages this object instance.
    '''</Summary>
    '''<param name="Container">Container that holds the current object.</param>
    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' Passes Nothing as the row, which is the same as calling the (Container, Row) overload
        ' with Row set to Nothing.
        MyBase.New(Container, Nothing)
    End Sub

    '''<Summary>
    '''The overloaded class constructor with the container which manages this object instance.
    '''</Summary>
    '''<param name="Container">Container that holds the current object.</param>
    '''<param name="Row">Data row from the database table that corresponds to this object structure. </param>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        ' Container and Row go to the base exactly as given. This class checks neither of them, so
        ' any handling of a null container or a mismatched row is left to BusinessObject.
        MyBase.New(Container, Row)
    End Sub
        
    '''<Summary>
    ''' The overloaded class constructor with the schema executor which handle this object's instance.
    '''</Summary>
    '''<param name="Schema">Schema instance for this object. This schema instance is managed by Schema Executor.</param>
    Public Sub New(ByVal Schema As Core.Schema)
        ' Forwards the schema alone to the matching base constructor, with no container or row.
        MyBase.New(Schema)
    End Sub
        
    '''<Summary>
    '''The overloaded class constructor with the serialization information.
    '''</Summary>
    '''<param name="info">Contains all the additional information required to serialize this class object instance.</param>
    '''<param name="context">Contains the way to serialize this object.</param>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' This (SerializationInfo, StreamingContext) signature is the one the runtime looks for
        ' when deserializing an ISerializable type. Because constructors are not inherited, it has
        ' to be declared on this class itself. All reading of info is left to the base.
        MyBase.New(info, context)
    End Sub
    
    '''<Summary>
    '''The Exact (most deriving) type of Business Object Container for this object type. 
    '''</Summary>
    Overrides Public ReadOnly Property ContainerType() As Global.System.Type
        Get
            ' Reports CustomerActivityViewList as the container type for this object. This is the
            ' same list type that FollowUpActivityViews returns further down.
            Return GetType(CustomerActivityViewList)
        End Get
    End Property
    
    '''<Summary>
    ''' This method sets the transient properties of the object before serializing 
    '''</Summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' The log entry is written before the base call, so a trace shows the hook being entered
        ' even if the base then fails.
        _logger.Debug(BusinessContext,"Executing AddTransientPropertiesForSerialization()")
        ' This override adds no transient properties of its own, so transient handling before
        ' serialization is exactly what the base does. Dropping this call would skip the base's
        ' handling entirely.
        MyBase.AddTransientPropertiesForSerialization()
    End Sub
            
    '''<Summary>
    ''' This method is used to set the transient private members during the deserialize process 
    '''</Summary>
    Protected Overrides Sub DeserializeTransientProperties()
        ' Mirrors the serialization hook: it writes a debug entry first and then leaves all
        ' transient restoring to the base.
        _logger.Debug(BusinessContext,"Executing DeserializeTransientProperties()")
        ' Keep this base call; without it, the base's transient members would not be restored
        ' after deserialization.
        MyBase.DeserializeTransientProperties()
    End Sub
        

	''' <summary>
	''' The thirteen read-only display properties from here to TopicSubject return Friend fields
	''' instead of calling Getter, and none of them is in the PropertyDescriptors name list. Nothing
	''' in this class writes those fields, so unless other code in the assembly assigns them, the
	''' strings stay String.Empty and the counts stay zero.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property AttachmentImageIcon() As String
        Get
       Return _AttachmentImageIcon
        End Get
    End Property	
	''' <summary>
	''' The Integer backing field has no initializer, so it starts at zero. The string fields
	''' instead start as String.Empty, not Nothing.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property AttachmentsCount() As Integer
        Get
       Return _AttachmentsCount
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property AttachmentToolTip() As String
        Get
       Return _AttachmentToolTip
        End Get
    End Property	
	<Bindable(true)> _
	Public Overridable ReadOnly Property CommentImageIcon() As String
        Get
       Return _CommentImageIcon
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property EmailImageIcon() As String
        Get
       Return _EmailImageIcon
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property EmailToolTip() As String
        Get
       Return _EmailToolTip
        End Get
    End Property	
	''' <summary>
	''' A stored count like AttachmentsCount; no code here derives it from any list.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property MoreSubjectsCount() As Integer
        Get
       Return _MoreSubjectsCount
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property OverdueText() As String
        Get
       Return _OverdueText
        End Get
    End Property	
	''' <summary>
	''' ReferenceProductsCount is a separate Friend field and is not computed from the
	''' ReferenceProducts list near the end of the class. The two agree only if whatever fills the
	''' field keeps them aligned.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property ReferenceProductsCount() As Integer
        Get
       Return _ReferenceProductsCount
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property ResolutionImageIcon() As String
        Get
       Return _ResolutionImageIcon
        End Get
    End Property
	''' <summary>
	''' ResolvedText and ResolveToolTip are plain fields, independent of the ResolvedFlag and
	''' ResolvedDate keys. Changing those keys through their setters leaves these strings as they
	''' were.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property ResolvedText() As String
        Get
       Return _ResolvedText
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property ResolveToolTip() As String
        Get
       Return _ResolveToolTip
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property TopicSubject() As String
        Get
       Return _TopicSubject
        End Get
    End Property	
	''' <summary>
	''' From here on, most properties pass a literal name to the inherited Getter and Setter. A
	''' misspelled literal still compiles, so a wrong key shows up only at run time. Each literal
	''' must also match its entry in the PropertyDescriptors name array.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property CustomerActivityId() As Long
        Get
       ' Return Getter(...) hands back whatever the base holds under that key and relies on VB
       ' converting it to the declared type, Long here. The same conversion applies to every typed
       ' Getter property below.
       Return Getter("CustomerActivityId")
        End Get
        Set
            ' Value is passed on without any check in this class, so any range or format rule for
            ' the id is applied, if at all, by the base Setter.
            Setter("CustomerActivityId", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property OrganizationId() As String
        Get
       Return Getter("OrganizationId")
        End Get
        Set
            Setter("OrganizationId", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property OrganizationUnitId() As String
        Get
       Return Getter("OrganizationUnitId")
        End Get
        Set
            Setter("OrganizationUnitId", Value)
        End Set
    End Property
	''' <summary>
	''' MasterCustomerId and SubCustomerId form a String-plus-Integer pair. The same layout repeats
	''' for the Reference, Bill, Employer, Representing and OnBehalf pairs below. Each half has its
	''' own Setter call, so changing only one leaves the other at its previous value.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property MasterCustomerId() As String
        Get
       Return Getter("MasterCustomerId")
        End Get
        Set
            Setter("MasterCustomerId", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property SubCustomerId() As Integer
        Get
       ' Integer is a value type, so if Getter yields Nothing, the conversion gives 0 rather than
       ' a missing value; Boolean flags likewise give False.
       Return Getter("SubCustomerId")
        End Get
        Set
            Setter("SubCustomerId", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property OrderNumber() As String
        Get
       Return Getter("OrderNumber")
        End Get
        Set
            Setter("OrderNumber", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property OrderLineNumber() As Integer
        Get
       Return Getter("OrderLineNumber")
        End Get
        Set
            Setter("OrderLineNumber", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property LetterId() As String
        Get
       Return Getter("LetterId")
        End Get
        Set
            Setter("LetterId", Value)
        End Set
    End Property
	''' <summary>
	''' Date is a value type, so this property cannot report a missing date as Nothing. If Getter
	''' yields Nothing, the conversion gives Date.MinValue, and callers testing for an unset date
	''' must compare against that value.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property ActivityDate() As Date
        Get
       Return Getter("ActivityDate")
        End Get
        Set
            Setter("ActivityDate", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property ActivityText() As String
        Get
       Return Getter("ActivityText")
        End Get
        Set
            Setter("ActivityText", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property AddressLabel() As String
        Get
       Return Getter("AddressLabel")
        End Get
        Set
            Setter("AddressLabel", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property PersonContacted() As String
        Get
       Return Getter("PersonContacted")
        End Get
        Set
            Setter("PersonContacted", Value)
        End Set
    End Property
	''' <summary>
	''' ResolvedFlag and ResolvedDate are separate keys with separate setters, and nothing in this
	''' class keeps them consistent with each other. Marking an activity resolved through this
	''' object therefore means setting both.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property ResolvedFlag() As Boolean
        Get
       Return Getter("ResolvedFlag")
        End Get
        Set
            Setter("ResolvedFlag", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property ReferenceMasterCustomer() As String
        Get
       Return Getter("ReferenceMasterCustomer")
        End Get
        Set
            Setter("ReferenceMasterCustomer", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property ReferenceSubCustomer() As Integer
        Get
       Return Getter("ReferenceSubCustomer")
        End Get
        Set
            Setter("ReferenceSubCustomer", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property FollowupDate() As Date
        Get
       Return Getter("FollowupDate")
        End Get
        Set
            Setter("FollowupDate", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property FollowupActionDate() As Date
        Get
       Return Getter("FollowupActionDate")
        End Get
        Set
            Setter("FollowupActionDate", Value)
        End Set
    End Property
	''' <summary>
	''' Holds the parent's id as a plain Long. ParentActivityRecord and ParentActivityFlag are read
	''' under their own keys, and this class's code does not update them when this id is set.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property ParentActivityId() As Long
        Get
       Return Getter("ParentActivityId")
        End Get
        Set
            Setter("ParentActivityId", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property Comments() As String
        Get
       Return Getter("Comments")
        End Get
        Set
            Setter("Comments", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property KeyCode() As String
        Get
       Return Getter("KeyCode")
        End Get
        Set
            Setter("KeyCode", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property MarketCode() As String
        Get
       Return Getter("MarketCode")
        End Get
        Set
            Setter("MarketCode", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property ListCode() As String
        Get
       Return Getter("ListCode")
        End Get
        Set
            Setter("ListCode", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property ProspectId() As String
        Get
       Return Getter("ProspectId")
        End Get
        Set
            Setter("ProspectId", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property DetailDisplayFlag() As Boolean
        Get
       Return Getter("DetailDisplayFlag")
        End Get
        Set
            Setter("DetailDisplayFlag", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property BillMasterCustomerId() As String
        Get
       Return Getter("BillMasterCustomerId")
        End Get
        Set
            Setter("BillMasterCustomerId", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property BillSubCustomerId() As Integer
        Get
       Return Getter("BillSubCustomerId")
        End Get
        Set
            Setter("BillSubCustomerId", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property EmployerMasterCustomer() As String
        Get
       Return Getter("EmployerMasterCustomer")
        End Get
        Set
            Setter("EmployerMasterCustomer", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property EmployerSubCustomer() As Integer
        Get
       Return Getter("EmployerSubCustomer")
        End Get
        Set
            Setter("EmployerSubCustomer", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property ParentProduct() As String
        Get
       Return Getter("ParentProduct")
        End Get
        Set
            Setter("ParentProduct", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property ProductCode() As String
        Get
       Return Getter("ProductCode")
        End Get
        Set
            Setter("ProductCode", Value)
        End Set
    End Property
	''' <summary>
	''' Decimal keeps the amount in base-10, so values such as 0.10 add up exactly, without binary
	''' floating-point rounding.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property BaseTotalAmount() As Decimal
        Get
       Return Getter("BaseTotalAmount")
        End Get
        Set
            Setter("BaseTotalAmount", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property PrivateContactFlag() As Boolean
        Get
       Return Getter("PrivateContactFlag")
        End Get
        Set
            Setter("PrivateContactFlag", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property OrderQuantity() As Long
        Get
       Return Getter("OrderQuantity")
        End Get
        Set
            Setter("OrderQuantity", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property ResolvedDate() As Date
        Get
       Return Getter("ResolvedDate")
        End Get
        Set
            Setter("ResolvedDate", Value)
        End Set
    End Property
	''' <summary>
	''' Read-only here: there is no Set block, so callers and bound controls cannot assign it
	''' through this class, although it still appears in the PropertyDescriptors order.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property ActivityMessageId() As Integer
        Get
        Return Getter("ActivityMessageId")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable Property CommitteeMemberId() As Long
        Get
       Return Getter("CommitteeMemberId")
        End Get
        Set
            Setter("CommitteeMemberId", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property CommitteeTermBeginDate() As Date
        Get
       Return Getter("CommitteeTermBeginDate")
        End Get
        Set
            Setter("CommitteeTermBeginDate", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property CommitteeTermEndDate() As Date
        Get
       Return Getter("CommitteeTermEndDate")
        End Get
        Set
            Setter("CommitteeTermEndDate", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property RepresentingMasterCustomer() As String
        Get
       Return Getter("RepresentingMasterCustomer")
        End Get
        Set
            Setter("RepresentingMasterCustomer", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property RepresentingSubCustomer() As Integer
        Get
       Return Getter("RepresentingSubCustomer")
        End Get
        Set
            Setter("RepresentingSubCustomer", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property AbstractSubmissionId() As Long
        Get
       Return Getter("AbstractSubmissionId")
        End Get
        Set
            Setter("AbstractSubmissionId", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property PlanId() As String
        Get
       Return Getter("PlanId")
        End Get
        Set
            Setter("PlanId", Value)
        End Set
    End Property
	''' <summary>
	''' Another key-read property without a setter; its value can only come from whatever populates
	''' the base's store.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property NTSSentMessageUniqueID() As String
        Get
        Return Getter("NTSSentMessageUniqueID")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable Property OutlookConversationId() As String
        Get
       Return Getter("OutlookConversationId")
        End Get
        Set
            Setter("OutlookConversationId", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property OutlookActivityId() As String
        Get
       Return Getter("OutlookActivityId")
        End Get
        Set
            Setter("OutlookActivityId", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property FundRaisingProspectMovesPlanId() As Long
        Get
       Return Getter("FundRaisingProspectMovesPlanId")
        End Get
        Set
            Setter("FundRaisingProspectMovesPlanId", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property FundRaisingProspectMovesPlanTaskName() As String
        Get
       Return Getter("FundRaisingProspectMovesPlanTaskName")
        End Get
        Set
            Setter("FundRaisingProspectMovesPlanTaskName", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property FundRaisingAppealActivityId() As Long
        Get
       Return Getter("FundRaisingAppealActivityId")
        End Get
        Set
            Setter("FundRaisingAppealActivityId", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property Resolution() As String
        Get
       Return Getter("Resolution")
        End Get
        Set
            Setter("Resolution", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property OnBehalfMasterCustomer() As String
        Get
       Return Getter("OnBehalfMasterCustomer")
        End Get
        Set
            Setter("OnBehalfMasterCustomer", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property OnBehalfSubCustomer() As Integer
        Get
       Return Getter("OnBehalfSubCustomer")
        End Get
        Set
            Setter("OnBehalfSubCustomer", Value)
        End Set
    End Property
	''' <summary>
	''' EmailHeader and EmailFileName are read-only strings, reached by key like the editable
	''' properties but exposing no Setter path.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property EmailHeader() As String
        Get
        Return Getter("EmailHeader")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property EmailFileName() As String
        Get
        Return Getter("EmailFileName")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable Property MKT800EmailMessageCode() As String
        Get
       Return Getter("MKT800EmailMessageCode")
        End Get
        Set
            Setter("MKT800EmailMessageCode", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property LastFirstName() As String
        Get
       Return Getter("LastFirstName")
        End Get
        Set
            Setter("LastFirstName", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property LabelName() As String
        Get
       Return Getter("LabelName")
        End Get
        Set
            Setter("LabelName", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property SearchName() As String
        Get
       Return Getter("SearchName")
        End Get
        Set
            Setter("SearchName", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property ParentActivityFlag() As Boolean
        Get
       Return Getter("ParentActivityFlag")
        End Get
        Set
            Setter("ParentActivityFlag", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property AnonymousFlag() As Boolean
        Get
       Return Getter("AnonymousFlag")
        End Get
        Set
            Setter("AnonymousFlag", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property ContactTrackingFlag() As Boolean
        Get
       Return Getter("ContactTrackingFlag")
        End Get
        Set
            Setter("ContactTrackingFlag", Value)
        End Set
    End Property
	''' <summary>
	''' A stored count read by key; this class does not compute it from FollowUpActivityViews or any
	''' other collection.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property ChildCount() As Integer
        Get
        Return Getter("ChildCount")
        End Get
    End Property
	''' <summary>
	''' AddedBy through ConcurrencyId are read-only values with no setters here. They are the last
	''' six names in the PropertyDescriptors array, so they come after all the editable data in the
	''' sorted descriptors.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property AddedBy() As String
        Get
        Return Getter("AddedBy")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property AddedOn() As Date
        Get
        Return Getter("AddedOn")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property ChangedBy() As String
        Get
        Return Getter("ChangedBy")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property ChangedOn() As Date
        Get
        Return Getter("ChangedOn")
        End Get
    End Property
	''' <summary>
	''' Exposed as a Long without a setter, so code using this class can read the value but cannot
	''' change it.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
        Return Getter("ConcurrencyId")
        End Get
    End Property
	''' <summary>
	''' Declared late in the class but placed first in the PropertyDescriptors order, together with
	''' ActivitySubcode. Descriptor order comes from that array, not from declaration order here.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property ActivityCode() As String
        Get
       Return Getter("ActivityCode")
        End Get
        Set
            Setter("ActivityCode", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property ActivitySubcode() As String
        Get
       Return Getter("ActivitySubcode")
        End Get
        Set
            Setter("ActivitySubcode", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property Subsystem() As String
        Get
       Return Getter("Subsystem")
        End Get
        Set
            Setter("Subsystem", Value)
        End Set
    End Property
	''' <summary>
	''' The call type, topic and topic subcode are three independent string keys. No code here
	''' checks that a subcode fits its code, so any such rule is outside this class.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property CallTypeCode() As String
        Get
       Return Getter("CallTypeCode")
        End Get
        Set
            Setter("CallTypeCode", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property CallTopicCode() As String
        Get
       Return Getter("CallTopicCode")
        End Get
        Set
            Setter("CallTopicCode", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property CallTopicSubcode() As String
        Get
       Return Getter("CallTopicSubcode")
        End Get
        Set
            Setter("CallTopicSubcode", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property StaffUserId() As String
        Get
       Return Getter("StaffUserId")
        End Get
        Set
            Setter("StaffUserId", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property CustomerClassCode() As String
        Get
       Return Getter("CustomerClassCode")
        End Get
        Set
            Setter("CustomerClassCode", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property CustomerStatusCode() As String
        Get
       Return Getter("CustomerStatusCode")
        End Get
        Set
            Setter("CustomerStatusCode", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property RateStructure() As String
        Get
       Return Getter("RateStructure")
        End Get
        Set
            Setter("RateStructure", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property RateCode() As String
        Get
       Return Getter("RateCode")
        End Get
        Set
            Setter("RateCode", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property CommitteePositionCode() As String
        Get
       Return Getter("CommitteePositionCode")
        End Get
        Set
            Setter("CommitteePositionCode", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property CommitteePositionSubCode() As String
        Get
       Return Getter("CommitteePositionSubCode")
        End Get
        Set
            Setter("CommitteePositionSubCode", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property AuthorRoleCode() As String
        Get
       Return Getter("AuthorRoleCode")
        End Get
        Set
            Setter("AuthorRoleCode", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property Fund() As String
        Get
       Return Getter("Fund")
        End Get
        Set
            Setter("Fund", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property Campaign() As String
        Get
       Return Getter("Campaign")
        End Get
        Set
            Setter("Campaign", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property Appeal() As String
        Get
       Return Getter("Appeal")
        End Get
        Set
            Setter("Appeal", Value)
        End Set
    End Property
	<Bindable(true)> _
	Public Overridable Property AppealActivityCode() As String
        Get
       Return Getter("AppealActivityCode")
        End Get
        Set
            Setter("AppealActivityCode", Value)
        End Set
    End Property
	''' <summary>
	''' From here to the end of the properties, each is read-only and typed as another business
	''' object or list. None of these names appears in the PropertyDescriptors array, so if the type
	''' cache returns them, sorting places them after all the listed names.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property ActivityDocs() As CustomerActivityDocuments
        Get
        Return Getter("ActivityDocs")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property ActivityInfo() As CustomerActivity
        Get
        Return Getter("ActivityInfo")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property Communications() As CustomerCommunications
        Get
        Return Getter("Communications")
        End Get
    End Property
	''' <summary>
	''' Customer, Employer, OnBehalfCustomer, PersonContactedCustomer and ReferenceCustomer all have
	''' the Customer type but are read under distinct keys. Each one is therefore a separate lookup,
	''' not a shared object.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property Customer() As Customer
        Get
        Return Getter("Customer")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property Employer() As Customer
        Get
        Return Getter("Employer")
        End Get
    End Property
	''' <summary>
	''' Typed as CustomerActivityViewList, the same type ContainerType reports for this class.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property FollowUpActivityViews() As CustomerActivityViewList
        Get
        Return Getter("FollowUpActivityViews")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property LetterInfo() As ApplicationInfo.ApplicationStandardLetter
        Get
        Return Getter("LetterInfo")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property OnBehalfCustomer() As Customer
        Get
        Return Getter("OnBehalfCustomer")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property ParentActivityRecord() As CustomerActivity
        Get
        Return Getter("ParentActivityRecord")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property PersonContactedCustomer() As Customer
        Get
        Return Getter("PersonContactedCustomer")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property ReferenceCustomer() As Customer
        Get
        Return Getter("ReferenceCustomer")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property ReferenceProducts() As CustomerActivityProducts
        Get
        Return Getter("ReferenceProducts")
        End Get
    End Property
	<Bindable(true)> _
	Public Overridable ReadOnly Property StaffUserInfo() As PersonaSecurityInfo.PersonaSecurityUser
        Get
        Return Getter("StaffUserInfo")
        End Get
    End Property
    ''' <summary>
    ''' Shared, so it needs no instance. It returns the property descriptors for this type, filtered
    ''' by the Bindable attribute and ordered by a fixed list of names.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
        ' New String(84) creates an array with upper bound 84, which means 85 slots. VB requires
        ' the initializer to supply exactly that many items: here 84 names plus a trailing
        ' Nothing. Adding a name to the order therefore means raising the bound by one as well.
        ' The display fields and related-object properties are not in this list.
        Dim propertyNames as string() = new String(84){"ActivityCode","ActivitySubcode","CustomerActivityId","OrganizationId","OrganizationUnitId","MasterCustomerId","SubCustomerId","Subsystem","OrderNumber","OrderLineNumber","LetterId","ActivityDate","ActivityText","AddressLabel","CallTypeCode","CallTopicCode","CallTopicSubcode","PersonContacted","StaffUserId","ResolvedFlag","ReferenceMasterCustomer","ReferenceSubCustomer","FollowupDate","FollowupActionDate","ParentActivityId","Comments","KeyCode","MarketCode","ListCode","ProspectId","DetailDisplayFlag","BillMasterCustomerId","BillSubCustomerId","EmployerMasterCustomer","EmployerSubCustomer","CustomerClassCode","CustomerStatusCode","ParentProduct","ProductCode","RateStructure","RateCode","BaseTotalAmount","PrivateContactFlag","OrderQuantity","ResolvedDate","ActivityMessageId","CommitteeMemberId","CommitteePositionCode","CommitteePositionSubCode","CommitteeTermBeginDate","CommitteeTermEndDate","RepresentingMasterCustomer","RepresentingSubCustomer","AbstractSubmissionId","AuthorRoleCode","PlanId","NTSSentMessageUniqueID","OutlookConversationId","OutlookActivityId","FundRaisingProspectMovesPlanId","FundRaisingProspectMovesPlanTaskName","Fund","Campaign","Appeal","FundRaisingAppealActivityId","AppealActivityCode","Resolution","OnBehalfMasterCustomer","OnBehalfSubCustomer","EmailHeader","EmailFileName","MKT800EmailMessageCode","LastFirstName","LabelName","SearchName","ParentActivityFlag","AnonymousFlag","ContactTrackingFlag","ChildCount","AddedBy","AddedOn","ChangedBy","ChangedOn","ConcurrencyId",Nothing}
        ' A single Bindable(True) attribute is the filter passed to the type cache. Every property
        ' in this class carries that attribute except ContainerType.
        Dim attributes as Attribute() = new Attribute(0){New ComponentModel.BindableAttribute(True)}
        ' The type is resolved through GetAPITypeForInterface rather than used directly, then its
        ' properties are fetched with the attribute filter. The Sort call with the name array puts
        ' the named properties first, in array order, and the rest after them in the collection's
        ' default order. For example, ActivityCode comes before CustomerActivityId here, even
        ' though CustomerActivityId is declared earlier in the class.
        return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerActivityView)), attributes).Sort(propertyNames)
    End Function
    
End Class
End Namespace
