Imports System
Imports Microsoft.VisualBasic
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Collections.Generic
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace CustomerInfo
    ''' <summary>
    ''' Typed list of CustomerActivity records on the CUS_ACTIVITY table. It is marked bindable so
    ''' that designers can bind to the list.
    ''' </summary>
    <Serializable()> _
    <Description("CustomerActivities")> _
    <Bindable(true)> _
    <System.ComponentModel.ListBindable(True)> _
    Public Class CustomerActivities
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance of this list.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' The body is empty, but Visual Basic still runs the base class's parameterless
        ''' constructor, because it inserts an implicit MyBase.New() call when none is written.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' User, organization and organization unit are passed to the base unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the deserialization constructor that goes with the Serializable attribute. It
        ''' hands the stored data straight to the base.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
        ''' <summary>
        ''' Sets the name, namespace and type fields that other members read. Item, Find and Add
        ''' cast to CustomerActivity, and InitializeSchema reads _List when no name is passed. This
        ''' override does not call MyBase.InitializeClass.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            ' The Entering and Exiting lines are not wrapped in Try/Finally, so if a step in
            ' between throws, only the Entering line is written. Like the log calls in
            ' InitializeSchema, these pass no BusinessContext, while Find, Fill and the other
            ' members pass one.
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced, so a name set earlier is kept.
            If Me.Name.Length = 0 Then Me.Name = "CustomerActivities"
            ' This is the enum value CustomerInfo, matching the Namespace block the class sits in.
            ' InitializeSchema sets no namespace on the Schema it builds.
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
            ' _List and _Item hold the requested types, and _ListType and _ItemType hold the types
            ' App resolves for them. InitializeSchema falls back to _List.FullName, so _List must
            ' be set before a schema is built without a name.
            Me._List = GetType(CustomerInfo.CustomerActivities)
            ' Reads Me._List, which is assigned on the line before. Moving this line above that
            ' assignment would hand GetAPITypeForInterface whatever _List held earlier.
            Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
            Me._Item = GetType(CustomerInfo.CustomerActivity)
            ' PropertyDescriptors does not read _ItemType. Being Shared, it has no instance
            ' fields, so it resolves CustomerActivity again through the same App call.
            Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' As the Default property, this is what activities(i) calls on a variable typed as
        ''' CustomerActivities. The test uses And, which evaluates both comparisons. Neither
        ''' comparison has side effects, so the result is the same as with AndAlso.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerActivity
            Get
                ' An index below zero, or at or past Count, gives Nothing instead of an exception.
                ' With Count 3, indexes 0 to 2 return items and 3 returns Nothing. Shadows hides
                ' the base Item only for callers typed as CustomerActivities.
                If nIndex >= 0 And nIndex < Me.Count Then Return CType(MyBase.Item(nIndex), CustomerActivity)
                ' Nothing here means the index was out of range. An in-range slot that holds
                ' Nothing also gives Nothing through the CType above, so callers cannot tell the
                ' two cases apart from the result alone.
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Every call runs Expand first, so two Find calls in a row expand twice. A caller that
        ''' needs several searches can call Expand once and search that result.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of CustomerActivity)) As CustomerActivity
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerActivity))")

            ' Checked before Expand is called, so a missing predicate throws without expanding
            ' anything.
            If Match Is Nothing Then 
                ' The name passed to the exception is the parameter's own name, so ParamName
                ' reports Match.
                Throw New ArgumentNullException("Match")
            End If

            ' Items are tested in the order Expand returns them, and the first match wins. Nothing
            ' comes back when none matches or the list is empty. Each element is cast with
            ' DirectCast, so an element that is not a CustomerActivity raises
            ' InvalidCastException.
            Return Expand().Select(Function(obj As BusinessObject) DirectCast(obj, CustomerActivity)).Where(Function(obj As CustomerActivity) Match.Invoke(obj)).FirstOrDefault()

        End Function

        ''' <summary>
        ''' In Find, Where and FirstOrDefault stop at the first match, but ToList here runs Match on
        ''' every item. With five items and the first match at position 1, Find calls Match twice
        ''' and FindAll calls it five times.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of CustomerActivity)) As List(Of CustomerActivity)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerActivity))")

            If Match Is Nothing Then 
                Throw New ArgumentNullException("Match")
            End If

            ' Unlike Find, this never returns Nothing: no match gives an empty List. The result is
            ' a new List, so adding to it or removing from it leaves this collection unchanged.
            Return Expand().Select(Function(obj As BusinessObject) DirectCast(obj, CustomerActivity)).Where(Function(obj As CustomerActivity) Match.Invoke(obj)).ToList()

        End Function

        ''' <summary>
        ''' The Expand overloads only log and pass through. The base result is converted to
        ''' CustomerActivities on return and would raise InvalidCastException for any other type.
        ''' </summary>
        Public Overloads Function Expand() As CustomerActivities
            ' Find and FindAll call Expand() on Me, which resolves to this overload, so every
            ' search also writes this log line.
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        ''' <summary>
        ''' The Filter argument goes straight to the base. This overload does not touch Me.Filter,
        ''' unlike Fill, which resets and refills it.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter) As CustomerActivities
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerActivities
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag reaches the base unchanged.
            Return MyBase.Expand(newFilter, append)
        End Function

        ''' <summary>
        ''' CustomerActivityId is the only property in the schema with a KeyPosition, so this single
        ''' filter covers the whole key.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CustomerActivityId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerActivityId As Long)")
            ' Reset comes first so that filter conditions left from an earlier search do not
            ' narrow this load. The only condition then is the activity id.
            Filter.Reset()

            ' The Long is added as it is, with no conversion to a string. Because Reset ran first,
            ' Fill(1234) leaves exactly one condition, CustomerActivityId = 1234.
            Me.Filter.Add("CustomerActivityId", CustomerActivityId)

            ' Loads using the filter just built.
            Me.Fill()
        End Sub

        Public Overridable Shadows Function Add(ByVal Item As CustomerInfo.CustomerActivity) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerActivity)")
            ' The index returned is Count - 1 read after the add, which is the position of the
            ' last item. Adding to a list of 3 returns 3. Because of Shadows, callers holding the
            ' base type reach the base Add instead.
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function
        ''' <summary>
        ''' Unlike Add(Item), which returns a position, this overload takes no item and returns the
        ''' created item itself.
        ''' </summary>
        Public Shadows Overridable Function Add() As CustomerActivity
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The new item from the base Add is returned as a CustomerActivity.
            Return MyBase.Add()
        End Function

        Public Overridable Shadows Sub Remove(ByVal Item As CustomerInfo.CustomerActivity)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerActivity)")
            ' Because of Shadows, callers holding the base type reach the base Remove directly,
            ' without this log line.
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds one Schema for CUS_ACTIVITY in this order: the column properties, then the code
        ''' lookups, then the values with no column, then the links to related lists. The schema is
        ''' registered at the end.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Nothing in this method checks Me.Schemas before adding to it, so each call builds
            ' and adds a new Schema.
            _logger.Debug("Entering InitializeSchema")

            Dim Schema As New Schema
            ' String.IsNullOrEmpty treats Nothing and "" alike. The Optional default of "" and an
            ' explicit Nothing therefore both take the _List.FullName branch.
            If Not String.IsNullOrEmpty(strFullName) Then
                Schema.Name = strFullName
            Else
                ' Without a name passed in, the schema is named after _List, so _List has to be
                ' set before the schema is built this way.
                Schema.Name = Me._List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                Schema.ItemCaption = strItemCaption
            Else
                ' An empty or missing caption falls back to "Customer Activity".
                Schema.ItemCaption = "Customer Activity"
            End If
            ' Every ColumnName set in this method refers to a column of this table.
            Schema.TableName = "CUS_ACTIVITY"
            Schema.UsePrimarySearchGroup = True
            ' Only AbstractSubmissionId and AuthorRoleCode set IsReadOnly below. The other column
            ' properties set no read-only flags.
            Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' LongValuePropertyInfo is used for four fields: this id, ParentActivityId,
            ' ConcurrencyId and AbstractSubmissionId. ActivityMessageId, which shares the
            ' NUMERIC_ID type, uses the Int32 kind instead.
            Dim customerActivityIdInfo As New LongValuePropertyInfo
            With customerActivityIdInfo
                .Name = "CustomerActivityId"
                .ColumnName = "CUS_ACTIVITY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Activity ID"
                .IsValueType = True
                ' The required fields in this schema are this id, OrganizationId,
                ' OrganizationUnitId, ActivityDate, AddedBy, ActivityCode, DRATATIXStaffBranchCode,
                ' Subsystem and StaffUserId. MasterCustomerId is not among them.
                .IsRequired = True
                ' CustomerActivityId is the only property given a KeyPosition, so it alone forms
                ' the key. Its range of 0 to 999,999,999,999 (twelve digits) is beyond Int32's
                ' 2,147,483,647, so it needs a Long.
                .KeyPosition = 1
                ' Sequence numbers go only to MasterCustomerId (1), SubCustomerId (2), this id
                ' (3), Subsystem (4), ActivityCode (8) and ActivitySubcode (9). Numbers 5 to 7 are
                ' not used in this schema.
                .PropertySequenceNumber = 3
                ' This flag is set on this id and on a subset of the fields below. AddressLabel,
                ' ActivityText, AddedBy and ChangedOn, among others, do not set it.
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' NUMERIC_ID is also the TypeRef of ParentActivityId, ActivityMessageId and
                ' AbstractSubmissionId.
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' The literal 999999999999 does not fit an Integer, so Visual Basic types it as
                ' Long without needing a suffix.
                .MaxValue = 999999999999
            End With
            Schema.Add(customerActivityIdInfo)

            Dim organizationIdInfo As New StringValuePropertyInfo
            With organizationIdInfo
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                ' OrganizationId and OrganizationUnitId are both required and capped at 8
                ' characters. The branch lookups and the LetterInfo link read them.
                .MaxLength = 8
            End With
            Schema.Add(organizationIdInfo)

            Dim organizationUnitIdInfo As New StringValuePropertyInfo
            With organizationUnitIdInfo
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            Schema.Add(organizationUnitIdInfo)

            Dim masterCustomerIdInfo As New StringValuePropertyInfo
            With masterCustomerIdInfo
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer ID"
                .IsValueType = True
                .PropertySequenceNumber = 1
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                ' CUSTOMER_ID is the TypeRef of all six customer-id strings. The TypeRef sets no
                ' length itself; the length comes from the parameter lookup below.
                .AccessModifier = AccessModifiers.Public
                ' MaxLength is not fixed here; it is read from the CUS application parameter
                ' CUSTOMER_ID_LENGTH each time the schema is built. The same lookup also sizes
                ' ReferenceMasterCustomer, ProspectId, BillMasterCustomerId,
                ' EmployerMasterCustomer and OnBehalfMasterCustomer, so all six customer-id fields
                ' change together when that parameter changes.
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            ' Each CUSTOMER_ID_LENGTH lookup builds a new BusinessContext instead of using this
            ' list's BusinessContext. ParameterValue is assigned without CInt here, while the gift
            ' certificate list wraps the same value in CInt.
            Schema.Add(masterCustomerIdInfo)

            ' SUB_SEQUENCE is shared by SubCustomerId, OrderLineNumber and the other sub-customer
            ' fields, whose ranges differ. Each range therefore comes from that field's own
            ' MinValue and MaxValue, not from the TypeRef.
            Dim subCustomerIdInfo As New IntegerValuePropertyInfo
            With subCustomerIdInfo
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .PropertySequenceNumber = 2
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' SubCustomerId accepts 0 to 999.
                .MaxValue = 999
            End With
            Schema.Add(subCustomerIdInfo)

            ' OrderNumber and OrderLineNumber use the same property names and the same columns,
            ' ORDER_NO and ORDER_LINE_NO, as the preferences schema. No link to that schema is
            ' declared here.
            Dim orderNumberInfo As New StringValuePropertyInfo
            With orderNumberInfo
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = AccessModifiers.Public
                ' This is the same 10-character cap the gift certificate view gives its ORDER_NO
                ' sale order number.
                .MaxLength = 10
            End With
            Schema.Add(orderNumberInfo)

            Dim orderLineNumberInfo As New IntegerValuePropertyInfo
            With orderLineNumberInfo
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Line"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                ' Unlike SubCustomerId, the line number may be negative: the range is -999 to 999.
                .MinValue = -999
                .MaxValue = 999
            End With
            Schema.Add(orderLineNumberInfo)

            ' LetterId shares TypeRef CODE_CODE with the code lookups below, but it is a plain
            ' string value with no lookup. The letter record is reached through the LetterInfo
            ' link instead.
            Dim letterIdInfo As New StringValuePropertyInfo
            With letterIdInfo
                .Name = "LetterId"
                .ColumnName = "LETTER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Standard Letter ID"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' The length range is 0 to 24. LetterInfo below links on this value.
                .MaxLength = 24
            End With
            Schema.Add(letterIdInfo)

            ' ActivityDate is required but gets no DefaultValue, unlike ResolvedFlag and
            ' PrivateContactFlag, so the schema itself supplies no date for a new record.
            Dim activityDateInfo As New DateValuePropertyInfo
            With activityDateInfo
                .Name = "ActivityDate"
                .ColumnName = "ACTIVITY_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Date"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(activityDateInfo)

            Dim activityTextInfo As New StringValuePropertyInfo
            With activityTextInfo
                .Name = "ActivityText"
                .ColumnName = "ACTIVITY_TEXT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Activity Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' No MaxLength is set, so this entry puts no length limit on the text. Resolution
                ' is declared the same way.
                .TypeRef = "varchar(max)"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(activityTextInfo)

            ' AddressLabel allows up to 800 characters and does not set the advanced search flag.
            Dim addressLabelInfo As New StringValuePropertyInfo
            With addressLabelInfo
                .Name = "AddressLabel"
                .ColumnName = "ADDRESS_LABEL"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Address Label"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 800
            End With
            Schema.Add(addressLabelInfo)

            ' PersonContacted is a free-text FULL_NAME of up to 80 characters. No link below uses
            ' it.
            Dim personContactedInfo As New StringValuePropertyInfo
            With personContactedInfo
                .Name = "PersonContacted"
                .ColumnName = "PERSON_CONTACTED"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Person Contacted"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            Schema.Add(personContactedInfo)

            ' ResolvedDate, declared further down, is a separate column. The schema sets no rule
            ' between it and this flag.
            Dim resolvedFlagInfo As New BooleanValuePropertyInfo
            With resolvedFlagInfo
                .Name = "ResolvedFlag"
                .ColumnName = "RESOLVED_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Resolved"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                ' New activities start with ResolvedFlag False unless it is set.
                ' PrivateContactFlag also defaults to False, while DetailDisplayFlag has no
                ' DefaultValue.
                .DefaultValue = False
            End With
            Schema.Add(resolvedFlagInfo)

            ' ReferenceMasterCustomer and ReferenceSubCustomer are the source pair of the
            ' ReferenceCustomer link. Neither is required, and neither sets the advanced search
            ' flag.
            Dim referenceMasterCustomerInfo As New StringValuePropertyInfo
            With referenceMasterCustomerInfo
                .Name = "ReferenceMasterCustomer"
                .ColumnName = "REFERENCE_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Referenced Customer ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            Schema.Add(referenceMasterCustomerInfo)

            Dim referenceSubCustomerInfo As New IntegerValuePropertyInfo
            With referenceSubCustomerInfo
                .Name = "ReferenceSubCustomer"
                .ColumnName = "REFERENCE_SUB_CUST"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                ' The range is -999 to 999, the same as EmployerSubCustomer. SubCustomerId and
                ' BillSubCustomerId start at 0.
                .MinValue = -999
                .MaxValue = 999
            End With
            Schema.Add(referenceSubCustomerInfo)

            ' FollowupDate and FollowupActionDate are separate datetime columns, and both are
            ' searchable. Nothing in the schema orders one before the other.
            Dim followupDateInfo As New DateValuePropertyInfo
            With followupDateInfo
                .Name = "FollowupDate"
                .ColumnName = "FOLLOWUP_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Follow-up"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(followupDateInfo)

            Dim followupActionDateInfo As New DateValuePropertyInfo
            With followupActionDateInfo
                .Name = "FollowupActionDate"
                .ColumnName = "FOLLOWUP_ACTION_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Follow-up Action"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(followupActionDateInfo)

            ' The range matches CustomerActivityId's 0 to 999,999,999,999, so any valid activity
            ' id can be stored here as a parent.
            Dim parentActivityIdInfo As New LongValuePropertyInfo
            With parentActivityIdInfo
                .Name = "ParentActivityId"
                .ColumnName = "PARENT_ACTIVITY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Parent Activity ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            Schema.Add(parentActivityIdInfo)

            Dim commentsInfo As New StringValuePropertyInfo
            With commentsInfo
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = AccessModifiers.Public
                ' Comments are capped at 2000 characters.
                .MaxLength = 2000
            End With
            Schema.Add(commentsInfo)

            Dim keyCodeInfo As New StringValuePropertyInfo
            With keyCodeInfo
                .Name = "KeyCode"
                .ColumnName = "KEY_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Key Code"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                ' KeyCode has no MaxLength, unlike MarketCode and ListCode below, which are capped
                ' at 24.
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(keyCodeInfo)

            ' MarketCode and ListCode are plain varchar values capped at 24 characters, with no
            ' lookup attached.
            Dim marketCodeInfo As New StringValuePropertyInfo
            With marketCodeInfo
                .Name = "MarketCode"
                .ColumnName = "MARKET_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Market Code"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With
            Schema.Add(marketCodeInfo)

            Dim listCodeInfo As New StringValuePropertyInfo
            With listCodeInfo
                .Name = "ListCode"
                .ColumnName = "LIST_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "List Code"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With
            Schema.Add(listCodeInfo)

            ' ProspectId shares the CUSTOMER_ID type and the parameter-driven length. It has no
            ' sub-id partner and no link below.
            Dim prospectIdInfo As New StringValuePropertyInfo
            With prospectIdInfo
                .Name = "ProspectId"
                .ColumnName = "PROSPECT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Prospect ID"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            Schema.Add(prospectIdInfo)

            Dim detailDisplayFlagInfo As New BooleanValuePropertyInfo
            With detailDisplayFlagInfo
                .Name = "DetailDisplayFlag"
                .ColumnName = "DETAIL_DISPLAY_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Display Detail"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(detailDisplayFlagInfo)

            ' AddedBy is the only required audit field; AddedOn, ChangedBy and ChangedOn are
            ' optional here. Both user fields are capped at 20 characters and share TypeRef
            ' USER_ID.
            Dim addedByInfo As New StringValuePropertyInfo
            With addedByInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            Schema.Add(addedByInfo)

            Dim addedOnInfo As New DateValuePropertyInfo
            With addedOnInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(addedOnInfo)

            Dim changedByInfo As New StringValuePropertyInfo
            With changedByInfo
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            Schema.Add(changedByInfo)

            Dim changedOnInfo As New DateValuePropertyInfo
            With changedOnInfo
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(changedOnInfo)

            ' In this schema ConcurrencyId is a plain Long value with its own CONCURRENCY_ID
            ' TypeRef. It is neither required nor read-only.
            Dim concurrencyIdInfo As New LongValuePropertyInfo
            With concurrencyIdInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' Same 0 to 999,999,999,999 range as CustomerActivityId and ParentActivityId.
                .MaxValue = 999999999999
            End With
            Schema.Add(concurrencyIdInfo)

            ' The reference, employer and on-behalf pairs each have a link to the customer list
            ' below, but the bill-to pair has none.
            Dim billMasterCustomerIdInfo As New StringValuePropertyInfo
            With billMasterCustomerIdInfo
                .Name = "BillMasterCustomerId"
                .ColumnName = "BILL_MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Bill-To ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            Schema.Add(billMasterCustomerIdInfo)

            Dim billSubCustomerIdInfo As New IntegerValuePropertyInfo
            With billSubCustomerIdInfo
                .Name = "BillSubCustomerId"
                .ColumnName = "BILL_SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' The range is 0 to 999, the same as SubCustomerId.
                .MaxValue = 999
            End With
            Schema.Add(billSubCustomerIdInfo)

            Dim employerMasterCustomerInfo As New StringValuePropertyInfo
            With employerMasterCustomerInfo
                .Name = "EmployerMasterCustomer"
                .ColumnName = "EMPLOYER_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Employer ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            Schema.Add(employerMasterCustomerInfo)

            Dim employerSubCustomerInfo As New IntegerValuePropertyInfo
            With employerSubCustomerInfo
                .Name = "EmployerSubCustomer"
                .ColumnName = "EMPLOYER_SUB_CUST"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999
                .MaxValue = 999
            End With
            Schema.Add(employerSubCustomerInfo)

            Dim privateContactFlagInfo As New BooleanValuePropertyInfo
            With privateContactFlagInfo
                .Name = "PrivateContactFlag"
                .ColumnName = "PRIVATE_CONTACT_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Mark Private"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            Schema.Add(privateContactFlagInfo)

            Dim resolvedDateInfo As New DateValuePropertyInfo
            With resolvedDateInfo
                .Name = "ResolvedDate"
                .ColumnName = "RESOLVED_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Resolved Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(resolvedDateInfo)

            Dim activityMessageIdInfo As New IntegerValuePropertyInfo
            With activityMessageIdInfo
                .Name = "ActivityMessageId"
                .ColumnName = "CUS_ACTIVITY_MSG_ID"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Activity Message Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                ' This is Int32 with no MinValue or MaxValue. The Long ids that share the
                ' NUMERIC_ID type carry 0 to 999,999,999,999.
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(activityMessageIdInfo)

            Dim abstractSubmissionIdInfo As New LongValuePropertyInfo
            With abstractSubmissionIdInfo
                .Name = "AbstractSubmissionId"
                .ColumnName = "ABS_SUBMISSION_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Abstract Submission Id"
                .IsValueType = True
                ' Read-only on insert and on update. AuthorRoleCode is marked the same way below.
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            Schema.Add(abstractSubmissionIdInfo)

            ' The TypeRef is plain varchar and no MaxLength is set, so this entry puts no length
            ' limit on the stored id.
            Dim ntsSentMessageUniqueIdInfo As New StringValuePropertyInfo
            With ntsSentMessageUniqueIdInfo
                .Name = "NTSSentMessageUniqueID"
                .ColumnName = "NTS_SENT_MESSAGE_UNIQUE_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Notification Sent Message Unique ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(ntsSentMessageUniqueIdInfo)

            ' The 36 appears only in the TypeRef text. With no MaxLength set, this entry does not
            ' itself cap the value at 36 characters. OutlookActivityId is declared the same way.
            Dim outlookConversationIdInfo As New StringValuePropertyInfo
            With outlookConversationIdInfo
                .Name = "OutlookConversationId"
                .ColumnName = "OUTLOOK_CONVERSATION_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Outlook Conversation Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "VARCHAR(36)"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(outlookConversationIdInfo)

            Dim outlookActivityIdInfo As New StringValuePropertyInfo
            With outlookActivityIdInfo
                .Name = "OutlookActivityId"
                .ColumnName = "OUTLOOK_ACTIVITY_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Outlook Activity Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "VARCHAR(36)"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(outlookActivityIdInfo)

            ' EmailHeader uses COMMENTS_MEDIUM and EmailFileName uses plain varchar, yet both are
            ' capped at 80 characters and both are searchable.
            Dim emailHeaderInfo As New StringValuePropertyInfo
            With emailHeaderInfo
                .Name = "EmailHeader"
                .ColumnName = "EMAIL_HEADER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Email Header"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            Schema.Add(emailHeaderInfo)

            Dim emailFileNameInfo As New StringValuePropertyInfo
            With emailFileNameInfo
                .Name = "EmailFileName"
                .ColumnName = "EMAIL_FILE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Email File"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            Schema.Add(emailFileNameInfo)

            Dim resolutionInfo As New StringValuePropertyInfo
            With resolutionInfo
                .Name = "Resolution"
                .ColumnName = "RESOLUTION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Resolution"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar(max)"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(resolutionInfo)

            Dim onBehalfMasterCustomerInfo As New StringValuePropertyInfo
            With onBehalfMasterCustomerInfo
                .Name = "OnBehalfMasterCustomer"
                .ColumnName = "ON_BEHALF_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "On Behalf Master Customer"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            Schema.Add(onBehalfMasterCustomerInfo)

            Dim onBehalfSubCustomerInfo As New IntegerValuePropertyInfo
            With onBehalfSubCustomerInfo
                .Name = "OnBehalfSubCustomer"
                .ColumnName = "ON_BEHALF_SUB_CUST"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "On Behalf Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' The range is 0 to 9999, one digit wider than the other sub-customer fields that
                ' share the SUB_SEQUENCE type.
                .MaxValue = 9999
            End With
            Schema.Add(onBehalfSubCustomerInfo)

            ' This is a plain 24-character value, and no lookup is attached to it.
            Dim mkt800EmailMessageCodeInfo As New StringValuePropertyInfo
            With mkt800EmailMessageCodeInfo
                .Name = "MKT800EmailMessageCode"
                .ColumnName = "MKT800_EMAIL_MESSAGE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "MKT800 Email Message Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            Schema.Add(mkt800EmailMessageCodeInfo)

            ' MKT800STDLetterFileName and ListSegment share TypeRef FILE_NAME, and neither sets a
            ' MaxLength.
            Dim mkt800StdLetterFileNameInfo As New StringValuePropertyInfo
            With mkt800StdLetterFileNameInfo
                .Name = "MKT800STDLetterFileName"
                .ColumnName = "MKT800_STD_LETTER_FILE_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "MKT800 STD Letter File Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FILE_NAME"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(mkt800StdLetterFileNameInfo)

            Dim listSegmentInfo As New StringValuePropertyInfo
            With listSegmentInfo
                .Name = "ListSegment"
                .ColumnName = "LIST_SEGMENT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "List Segment"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FILE_NAME"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(listSegmentInfo)

            ' AppCodeLookup is shared by ActivityCode, CustomerClassCode, CustomerStatusCode and
            ' AuthorRoleCode. Their parameters differ only in Type (ACTIVITY, CUSTOMER_CLASS,
            ' CUSTOMER_STATUS, AUTHOR_ROLE) and, for AuthorRoleCode, in where Subsystem comes
            ' from.
            Dim activityCodeInfo As New CodePropertyInfo
            With activityCodeInfo
                ' Fixed Subsystem CUS and Type ACTIVITY. ActivitySubcode passes the same pair
                ' along with the current ActivityCode.
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "ActivityCode"
                .ColumnName = "activity_code"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Activity"
                .IsValueType = True
                .IsRequired = True
                .PropertySequenceNumber = 8
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "ACTIVITY", False))
            End With
            Schema.Add(activityCodeInfo)

            ' ActivitySubcode is optional, while ActivityCode is required. AppSubcodeLookup is
            ' given three parameters, against the two of the code lookup.
            Dim activitySubcodeInfo As New CodePropertyInfo
            With activitySubcodeInfo
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppSubcodeLookup"
                .Name = "ActivitySubcode"
                .ColumnName = "activity_subcode"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Sub-Activity"
                .IsValueType = True
                .PropertySequenceNumber = 9
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' The Code parameter takes its value from this record's ActivityCode property,
                ' marked by True, while Subsystem and Type are fixed values, marked by False. The
                ' sub-activity choices therefore follow whatever ActivityCode currently holds.
                .Parameters.Add(New CodeParameter("Code", "ActivityCode", True))
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "ACTIVITY", False))
            End With
            Schema.Add(activitySubcodeInfo)

            ' LookupType Table goes with the named lookups BranchLookup, AppSubsystemLookup and
            ' SecUserLookupTEMP. The Code-type lookups go through AppCodeLookup or
            ' AppSubcodeLookup instead.
            Dim operatorBranchCodeInfo As New CodePropertyInfo
            With operatorBranchCodeInfo
                .LookupType = LookupEnums.LookupConfigType.Table
                .LookupName = "BranchLookup"
                .Name = "DRATATIXOperatorBranchCode"
                .ColumnName = "USR_Y_OPERATOR_BRANCH_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Operator Branch"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' Branch choices are scoped by ORG_ID and ORG_UNIT_ID, taken from this record's
                ' own OrganizationId and OrganizationUnitId. Both of those are required fields.
                ' The staff branch lookup below uses the same two parameters.
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            Schema.Add(operatorBranchCodeInfo)

            Dim staffBranchCodeInfo As New CodePropertyInfo
            With staffBranchCodeInfo
                .LookupType = LookupEnums.LookupConfigType.Table
                .LookupName = "BranchLookup"
                .Name = "DRATATIXStaffBranchCode"
                .ColumnName = "USR_Y_STAFF_BRANCH_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Assigned Staff Branch"
                .IsValueType = True
                ' The assigned staff branch is required, while the operator branch above is not.
                ' StaffUserId's lookup reads this value.
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            Schema.Add(staffBranchCodeInfo)

            ' Subsystem's lookup takes no parameters, so its choices do not depend on other fields
            ' of the record. AuthorRoleCode's lookup in turn reads this value.
            Dim subsystemInfo As New CodePropertyInfo
            With subsystemInfo
                .LookupType = LookupEnums.LookupConfigType.Table
                .LookupName = "AppSubsystemLookup"
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Subsystem"
                .IsValueType = True
                .IsRequired = True
                .PropertySequenceNumber = 4
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "SUBSYSTEM_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(subsystemInfo)

            Dim staffUserIdInfo As New CodePropertyInfo
            With staffUserIdInfo
                .LookupType = LookupEnums.LookupConfigType.Table
                .LookupName = "SecUserLookupTEMP"
                .Name = "StaffUserId"
                .ColumnName = "STAFF_USER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Staff Assigned"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                ' USR_BRANCH is taken from DRATATIXStaffBranchCode on the same record, so the staff
                ' choices follow the assigned staff branch. Both this field and the branch are
                ' required.
                .Parameters.Add(New CodeParameter("USR_BRANCH", "DRATATIXStaffBranchCode", True))
            End With
            Schema.Add(staffUserIdInfo)

            ' CustomerClassCode and CustomerStatusCode are stored on the activity row itself.
            ' Nothing in this schema copies them from the linked Customer record.
            Dim customerClassCodeInfo As New CodePropertyInfo
            With customerClassCodeInfo
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "CustomerClassCode"
                .ColumnName = "CUSTOMER_CLASS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Customer Class"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "CUSTOMER_CLASS", False))
            End With
            Schema.Add(customerClassCodeInfo)

            Dim customerStatusCodeInfo As New CodePropertyInfo
            With customerStatusCodeInfo
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "CustomerStatusCode"
                .ColumnName = "CUSTOMER_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Customer Status"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "CUSTOMER_STATUS", False))
            End With
            Schema.Add(customerStatusCodeInfo)

            Dim authorRoleCodeInfo As New CodePropertyInfo
            With authorRoleCodeInfo
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "AuthorRoleCode"
                .ColumnName = "AUTHOR_ROLE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Author Role Code"
                .IsValueType = True
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' Unlike the other code lookups, which fix Subsystem to CUS, this one takes
                ' Subsystem from the record's own Subsystem property. Author roles therefore
                ' follow the record's subsystem.
                .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
                .Parameters.Add(New CodeParameter("Type", "AUTHOR_ROLE", False))
            End With
            Schema.Add(authorRoleCodeInfo)

            ' ActivityCodeList, StaffUserIdActiveList and SubsystemList are the three
            ' ICodeItemList values. Their names pair with ActivityCode, StaffUserId and Subsystem,
            ' but the schema does not connect them.
            Dim activityCodeListInfo As New ObjectValuePropertyInfo
            With activityCodeListInfo
                ' From here on no ColumnName is set, so these properties are not tied to a column
                ' of CUS_ACTIVITY.
                .Name = "ActivityCodeList"
                .Type = GetType(Milerel.API.Core.ICodeItemList)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Activity Code List"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(activityCodeListInfo)

            Dim appealActivityDescriptionInfo As New StringValuePropertyInfo
            With appealActivityDescriptionInfo
                .Name = "AppealActivityDescription"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Appeal Activity Description"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(appealActivityDescriptionInfo)

            ' AttachmentsCount, MoreSubjectsCount and ReferenceProductsCount are Int32 values with
            ' no range and no column.
            Dim attachmentsCountInfo As New IntegerValuePropertyInfo
            With attachmentsCountInfo
                .Name = "AttachmentsCount"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Attachments Count"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(attachmentsCountInfo)

            Dim callTopicSubCodeDescriptionInfo As New StringValuePropertyInfo
            With callTopicSubCodeDescriptionInfo
                .Name = "CallTopicSubCodeDescription"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "CallTopicSubCodeDescription"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(callTopicSubCodeDescriptionInfo)

            Dim employerLabelNameInfo As New StringValuePropertyInfo
            With employerLabelNameInfo
                .Name = "EmployerLabelName"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(employerLabelNameInfo)

            Dim isActivityDocumentDeleteRequiredInfo As New BooleanValuePropertyInfo
            With isActivityDocumentDeleteRequiredInfo
                .Name = "IsActivityDocumentDeleteRequired"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Is Activity Document Delete Required"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(isActivityDocumentDeleteRequiredInfo)

            Dim lastFirstNameInfo As New StringValuePropertyInfo
            With lastFirstNameInfo
                .Name = "LastFirstName"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Constituent Name"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(lastFirstNameInfo)

            Dim moreSubjectsCountInfo As New IntegerValuePropertyInfo
            With moreSubjectsCountInfo
                .Name = "MoreSubjectsCount"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "More Subjects Count"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(moreSubjectsCountInfo)

            Dim referenceProductsCountInfo As New IntegerValuePropertyInfo
            With referenceProductsCountInfo
                .Name = "ReferenceProductsCount"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Reference Products Count"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(referenceProductsCountInfo)

            Dim staffUserIdActiveListInfo As New ObjectValuePropertyInfo
            With staffUserIdActiveListInfo
                .Name = "StaffUserIdActiveList"
                .Type = GetType(Milerel.API.Core.ICodeItemList)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "StaffUserIdActiveList"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(staffUserIdActiveListInfo)

            Dim subsystemListInfo As New ObjectValuePropertyInfo
            With subsystemListInfo
                .Name = "SubsystemList"
                .Type = GetType(Milerel.API.Core.ICodeItemList)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Subsystem List"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(subsystemListInfo)

            ' Only ActivityDocs and ReferenceProducts use Cascading; every other link below is
            ' Prerequisite. Neither of those two sets a Caption.
            Dim activityDocsInfo As New ListPropertyInfo
            With activityDocsInfo
                .Name = "ActivityDocs"
                .Type = GetType(CustomerInfo.CustomerActivityDocuments)
                .PropertyType = PropertyTypeEnum.List
                ' IsValueType is False on every list link and True on every value and code
                ' property above.
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                With .Relationship
                    .TargetCollectionInterface = GetType(CustomerInfo.CustomerActivityDocuments)
                    .MinOccurs = 0
                    .MaxOccurs = 0
                    .RelationshipType = RelationshipTypeEnum.Cascading
                    ' Documents are many-row children keyed by this activity's CustomerActivityId,
                    ' declared the same way as ReferenceProducts.
                    .Add(New RelationshipPair("CustomerActivityId", "CustomerActivityId", True, ValuePropogationFlags.Copy))
                End With
            End With
            Schema.Add(activityDocsInfo)

            ' For the MaxOccurs 1 links, .Type is the single item type, here Customer, and
            ' TargetCollectionInterface is the list type. The MaxOccurs 0 links ActivityDocs,
            ' FollowUpActivities and ReferenceProducts use the list type for both.
            Dim customerRecordInfo As New ListPropertyInfo
            With customerRecordInfo
                .Name = "Customer"
                .Type = GetType(CustomerInfo.Customer)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Customer Record"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                With .Relationship
                    .TargetCollectionInterface = GetType(CustomerInfo.Customers)
                    .MinOccurs = 0
                    .MaxOccurs = 1
                    .RelationshipType = RelationshipTypeEnum.Prerequisite
                    ' Both id pairs are listed, so a customer is matched on the combination of
                    ' SubCustomerId and MasterCustomerId, not on either alone. MinOccurs 0 and
                    ' MaxOccurs 1 allow at most one customer record and also none.
                    .Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
                    .Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
                End With
            End With
            Schema.Add(customerRecordInfo)

            ' Customer, Employer, OnBehalfCustomer and ReferenceCustomer all target Customers.
            ' They differ only in the source field pair matched against SubCustomerId and
            ' MasterCustomerId.
            Dim employerInfo As New ListPropertyInfo
            With employerInfo
                .Name = "Employer"
                .Type = GetType(CustomerInfo.Customer)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Employer"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                With .Relationship
                    .TargetCollectionInterface = GetType(CustomerInfo.Customers)
                    .MinOccurs = 0
                    .MaxOccurs = 1
                    .RelationshipType = RelationshipTypeEnum.Prerequisite
                    ' This is the same customer match as Customer above, but the source values
                    ' come from the employer fields. The target names stay SubCustomerId and
                    ' MasterCustomerId.
                    .Add(New RelationshipPair("EmployerSubCustomer", "SubCustomerId", True, ValuePropogationFlags.Copy))
                    .Add(New RelationshipPair("EmployerMasterCustomer", "MasterCustomerId", True, ValuePropogationFlags.Copy))
                End With
            End With
            Schema.Add(employerInfo)

            ' Naming this list's own type only stores a Type object. Building this schema does not
            ' build a second CustomerActivities schema at this point.
            Dim followUpActivitiesInfo As New ListPropertyInfo
            With followUpActivitiesInfo
                .Name = "FollowUpActivities"
                .Type = GetType(CustomerInfo.CustomerActivities)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Follow Up Activities"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                With .Relationship
                    .TargetCollectionInterface = GetType(CustomerInfo.CustomerActivities)
                    .MinOccurs = 0
                    .MaxOccurs = 0
                    .RelationshipType = RelationshipTypeEnum.Prerequisite
                    ' Links this activity's CustomerActivityId to ParentActivityId on other rows
                    ' of the same list, the reverse of ParentActivityRecord below. MaxOccurs is 0
                    ' here, as on ActivityDocs and ReferenceProducts, while the single-record
                    ' links use 1.
                    .Add(New RelationshipPair("CustomerActivityId", "ParentActivityId", True, ValuePropogationFlags.Copy))
                End With
            End With
            Schema.Add(followUpActivitiesInfo)

            Dim letterInformationInfo As New ListPropertyInfo
            With letterInformationInfo
                .Name = "LetterInfo"
                ' The LetterInfo types come from ApplicationInfo, and the StaffUserInfo types come
                ' from PersonaSecurityInfo. These are the only links whose targets lie outside
                ' CustomerInfo.
                .Type = GetType(Milerel.API.Generated.ApplicationInfo.ApplicationStandardLetter)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Letter Information"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                With .Relationship
                    .TargetCollectionInterface = GetType(Milerel.API.Generated.ApplicationInfo.ApplicationStandardLetters)
                    .MinOccurs = 0
                    .MaxOccurs = 1
                    .RelationshipType = RelationshipTypeEnum.Prerequisite
                    ' The letter is matched on LetterId, OrganizationId and OrganizationUnitId.
                    ' Only the unit pair passes False as its third argument.
                    .Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", False, ValuePropogationFlags.Copy))
                    .Add(New RelationshipPair("LetterId", "LetterId", True, ValuePropogationFlags.Copy))
                    .Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Copy))
                End With
            End With
            Schema.Add(letterInformationInfo)

            Dim onBehalfCustomerInfo As New ListPropertyInfo
            With onBehalfCustomerInfo
                .Name = "OnBehalfCustomer"
                .Type = GetType(CustomerInfo.Customer)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "On Behalf Customer"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                With .Relationship
                    .TargetCollectionInterface = GetType(CustomerInfo.Customers)
                    .MinOccurs = 0
                    .MaxOccurs = 1
                    .RelationshipType = RelationshipTypeEnum.Prerequisite
                    ' Matched through the on-behalf fields. OnBehalfSubCustomer accepts 0 to 9999,
                    ' while the target SubCustomerId accepts 0 to 999 in this schema.
                    .Add(New RelationshipPair("OnBehalfSubCustomer", "SubCustomerId", True, ValuePropogationFlags.Copy))
                    .Add(New RelationshipPair("OnBehalfMasterCustomer", "MasterCustomerId", True, ValuePropogationFlags.Copy))
                End With
            End With
            Schema.Add(onBehalfCustomerInfo)

            Dim parentActivityRecordInfo As New ListPropertyInfo
            With parentActivityRecordInfo
                .Name = "ParentActivityRecord"
                .Type = GetType(CustomerInfo.CustomerActivity)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Parent Activity Record"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                With .Relationship
                    .TargetCollectionInterface = GetType(CustomerInfo.CustomerActivities)
                    .MinOccurs = 0
                    .MaxOccurs = 1
                    .RelationshipType = RelationshipTypeEnum.Prerequisite
                    ' Follows ParentActivityId back to the activity whose CustomerActivityId
                    ' matches. MinOccurs 0 makes a parent optional, and MaxOccurs 1 allows at most
                    ' one.
                    .Add(New RelationshipPair("ParentActivityId", "CustomerActivityId", True, ValuePropogationFlags.Copy))
                End With
            End With
            Schema.Add(parentActivityRecordInfo)

            Dim referenceCustomerInfo As New ListPropertyInfo
            With referenceCustomerInfo
                .Name = "ReferenceCustomer"
                .Type = GetType(CustomerInfo.Customer)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Reference Customer"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                With .Relationship
                    .TargetCollectionInterface = GetType(CustomerInfo.Customers)
                    .MinOccurs = 0
                    .MaxOccurs = 1
                    .RelationshipType = RelationshipTypeEnum.Prerequisite
                    ' Matched through the reference fields. ReferenceSubCustomer may be negative,
                    ' while SubCustomerId in this schema starts at 0.
                    .Add(New RelationshipPair("ReferenceSubCustomer", "SubCustomerId", True, ValuePropogationFlags.Copy))
                    .Add(New RelationshipPair("ReferenceMasterCustomer", "MasterCustomerId", True, ValuePropogationFlags.Copy))
                End With
            End With
            Schema.Add(referenceCustomerInfo)

            Dim referenceProductsInfo As New ListPropertyInfo
            With referenceProductsInfo
                .Name = "ReferenceProducts"
                .Type = GetType(CustomerInfo.CustomerActivityProducts)
                .PropertyType = PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                With .Relationship
                    .TargetCollectionInterface = GetType(CustomerInfo.CustomerActivityProducts)
                    .MinOccurs = 0
                    .MaxOccurs = 0
                    .RelationshipType = RelationshipTypeEnum.Cascading
                    .Add(New RelationshipPair("CustomerActivityId", "CustomerActivityId", True, ValuePropogationFlags.Copy))
                End With
            End With
            Schema.Add(referenceProductsInfo)

            Dim staffUserListInfo As New ListPropertyInfo
            With staffUserListInfo
                .Name = "StaffUserInfo"
                .Type = GetType(Milerel.API.Generated.PersonaSecurityInfo.PersonaSecurityUser)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Staff User"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                With .Relationship
                    .TargetCollectionInterface = GetType(Milerel.API.Generated.PersonaSecurityInfo.PersonaSecurityUsers)
                    .MinOccurs = 0
                    .MaxOccurs = 1
                    .RelationshipType = RelationshipTypeEnum.Prerequisite
                    ' StaffUserId is matched against UserId of the security user list. It shares
                    ' the USER_ID type with AddedBy and ChangedBy.
                    .Add(New RelationshipPair("StaffUserId", "UserId", True, ValuePropogationFlags.Copy))
                End With
            End With
            Schema.Add(staffUserListInfo)

            ' The schema is registered only after every property has been added. If any step above
            ' throws, such as one of the parameter lookups, this list gets no schema.
            Me.Schemas.Add(Schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' It is Shared, so it can be called on the class without creating a list.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' The type is resolved on every call, and nothing is cached between calls.
            Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerInfo.CustomerActivity))
            ' The method is looked up on the type App resolves for CustomerActivity, not on this
            ' list. FlattenHierarchy also finds a public Shared PropertyDescriptors declared on
            ' one of that type's base classes. Only one public Shared overload of that name may
            ' exist there, or GetMethod throws AmbiguousMatchException.
            Dim mi As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Static)
            If mi Is Nothing Then
                ' When the resolved type declares no such method, the descriptors come from
                ' TypeDescriptor for that type.
                Return TypeDescriptor.GetProperties(objType)
            Else
                ' Invoked with no target and no arguments, so the method found must be Shared and
                ' parameterless. Its result must be a PropertyDescriptorCollection, or the CType
                ' fails.
                Return CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

        ''' <summary>
        ''' This is a method to be overridden in the base class. 
        ''' </summary>
        ''' <remarks>This method will be over-ridden in its composite business object class.</remarks>
        Public Overridable Function AddContactTrackingRecord() As CustomerActivity
            ' Every call ends here unless a derived class overrides the method.
            ' DeleteActivityAndSave, GetAdditionalFilter and SetFilesToDelete below behave the
            ' same way, so callers need an instance of an overriding class.
            Throw New NotImplementedException(" AddContactTrackingRecord is not implemeted in the generated layer.  Please use the base layer method.")
        End Function
        ''' <summary>
        ''' ActivityId is a Long, the same type as CustomerActivityId.
        ''' </summary>
        Public Overridable Function DeleteActivityAndSave(ByVal ActivityId As Long) As Boolean
            Throw New NotImplementedException(" DeleteActivityAndSave is not implemeted in the generated layer.  Please use the base layer method.")
        End Function
        Public Overridable Function GetAdditionalFilter() As String
            Throw New NotImplementedException(" GetAdditionalFilter is not implemeted in the generated layer.  Please use the base layer method.")
        End Function
        Public Overridable Sub SetFilesToDelete(ByVal FileName As String, ByVal FolderName As Long)
            Throw New NotImplementedException(" SetFilesToDelete is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
    End Class
End Namespace
