Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.Runtime.InteropServices

Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.DataAccess

Imports System.Text.RegularExpressions

Namespace CustomerInfo

    '''-------------------------------------------------------------------------------------------------
    ''' <summary>   A customer. </summary>
    '''-------------------------------------------------------------------------------------------------

    <Serializable()> _
    <Description("Customer")> _
    Public Class Customer
        Inherits Milerel.API.Core.BusinessObject

#Region "Declarations"

        ''' <summary>
        ''' Backing fields for values read and written without Getter/Setter. Friend access lets
        ''' other code in this assembly assign them directly. For the read-only properties below,
        ''' that is the only route by which a value gets in from outside this class.
        ''' </summary>
        Friend _AcknowledgementName As String = String.Empty
        ''' <summary>
        ''' String fields start as String.Empty, so a new Customer returns "" rather than Nothing
        ''' for these until something assigns them.
        ''' </summary>
        Friend _AdditionalRequestCommand As String = String.Empty
        ''' <summary>
        ''' Boolean, Integer, Long and Decimal fields start at False or 0. A 0 ID here cannot be
        ''' told apart from one that was never set.
        ''' </summary>
        Friend _AnonymousFlag As Boolean
        Friend _DRATATIXOrgId As String = String.Empty
        Friend _DRATATIXOrgUnitId As String = String.Empty
        Friend _DRATATIXTotalAvailableGuestPass As Integer
        Friend _DRATATIXTotalUsedGuestPass As Integer
        ''' <summary>
        ''' No initializer, so CommitteeMembershipsCurrent is Nothing until this field is assigned.
        ''' Unlike CommitteeMembershipsAll, it is not read through Getter.
        ''' </summary>
        Friend _CommitteeMembershipsCurrent As Milerel.API.Generated.CommitteeInfo.CommitteeMemberListViewList
        ''' <summary>
        ''' The Constant* fields are exposed only through Protected read-only properties. They
        ''' appear neither in the transient list nor in the PropertyDescriptors ordering.
        ''' </summary>
        Friend _ConstantCommTypeEmail As String = String.Empty
        Friend _ConstantCommTypeFax As String = String.Empty
        Friend _ConstantCommTypeMobile As String = String.Empty
        Friend _ConstantCommTypePhone As String = String.Empty
        Friend _ConstantCommTypeWeb As String = String.Empty
        Friend _ConstantPrimaryFlag As Boolean
        Friend _ConstantPrioritySeq As Integer
        Friend _CreateSSOLoginFlag As Boolean
        Friend _CustomerAlertMessage As String = String.Empty
        Friend _CustomerProfileTempUploadSharedFilePath As String = String.Empty
        ''' <summary>
        ''' Holds DateTime.MinValue until assigned, which reads the same as a stored minimum date.
        ''' </summary>
        Friend _FirstDonationDate As DateTime
        Friend _FundEventDetailID As Long
        Friend _IsCustomerActive As Boolean
        Friend _IsDuplicateMatchCheckCompleteFlag As Boolean
        Friend _IsMemberFlag As Boolean
        Friend _IsRelatedDocumentDeleteRequired As Boolean
        Friend _IsTransactionCC As Boolean
        Friend _MapCategory As String = String.Empty
        Friend _MapType As String = String.Empty
        Friend _OptionType As String = String.Empty
        Friend _OverrideDuplicateCheck As Boolean
        ''' <summary>
        ''' No initializer. ParentCustomer stays Nothing unless this field is assigned, and the
        ''' transient list does not carry it.
        ''' </summary>
        Friend _ParentCustomer As Customer
        Friend _PrimaryAddressIDForNewSubCustomer As Long
        Friend _ReciprocalIDs As String = String.Empty
        Friend _RegisteringToEventId As Long
        Friend _SavedCreditCardRemoved As Boolean
        Friend _SkipSave As Boolean
        Friend _SSOCustomerToken As String = String.Empty
        Friend _SSOCustomerTokenNeeded As Boolean
        Friend _SSONewCustomerChoosePassword As Boolean
        Friend _SSOWebUserID As String = String.Empty
        Friend _TotalAmountForOrderHistoryRecords As Decimal
        Friend _TotalBalanceForOrderHistoryRecords As Decimal
        Friend _TotalBalancePlusTotalDeferredForOrderHistoryRecords As Decimal
        Friend _TotalDeferredPledgeAmountForOrderHistoryRecords As Decimal
        Friend _TotalNonPledgeAmountForOrderHistoryRecords As Decimal
        Friend _TotalPledgeAmountForOrderHistoryRecords As Decimal
        Friend _UpdateSubCustomerStatusCodeFlag As Boolean
        Friend _WalkEmployerMasterCustomerID As String = String.Empty
        Friend _WalkEmployerSubCustomerID As Integer
        Friend _WebConfirmPassword As String = String.Empty
        Friend _WebCustomerRegistrationFlag As Boolean
        Friend _WebPassword As String = String.Empty
        Friend _WebUserID As String = String.Empty

        ''' <summary>
        ''' Shared, so every Customer writes through one logger. ReadOnly keeps it from being
        ''' replaced once the type is initialized.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#End Region

#Region "Constructors"
        '''-------------------------------------------------------------------------------------------------
        ''' <summary>   Default constructor. </summary>
        '''-------------------------------------------------------------------------------------------------

        Public Sub New()
            ' Used when neither a container nor a row is at hand; all setup is left to the base
            ' class.
            MyBase.New()
        End Sub

        '''-------------------------------------------------------------------------------------------------
        ''' <summary>   Constructor. </summary>
        '''
        ''' <param name="Container">    The container that holds/stores this object.  This parameter is required.</param>
        '''-------------------------------------------------------------------------------------------------

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' No row is passed, so where the data comes from is left to the base class and the
            ' container.
            MyBase.New(Container)
        End Sub

        '''-------------------------------------------------------------------------------------------------
        ''' <summary>   Constructor. </summary>
        '''
        ''' <param name="Container">    The container that holds/stores this object.  This parameter is required.</param>
        ''' <param name="Row">          The Row that this object will load its data from.
        '''                               If PQL was used to fill the parent container, then the rows will be automatically supplied and this 
        '''                               parameter will not be required.  If this parameter is supplied, then the row will be used to populate 
        '''                               this object and an API call will not be made.  If it is, then this object will be lazy loaded with what 
        '''                               comes from the back-end into the rowset when referenced.</param>
        '''-------------------------------------------------------------------------------------------------

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        '''-------------------------------------------------------------------------------------------------
        ''' <summary>   Constructor. </summary>
        '''
        ''' <param name="Schema">   The schema that this object implements/supports within the back-end.
        '''                         This parameter is used specifically for standalone objects where the
        '''                         schema is required to properly initialize.  Objects of this type are
        '''                         generated by the API layer.</param>
        '''-------------------------------------------------------------------------------------------------

        Public Sub New(ByVal Schema As Schema)
            ' Standalone form; the schema is handed to the base class unchanged.
            MyBase.New(Schema)
        End Sub

#End Region

#Region "Serialization Support"

#If Not Silverlight Then
        '''-------------------------------------------------------------------------------------------------
        ''' <summary>   Constructor required for serialization purposes. </summary>
        '''
        ''' <param name="info">     Contains the serialization information pertaining to the populated Info
        '''                         object.</param>
        ''' <param name="context">  Contains information regarding the context for the serialization.</param>
        '''-------------------------------------------------------------------------------------------------

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' The formatter looks up this exact signature when it rebuilds a Customer. The block
            ' is compiled only when Silverlight is not defined, so that build has no such
            ' constructor.
            MyBase.New(info, context)
        End Sub
#End If
#End Region

        '''-------------------------------------------------------------------------------------------------
        ''' <summary>   Structure provided when the object is to be pushed from front-end to back-end.
        '''             This property is used by the framework and is not designed to be used by
        '''             developers.
        ''' </summary>
        '''
        ''' <value> Type of the container. </value>
        '''-------------------------------------------------------------------------------------------------

        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ' Must stay the collection type that holds Customer objects. This is the same
                ' Customers type that SubCustomerList returns.
                Return GetType(Customers)
            End Get
        End Property

        '''-------------------------------------------------------------------------------------------------
        ''' <summary>   Adds the transient properties to the list used for serialization. </summary>
        '''-------------------------------------------------------------------------------------------------

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Every read/write property backed by a Friend field has a key below. The read-only
            ' ones are not added, so this method does not carry them: DRATATIXOrgId, DRATATIXOrgUnitId,
            ' the two DRATATIX guest pass totals, CommitteeMembershipsCurrent, the Constant* values,
            ' CustomerAlertMessage, FirstDonationDate, IsCustomerActive, IsMemberFlag,
            ' ParentCustomer and SSOWebUserID.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' The base list is filled first, so any key the base also uses is overwritten below
            ' with this class's value.
            MyBase.AddTransientPropertiesForSerialization()
            ' Each block updates the key when it exists and adds it otherwise, so a repeated call
            ' refreshes values instead of adding the same key again. Keys must match those read in
            ' DeserializeTransientProperties character for character.
            If TransientPropertyList.ContainsKey("AcknowledgementName") Then
                ' Values come through the Overridable properties rather than the fields, so an
                ' override's getter decides what is sent.
                TransientPropertyList("AcknowledgementName") = AcknowledgementName
            Else
                TransientPropertyList.Add("AcknowledgementName", AcknowledgementName)
            End If
            ' A string sent here is restored with CStr. A Nothing written here therefore comes
            ' back as Nothing, even though the field starts as String.Empty.
            If TransientPropertyList.ContainsKey("AdditionalRequestCommand") Then
                TransientPropertyList("AdditionalRequestCommand") = AdditionalRequestCommand
            Else
                TransientPropertyList.Add("AdditionalRequestCommand", AdditionalRequestCommand)
            End If
            ' Booleans are boxed here and restored with CBool. False is written as well, so the
            ' key is present whether or not the flag was ever set.
            If TransientPropertyList.ContainsKey("AnonymousFlag") Then
                TransientPropertyList("AnonymousFlag") = AnonymousFlag
            Else
                TransientPropertyList.Add("AnonymousFlag", AnonymousFlag)
            End If
            ' CreateSSOLoginFlag is written on every call, so a value set on one tier is still set
            ' after the object is rebuilt.
            If TransientPropertyList.ContainsKey("CreateSSOLoginFlag") Then
                TransientPropertyList("CreateSSOLoginFlag") = CreateSSOLoginFlag
            Else
                TransientPropertyList.Add("CreateSSOLoginFlag", CreateSSOLoginFlag)
            End If
            ' The path string is sent exactly as the property returns it; nothing here checks or
            ' normalizes it.
            If TransientPropertyList.ContainsKey("CustomerProfileTempUploadSharedFilePath") Then
                TransientPropertyList("CustomerProfileTempUploadSharedFilePath") = CustomerProfileTempUploadSharedFilePath
            Else
                TransientPropertyList.Add("CustomerProfileTempUploadSharedFilePath", CustomerProfileTempUploadSharedFilePath)
            End If
            ' Boxed as Long and restored with CLng. If the property type changes, that conversion
            ' has to change with it.
            If TransientPropertyList.ContainsKey("FundEventDetailID") Then
                TransientPropertyList("FundEventDetailID") = FundEventDetailID
            Else
                TransientPropertyList.Add("FundEventDetailID", FundEventDetailID)
            End If
            ' Kept under its own key, apart from OverrideDuplicateCheck; setting one does not
            ' change the other.
            If TransientPropertyList.ContainsKey("IsDuplicateMatchCheckCompleteFlag") Then
                TransientPropertyList("IsDuplicateMatchCheckCompleteFlag") = IsDuplicateMatchCheckCompleteFlag
            Else
                TransientPropertyList.Add("IsDuplicateMatchCheckCompleteFlag", IsDuplicateMatchCheckCompleteFlag)
            End If
            ' IsRelatedDocumentDeleteRequired is only carried here; nothing in this class reads it
            ' to act on.
            If TransientPropertyList.ContainsKey("IsRelatedDocumentDeleteRequired") Then
                TransientPropertyList("IsRelatedDocumentDeleteRequired") = IsRelatedDocumentDeleteRequired
            Else
                TransientPropertyList.Add("IsRelatedDocumentDeleteRequired", IsRelatedDocumentDeleteRequired)
            End If
            If TransientPropertyList.ContainsKey("IsTransactionCC") Then
                TransientPropertyList("IsTransactionCC") = IsTransactionCC
            Else
                TransientPropertyList.Add("IsTransactionCC", IsTransactionCC)
            End If
            ' MapCategory and MapType are sent as two separate keys and restored independently.
            If TransientPropertyList.ContainsKey("MapCategory") Then
                TransientPropertyList("MapCategory") = MapCategory
            Else
                TransientPropertyList.Add("MapCategory", MapCategory)
            End If
            If TransientPropertyList.ContainsKey("MapType") Then
                TransientPropertyList("MapType") = MapType
            Else
                TransientPropertyList.Add("MapType", MapType)
            End If
            If TransientPropertyList.ContainsKey("OptionType") Then
                TransientPropertyList("OptionType") = OptionType
            Else
                TransientPropertyList.Add("OptionType", OptionType)
            End If
            If TransientPropertyList.ContainsKey("OverrideDuplicateCheck") Then
                TransientPropertyList("OverrideDuplicateCheck") = OverrideDuplicateCheck
            Else
                TransientPropertyList.Add("OverrideDuplicateCheck", OverrideDuplicateCheck)
            End If
            ' Long, restored with CLng. 0 is sent when no address ID was assigned.
            If TransientPropertyList.ContainsKey("PrimaryAddressIDForNewSubCustomer") Then
                TransientPropertyList("PrimaryAddressIDForNewSubCustomer") = PrimaryAddressIDForNewSubCustomer
            Else
                TransientPropertyList.Add("PrimaryAddressIDForNewSubCustomer", PrimaryAddressIDForNewSubCustomer)
            End If
            ' ReciprocalIDs travels as one string; any list inside it is not split or checked
            ' here.
            If TransientPropertyList.ContainsKey("ReciprocalIDs") Then
                TransientPropertyList("ReciprocalIDs") = ReciprocalIDs
            Else
                TransientPropertyList.Add("ReciprocalIDs", ReciprocalIDs)
            End If
            ' Long, restored with CLng, in the same way as FundEventDetailID and
            ' PrimaryAddressIDForNewSubCustomer.
            If TransientPropertyList.ContainsKey("RegisteringToEventId") Then
                TransientPropertyList("RegisteringToEventId") = RegisteringToEventId
            Else
                TransientPropertyList.Add("RegisteringToEventId", RegisteringToEventId)
            End If
            If TransientPropertyList.ContainsKey("SavedCreditCardRemoved") Then
                TransientPropertyList("SavedCreditCardRemoved") = SavedCreditCardRemoved
            Else
                TransientPropertyList.Add("SavedCreditCardRemoved", SavedCreditCardRemoved)
            End If
            ' SkipSave is written whether True or False, so the receiving tier always gets an
            ' explicit value.
            If TransientPropertyList.ContainsKey("SkipSave") Then
                TransientPropertyList("SkipSave") = SkipSave
            Else
                TransientPropertyList.Add("SkipSave", SkipSave)
            End If
            If TransientPropertyList.ContainsKey("SSOCustomerToken") Then
                TransientPropertyList("SSOCustomerToken") = SSOCustomerToken
            Else
                TransientPropertyList.Add("SSOCustomerToken", SSOCustomerToken)
            End If
            ' SSOCustomerTokenNeeded is a separate key from SSOCustomerToken; sending one does not
            ' imply the other holds anything.
            If TransientPropertyList.ContainsKey("SSOCustomerTokenNeeded") Then
                TransientPropertyList("SSOCustomerTokenNeeded") = SSOCustomerTokenNeeded
            Else
                TransientPropertyList.Add("SSOCustomerTokenNeeded", SSOCustomerTokenNeeded)
            End If
            If TransientPropertyList.ContainsKey("SSONewCustomerChoosePassword") Then
                TransientPropertyList("SSONewCustomerChoosePassword") = SSONewCustomerChoosePassword
            Else
                TransientPropertyList.Add("SSONewCustomerChoosePassword", SSONewCustomerChoosePassword)
            End If
            ' Decimal totals are boxed as Decimal and restored with CDec, which keeps the scale:
            ' 150.00 comes back as 150.00, not 150.
            If TransientPropertyList.ContainsKey("TotalAmountForOrderHistoryRecords") Then
                TransientPropertyList("TotalAmountForOrderHistoryRecords") = TotalAmountForOrderHistoryRecords
            Else
                TransientPropertyList.Add("TotalAmountForOrderHistoryRecords", TotalAmountForOrderHistoryRecords)
            End If
            If TransientPropertyList.ContainsKey("TotalBalanceForOrderHistoryRecords") Then
                TransientPropertyList("TotalBalanceForOrderHistoryRecords") = TotalBalanceForOrderHistoryRecords
            Else
                TransientPropertyList.Add("TotalBalanceForOrderHistoryRecords", TotalBalanceForOrderHistoryRecords)
            End If
            ' Sent as assigned; this value is not recomputed from the balance and deferred totals
            ' before it is written.
            If TransientPropertyList.ContainsKey("TotalBalancePlusTotalDeferredForOrderHistoryRecords") Then
                TransientPropertyList("TotalBalancePlusTotalDeferredForOrderHistoryRecords") = TotalBalancePlusTotalDeferredForOrderHistoryRecords
            Else
                TransientPropertyList.Add("TotalBalancePlusTotalDeferredForOrderHistoryRecords", TotalBalancePlusTotalDeferredForOrderHistoryRecords)
            End If
            If TransientPropertyList.ContainsKey("TotalDeferredPledgeAmountForOrderHistoryRecords") Then
                TransientPropertyList("TotalDeferredPledgeAmountForOrderHistoryRecords") = TotalDeferredPledgeAmountForOrderHistoryRecords
            Else
                TransientPropertyList.Add("TotalDeferredPledgeAmountForOrderHistoryRecords", TotalDeferredPledgeAmountForOrderHistoryRecords)
            End If
            If TransientPropertyList.ContainsKey("TotalNonPledgeAmountForOrderHistoryRecords") Then
                TransientPropertyList("TotalNonPledgeAmountForOrderHistoryRecords") = TotalNonPledgeAmountForOrderHistoryRecords
            Else
                TransientPropertyList.Add("TotalNonPledgeAmountForOrderHistoryRecords", TotalNonPledgeAmountForOrderHistoryRecords)
            End If
            If TransientPropertyList.ContainsKey("TotalPledgeAmountForOrderHistoryRecords") Then
                TransientPropertyList("TotalPledgeAmountForOrderHistoryRecords") = TotalPledgeAmountForOrderHistoryRecords
            Else
                TransientPropertyList.Add("TotalPledgeAmountForOrderHistoryRecords", TotalPledgeAmountForOrderHistoryRecords)
            End If
            ' The property is Protected, but its value is still written here, so it travels with
            ' the object like the public ones.
            If TransientPropertyList.ContainsKey("UpdateSubCustomerStatusCodeFlag") Then
                TransientPropertyList("UpdateSubCustomerStatusCodeFlag") = UpdateSubCustomerStatusCodeFlag
            Else
                TransientPropertyList.Add("UpdateSubCustomerStatusCodeFlag", UpdateSubCustomerStatusCodeFlag)
            End If
            ' String half of the walk employer pair; the Integer half follows under its own key.
            If TransientPropertyList.ContainsKey("WalkEmployerMasterCustomerID") Then
                TransientPropertyList("WalkEmployerMasterCustomerID") = WalkEmployerMasterCustomerID
            Else
                TransientPropertyList.Add("WalkEmployerMasterCustomerID", WalkEmployerMasterCustomerID)
            End If
            ' Integer, restored with CInt. The boxed value is already an Integer, so no narrowing
            ' happens on the way back.
            If TransientPropertyList.ContainsKey("WalkEmployerSubCustomerID") Then
                TransientPropertyList("WalkEmployerSubCustomerID") = WalkEmployerSubCustomerID
            Else
                TransientPropertyList.Add("WalkEmployerSubCustomerID", WalkEmployerSubCustomerID)
            End If
            ' WebConfirmPassword and WebPassword are separate keys; nothing here compares them.
            If TransientPropertyList.ContainsKey("WebConfirmPassword") Then
                TransientPropertyList("WebConfirmPassword") = WebConfirmPassword
            Else
                TransientPropertyList.Add("WebConfirmPassword", WebConfirmPassword)
            End If
            If TransientPropertyList.ContainsKey("WebCustomerRegistrationFlag") Then
                TransientPropertyList("WebCustomerRegistrationFlag") = WebCustomerRegistrationFlag
            Else
                TransientPropertyList.Add("WebCustomerRegistrationFlag", WebCustomerRegistrationFlag)
            End If
            If TransientPropertyList.ContainsKey("WebPassword") Then
                TransientPropertyList("WebPassword") = WebPassword
            Else
                TransientPropertyList.Add("WebPassword", WebPassword)
            End If
            ' Last key. A new read/write transient property needs a block here and a matching line
            ' at the same position in DeserializeTransientProperties.
            If TransientPropertyList.ContainsKey("WebUserID") Then
                TransientPropertyList("WebUserID") = WebUserID
            Else
                TransientPropertyList.Add("WebUserID", WebUserID)
            End If
        End Sub

        '''-------------------------------------------------------------------------------------------------
        ''' <summary>   Restores the transient properties from the serialized list. </summary>
        '''-------------------------------------------------------------------------------------------------

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            ' Base values are restored first, in the same order they were written.
            MyBase.DeserializeTransientProperties()
            ' Reads follow AddTransientPropertiesForSerialization key for key. Each assignment
            ' goes through the Overridable setter, so overrides run during restore.
            AcknowledgementName = CStr(TransientPropertyList("AcknowledgementName"))
            AdditionalRequestCommand = CStr(TransientPropertyList("AdditionalRequestCommand"))
            ' CBool of a Nothing entry gives False, and CLng, CInt and CDec give 0. CStr gives
            ' Nothing, not String.Empty.
            AnonymousFlag = CBool(TransientPropertyList("AnonymousFlag"))
            CreateSSOLoginFlag = CBool(TransientPropertyList("CreateSSOLoginFlag"))
            CustomerProfileTempUploadSharedFilePath = CStr(TransientPropertyList("CustomerProfileTempUploadSharedFilePath"))
            ' CLng matches the Long written for this key. A narrower conversion such as CInt would
            ' throw OverflowException for IDs above Integer.MaxValue.
            FundEventDetailID = CLng(TransientPropertyList("FundEventDetailID"))
            IsDuplicateMatchCheckCompleteFlag = CBool(TransientPropertyList("IsDuplicateMatchCheckCompleteFlag"))
            IsRelatedDocumentDeleteRequired = CBool(TransientPropertyList("IsRelatedDocumentDeleteRequired"))
            IsTransactionCC = CBool(TransientPropertyList("IsTransactionCC"))
            MapCategory = CStr(TransientPropertyList("MapCategory"))
            MapType = CStr(TransientPropertyList("MapType"))
            OptionType = CStr(TransientPropertyList("OptionType"))
            OverrideDuplicateCheck = CBool(TransientPropertyList("OverrideDuplicateCheck"))
            PrimaryAddressIDForNewSubCustomer = CLng(TransientPropertyList("PrimaryAddressIDForNewSubCustomer"))
            ReciprocalIDs = CStr(TransientPropertyList("ReciprocalIDs"))
            RegisteringToEventId = CLng(TransientPropertyList("RegisteringToEventId"))
            SavedCreditCardRemoved = CBool(TransientPropertyList("SavedCreditCardRemoved"))
            SkipSave = CBool(TransientPropertyList("SkipSave"))
            SSOCustomerToken = CStr(TransientPropertyList("SSOCustomerToken"))
            SSOCustomerTokenNeeded = CBool(TransientPropertyList("SSOCustomerTokenNeeded"))
            SSONewCustomerChoosePassword = CBool(TransientPropertyList("SSONewCustomerChoosePassword"))
            ' CDec returns the boxed Decimal as it is, scale included.
            TotalAmountForOrderHistoryRecords = CDec(TransientPropertyList("TotalAmountForOrderHistoryRecords"))
            TotalBalanceForOrderHistoryRecords = CDec(TransientPropertyList("TotalBalanceForOrderHistoryRecords"))
            TotalBalancePlusTotalDeferredForOrderHistoryRecords = CDec(TransientPropertyList("TotalBalancePlusTotalDeferredForOrderHistoryRecords"))
            TotalDeferredPledgeAmountForOrderHistoryRecords = CDec(TransientPropertyList("TotalDeferredPledgeAmountForOrderHistoryRecords"))
            TotalNonPledgeAmountForOrderHistoryRecords = CDec(TransientPropertyList("TotalNonPledgeAmountForOrderHistoryRecords"))
            TotalPledgeAmountForOrderHistoryRecords = CDec(TransientPropertyList("TotalPledgeAmountForOrderHistoryRecords"))
            UpdateSubCustomerStatusCodeFlag = CBool(TransientPropertyList("UpdateSubCustomerStatusCodeFlag"))
            WalkEmployerMasterCustomerID = CStr(TransientPropertyList("WalkEmployerMasterCustomerID"))
            ' CInt matches the Integer boxed for this key.
            WalkEmployerSubCustomerID = CInt(TransientPropertyList("WalkEmployerSubCustomerID"))
            WebConfirmPassword = CStr(TransientPropertyList("WebConfirmPassword"))
            WebCustomerRegistrationFlag = CBool(TransientPropertyList("WebCustomerRegistrationFlag"))
            WebPassword = CStr(TransientPropertyList("WebPassword"))
            ' Last key read; it must stay in step with the last block of
            ' AddTransientPropertiesForSerialization.
            WebUserID = CStr(TransientPropertyList("WebUserID"))
        End Sub

#Region "Read/Write Property Group"

        ''' <summary>   Gets or sets the name of the acknowledgement. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property AcknowledgementName() As String
            Get
                ' Field-backed, not Getter/Setter, so it crosses tiers only through the transient
                ' list.
                Return _AcknowledgementName
            End Get
            Set(ByVal value As String)
                _AcknowledgementName = value
            End Set
        End Property

        ''' <summary>   Gets or sets the request command to be process for web side imports. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property AdditionalRequestCommand() As String
            Get
                ' Stored as given; the command text is not parsed or validated here.
                Return _AdditionalRequestCommand
            End Get
            Set(ByVal value As String)
                _AdditionalRequestCommand = value
            End Set
        End Property

        ''' <summary>   Gets or sets the flag that identifies if the customer is enabled with the
        '''             anonymous flag through the UI. This flag is mainly used in DRATATIX Membership
        '''             customers only </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property AnonymousFlag() As Boolean
            Get
                ' Field-backed. Nothing here limits it to DRATATIX customers, so any customer can
                ' carry the flag.
                Return _AnonymousFlag
            End Get
            Set(ByVal value As Boolean)
                _AnonymousFlag = value
            End Set
        End Property

        ''' <summary>   Gets the DRATATIX organization identifier. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property DRATATIXOrgId() As String
            Get
                ' No setter and not in the transient list. The value comes only from the Friend
                ' field, which nothing in this class assigns.
                Return _DRATATIXOrgId
            End Get
        End Property

        ''' <summary>   Gets the DRATATIX organization unit identifier. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property DRATATIXOrgUnitId() As String
            Get
                ' Read-only like DRATATIXOrgId, and set only through its Friend field.
                Return _DRATATIXOrgUnitId
            End Get
        End Property

        ''' <summary>   Gets the total number of available DRATATIX guest passes. </summary>
        ''' <value> Type: System.Int32. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property DRATATIXTotalAvailableGuestPass() As Integer
            Get
                ' No relation to DRATATIXTotalUsedGuestPass or DRATATIXTotalGuestPassCount is enforced
                ' here. For example, 10 available and 3 used are each kept as given, with no
                ' remainder computed.
                Return _DRATATIXTotalAvailableGuestPass
            End Get
        End Property

        ''' <summary>   Gets the total number of used DRATATIX guest passes. </summary>
        ''' <value> Type: System.Int32. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property DRATATIXTotalUsedGuestPass() As Integer
            Get
                ' Read-only Integer field; it starts at 0.
                Return _DRATATIXTotalUsedGuestPass
            End Get
        End Property

        ''' <summary>   Gets the current committee memberships. </summary>
        ''' <value> Type: Milerel.API.Generated.CommitteeInfo.CommitteeMemberListViewList. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CommitteeMembershipsCurrent() As Milerel.API.Generated.CommitteeInfo.CommitteeMemberListViewList
            Get
                ' Returns the field, which has no initializer, so callers must allow for Nothing.
                Return _CommitteeMembershipsCurrent
            End Get
        End Property

        ''' <summary>   Gets the communication type constant for email. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Protected Overridable ReadOnly Property ConstantCommTypeEmail() As String
            Get
                ' Protected and read-only: only this class and derived classes can read it.
                ' Nothing shown here assigns the field, so it stays String.Empty unless other code
                ' in the assembly sets it.
                Return _ConstantCommTypeEmail
            End Get
        End Property

        ''' <summary>   Gets the communication type constant for fax. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Protected Overridable ReadOnly Property ConstantCommTypeFax() As String
            Get
                Return _ConstantCommTypeFax
            End Get
        End Property

        ''' <summary>   Gets the communication type constant for mobile phone. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Protected Overridable ReadOnly Property ConstantCommTypeMobile() As String
            Get
                Return _ConstantCommTypeMobile
            End Get
        End Property

        ''' <summary>   Gets the communication type constant for phone. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Protected Overridable ReadOnly Property ConstantCommTypePhone() As String
            Get
                Return _ConstantCommTypePhone
            End Get
        End Property

        ''' <summary>   Gets the communication type constant for web. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Protected Overridable ReadOnly Property ConstantCommTypeWeb() As String
            Get
                Return _ConstantCommTypeWeb
            End Get
        End Property

        ''' <summary>   Gets the constant primary flag. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Protected Overridable ReadOnly Property ConstantPrimaryFlag() As Boolean
            Get
                ' Protected like the other Constant* values; it starts at False.
                Return _ConstantPrimaryFlag
            End Get
        End Property

        ''' <summary>   Gets the constant priority sequence. </summary>
        ''' <value> Type: System.Int32. </value>
        <Bindable(True)> _
        Protected Overridable ReadOnly Property ConstantPrioritySeq() As Integer
            Get
                ' Starts at 0 until its Friend field is assigned.
                Return _ConstantPrioritySeq
            End Get
        End Property

        ''' <summary>   Gets or sets the flag that allows creating SSO login record for customer. Default is Set to False. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property CreateSSOLoginFlag() As Boolean
            Get
                ' The field has no initializer, which is what gives the False default named in the
                ' doc comment.
                Return _CreateSSOLoginFlag
            End Get
            Set(ByVal value As Boolean)
                _CreateSSOLoginFlag = value
            End Set
        End Property

        ''' <summary>   Gets the customer alert message. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerAlertMessage() As String
            Get
                ' Read-only and not in the transient list.
                Return _CustomerAlertMessage
            End Get
        End Property

        ''' <summary>   Gets or sets the path that indicates the CustomerProfileTempUpload folder
        '''             underneath the Shared folder. This is used while uploading the customer 
        '''             profile images on the web site. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property CustomerProfileTempUploadSharedFilePath() As String
            Get
                ' Field-backed; it holds String.Empty until a path is assigned.
                Return _CustomerProfileTempUploadSharedFilePath
            End Get
            Set(ByVal value As String)
                _CustomerProfileTempUploadSharedFilePath = value
            End Set
        End Property

        ''' <summary>   Gets the first donation date. </summary>
        ''' <value> Type: System.DateTime. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property FirstDonationDate() As DateTime
            Get
                ' Returns DateTime.MinValue until assigned. This property does not read any stored
                ' Getter value.
                Return _FirstDonationDate
            End Get
        End Property

        ''' <summary>   Gets or sets the Event Detail ID for Fund Raising Appeal Account. </summary>
        ''' <value> Type: System.Int64. </value>
        <Bindable(True)> _
        Public Overridable Property FundEventDetailID() As Long
            Get
                ' Long field; 0 means no ID was assigned.
                Return _FundEventDetailID
            End Get
            Set(ByVal value As Long)
                _FundEventDetailID = value
            End Set
        End Property

        ''' <summary>   Gets a value indicating whether the customer is active. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsCustomerActive() As Boolean
            Get
                ' Read-only field; it is not derived here from CustomerStatusCode or any other
                ' stored value.
                Return _IsCustomerActive
            End Get
        End Property

        ''' <summary>   Gets or sets the flag that checks if duplicate check would skip for a
        '''             customer. It indicates true or false for skipping. By default when you create a
        '''             customer it will be false and hence duplicate check will run. When it is saved
        '''             as true then the next time customer is saved, duplicate check will be skipped. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property IsDuplicateMatchCheckCompleteFlag() As Boolean
            Get
                ' A plain field. The IsDuplicateMatchCheckComplete method below is a separate
                ' member.
                Return _IsDuplicateMatchCheckCompleteFlag
            End Get
            Set(ByVal value As Boolean)
                _IsDuplicateMatchCheckCompleteFlag = value
            End Set
        End Property

        ''' <summary>   Gets a flag indicating whether the customer is a member. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsMemberFlag() As Boolean
            Get
                ' Read-only field; it is not derived here from any stored value.
                Return _IsMemberFlag
            End Get
        End Property

        ''' <summary>   Gets or sets the value that determines if a record in ARVoucher needs to be
        '''             deleted for this customer. This happens when the customer's previous
        '''             CustomerAddressID is no longer used. This value represents if the record to be
        '''             deleted exists or not. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property IsRelatedDocumentDeleteRequired() As Boolean
            Get
                ' Field-backed and carried in the transient list.
                Return _IsRelatedDocumentDeleteRequired
            End Get
            Set(ByVal value As Boolean)
                _IsRelatedDocumentDeleteRequired = value
            End Set
        End Property

        ''' <summary>   Gets or sets a value indicating whether this object is transaction CC. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property IsTransactionCC() As Boolean
            Get
                Return _IsTransactionCC
            End Get
            Set(ByVal value As Boolean)
                _IsTransactionCC = value
            End Set
        End Property

        ''' <summary>   Gets or sets the category using which the associated map need to be used. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property MapCategory() As String
            Get
                ' MapCategory and MapType are separate fields; setting one leaves the other
                ' unchanged.
                Return _MapCategory
            End Get
            Set(ByVal value As String)
                _MapCategory = value
            End Set
        End Property

        ''' <summary>   Gets or sets the type using which the associated map need to be used. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property MapType() As String
            Get
                Return _MapType
            End Get
            Set(ByVal value As String)
                _MapType = value
            End Set
        End Property

        ''' <summary>   Gets or sets the type of the option. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property OptionType() As String
            Get
                Return _OptionType
            End Get
            Set(ByVal value As String)
                _OptionType = value
            End Set
        End Property

        ''' <summary>   Gets or sets a value indicating whether the override duplicate check. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property OverrideDuplicateCheck() As Boolean
            Get
                ' Separate from IsDuplicateMatchCheckCompleteFlag and NotADuplicateFlag; each
                ' holds its own value.
                Return _OverrideDuplicateCheck
            End Get
            Set(ByVal value As Boolean)
                _OverrideDuplicateCheck = value
            End Set
        End Property

        ''' <summary>   Gets the parent customer. </summary>
        ''' <value> Type: Customer. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ParentCustomer() As Customer
            Get
                ' Returns the Friend field. The value is Nothing unless it was assigned, and the
                ' transient list does not carry it.
                Return _ParentCustomer
            End Get
        End Property

        ''' <summary>   Gets or sets the primary address for new subcustomer creation. </summary>
        ''' <value> Type: System.Int64. </value>
        <Bindable(True)> _
        Public Overridable Property PrimaryAddressIDForNewSubCustomer() As Long
            Get
                ' Long field; 0 until assigned.
                Return _PrimaryAddressIDForNewSubCustomer
            End Get
            Set(ByVal value As Long)
                _PrimaryAddressIDForNewSubCustomer = value
            End Set
        End Property

        ''' <summary>   Gets or sets the reciprocal ID values. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property ReciprocalIDs() As String
            Get
                ' A single string; any separator inside it is not interpreted here.
                Return _ReciprocalIDs
            End Get
            Set(ByVal value As String)
                _ReciprocalIDs = value
            End Set
        End Property

        ''' <summary>   Gets or sets the registering to event identifier. </summary>
        ''' <value> Type: System.Int64. </value>
        <Bindable(True)> _
        Public Overridable Property RegisteringToEventId() As Long
            Get
                ' Long field; 0 until assigned.
                Return _RegisteringToEventId
            End Get
            Set(ByVal value As Long)
                _RegisteringToEventId = value
            End Set
        End Property

        ''' <summary>   Gets or sets the saved credit card removed. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property SavedCreditCardRemoved() As Boolean
            Get
                Return _SavedCreditCardRemoved
            End Get
            Set(ByVal value As Boolean)
                _SavedCreditCardRemoved = value
            End Set
        End Property

        ''' <summary>   Gets or sets the skip save flag. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property SkipSave() As Boolean
            Get
                ' A plain flag; this class never reads it.
                Return _SkipSave
            End Get
            Set(ByVal value As Boolean)
                _SkipSave = value
            End Set
        End Property

        ''' <summary>   Gets or sets the SSO customer token. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property SSOCustomerToken() As String
            Get
                Return _SSOCustomerToken
            End Get
            Set(ByVal value As String)
                _SSOCustomerToken = value
            End Set
        End Property

        ''' <summary>   Gets or sets a value indicating whether the SSO customer token is needed. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property SSOCustomerTokenNeeded() As Boolean
            Get
                ' Independent of SSOCustomerToken; it can be True while the token is empty.
                Return _SSOCustomerTokenNeeded
            End Get
            Set(ByVal value As Boolean)
                _SSOCustomerTokenNeeded = value
            End Set
        End Property

        ''' <summary>   Gets or sets a value indicating whether the state of the SSO new customer choose
        '''             password is. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property SSONewCustomerChoosePassword() As Boolean
            Get
                Return _SSONewCustomerChoosePassword
            End Get
            Set(ByVal value As Boolean)
                _SSONewCustomerChoosePassword = value
            End Set
        End Property

        ''' <summary>   Gets the identifier of the SSO web user. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property SSOWebUserID() As String
            Get
                ' Read-only and separate from WebUserID, which has a setter and is carried in the
                ' transient list.
                Return _SSOWebUserID
            End Get
        End Property

        ''' <summary>   Gets or sets the total amount for order history records. </summary>
        ''' <value> Type: System.Decimal. </value>
        <Bindable(True)> _
        Public Overridable Property TotalAmountForOrderHistoryRecords() As Decimal
            Get
                ' Holds whatever is assigned; no total in this class is computed from order
                ' history.
                Return _TotalAmountForOrderHistoryRecords
            End Get
            Set(ByVal value As Decimal)
                _TotalAmountForOrderHistoryRecords = value
            End Set
        End Property

        ''' <summary>   Gets or sets the total balance for order history records. </summary>
        ''' <value> Type: System.Decimal. </value>
        <Bindable(True)> _
        Public Overridable Property TotalBalanceForOrderHistoryRecords() As Decimal
            Get
                Return _TotalBalanceForOrderHistoryRecords
            End Get
            Set(ByVal value As Decimal)
                _TotalBalanceForOrderHistoryRecords = value
            End Set
        End Property

        ''' <summary>   Gets or sets the total balance plus total deferred for order history records. </summary>
        ''' <value> Type: System.Decimal. </value>
        <Bindable(True)> _
        Public Overridable Property TotalBalancePlusTotalDeferredForOrderHistoryRecords() As Decimal
            Get
                ' Not computed from TotalBalanceForOrderHistoryRecords and
                ' TotalDeferredPledgeAmountForOrderHistoryRecords. For a balance of 120.00 and
                ' deferred pledges of 30.00, it holds 150.00 only if a caller assigns 150.00.
                Return _TotalBalancePlusTotalDeferredForOrderHistoryRecords
            End Get
            Set(ByVal value As Decimal)
                _TotalBalancePlusTotalDeferredForOrderHistoryRecords = value
            End Set
        End Property

        ''' <summary>   Gets or sets the total deferred pledge amount for order history records. </summary>
        ''' <value> Type: System.Decimal. </value>
        <Bindable(True)> _
        Public Overridable Property TotalDeferredPledgeAmountForOrderHistoryRecords() As Decimal
            Get
                Return _TotalDeferredPledgeAmountForOrderHistoryRecords
            End Get
            Set(ByVal value As Decimal)
                _TotalDeferredPledgeAmountForOrderHistoryRecords = value
            End Set
        End Property

        ''' <summary>   Gets or sets the total non-pledge amount for order history records. </summary>
        ''' <value> Type: System.Decimal. </value>
        <Bindable(True)> _
        Public Overridable Property TotalNonPledgeAmountForOrderHistoryRecords() As Decimal
            Get
                ' Not derived from TotalAmountForOrderHistoryRecords or the pledge total; each
                ' total is set on its own.
                Return _TotalNonPledgeAmountForOrderHistoryRecords
            End Get
            Set(ByVal value As Decimal)
                _TotalNonPledgeAmountForOrderHistoryRecords = value
            End Set
        End Property

        ''' <summary>   Gets or sets the total pledge amount for order history records. </summary>
        ''' <value> Type: System.Decimal. </value>
        <Bindable(True)> _
        Public Overridable Property TotalPledgeAmountForOrderHistoryRecords() As Decimal
            Get
                Return _TotalPledgeAmountForOrderHistoryRecords
            End Get
            Set(ByVal value As Decimal)
                _TotalPledgeAmountForOrderHistoryRecords = value
            End Set
        End Property

        ''' <summary>   Gets or sets the update sub customer status code flag. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Protected Overridable Property UpdateSubCustomerStatusCodeFlag() As Boolean
            Get
                ' Protected, so only this class and derived classes can read or set it. Its value
                ' still travels through the transient list.
                Return _UpdateSubCustomerStatusCodeFlag
            End Get
            Set(ByVal value As Boolean)
                _UpdateSubCustomerStatusCodeFlag = value
            End Set
        End Property

        ''' <summary>   Gets or sets the identifier of the walk employer master customer. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property WalkEmployerMasterCustomerID() As String
            Get
                ' String half of the walk employer pair; WalkEmployerSubCustomerID holds the
                ' Integer half.
                Return _WalkEmployerMasterCustomerID
            End Get
            Set(ByVal value As String)
                _WalkEmployerMasterCustomerID = value
            End Set
        End Property

        ''' <summary>   Gets or sets the identifier of the walk employer sub customer. </summary>
        ''' <value> Type: System.Int32. </value>
        <Bindable(True)> _
        Public Overridable Property WalkEmployerSubCustomerID() As Integer
            Get
                ' Integer field; 0 until assigned.
                Return _WalkEmployerSubCustomerID
            End Get
            Set(ByVal value As Integer)
                _WalkEmployerSubCustomerID = value
            End Set
        End Property

        ''' <summary>   Gets or sets the web confirm password. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property WebConfirmPassword() As String
            Get
                ' Kept separately from WebPassword; no match between the two is checked here.
                Return _WebConfirmPassword
            End Get
            Set(ByVal value As String)
                _WebConfirmPassword = value
            End Set
        End Property

        ''' <summary>   Gets or sets the flag that identifies if the customer is coming from the web
        '''             registration page. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property WebCustomerRegistrationFlag() As Boolean
            Get
                Return _WebCustomerRegistrationFlag
            End Get
            Set(ByVal value As Boolean)
                _WebCustomerRegistrationFlag = value
            End Set
        End Property

        ''' <summary>   Gets or sets the Web password for the customer. This password is used to
        '''             allow the customer to log in to the web site. This value would not be
        '''             stored in any field in Customer or WebUser table. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property WebPassword() As String
            Get
                Return _WebPassword
            End Get
            Set(ByVal value As String)
                _WebPassword = value
            End Set
        End Property

        ''' <summary>   Gets or sets the identifier of the web user. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property WebUserID() As String
            Get
                ' Has a setter and travels in the transient list, unlike SSOWebUserID.
                Return _WebUserID
            End Get
            Set(ByVal value As String)
                _WebUserID = value
            End Set
        End Property

        ''' <summary>   Gets or sets the C MTY card issue date.  </summary>
        ''' <value> Type: System.DateTime. </value>
        <Bindable(True)> _
        Public Overridable Property DRATATIXCardIssuedate As DateTime
            Get
                ' Stored through Getter/Setter under "DRATATIXCardIssuedate", spelled and cased as in
                ' propertyNames(1). The key string must match exactly, and a misspelled key still
                ' compiles. CDate of Nothing returns DateTime.MinValue.
                Return CDate(Me.Getter("DRATATIXCardIssuedate"))
            End Get
            Set(ByVal Value As DateTime)
                Me.Setter("DRATATIXCardIssuedate", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the C MTY facility card number.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property DRATATIXFacilityCardNumber As String
            Get
                ' Key must match propertyNames(2) exactly.
                Return CStr(Me.Getter("DRATATIXFacilityCardNumber"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXFacilityCardNumber", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the cm ty previous facility cardno.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property DrataTixPrevFacilityCardno As String
            Get
                ' The key keeps the property's exact casing, DrataTixPrevFacilityCardno, as
                ' propertyNames(4) does.
                Return CStr(Me.Getter("DrataTixPrevFacilityCardno"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("DrataTixPrevFacilityCardno", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the total count of the C MTY guest pass.  </summary>
        ''' <value> Type: System.Int32. </value>
        <Bindable(True)> _
        Public Overridable Property DRATATIXTotalGuestPassCount As Integer
            Get
                ' CInt of Nothing returns 0. Listed at propertyNames(5).
                Return CInt(Me.Getter("DRATATIXTotalGuestPassCount"))
            End Get
            Set(ByVal Value As Integer)
                Me.Setter("DRATATIXTotalGuestPassCount", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the nickname.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property Nickname As String
            Get
                ' Listed at propertyNames(6), so it sorts right after the DRATATIX fields.
                Return CStr(Me.Getter("Nickname"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("Nickname", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the identifier of the master customer.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property MasterCustomerId As String
            Get
                ' MasterCustomerId and SubCustomerId are separate stored values, at
                ' propertyNames(7) and (8).
                Return CStr(Me.Getter("MasterCustomerId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("MasterCustomerId", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the identifier of the sub customer.  </summary>
        ''' <value> Type: System.Int32. </value>
        <Bindable(True)> _
        Public Overridable Property SubCustomerId As Integer
            Get
                ' CInt of Nothing returns 0, so an unset sub customer reads as 0.
                Return CInt(Me.Getter("SubCustomerId"))
            End Get
            Set(ByVal Value As Integer)
                Me.Setter("SubCustomerId", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the identifier of the organization.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property OrganizationId As String
            Get
                Return CStr(Me.Getter("OrganizationId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("OrganizationId", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the identifier of the organization unit.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId As String
            Get
                Return CStr(Me.Getter("OrganizationUnitId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("OrganizationUnitId", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the type of the record.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property RecordType As String
            Get
                ' RecordType is a free string here; no allowed values are checked.
                Return CStr(Me.Getter("RecordType"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("RecordType", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the name of the search.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property SearchName As String
            Get
                ' Set directly here. ComputeSearchName, which would fill it, throws in this class.
                Return CStr(Me.Getter("SearchName"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("SearchName", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the name of the label.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property LabelName As String
            Get
                ' ComputeLabelName throws in this class, so in this class this setter is the only
                ' path that fills LabelName.
                Return CStr(Me.Getter("LabelName"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("LabelName", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the can place order is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property CanPlaceOrderFlag As Boolean
            Get
                ' CBool of Nothing returns False.
                Return CBool(Me.Getter("CanPlaceOrderFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("CanPlaceOrderFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the first name.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property FirstName As String
            Get
                ' Setting FirstName does not recompute SearchName, LabelName, LastFirstName or the
                ' salutations; the Compute* methods throw in this class.
                Return CStr(Me.Getter("FirstName"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("FirstName", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the name of the last.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property LastName As String
            Get
                ' LastFirstName is a separate stored value and is not rebuilt when LastName
                ' changes.
                Return CStr(Me.Getter("LastName"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("LastName", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the formal salutation.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property FormalSalutation As String
            Get
                ' ComputeFormalSalutation throws in this class, so this value is whatever was set
                ' or loaded.
                Return CStr(Me.Getter("FormalSalutation"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("FormalSalutation", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the informal salutation.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property InformalSalutation As String
            Get
                ' ComputeInformalSalutation throws in this class; the value is only what was set
                ' or loaded.
                Return CStr(Me.Getter("InformalSalutation"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("InformalSalutation", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the customer status date.  </summary>
        ''' <value> Type: System.DateTime. </value>
        <Bindable(True)> _
        Public Overridable Property CustomerStatusDate As DateTime
            Get
                ' Listed at propertyNames(21), after CustomerClassCode (19) and CustomerStatusCode
                ' (20), although it is declared before them.
                Return CDate(Me.Getter("CustomerStatusDate"))
            End Get
            Set(ByVal Value As DateTime)
                Me.Setter("CustomerStatusDate", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the allow fax is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property AllowFaxFlag As Boolean
            Get
                ' The Allow* flags are separate stored values; none is derived from another here.
                Return CBool(Me.Getter("AllowFaxFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("AllowFaxFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the allow email is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property AllowEmailFlag As Boolean
            Get
                Return CBool(Me.Getter("AllowEmailFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("AllowEmailFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the allow phone is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property AllowPhoneFlag As Boolean
            Get
                Return CBool(Me.Getter("AllowPhoneFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("AllowPhoneFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the allow label sales is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property AllowLabelSalesFlag As Boolean
            Get
                Return CBool(Me.Getter("AllowLabelSalesFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("AllowLabelSalesFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the allow solicitation is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property AllowSolicitationFlag As Boolean
            Get
                Return CBool(Me.Getter("AllowSolicitationFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("AllowSolicitationFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the allow internal mail is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property AllowInternalMailFlag As Boolean
            Get
                Return CBool(Me.Getter("AllowInternalMailFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("AllowInternalMailFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the solicitation removal date.  </summary>
        ''' <value> Type: System.DateTime. </value>
        <Bindable(True)> _
        Public Overridable Property SolicitationRemovalDate As DateTime
            Get
                ' Not tied here to AllowSolicitationFlag; changing the flag does not set this
                ' date.
                Return CDate(Me.Getter("SolicitationRemovalDate"))
            End Get
            Set(ByVal Value As DateTime)
                Me.Setter("SolicitationRemovalDate", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the taxable is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property TaxableFlag As Boolean
            Get
                ' TaxableFlag, FederalTaxId, VATId and TaxExemptId are independent here; no
                ' consistency between them is checked.
                Return CBool(Me.Getter("TaxableFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("TaxableFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the federal tax identifier.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property FederalTaxId As String
            Get
                Return CStr(Me.Getter("FederalTaxId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("FederalTaxId", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the vat identifier.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property VATId As String
            Get
                Return CStr(Me.Getter("VATId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("VATId", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the identifier of the tax exempt.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property TaxExemptId As String
            Get
                Return CStr(Me.Getter("TaxExemptId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("TaxExemptId", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the foundation is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property FoundationFlag As Boolean
            Get
                Return CBool(Me.Getter("FoundationFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("FoundationFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the fund raising matching is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property FundRaisingMatchingFlag As Boolean
            Get
                ' The matching flag, percent and limit are separate stored values, and the percent
                ' is not checked against the flag.
                Return CBool(Me.Getter("FundRaisingMatchingFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("FundRaisingMatchingFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the fund raising matching percent.  </summary>
        ''' <value> Type: System.Decimal. </value>
        <Bindable(True)> _
        Public Overridable Property FundRaisingMatchingPercent As Decimal
            Get
                ' CDec of Nothing returns 0; no range is enforced on the percent here.
                Return CDec(Me.Getter("FundRaisingMatchingPercent"))
            End Get
            Set(ByVal Value As Decimal)
                Me.Setter("FundRaisingMatchingPercent", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the fund raising matching limit.  </summary>
        ''' <value> Type: System.Int64. </value>
        <Bindable(True)> _
        Public Overridable Property FundRaisingMatchingLimit As Long
            Get
                ' Long, read with CLng.
                Return CLng(Me.Getter("FundRaisingMatchingLimit"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("FundRaisingMatchingLimit", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the code of the list.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property ListCode As String
            Get
                Return CStr(Me.Getter("ListCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("ListCode", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the not a duplicate is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property NotADuplicateFlag As Boolean
            Get
                ' Stored through Setter, unlike OverrideDuplicateCheck and
                ' IsDuplicateMatchCheckCompleteFlag, which are transient fields.
                Return CBool(Me.Getter("NotADuplicateFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("NotADuplicateFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the merged to master customer.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property MergedToMasterCustomer As String
            Get
                ' The merged-to values are a String and Integer pair, laid out like
                ' MasterCustomerId and SubCustomerId.
                Return CStr(Me.Getter("MergedToMasterCustomer"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("MergedToMasterCustomer", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the merged to sub customer.  </summary>
        ''' <value> Type: System.Int32. </value>
        <Bindable(True)> _
        Public Overridable Property MergedToSubCustomer As Integer
            Get
                Return CInt(Me.Getter("MergedToSubCustomer"))
            End Get
            Set(ByVal Value As Integer)
                Me.Setter("MergedToSubCustomer", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the exhibitor is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property ExhibitorFlag As Boolean
            Get
                Return CBool(Me.Getter("ExhibitorFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("ExhibitorFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the work phone.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property WorkPhone As String
            Get
                Return CStr(Me.Getter("WorkPhone"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("WorkPhone", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the primary mobile phone.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property PrimaryMobilePhone As String
            Get
                ' Listed at propertyNames(43), while its location code sits at 49, grouped with
                ' the other location codes.
                Return CStr(Me.Getter("PrimaryMobilePhone"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PrimaryMobilePhone", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the primary phone.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property PrimaryPhone As String
            Get
                Return CStr(Me.Getter("PrimaryPhone"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PrimaryPhone", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the primary fax.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property PrimaryFax As String
            Get
                Return CStr(Me.Getter("PrimaryFax"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PrimaryFax", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the primary email address.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property PrimaryEmailAddress As String
            Get
                ' A plain stored string. PrimaryEmailRecord is a separate object under its own key
                ' and is not synced from this value here.
                Return CStr(Me.Getter("PrimaryEmailAddress"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PrimaryEmailAddress", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the primary URL.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property PrimaryUrl As String
            Get
                Return CStr(Me.Getter("PrimaryUrl"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PrimaryUrl", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the primary job title.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property PrimaryJobTitle As String
            Get
                Return CStr(Me.Getter("PrimaryJobTitle"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PrimaryJobTitle", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the publish primary fax is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property PublishPrimaryFaxFlag As Boolean
            Get
                ' The Publish* flags are listed together at propertyNames(53) to (57).
                Return CBool(Me.Getter("PublishPrimaryFaxFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("PublishPrimaryFaxFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the publish primary mobile phone is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property PublishPrimaryMobilePhoneFlag As Boolean
            Get
                Return CBool(Me.Getter("PublishPrimaryMobilePhoneFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("PublishPrimaryMobilePhoneFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the publish primary phone is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property PublishPrimaryPhoneFlag As Boolean
            Get
                Return CBool(Me.Getter("PublishPrimaryPhoneFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("PublishPrimaryPhoneFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the publish primary email is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property PublishPrimaryEmailFlag As Boolean
            Get
                Return CBool(Me.Getter("PublishPrimaryEmailFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("PublishPrimaryEmailFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the publish work phone is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property PublishWorkPhoneFlag As Boolean
            Get
                Return CBool(Me.Getter("PublishWorkPhoneFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("PublishWorkPhoneFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets the added by.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy As String
            Get
                ' Read-only: there is no Setter call for the added and changed values, so they
                ' come only from what Getter returns.
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property

        ''' <summary>   Gets the added on.  </summary>
        ''' <value> Type: System.DateTime. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn As DateTime
            Get
                ' CDate of Nothing returns DateTime.MinValue.
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property

        ''' <summary>   Gets the Changed by. </summary>
        ''' <value> Type: System.String.  </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property

        ''' <summary>   Gets the changed on.  </summary>
        ''' <value> Type: System.DateTime. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn As DateTime
            Get
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property

        ''' <summary>   Gets the identifier of the concurrency.  </summary>
        ''' <value> Type: System.Int64. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                ' No setter, so callers cannot change ConcurrencyId through this class.
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property

        ''' <summary>   Gets or sets the identifier of the image.  </summary>
        ''' <value> Type: System.Int64. </value>
        <Bindable(True)> _
        Public Overridable Property ImageId As Long
            Get
                ' Long, read with CLng; an unset image reads as 0.
                Return CLng(Me.Getter("ImageId"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("ImageId", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the preferred comm method code.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property PreferredCommMethodCode As String
            Get
                Return CStr(Me.Getter("PreferredCommMethodCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PreferredCommMethodCode", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the bill primary employer is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property BillPrimaryEmployerFlag As Boolean
            Get
                Return CBool(Me.Getter("BillPrimaryEmployerFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("BillPrimaryEmployerFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the name of the last first.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property LastFirstName As String
            Get
                ' Stored separately from FirstName and LastName; ComputeLastFirstName throws in
                ' this class.
                Return CStr(Me.Getter("LastFirstName"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("LastFirstName", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the state code of the transcript.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property TranscriptStateCode As String
            Get
                ' Listed at propertyNames(69), after TranscriptCountryCode at 68, though declared
                ' before it.
                Return CStr(Me.Getter("TranscriptStateCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("TranscriptStateCode", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the identifier of the original customer address. </summary>
        ''' <value> Type: System.Int64. </value>
        <Bindable(True)> _
        Public Overridable Property OriginalCustomerAddressId As Long
            Get
                ' Long, read with CLng; an unset address ID reads as 0.
                Return CLng(Me.Getter("OriginalCustomerAddressId"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("OriginalCustomerAddressId", Value)
            End Set
        End Property

        ''' <summary>    Gets or sets a flag indicating whether the web segment creation is. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property WebSegmentCreationFlag As Boolean
            Get
                Return CBool(Me.Getter("WebSegmentCreationFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("WebSegmentCreationFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the segment qualifier for 1. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property SegmentQualifier1 As String
            Get
                ' Segment qualifiers 1 and 2 are listed at propertyNames(74) and (75).
                Return CStr(Me.Getter("SegmentQualifier1"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("SegmentQualifier1", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the segment qualifier for 2. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property SegmentQualifier2 As String
            Get
                Return CStr(Me.Getter("SegmentQualifier2"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("SegmentQualifier2", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the Include in Directory is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property IncludeInDirectoryFlag As Boolean
            Get
                Return CBool(Me.Getter("IncludeInDirectoryFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("IncludeInDirectoryFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the segment description.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property SegmentDescription As String
            Get
                Return CStr(Me.Getter("SegmentDescription"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("SegmentDescription", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the can create segments is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property CanCreateSegmentsFlag As Boolean
            Get
                Return CBool(Me.Getter("CanCreateSegmentsFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("CanCreateSegmentsFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the identifier of the primary contact master customer. </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property PrimaryContactMasterCustomerId As String
            Get
                ' A String and Integer pair like MasterCustomerId and SubCustomerId.
                ' PrimaryContactCustomer is a separate object under its own key.
                Return CStr(Me.Getter("PrimaryContactMasterCustomerId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PrimaryContactMasterCustomerId", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the identifier of the primary contact sub customer. </summary>
        ''' <value> Type: System.Int32. </value>
        <Bindable(True)> _
        Public Overridable Property PrimaryContactSubCustomerId As Integer
            Get
                Return CInt(Me.Getter("PrimaryContactSubCustomerId"))
            End Get
            Set(ByVal Value As Integer)
                Me.Setter("PrimaryContactSubCustomerId", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the volunteer is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property VolunteerFlag As Boolean
            Get
                Return CBool(Me.Getter("VolunteerFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("VolunteerFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the advertiser is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property AdvertiserFlag As Boolean
            Get
                Return CBool(Me.Getter("AdvertiserFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("AdvertiserFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the bpa title only is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property BpaTitleOnlyFlag As Boolean
            Get
                Return CBool(Me.Getter("BpaTitleOnlyFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("BpaTitleOnlyFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the prospect identifier.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property ProspectId As String
            Get
                Return CStr(Me.Getter("ProspectId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("ProspectId", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the potential duplicate review is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property PotentialDuplicateReviewFlag As Boolean
            Get
                Return CBool(Me.Getter("PotentialDuplicateReviewFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("PotentialDuplicateReviewFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the duplicate reason.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property DuplicateReason As String
            Get
                Return CStr(Me.Getter("DuplicateReason"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("DuplicateReason", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the duplicate match probability.  </summary>
        ''' <value> Type: System.Decimal. </value>
        <Bindable(True)> _
        Public Overridable Property DuplicateMatchProbability As Decimal
            Get
                ' Decimal read with CDec; no range is enforced here.
                Return CDec(Me.Getter("DuplicateMatchProbability"))
            End Get
            Set(ByVal Value As Decimal)
                Me.Setter("DuplicateMatchProbability", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the identifier of the original organization.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property OriginalOrganizationId As String
            Get
                ' The original organization values are separate from OrganizationId and
                ' OrganizationUnitId and are not copied from them here.
                Return CStr(Me.Getter("OriginalOrganizationId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("OriginalOrganizationId", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the identifier of the original organization unit.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property OriginalOrganizationUnitId As String
            Get
                Return CStr(Me.Getter("OriginalOrganizationUnitId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("OriginalOrganizationUnitId", Value)
            End Set
        End Property

        ''' <summary>    Gets or sets a flag indicating whether the allow system notification is. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property AllowSystemNotificationFlag As Boolean
            Get
                Return CBool(Me.Getter("AllowSystemNotificationFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("AllowSystemNotificationFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets a flag indicating whether the allow advocacy is.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property AllowAdvocacyFlag As Boolean
            Get
                Return CBool(Me.Getter("AllowAdvocacyFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("AllowAdvocacyFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the name of the primary search group.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property PrimarySearchGroup As String
            Get
                ' Listed at propertyNames(94). PrimarySearchPostalMap is a separate collection
                ' under its own key.
                Return CStr(Me.Getter("PrimarySearchGroup"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PrimarySearchGroup", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the primary search group override flag.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property PrimarySearchGroupOverrideFlag As Boolean
            Get
                Return CBool(Me.Getter("PrimarySearchGroupOverrideFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("PrimarySearchGroupOverrideFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the flag indicating whether the Include in web mobile directory is. </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property IncludeInWebMobileDirectoryFlag As Boolean
            Get
                Return CBool(Me.Getter("IncludeInWebMobileDirectoryFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("IncludeInWebMobileDirectoryFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the actual guest checkout flag stored in DB.  </summary>
        ''' <value> Type: System.Boolean. </value>
        <Bindable(True)> _
        Public Overridable Property GuestCheckoutFlag As Boolean
            Get
                ' Last entry in the ordering list, propertyNames(97).
                Return CBool(Me.Getter("GuestCheckoutFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("GuestCheckoutFlag", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets Business context - C Branch.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property DRATATIXBranch As String
            Get
                ' First in the ordering list, propertyNames(0), though declared near the end.
                Return CStr(Me.Getter("DRATATIXBranch"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXBranch", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the C MTY issuing branch.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property DRATATIXIssuingBranch As String
            Get
                ' Listed at propertyNames(3), between DRATATIXFacilityCardNumber and
                ' DrataTixPrevFacilityCardno.
                Return CStr(Me.Getter("DRATATIXIssuingBranch"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("DRATATIXIssuingBranch", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the code of the customer class.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property CustomerClassCode As String
            Get
                ' Declared late but listed at propertyNames(19), just ahead of CustomerStatusCode.
                Return CStr(Me.Getter("CustomerClassCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("CustomerClassCode", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the code of the customer status.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property CustomerStatusCode As String
            Get
                ' Not checked here; ValidateCustomerStatus throws in this class.
                Return CStr(Me.Getter("CustomerStatusCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("CustomerStatusCode", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the code of the primary mobile phone location.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property PrimaryMobilePhoneLocationCode As String
            Get
                Return CStr(Me.Getter("PrimaryMobilePhoneLocationCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PrimaryMobilePhoneLocationCode", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the code of the primary phone location.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property PrimaryPhoneLocationCode As String
            Get
                Return CStr(Me.Getter("PrimaryPhoneLocationCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PrimaryPhoneLocationCode", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the code of the primary email location.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property PrimaryEmailLocationCode As String
            Get
                Return CStr(Me.Getter("PrimaryEmailLocationCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PrimaryEmailLocationCode", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the code of the primary fax location.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property PrimaryFaxLocationCode As String
            Get
                Return CStr(Me.Getter("PrimaryFaxLocationCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PrimaryFaxLocationCode", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the code of the default language.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property DefaultLanguageCode As String
            Get
                Return CStr(Me.Getter("DefaultLanguageCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("DefaultLanguageCode", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the code of the country of the transcript.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property TranscriptCountryCode As String
            Get
                ' Listed at propertyNames(68).
                Return CStr(Me.Getter("TranscriptCountryCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("TranscriptCountryCode", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the code of the original customer address type.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property OriginalCustomerAddressTypeCode As String
            Get
                ' Listed at propertyNames(71), right after OriginalCustomerAddressId.
                Return CStr(Me.Getter("OriginalCustomerAddressTypeCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("OriginalCustomerAddressTypeCode", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the code of the segment rule.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property SegmentRuleCode As String
            Get
                Return CStr(Me.Getter("SegmentRuleCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("SegmentRuleCode", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the code of the original source.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property OriginalSourceCode As String
            Get
                Return CStr(Me.Getter("OriginalSourceCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("OriginalSourceCode", Value)
            End Set
        End Property

        ''' <summary>   Gets or sets the code of the currency.  </summary>
        ''' <value> Type: System.String. </value>
        <Bindable(True)> _
        Public Overridable Property CurrencyCode As String
            Get
                Return CStr(Me.Getter("CurrencyCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("CurrencyCode", Value)
            End Set
        End Property

        ''' <summary>    Gets the activities. </summary>
        ''' <value> Type: CustomerActivities. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Activities As CustomerActivities
            Get
                ' DirectCast does no conversion. Getter must return a CustomerActivities or a
                ' derived type, otherwise this throws InvalidCastException; Nothing passes through
                ' as Nothing.
                Return DirectCast(Getter("Activities"), CustomerActivities)
            End Get
        End Property

        ''' <summary>   Gets the address details. </summary>
        ''' <value> Type: CustomerAddressDetails. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddressDetails As CustomerAddressDetails
            Get
                ' A separate key from Addresses and PrimaryAddress, so each returns its own
                ' object.
                Return DirectCast(Getter("AddressDetails"), CustomerAddressDetails)
            End Get
        End Property

        ''' <summary>   Gets the addresses.  </summary>
        ''' <value> Type: CustomerAddresses. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Addresses As CustomerAddresses
            Get
                ' No setter, so callers cannot attach a different collection through this
                ' property.
                Return DirectCast(Getter("Addresses"), CustomerAddresses)
            End Get
        End Property

        ''' <summary>   Gets the advertising agency customer.  </summary>
        ''' <value> Type: Milerel.API.Generated.AdvertisingInfo.AdvertisingAgencyCustomer. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AdvertisingAgencyCustomer As Milerel.API.Generated.AdvertisingInfo.AdvertisingAgencyCustomer
            Get
                ' The advertising types come from another namespace; DirectCast still requires
                ' that exact type or a derived one.
                Return DirectCast(Getter("AdvertisingAgencyCustomer"), Milerel.API.Generated.AdvertisingInfo.AdvertisingAgencyCustomer)
            End Get
        End Property

        ''' <summary>   Gets the advertising customer.  </summary>
        ''' <value> Type: Milerel.API.Generated.AdvertisingInfo.AdvertisingCustomer. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AdvertisingCustomer As Milerel.API.Generated.AdvertisingInfo.AdvertisingCustomer
            Get
                Return DirectCast(Getter("AdvertisingCustomer"), Milerel.API.Generated.AdvertisingInfo.AdvertisingCustomer)
            End Get
        End Property

        ''' <summary>   Gets the alert.  </summary>
        ''' <value> Type: CustomerAlert. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Alert As CustomerAlert
            Get
                ' A single object under the key "Alert". CustomerAlertMessage is a separate
                ' read-only field and is not filled from it here.
                Return DirectCast(Getter("Alert"), CustomerAlert)
            End Get
        End Property

        ''' <summary>   Gets the aliases.   </summary>
        ''' <value> Type: CustomerAliases. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Aliases As CustomerAliases
            Get
                Return DirectCast(Getter("Aliases"), CustomerAliases)
            End Get
        End Property

        ''' <summary>   Gets all emp activities.  </summary>
        ''' <value> Type: CustomerActivities. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AllEmpActivities As CustomerActivities
            Get
                ' Same type as Activities but a different key, so each property returns its own
                ' collection.
                Return DirectCast(Getter("AllEmpActivities"), CustomerActivities)
            End Get
        End Property

        ''' <summary>   Gets all related activities.  </summary>
        ''' <value> Type: CustomerActivities. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AllRelatedActivities As CustomerActivities
            Get
                ' Same CustomerActivities type, under the key "AllRelatedActivities".
                Return DirectCast(Getter("AllRelatedActivities"), CustomerActivities)
            End Get
        End Property

        ''' <summary>   Gets the application event customers.  </summary>
        ''' <value> Type: Milerel.API.Generated.ApplicationInfo.ApplicationEventCustomers. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ApplicationEventCustomers As Milerel.API.Generated.ApplicationInfo.ApplicationEventCustomers
            Get
                Return DirectCast(Getter("ApplicationEventCustomers"), Milerel.API.Generated.ApplicationInfo.ApplicationEventCustomers)
            End Get
        End Property

        ''' <summary>   Gets the application image.  </summary>
        ''' <value> Type: Milerel.API.Generated.ApplicationInfo.ApplicationImage. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ApplicationImage As Milerel.API.Generated.ApplicationInfo.ApplicationImage
            Get
                Return DirectCast(Getter("ApplicationImage"), Milerel.API.Generated.ApplicationInfo.ApplicationImage)
            End Get
        End Property

        ''' <summary>   Gets the application organization units.  </summary>
        ''' <value> Type: Milerel.API.Generated.ApplicationInfo.ApplicationOrganizationUnits. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ApplicationOrganizationUnits As Milerel.API.Generated.ApplicationInfo.ApplicationOrganizationUnits
            Get
                Return DirectCast(Getter("ApplicationOrganizationUnits"), Milerel.API.Generated.ApplicationInfo.ApplicationOrganizationUnits)
            End Get
        End Property

        '''<summary>   Gets the AR vouchers. </summary>
        ''' <value> Type: Milerel.API.Generated.AccountingInfo.ARVouchers. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ARVouchers As Milerel.API.Generated.AccountingInfo.ARVouchers
            Get
                ' IsRelatedDocumentDeleteRequired does not touch this collection in this class.
                Return DirectCast(Getter("ARVouchers"), Milerel.API.Generated.AccountingInfo.ARVouchers)
            End Get
        End Property

        ''' <summary>   Gets the basis histories.  </summary>
        ''' <value> Type: CustomerBasisHistories. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property BasisHistories As CustomerBasisHistories
            Get
                Return DirectCast(Getter("BasisHistories"), CustomerBasisHistories)
            End Get
        End Property

        ''' <summary>   Gets the bill to orders.  </summary>
        ''' <value> Type: Milerel.API.Generated.OrderInfo.OrderMasters. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property BillToOrders As Milerel.API.Generated.OrderInfo.OrderMasters
            Get
                ' BillToOrders, OrdersWithBalances and ShipToOrders share the OrderMasters type
                ' under three keys.
                Return DirectCast(Getter("BillToOrders"), Milerel.API.Generated.OrderInfo.OrderMasters)
            End Get
        End Property

        ''' <summary>   Gets the biography.  </summary>
        ''' <value> Type: CustomerBiography. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Biography As CustomerBiography
            Get
                Return DirectCast(Getter("Biography"), CustomerBiography)
            End Get
        End Property

        ''' <summary>   Gets the certifications.  </summary>
        ''' <value> Type: Milerel.API.Generated.CertificationInfo.CertificationCustomerCertifications. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Certifications As Milerel.API.Generated.CertificationInfo.CertificationCustomerCertifications
            Get
                Return DirectCast(Getter("Certifications"), Milerel.API.Generated.CertificationInfo.CertificationCustomerCertifications)
            End Get
        End Property

        ''' <summary>   Gets the comments.  </summary>
        ''' <value> Type: CustomerComments. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Comments As CustomerComments
            Get
                Return DirectCast(Getter("Comments"), CustomerComments)
            End Get
        End Property

        ''' <summary>   Gets the committee customer information.  </summary>
        ''' <value> Type: CommitteeCustomer. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CommitteeCustomerInfo As CommitteeCustomer
            Get
                ' A single object. CompanyCustomerInfo, IndividualCustomerInfo and
                ' SubgroupCustomerInfo are other keys with their own types.
                Return DirectCast(Getter("CommitteeCustomerInfo"), CommitteeCustomer)
            End Get
        End Property

        ''' <summary>   Gets the committee members.  </summary>
        ''' <value> Type: Milerel.API.Generated.CommitteeInfo.CommitteeMembers. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CommitteeMembers As Milerel.API.Generated.CommitteeInfo.CommitteeMembers
            Get
                ' CommitteeMembers and CommitteeMemberships share one type under different keys.
                Return DirectCast(Getter("CommitteeMembers"), Milerel.API.Generated.CommitteeInfo.CommitteeMembers)
            End Get
        End Property

        ''' <summary>   Gets the committee memberships.  </summary>
        ''' <value> Type: Milerel.API.Generated.CommitteeInfo.CommitteeMembers. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CommitteeMemberships As Milerel.API.Generated.CommitteeInfo.CommitteeMembers
            Get
                Return DirectCast(Getter("CommitteeMemberships"), Milerel.API.Generated.CommitteeInfo.CommitteeMembers)
            End Get
        End Property

        ''' <summary>   Gets the committee memberships all.  </summary>
        ''' <value> Type: Milerel.API.Generated.CommitteeInfo.CommitteeMemberListViewList. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CommitteeMembershipsAll As Milerel.API.Generated.CommitteeInfo.CommitteeMemberListViewList
            Get
                ' Same list type as the CommitteeMembershipsCurrent field, but this one is read
                ' through Getter.
                Return DirectCast(Getter("CommitteeMembershipsAll"), Milerel.API.Generated.CommitteeInfo.CommitteeMemberListViewList)
            End Get
        End Property

        ''' <summary>   Gets the list of committee members.  </summary>
        ''' <value> Type: Milerel.API.Generated.CommitteeInfo.CommitteeMemberListViewList. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CommitteeMembersList As Milerel.API.Generated.CommitteeInfo.CommitteeMemberListViewList
            Get
                Return DirectCast(Getter("CommitteeMembersList"), Milerel.API.Generated.CommitteeInfo.CommitteeMemberListViewList)
            End Get
        End Property

        ''' <summary>   Gets the committee nominations.  </summary>
        ''' <value> Type: Milerel.API.Generated.CommitteeInfo.CommitteeNominations. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CommitteeNominations As Milerel.API.Generated.CommitteeInfo.CommitteeNominations
            Get
                Return DirectCast(Getter("CommitteeNominations"), Milerel.API.Generated.CommitteeInfo.CommitteeNominations)
            End Get
        End Property

        ''' <summary>   Gets the committee nomination view list.  </summary>
        ''' <value> Type: Milerel.API.Generated.CommitteeInfo.CommitteeNominationViewList. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CommitteeNominationViewList As Milerel.API.Generated.CommitteeInfo.CommitteeNominationViewList
            Get
                Return DirectCast(Getter("CommitteeNominationViewList"), Milerel.API.Generated.CommitteeInfo.CommitteeNominationViewList)
            End Get
        End Property

        ''' <summary>   Gets the committee participations.  </summary>
        ''' <value> Type: Milerel.API.Generated.CommitteeInfo.CommitteeMemberListViewList. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CommitteeParticipation As Milerel.API.Generated.CommitteeInfo.CommitteeMemberListViewList
            Get
                Return DirectCast(Getter("CommitteeParticipation"), Milerel.API.Generated.CommitteeInfo.CommitteeMemberListViewList)
            End Get
        End Property

        ''' <summary>   Gets the committee structure masters.  </summary>
        ''' <value> Type: Milerel.API.Generated.CommitteeInfo.CommitteeStructureMasters. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CommitteeStructureMasters As Milerel.API.Generated.CommitteeInfo.CommitteeStructureMasters
            Get
                Return DirectCast(Getter("CommitteeStructureMasters"), Milerel.API.Generated.CommitteeInfo.CommitteeStructureMasters)
            End Get
        End Property

        ''' <summary>   Gets the communication emergency contacts.  </summary>
        ''' <value> Type: CustomerCommunicationEmergencyContacts. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CommunicationEmergencyContacts As CustomerCommunicationEmergencyContacts
            Get
                Return DirectCast(Getter("CommunicationEmergencyContacts"), CustomerCommunicationEmergencyContacts)
            End Get
        End Property

        ''' <summary>   Gets the communications.  </summary>
        ''' <value> Type: CustomerCommunications. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Communications As CustomerCommunications
            Get
                ' The collection. The Primary*Record properties return single
                ' CustomerCommunication objects under their own keys.
                Return DirectCast(Getter("Communications"), CustomerCommunications)
            End Get
        End Property

        ''' <summary>   Gets information describing the company customer.  </summary>
        ''' <value> Type: CompanyCustomer. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CompanyCustomerInfo As CompanyCustomer
            Get
                Return DirectCast(Getter("CompanyCustomerInfo"), CompanyCustomer)
            End Get
        End Property

        ''' <summary>   Gets the constituent roles.  </summary>
        ''' <value> Type: CustomerConstituentRoles. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConstituentRoles As CustomerConstituentRoles
            Get
                Return DirectCast(Getter("ConstituentRoles"), CustomerConstituentRoles)
            End Get
        End Property

        ''' <summary>   Gets the coupons.  </summary>
        ''' <value> Type: CustomerCoupons. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Coupons As CustomerCoupons
            Get
                Return DirectCast(Getter("Coupons"), CustomerCoupons)
            End Get
        End Property

        ''' <summary>   Gets the credit cards.  </summary>
        ''' <value> Type: CustomerCreditCards. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCards As CustomerCreditCards
            Get
                ' CreditCards, CustomerCreditCardProfiles and SavedCreditCards are three keys with
                ' three types.
                Return DirectCast(Getter("CreditCards"), CustomerCreditCards)
            End Get
        End Property

        ''' <summary>   Gets credit information and contact for list credit.  </summary>
        ''' <value> Type: CustomerCreditInfoList. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditInfoList As CustomerCreditInfoList
            Get
                Return DirectCast(Getter("CreditInfoList"), CustomerCreditInfoList)
            End Get
        End Property

        ''' <summary>   Gets information describing the customer matching gift plan.  </summary>
        ''' <value> Type: CustomerFundRaisingMatchingGiftPlans. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CusMatchingGiftPlanInfo As CustomerFundRaisingMatchingGiftPlans
            Get
                Return DirectCast(Getter("CusMatchingGiftPlanInfo"), CustomerFundRaisingMatchingGiftPlans)
            End Get
        End Property

        ''' <summary>   Gets the customer abstract staff roles.  </summary>
        ''' <value> Type: CustomerAbstractStaffRoles. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerAbstractStaffRoles As CustomerAbstractStaffRoles
            Get
                Return DirectCast(Getter("CustomerAbstractStaffRoles"), CustomerAbstractStaffRoles)
            End Get
        End Property

        ''' <summary>   Gets information describing the customer audit default.  </summary>
        ''' <value> Type: CustomerAuditDefault. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerAuditDefaultInfo As CustomerAuditDefault
            Get
                Return DirectCast(Getter("CustomerAuditDefaultInfo"), CustomerAuditDefault)
            End Get
        End Property

        ''' <summary>   Gets the customer balance.  </summary>
        ''' <value> Type: CustomerBalanceInfo. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerBalance As CustomerBalanceInfo
            Get
                Return DirectCast(Getter("CustomerBalance"), CustomerBalanceInfo)
            End Get
        End Property

        ''' <summary>   Gets the customer credit card profiles.  </summary>
        ''' <value> Type: CustomerCreditCardProfiles. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerCreditCardProfiles As CustomerCreditCardProfiles
            Get
                Return DirectCast(Getter("CustomerCreditCardProfiles"), CustomerCreditCardProfiles)
            End Get
        End Property

        ''' <summary>   Gets the customer disclosures.  </summary>
        ''' <value> Type: CustomerDisclosures. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerDisclosures As CustomerDisclosures
            Get
                Return DirectCast(Getter("CustomerDisclosures"), CustomerDisclosures)
            End Get
        End Property

        ''' <summary>   Gets information describing the customer eft.  </summary>
        ''' <value> Type: CustomerEftInfoList. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerEFTInfo As CustomerEftInfoList
            Get
                Return DirectCast(Getter("CustomerEFTInfo"), CustomerEftInfoList)
            End Get
        End Property

        ''' <summary>   Gets the customer opt ins.  </summary>
        ''' <value> Type: CustomerOptIns. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerOptIns As CustomerOptIns
            Get
                Return DirectCast(Getter("CustomerOptIns"), CustomerOptIns)
            End Get
        End Property

        ''' <summary>   Gets the customer potential one click duplicates.  </summary>
        ''' <value> Type: CustomerPotentialOneclickDuplicates. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerPotentialOneClickDuplicates As CustomerPotentialOneclickDuplicates
            Get
                Return DirectCast(Getter("CustomerPotentialOneClickDuplicates"), CustomerPotentialOneclickDuplicates)
            End Get
        End Property

        ''' <summary>   Gets the customer sales assignments.  </summary>
        ''' <value> Type: CustomerSalesAssignments. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerSalesAssignments As CustomerSalesAssignments
            Get
                Return DirectCast(Getter("CustomerSalesAssignments"), CustomerSalesAssignments)
            End Get
        End Property

        ''' <summary>   Gets the customer score information.  </summary>
        ''' <value> Type: CustomerScoreInfo. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerScore As CustomerScoreInfo
            Get
                Return DirectCast(Getter("CustomerScore"), CustomerScoreInfo)
            End Get
        End Property

        ''' <summary>   Gets the customer score roll up.  </summary>
        ''' <value> Type: CustomerScoreRollupInfo. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerScoreRollup As CustomerScoreRollupInfo
            Get
                Return DirectCast(Getter("CustomerScoreRollup"), CustomerScoreRollupInfo)
            End Get
        End Property

        ''' <summary>   Gets the demographics.  </summary>
        ''' <value> Type: CustomerDemographics. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Demographics As CustomerDemographics
            Get
                Return DirectCast(Getter("Demographics"), CustomerDemographics)
            End Get
        End Property

        ''' <summary>   Gets the directory.  </summary>
        ''' <value> Type: CustomerDirectory. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Directory As CustomerDirectory
            Get
                Return DirectCast(Getter("Directory"), CustomerDirectory)
            End Get
        End Property

        ''' <summary>   Gets the duplicate customer group details.  </summary>
        ''' <value> Type: CustomerDuplicateCustomerGroupDetails. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property DuplicateCustomerGroupDetails As CustomerDuplicateCustomerGroupDetails
            Get
                Return DirectCast(Getter("DuplicateCustomerGroupDetails"), CustomerDuplicateCustomerGroupDetails)
            End Get
        End Property

        ''' <summary>   Gets the education list.  </summary>
        ''' <value> Type: CustomerEducationList. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property EducationList As CustomerEducationList
            Get
                Return DirectCast(Getter("EducationList"), CustomerEducationList)
            End Get
        End Property

        ''' <summary>   Gets the fund raising appeal activity details.  </summary>
        ''' <value> Type: CustomerActivities. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property FundRaisingAppealActivityDetails As CustomerActivities
            Get
                ' Same CustomerActivities type as Activities, under its own key.
                Return DirectCast(Getter("FundRaisingAppealActivityDetails"), CustomerActivities)
            End Get
        End Property

        ''' <summary>   Gets the fund raising customer.  </summary>
        ''' <value> Type: Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomer. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property FundRaisingCustomer As Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomer
            Get
                Return DirectCast(Getter("FundRaisingCustomer"), Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomer)
            End Get
        End Property

        ''' <summary>   Gets information describing the individual customer.  </summary>
        ''' <value> Type: IndividualCustomer. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IndividualCustomerInfo As IndividualCustomer
            Get
                Return DirectCast(Getter("IndividualCustomerInfo"), IndividualCustomer)
            End Get
        End Property

        ''' <summary>   Gets the mobile phone record.  </summary>
        ''' <value> Type: CustomerCommunication. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property MobilePhoneRecord As CustomerCommunication
            Get
                ' MobilePhoneRecord and PrimaryMobilePhoneRecord are different keys, so they can
                ' return different objects.
                Return DirectCast(Getter("MobilePhoneRecord"), CustomerCommunication)
            End Get
        End Property

        ''' <summary>   Gets the non organisation unit customer segment members.  </summary>
        ''' <value> Type: CustomerSegmentMemberViewList. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property NonOrgUnitCustomerSegmentMembers As CustomerSegmentMemberViewList
            Get
                ' The non-org-unit members use a view list type, while
                ' OrgUnitCustomerSegmentMembers uses CustomerSegmentMembers.
                Return DirectCast(Getter("NonOrgUnitCustomerSegmentMembers"), CustomerSegmentMemberViewList)
            End Get
        End Property

        ''' <summary>   Gets the orders with balance.  </summary>
        ''' <value> Type: Milerel.API.Generated.OrderInfo.OrderMasters. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property OrdersWithBalances As Milerel.API.Generated.OrderInfo.OrderMasters
            Get
                Return DirectCast(Getter("OrdersWithBalances"), Milerel.API.Generated.OrderInfo.OrderMasters)
            End Get
        End Property

        ''' <summary>   Gets the organization unit customer segment members.  </summary>
        ''' <value> Type: CustomerSegmentMembers. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property OrgUnitCustomerSegmentMembers As CustomerSegmentMembers
            Get
                Return DirectCast(Getter("OrgUnitCustomerSegmentMembers"), CustomerSegmentMembers)
            End Get
        End Property

        ''' <summary>    Gets the primary address. </summary>
        ''' <value> Type: CustomerAddressDetail. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property PrimaryAddress As CustomerAddressDetail
            Get
                ' A single CustomerAddressDetail. PrimaryAddressIDForNewSubCustomer is a separate
                ' transient Long.
                Return DirectCast(Getter("PrimaryAddress"), CustomerAddressDetail)
            End Get
        End Property

        ''' <summary>   Gets the primary contact customer.  </summary>
        ''' <value> Type: Customer. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property PrimaryContactCustomer As Customer
            Get
                ' Returns a Customer, so the contact carries all the members of this class.
                ' PrimaryContactMasterCustomerId and PrimaryContactSubCustomerId are separate
                ' stored values.
                Return DirectCast(Getter("PrimaryContactCustomer"), Customer)
            End Get
        End Property

        ''' <summary>   Gets the primary email record.  </summary>
        ''' <value> Type: CustomerCommunication. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property PrimaryEmailRecord As CustomerCommunication
            Get
                Return DirectCast(Getter("PrimaryEmailRecord"), CustomerCommunication)
            End Get
        End Property

        ''' <summary>   Gets the primary fax record.  </summary>
        ''' <value> Type: CustomerCommunication. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property PrimaryFaxRecord As CustomerCommunication
            Get
                Return DirectCast(Getter("PrimaryFaxRecord"), CustomerCommunication)
            End Get
        End Property

        ''' <summary>   Gets the primary mobile phone record.  </summary>
        ''' <value> Type: CustomerCommunication. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property PrimaryMobilePhoneRecord As CustomerCommunication
            Get
                Return DirectCast(Getter("PrimaryMobilePhoneRecord"), CustomerCommunication)
            End Get
        End Property

        ''' <summary>   Gets the primary phone record.  </summary>
        ''' <value> Type: CustomerCommunication. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property PrimaryPhoneRecord As CustomerCommunication
            Get
                Return DirectCast(Getter("PrimaryPhoneRecord"), CustomerCommunication)
            End Get
        End Property

        ''' <summary>   Gets the search postal map.  </summary>
        ''' <value> Type: CustomerPostalMaps. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property PrimarySearchPostalMap As CustomerPostalMaps
            Get
                Return DirectCast(Getter("PrimarySearchPostalMap"), CustomerPostalMaps)
            End Get
        End Property

        ''' <summary>   Gets the primary web record.  </summary>
        ''' <value> Type: CustomerCommunication. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property PrimaryWebRecord As CustomerCommunication
            Get
                Return DirectCast(Getter("PrimaryWebRecord"), CustomerCommunication)
            End Get
        End Property

        ''' <summary>   Gets the related documents.  </summary>
        ''' <value> Type: CustomerRelatedDocuments. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property RelatedDocuments As CustomerRelatedDocuments
            Get
                Return DirectCast(Getter("RelatedDocuments"), CustomerRelatedDocuments)
            End Get
        End Property

        ''' <summary>   Gets the relationships.  </summary>
        ''' <value> Type: CustomerRelationships. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Relationships As CustomerRelationships
            Get
                Return DirectCast(Getter("Relationships"), CustomerRelationships)
            End Get
        End Property

        ''' <summary>   Gets the salutations.  </summary>
        ''' <value> Type: CustomerSalutations. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Salutations As CustomerSalutations
            Get
                Return DirectCast(Getter("Salutations"), CustomerSalutations)
            End Get
        End Property

        ''' <summary>   Gets the saved credit cards.  </summary>
        ''' <value> Type: CustomerOrderCreditCardDetailViewList. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property SavedCreditCards As CustomerOrderCreditCardDetailViewList
            Get
                Return DirectCast(Getter("SavedCreditCards"), CustomerOrderCreditCardDetailViewList)
            End Get
        End Property

        ''' <summary>   Gets the saved relationships.  </summary>
        ''' <value> Type: CustomerRelationships. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property SavedRelationships As CustomerRelationships
            Get
                ' Same type as Relationships, under a different key.
                Return DirectCast(Getter("SavedRelationships"), CustomerRelationships)
            End Get
        End Property

        ''' <summary>   Gets the segment controls.  </summary>
        ''' <value> Type: CustomerSegmentControls. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property SegmentControls As CustomerSegmentControls
            Get
                Return DirectCast(Getter("SegmentControls"), CustomerSegmentControls)
            End Get
        End Property

        ''' <summary>   Gets the segment members.  </summary>
        ''' <value> Type: CustomerSegmentMembers. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property SegmentMembers As CustomerSegmentMembers
            Get
                Return DirectCast(Getter("SegmentMembers"), CustomerSegmentMembers)
            End Get
        End Property

        ''' <summary>   Gets a list of views of the segment members.  </summary>
        ''' <value> Type: CustomerSegmentMemberViewList. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property SegmentMemberViewList As CustomerSegmentMemberViewList
            Get
                ' Same type as NonOrgUnitCustomerSegmentMembers, under a different key.
                Return DirectCast(Getter("SegmentMemberViewList"), CustomerSegmentMemberViewList)
            End Get
        End Property

        ''' <summary>   Gets the ship to order details history.  </summary>
        ''' <value> Type: Milerel.API.Generated.OrderInfo.OrderHistoryViewList. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ShipToOrderDetailsHistory As Milerel.API.Generated.OrderInfo.OrderHistoryViewList
            Get
                ' A view list type, not OrderMasters like the other order properties.
                Return DirectCast(Getter("ShipToOrderDetailsHistory"), Milerel.API.Generated.OrderInfo.OrderHistoryViewList)
            End Get
        End Property

        ''' <summary>   Gets the ship to orders.  </summary>
        ''' <value> Type: Milerel.API.Generated.OrderInfo.OrderMasters. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ShipToOrders As Milerel.API.Generated.OrderInfo.OrderMasters
            Get
                Return DirectCast(Getter("ShipToOrders"), Milerel.API.Generated.OrderInfo.OrderMasters)
            End Get
        End Property

        ''' <summary>   Gets the special needs.  </summary>
        ''' <value> Type: CustomerSpecialNeeds. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property SpecialNeeds As CustomerSpecialNeeds
            Get
                Return DirectCast(Getter("SpecialNeeds"), CustomerSpecialNeeds)
            End Get
        End Property

        ''' <summary>   Gets the specialties.  </summary>
        ''' <value> Type: CustomerSpecialties. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Specialties As CustomerSpecialties
            Get
                Return DirectCast(Getter("Specialties"), CustomerSpecialties)
            End Get
        End Property

        ''' <summary>   Gets the sub customer list.  </summary>
        ''' <value> Type: Customers. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property SubCustomerList As Customers
            Get
                ' Returns Customers, the type ContainerType names.
                Return DirectCast(Getter("SubCustomerList"), Customers)
            End Get
        End Property

        ''' <summary>   Gets information describing the subgroup customer.  </summary>
        ''' <value> Type: SubgroupCustomer. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property SubgroupCustomerInfo As SubgroupCustomer
            Get
                Return DirectCast(Getter("SubgroupCustomerInfo"), SubgroupCustomer)
            End Get
        End Property

        ''' <summary>   Gets the system activities.  </summary>
        ''' <value> Type: SystemActivities. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property SystemActivities As SystemActivities
            Get
                Return DirectCast(Getter("SystemActivities"), SystemActivities)
            End Get
        End Property

        ''' <summary>   Gets the tax exempt information list.  </summary>
        ''' <value> Type: CustomerTaxExemptInfoList. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property TaxExemptInfoList As CustomerTaxExemptInfoList
            Get
                Return DirectCast(Getter("TaxExemptInfoList"), CustomerTaxExemptInfoList)
            End Get
        End Property

        ''' <summary>   Gets the volunteers.  </summary>
        ''' <value> Type: CustomerVolunteer. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Volunteers As CustomerVolunteer
            Get
                ' A single CustomerVolunteer object. VolunteerFlag is a separate stored Boolean.
                Return DirectCast(Getter("Volunteers"), CustomerVolunteer)
            End Get
        End Property

        ''' <summary>   Gets information describing the web bill me user.  </summary>
        ''' <value> Type: Milerel.API.Generated.WebInfo.WebUserBillme. </value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property WebBillMeUser As Milerel.API.Generated.WebInfo.WebUserBillme
            Get
                Return DirectCast(Getter("WebBillMeUser"), Milerel.API.Generated.WebInfo.WebUserBillme)
            End Get
        End Property

#End Region

#Region "Methods"

        '''-------------------------------------------------------------------------------------------------
        ''' <summary>   Property descriptors. </summary>
        '''
        ''' <returns>   A PropertyDescriptorCollection. </returns>
        '''-------------------------------------------------------------------------------------------------

        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Orders the stored properties. Only the Getter/Setter-backed scalar properties are
            ' named; transient fields and related collections are not in the ordering list.
            Dim pdc As PropertyDescriptorCollection
            ' VB array bounds are upper indexes, so (98) gives 99 slots, 0 to 98. A name added
            ' past index 98 needs the bound raised, or its assignment throws
            ' IndexOutOfRangeException.
            Dim propertyNames(98) As String
            ' Holds one attribute, the BindableAttribute(True) set below.
            Dim attributes(0) As Attribute
            ' The order of this list, not the declaration order, sets the order of the returned
            ' descriptors. DRATATIXBranch comes first here though it is declared near the end.
            propertyNames(0) = "DRATATIXBranch"
            propertyNames(1) = "DRATATIXCardIssuedate"
            propertyNames(2) = "DRATATIXFacilityCardNumber"
            propertyNames(3) = "DRATATIXIssuingBranch"
            propertyNames(4) = "DrataTixPrevFacilityCardno"
            propertyNames(5) = "DRATATIXTotalGuestPassCount"
            propertyNames(6) = "Nickname"
            propertyNames(7) = "MasterCustomerId"
            propertyNames(8) = "SubCustomerId"
            propertyNames(9) = "OrganizationId"
            propertyNames(10) = "OrganizationUnitId"
            propertyNames(11) = "RecordType"
            propertyNames(12) = "SearchName"
            propertyNames(13) = "LabelName"
            propertyNames(14) = "CanPlaceOrderFlag"
            propertyNames(15) = "FirstName"
            propertyNames(16) = "LastName"
            propertyNames(17) = "FormalSalutation"
            propertyNames(18) = "InformalSalutation"
            propertyNames(19) = "CustomerClassCode"
            propertyNames(20) = "CustomerStatusCode"
            propertyNames(21) = "CustomerStatusDate"
            propertyNames(22) = "AllowFaxFlag"
            propertyNames(23) = "AllowEmailFlag"
            propertyNames(24) = "AllowPhoneFlag"
            propertyNames(25) = "AllowLabelSalesFlag"
            propertyNames(26) = "AllowSolicitationFlag"
            propertyNames(27) = "AllowInternalMailFlag"
            propertyNames(28) = "SolicitationRemovalDate"
            propertyNames(29) = "TaxableFlag"
            propertyNames(30) = "FederalTaxId"
            propertyNames(31) = "VATId"
            propertyNames(32) = "TaxExemptId"
            propertyNames(33) = "FoundationFlag"
            propertyNames(34) = "FundRaisingMatchingFlag"
            propertyNames(35) = "FundRaisingMatchingPercent"
            propertyNames(36) = "FundRaisingMatchingLimit"
            propertyNames(37) = "ListCode"
            propertyNames(38) = "NotADuplicateFlag"
            propertyNames(39) = "MergedToMasterCustomer"
            propertyNames(40) = "MergedToSubCustomer"
            propertyNames(41) = "ExhibitorFlag"
            propertyNames(42) = "WorkPhone"
            propertyNames(43) = "PrimaryMobilePhone"
            propertyNames(44) = "PrimaryPhone"
            propertyNames(45) = "PrimaryFax"
            propertyNames(46) = "PrimaryEmailAddress"
            propertyNames(47) = "PrimaryUrl"
            propertyNames(48) = "PrimaryJobTitle"
            propertyNames(49) = "PrimaryMobilePhoneLocationCode"
            propertyNames(50) = "PrimaryPhoneLocationCode"
            propertyNames(51) = "PrimaryEmailLocationCode"
            propertyNames(52) = "PrimaryFaxLocationCode"
            propertyNames(53) = "PublishPrimaryFaxFlag"
            propertyNames(54) = "PublishPrimaryMobilePhoneFlag"
            propertyNames(55) = "PublishPrimaryPhoneFlag"
            propertyNames(56) = "PublishPrimaryEmailFlag"
            propertyNames(57) = "PublishWorkPhoneFlag"
            propertyNames(58) = "DefaultLanguageCode"
            propertyNames(59) = "AddedBy"
            propertyNames(60) = "AddedOn"
            propertyNames(61) = "ChangedBy"
            propertyNames(62) = "ChangedOn"
            propertyNames(63) = "ConcurrencyId"
            propertyNames(64) = "ImageId"
            propertyNames(65) = "PreferredCommMethodCode"
            propertyNames(66) = "BillPrimaryEmployerFlag"
            propertyNames(67) = "LastFirstName"
            propertyNames(68) = "TranscriptCountryCode"
            propertyNames(69) = "TranscriptStateCode"
            propertyNames(70) = "OriginalCustomerAddressId"
            propertyNames(71) = "OriginalCustomerAddressTypeCode"
            propertyNames(72) = "WebSegmentCreationFlag"
            propertyNames(73) = "SegmentRuleCode"
            propertyNames(74) = "SegmentQualifier1"
            propertyNames(75) = "SegmentQualifier2"
            propertyNames(76) = "IncludeInDirectoryFlag"
            propertyNames(77) = "SegmentDescription"
            propertyNames(78) = "CanCreateSegmentsFlag"
            propertyNames(79) = "PrimaryContactMasterCustomerId"
            propertyNames(80) = "PrimaryContactSubCustomerId"
            propertyNames(81) = "VolunteerFlag"
            propertyNames(82) = "AdvertiserFlag"
            propertyNames(83) = "BpaTitleOnlyFlag"
            propertyNames(84) = "ProspectId"
            propertyNames(85) = "PotentialDuplicateReviewFlag"
            propertyNames(86) = "DuplicateReason"
            propertyNames(87) = "DuplicateMatchProbability"
            propertyNames(88) = "OriginalOrganizationId"
            propertyNames(89) = "OriginalOrganizationUnitId"
            propertyNames(90) = "OriginalSourceCode"
            propertyNames(91) = "AllowSystemNotificationFlag"
            propertyNames(92) = "AllowAdvocacyFlag"
            propertyNames(93) = "CurrencyCode"
            propertyNames(94) = "PrimarySearchGroup"
            propertyNames(95) = "PrimarySearchGroupOverrideFlag"
            propertyNames(96) = "IncludeInWebMobileDirectoryFlag"
            propertyNames(97) = "GuestCheckoutFlag"
            ' Matches the <Bindable(True)> on every property in this class.
            attributes(0) = New BindableAttribute(True)
            ' Descriptors come from the type GetAPITypeForInterface returns for Customer, not from
            ' GetType(Customer) itself.
            pdc = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(Customer)), attributes)
            ' Sort returns a new collection and leaves pdc unchanged, so its result is what must
            ' be returned. Named properties come first in list order, and any others follow in the
            ' collection's default order.
            Return pdc.Sort(propertyNames)
        End Function

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>

        Public Overridable Sub AddUpdateSalutations()
            ' Always throws NotImplementedException here. A derived class must override it, and
            ' that override must not call MyBase.AddUpdateSalutations.
            Throw New NotImplementedException(" AddUpdateSalutations is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>

        Protected Overridable Sub ComputeFormalSalutation()
            ' Protected and throwing, so only a derived override makes it usable.
            Throw New NotImplementedException(" ComputeFormalSalutation is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>

        Protected Overridable Sub ComputeInformalSalutation()
            ' Throws like ComputeFormalSalutation; this class gives the informal salutation no
            ' value.
            Throw New NotImplementedException(" ComputeInformalSalutation is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>

        Protected Overridable Sub ComputeLabelName()
            ' Throws. In this class, LabelName is set only through its own setter.
            Throw New NotImplementedException(" ComputeLabelName is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>

        Protected Overridable Sub ComputeLastFirstName()
            ' Throws; LastFirstName keeps whatever was set or loaded.
            Throw New NotImplementedException(" ComputeLastFirstName is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>

        Public Overridable Sub ComputeNameFields()
            ' A public entry point for the name fields. It throws in this class, so calling it on
            ' a plain Customer fails at run time.
            Throw New NotImplementedException(" ComputeNameFields is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>

        Protected Overridable Sub ComputeSearchName()
            ' Throws; SearchName keeps whatever was set or loaded.
            Throw New NotImplementedException(" ComputeSearchName is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>
        '''
        ''' <returns>   A Boolean. </returns>

        Public Overridable Function CreateAdvertiser() As Boolean
            ' Declared to return Boolean, but here it throws before any value exists.
            Throw New NotImplementedException(" CreateAdvertiser is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>
        '''
        ''' <returns>   A Boolean. </returns>

        Public Overridable Function CreateAgency() As Boolean
            ' Same pattern as CreateAdvertiser, and paired with DeleteAgency.
            Throw New NotImplementedException(" CreateAgency is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>
        '''
        ''' <returns>   A CustomerAddressDetail. </returns>

        Public Overridable Function CreateDefaultAddress() As CustomerAddressDetail
            ' Throws; this class creates no default address.
            Throw New NotImplementedException(" CreateDefaultAddress is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>
        '''
        ''' <param name="RelatedMasterCustomerId">  Identifier for the related master customer. </param>
        ''' <param name="RelatedSubCustomerId">     Identifier for the related sub customer. </param>
        ''' <param name="RelationshipType">         Type of the relationship. </param>
        ''' <param name="RelationshipCode">         The relationship code. </param>
        ''' <param name="ReciprocalCode">           The reciprocal code. </param>
        ''' <param name="BeginDate">                (Optional) the begin date. </param>
        ''' <param name="IsNewCustomer">            (Optional) whether the customer is new. </param>
        '''
        ''' <returns>   The new relationship. </returns>

        Public Overridable Function CreateRelationship(ByVal RelatedMasterCustomerId As String, ByVal RelatedSubCustomerId As Integer, ByVal RelationshipType As String, ByVal RelationshipCode As String, ByVal ReciprocalCode As String, Optional ByVal BeginDate As Date = Nothing, Optional ByVal IsNewCustomer As Boolean = False) As CustomerRelationship
            ' An omitted BeginDate is Nothing, which for Date is DateTime.MinValue, so a caller
            ' passing that value looks the same as one omitting it. IsNewCustomer defaults to
            ' False.
            Throw New NotImplementedException(" CreateRelationship is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>

        Public Overridable Sub CreateSSOWebUserRecord()
            ' Throws. CreateSSOLoginFlag and the SSO transient values are carried by this class
            ' but not acted on here.
            Throw New NotImplementedException(" CreateSSOWebUserRecord is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>

        Public Overridable Sub CreateWebUserIDAndPassword()
            ' Throws. This class never assigns WebUserID or WebPassword on its own.
            Throw New NotImplementedException(" CreateWebUserIDAndPassword is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>
        '''
        ''' <returns>   A Boolean. </returns>

        Public Overridable Function DeleteAdvertiser() As Boolean
            ' Throws; paired with CreateAdvertiser.
            Throw New NotImplementedException(" DeleteAdvertiser is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>
        '''
        ''' <returns>   A Boolean. </returns>

        Public Overridable Function DeleteAgency() As Boolean
            Throw New NotImplementedException(" DeleteAgency is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>
        '''
        ''' <param name="CusAddressId"> Identifier for the cus address. </param>
        ''' <param name="AddressType">  Type of the address. </param>
        '''
        ''' <returns>   A Boolean. </returns>

        Public Overridable Function DeleteCustomerAddress(ByVal CusAddressId As Long, ByVal AddressType As String) As Boolean
            ' Throws. The address ID is a Long, like OriginalCustomerAddressId.
            Throw New NotImplementedException(" DeleteCustomerAddress is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>
        '''
        ''' <param name="AddressDetailArray">   Array of address details. </param>
        ''' <param name="AddressTypeCode">      The address type code. </param>
        '''
        ''' <returns>   The address detail. </returns>

        Public Overridable Function GetAddressDetail(ByVal AddressDetailArray() As BusinessObject, ByVal AddressTypeCode As String) As CustomerAddressDetail
            ' Throws. Its first parameter has the same BusinessObject array type that
            ' GetAddressDetailArray returns.
            Throw New NotImplementedException(" GetAddressDetail is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>
        '''
        ''' <param name="AddressId">    Identifier for the address. </param>
        '''
        ''' <returns>   An array of business objects. </returns>

        Public Overridable Function GetAddressDetailArray(ByVal AddressId As Long) As BusinessObject()
            ' Throws; no address lookup happens in this class.
            Throw New NotImplementedException(" GetAddressDetailArray is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>
        '''
        ''' <returns>   A String. </returns>

        Protected Overridable Function GetDefaultFormalSalutationBeforeNameChanged() As String
            ' Protected and throwing.
            Throw New NotImplementedException(" GetDefaultFormalSalutationBeforeNameChanged is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>
        '''
        ''' <param name="strFirstName"> Name of the first. </param>
        ''' <param name="strLastName">  Name of the last. </param>
        '''
        ''' <returns>   The family salutation. </returns>

        Public Overridable Function GetFamilySalutation(ByVal strFirstName As String, ByVal strLastName As String) As String
            ' Throws. It takes the names as parameters instead of reading FirstName and LastName.
            Throw New NotImplementedException(" GetFamilySalutation is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>

        Public Overridable Function GetPotentialOneClickDuplicateCustomer() As String
            ' Throws. It returns a String, whereas CustomerPotentialOneClickDuplicates is a
            ' collection.
            Throw New NotImplementedException(" GetPotentialOneClickDuplicateCustomer is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>

        Public Overridable Function GetSSOLoginManager() As TIMSS.SSOLoginManager
            ' Throws before any manager is created.
            Throw New NotImplementedException(" GetSSOLoginManager is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>

        Public Overridable Sub IsDuplicateMatchCheckComplete()
            ' A Sub that returns nothing, separate from the IsDuplicateMatchCheckCompleteFlag
            ' property.
            Throw New NotImplementedException(" IsDuplicateMatchCheckComplete is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>
        '''
        ''' <returns>   A SelectRequest. </returns>

        Public Overridable Function ReturnSelectRequestForPlugInCustomerDuplicateCheck() As SelectRequest
            ' Throws; no select request is built here.
            Throw New NotImplementedException(" ReturnSelectRequestForPlugInCustomerDuplicateCheck is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>

        Public Overridable Sub ValidateAndBuildSSN()
            ' Throws; no SSN value is checked or built in this class.
            Throw New NotImplementedException(" ValidateAndBuildSSN is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>

        Public Overridable Sub ValidateCustomerStatus()
            ' Throws. CustomerStatusCode is not checked anywhere in this class.
            Throw New NotImplementedException(" ValidateCustomerStatus is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>   This function is implemented in the base developer's customer layer. </summary>

        Public Overridable Sub ValidateDuplicateCustomer()
            ' Throws. OverrideDuplicateCheck and IsDuplicateMatchCheckCompleteFlag are carried by
            ' this class but not read here.
            Throw New NotImplementedException(" ValidateDuplicateCustomer is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
#End Region
    End Class
End Namespace
