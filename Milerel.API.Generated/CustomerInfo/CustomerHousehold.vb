' Defines the customer household business object on top of BusinessObject. Stored columns such as
' AddressId, HouseholdName and the audit fields are read and written by name through the base
' Getter and Setter, and related objects are fetched the same way and cast. Household data the
' class derives in memory lives in Friend fields exposed through Overridable properties. Eight
' settable values of those are copied into TransientPropertyList before serialization and read
' back afterwards. PropertyDescriptors gives data binding the bindable properties with the
' thirteen stored columns first, and the household operations throw NotImplementedException here
' so working behaviour must come from an overriding type.
Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo
    ''' <summary>
    ''' Serializable works together with the SerializationInfo constructor below, so instances can
    ''' be rebuilt from a serialization stream by the base class.
    ''' </summary>
    <Serializable> _
    <Description("Customer Household")> _
    Public Class CustomerHousehold
        Inherits BusinessObject

        ''' <summary>
        ''' One shared logger serves every instance; in this class it is only used to trace the two
        ''' transient-property methods.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "public properties"
        ''' <summary>
        ''' These Friend fields are not stored through Getter and Setter, so they are not row
        ''' columns. Code in the same assembly can assign them directly, while outside code can only
        ''' read most of them through read-only properties.
        ''' </summary>
        Friend _ActiveMembers As CustomerHouseholdMembers
        ''' <summary>
        ''' Kept apart from _ActiveMembers; nothing in this class derives one from the other, so
        ''' whoever fills the collection must also set the count.
        ''' </summary>
        Friend _ActiveMembersCount As Int32
        Friend _AddressDetail As CustomerAddressDetail
        ''' <summary>
        ''' String fields start as String.Empty, so their read-only properties return an empty
        ''' string rather than Nothing until something assigns them.
        ''' </summary>
        Friend _AddressLabelWithHTMLLineBrakes As String = String.Empty
        Friend _AddressLinkingRequired As Boolean
        Friend _AddressOwnerCustomer As Customer
        Friend _AddressOwnerMember As CustomerHouseholdMember
        Friend _ConstantCommTypeEmail As String = String.Empty
        Friend _ConstantCommTypeFax As String = String.Empty
        Friend _ConstantCommTypePhone As String = String.Empty
        Friend _ConstantPrimaryFlag As Boolean
        Friend _DonorGivingClass As String = String.Empty
        Friend _EmailAddressRecord As CustomerCommunication
        Friend _HasAnActiveCommitteeMember As Boolean
        Friend _HasAnActiveVolunteer As Boolean
        Friend _HeaderResourcesPath As String = String.Empty
        ''' <summary>
        ''' Head of household and address owner are held as plain member references; nothing in this
        ''' class checks that they appear in ActiveMembers or Members.
        ''' </summary>
        Friend _HeadOfHousehold As CustomerHouseholdMember
        Friend _HomePhoneRecord As CustomerCommunication
        Friend _IsAddressValid As Boolean
        Friend _IsValidHomeAddress As Boolean
        Friend _QualifiesForMemberBenefit As Boolean
        Friend _RelationshipCount As Int32
        ''' <summary>
        ''' The six Decimal totals default to 0. With AddressLinkingRequired and TransferringMember
        ''' they are the only fields with public setters and the only ones carried through
        ''' serialization by the transient-property methods.
        ''' </summary>
        Friend _TotalAmountForOrderHistoryRecords As Decimal
        Friend _TotalBalanceForOrderHistoryRecords As Decimal
        Friend _TotalBalancePlusTotalDeferredForOrderHistoryRecords As Decimal
        Friend _TotalDeferredPledgeAmountForOrderHistoryRecords As Decimal
        Friend _TotalNonPledgeAmountForOrderHistoryRecords As Decimal
        Friend _TotalPledgeAmountForOrderHistoryRecords As Decimal
        Friend _TransferringMember As Boolean
#End Region

#Region "constructors"
        ''' <summary>
        ''' Builds an instance with no container and no row; the base constructor decides what the
        ''' stored columns hold in that case.
        ''' </summary>
        Public Sub New()
            MyBase.new()
        End Sub

        ''' <summary>
        ''' Passes Nothing for the row, so the object belongs to a collection but has no backing
        ''' DataRow until the base class supplies one.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.new(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Binds the object to an existing DataRow, so Getter and Setter work against that row's
        ''' columns.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.new(Container, Row)
        End Sub

        ''' <summary>
        ''' Builds the object from a Schema alone, with no container or row.
        ''' </summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.new(Schema)
        End Sub

        ''' <summary>
        ''' Deserialization constructor; its body only forwards to the base, so none of the Friend
        ''' fields are assigned here.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.new(info, context)
        End Sub
#End Region

        ''' <summary>
        ''' Names CustomerHouseholds as the collection type that holds this object, for the base
        ''' class to use wherever it needs the container type.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As System.Type
            Get
                Return GetType(CustomerHouseholds)
            End Get
        End Property

#Region "Transient Property Members implementation "

        ''' <summary>
        ''' Copies the eight settable in-memory values into TransientPropertyList after the base
        ''' class adds its own entries. The read-only Friend fields, such as HeadOfHousehold or
        ''' ActiveMembers, are not copied and are not carried across by this method.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

            ' Each value is written with an update-or-add check, so calling this method twice
            ' overwrites the entry instead of adding the same key a second time.
            If TransientPropertyList.ContainsKey("AddressLinkingRequired") = True Then
                TransientPropertyList("AddressLinkingRequired") = AddressLinkingRequired
            Else
                TransientPropertyList.Add("AddressLinkingRequired", AddressLinkingRequired)
            End If
            If TransientPropertyList.ContainsKey("TotalAmountForOrderHistoryRecords") = True Then
                TransientPropertyList("TotalAmountForOrderHistoryRecords") = TotalAmountForOrderHistoryRecords
            Else
                TransientPropertyList.Add("TotalAmountForOrderHistoryRecords", TotalAmountForOrderHistoryRecords)
            End If
            If TransientPropertyList.ContainsKey("TotalBalanceForOrderHistoryRecords") = True Then
                TransientPropertyList("TotalBalanceForOrderHistoryRecords") = TotalBalanceForOrderHistoryRecords
            Else
                TransientPropertyList.Add("TotalBalanceForOrderHistoryRecords", TotalBalanceForOrderHistoryRecords)
            End If
            If TransientPropertyList.ContainsKey("TotalBalancePlusTotalDeferredForOrderHistoryRecords") = True Then
                TransientPropertyList("TotalBalancePlusTotalDeferredForOrderHistoryRecords") = TotalBalancePlusTotalDeferredForOrderHistoryRecords
            Else
                TransientPropertyList.Add("TotalBalancePlusTotalDeferredForOrderHistoryRecords", TotalBalancePlusTotalDeferredForOrderHistoryRecords)
            End If
            If TransientPropertyList.ContainsKey("TotalDeferredPledgeAmountForOrderHistoryRecords") = True Then
                TransientPropertyList("TotalDeferredPledgeAmountForOrderHistoryRecords") = TotalDeferredPledgeAmountForOrderHistoryRecords
            Else
                TransientPropertyList.Add("TotalDeferredPledgeAmountForOrderHistoryRecords", TotalDeferredPledgeAmountForOrderHistoryRecords)
            End If
            If TransientPropertyList.ContainsKey("TotalNonPledgeAmountForOrderHistoryRecords") = True Then
                TransientPropertyList("TotalNonPledgeAmountForOrderHistoryRecords") = TotalNonPledgeAmountForOrderHistoryRecords
            Else
                TransientPropertyList.Add("TotalNonPledgeAmountForOrderHistoryRecords", TotalNonPledgeAmountForOrderHistoryRecords)
            End If
            If TransientPropertyList.ContainsKey("TotalPledgeAmountForOrderHistoryRecords") = True Then
                TransientPropertyList("TotalPledgeAmountForOrderHistoryRecords") = TotalPledgeAmountForOrderHistoryRecords
            Else
                TransientPropertyList.Add("TotalPledgeAmountForOrderHistoryRecords", TotalPledgeAmountForOrderHistoryRecords)
            End If
            ' The key strings here must match the ones read in DeserializeTransientProperties
            ' exactly; renaming one side alone would leave that value at its default after a round
            ' trip.
            If TransientPropertyList.ContainsKey("TransferringMember") = True Then
                TransientPropertyList("TransferringMember") = TransferringMember
            Else
                TransientPropertyList.Add("TransferringMember", TransferringMember)
            End If
        End Sub

        ''' <summary>
        ''' Reverses AddTransientPropertiesForSerialization, assigning through the public setters so
        ''' any override of those properties also sees the restored values.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            ' The base call runs first, so base-level transient state is in place before this
            ' class reads its own keys.
            MyBase.DeserializeTransientProperties()

            ' CType unboxes each stored object to its type; an entry that holds Nothing becomes
            ' False for the Booleans and 0 for the Decimals.
            AddressLinkingRequired = CType(TransientPropertyList("AddressLinkingRequired"), Boolean)
            TotalAmountForOrderHistoryRecords = CType(TransientPropertyList("TotalAmountForOrderHistoryRecords"), Decimal)
            TotalBalanceForOrderHistoryRecords = CType(TransientPropertyList("TotalBalanceForOrderHistoryRecords"), Decimal)
            TotalBalancePlusTotalDeferredForOrderHistoryRecords = CType(TransientPropertyList("TotalBalancePlusTotalDeferredForOrderHistoryRecords"), Decimal)
            TotalDeferredPledgeAmountForOrderHistoryRecords = CType(TransientPropertyList("TotalDeferredPledgeAmountForOrderHistoryRecords"), Decimal)
            TotalNonPledgeAmountForOrderHistoryRecords = CType(TransientPropertyList("TotalNonPledgeAmountForOrderHistoryRecords"), Decimal)
            TotalPledgeAmountForOrderHistoryRecords = CType(TransientPropertyList("TotalPledgeAmountForOrderHistoryRecords"), Decimal)
            TransferringMember = CType(TransientPropertyList("TransferringMember"), Boolean)
        End Sub
#End Region

#Region "public virtual properties"
        ''' <summary>
        ''' Returns the Friend field as it stands, Nothing until assembly code assigns it; it is a
        ''' separate source from Members, which comes through Getter.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property ActiveMembers() As CustomerHouseholdMembers
            Get
                Return Me._ActiveMembers
            End Get
        End Property

        ''' <summary>
        ''' Returns whatever count was last assigned, not a live count of ActiveMembers.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property ActiveMembersCount() As Int32
            Get
                Return Me._ActiveMembersCount
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property AddressDetail() As CustomerAddressDetail
            Get
                Return Me._AddressDetail
            End Get
        End Property

        ''' <summary>
        ''' Read-only; the label text comes from whatever code assigns the Friend field, and it is
        ''' String.Empty until then.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property AddressLabelWithHTMLLineBrakes() As String
            Get
                Return Me._AddressLabelWithHTMLLineBrakes
            End Get
        End Property

        ''' <summary>
        ''' One of the eight values kept across serialization; the setter stores any value with no
        ''' checks.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable Property AddressLinkingRequired() As Boolean
            Get
                Return Me._AddressLinkingRequired
            End Get
            Set(ByVal value As Boolean)
                Me._AddressLinkingRequired = value
            End Set
        End Property

        ''' <summary>
        ''' AddressOwnerCustomer and AddressOwnerMember are separate fields, so nothing here ties
        ''' the Customer to the member reference.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property AddressOwnerCustomer() As Customer
            Get
                Return Me._AddressOwnerCustomer
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property AddressOwnerMember() As CustomerHouseholdMember
            Get
                Return Me._AddressOwnerMember
            End Get
        End Property

        ''' <summary>
        ''' Despite the Constant prefix these read plain Friend fields, which start as String.Empty
        ''' and can be changed by assembly code.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property ConstantCommTypeEmail() As String
            Get
                Return Me._ConstantCommTypeEmail
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property ConstantCommTypeFax() As String
            Get
                Return Me._ConstantCommTypeFax
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property ConstantCommTypePhone() As String
            Get
                Return Me._ConstantCommTypePhone
            End Get
        End Property

        ''' <summary>
        ''' Reads the Boolean field, which is False unless assembly code sets it.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property ConstantPrimaryFlag() As Boolean
            Get
                Return Me._ConstantPrimaryFlag
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property DonorGivingClass() As String
            Get
                Return Me._DonorGivingClass
            End Get
        End Property

        ''' <summary>
        ''' EmailAddressRecord and HomePhoneRecord each hold one CustomerCommunication reference and
        ''' are Nothing until assigned.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property EmailAddressRecord() As CustomerCommunication
            Get
                Return Me._EmailAddressRecord
            End Get
        End Property

        ''' <summary>
        ''' Reads a stored flag; it is not computed from CommitteeParticipation when read.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property HasAnActiveCommitteeMember() As Boolean
            Get
                Return Me._HasAnActiveCommitteeMember
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property HasAnActiveVolunteer() As Boolean
            Get
                Return Me._HasAnActiveVolunteer
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property HeaderResourcesPath() As String
            Get
                Return Me._HeaderResourcesPath
            End Get
        End Property

        ''' <summary>
        ''' Returns the stored reference; nothing here keeps it in step with MakeHeadOfHousehold,
        ''' which throws in this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property HeadOfHousehold() As CustomerHouseholdMember
            Get
                Return Me._HeadOfHousehold
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property HomePhoneRecord() As CustomerCommunication
            Get
                Return Me._HomePhoneRecord
            End Get
        End Property

        ''' <summary>
        ''' IsAddressValid and IsValidHomeAddress are separate flags, each False until assigned.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property IsAddressValid() As Boolean
            Get
                Return Me._IsAddressValid
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property IsValidHomeAddress() As Boolean
            Get
                Return Me._IsValidHomeAddress
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property QualifiesForMemberBenefit() As Boolean
            Get
                Return Me._QualifiesForMemberBenefit
            End Get
        End Property

        ''' <summary>
        ''' Read-only count that is stored, not counted from any collection when read.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property RelationshipCount() As Int32
            Get
                Return Me._RelationshipCount
            End Get
        End Property

        ''' <summary>
        ''' The order-history totals are plain stored Decimals; setters accept any value, including
        ''' negative ones, and no total is recalculated from another.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable Property TotalAmountForOrderHistoryRecords() As Decimal
            Get
                Return Me._TotalAmountForOrderHistoryRecords
            End Get
            Set(ByVal value As Decimal)
                Me._TotalAmountForOrderHistoryRecords = value
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable Property TotalBalanceForOrderHistoryRecords() As Decimal
            Get
                Return Me._TotalBalanceForOrderHistoryRecords
            End Get
            Set(ByVal value As Decimal)
                Me._TotalBalanceForOrderHistoryRecords = value
            End Set
        End Property

        ''' <summary>
        ''' Stored on its own rather than summed: with a balance of 100 and a deferred pledge amount
        ''' of 25, this still returns its last assigned value, 0 by default, until a caller sets it
        ''' to 125.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable Property TotalBalancePlusTotalDeferredForOrderHistoryRecords() As Decimal
            Get
                Return Me._TotalBalancePlusTotalDeferredForOrderHistoryRecords
            End Get
            Set(ByVal value As Decimal)
                Me._TotalBalancePlusTotalDeferredForOrderHistoryRecords = value
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable Property TotalDeferredPledgeAmountForOrderHistoryRecords() As Decimal
            Get
                Return Me._TotalDeferredPledgeAmountForOrderHistoryRecords
            End Get
            Set(ByVal value As Decimal)
                Me._TotalDeferredPledgeAmountForOrderHistoryRecords = value
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable Property TotalNonPledgeAmountForOrderHistoryRecords() As Decimal
            Get
                Return Me._TotalNonPledgeAmountForOrderHistoryRecords
            End Get
            Set(ByVal value As Decimal)
                Me._TotalNonPledgeAmountForOrderHistoryRecords = value
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable Property TotalPledgeAmountForOrderHistoryRecords() As Decimal
            Get
                Return Me._TotalPledgeAmountForOrderHistoryRecords
            End Get
            Set(ByVal value As Decimal)
                Me._TotalPledgeAmountForOrderHistoryRecords = value
            End Set
        End Property

        ''' <summary>
        ''' Settable flag that survives serialization along with the totals.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable Property TransferringMember() As Boolean
            Get
                Return Me._TransferringMember
            End Get
            Set(ByVal value As Boolean)
                Me._TransferringMember = value
            End Set
        End Property

        ''' <summary>
        ''' Reads the "AddressId" column through the base Getter and converts it with CLng; the
        ''' setter writes through Setter under the same name, so the two names must stay identical.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable Property AddressId() As Long
            Get
                Return CLng(Getter("AddressId"))
            End Get
            Set(ByVal Value As Long)
                Setter("AddressId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Text key of the household, read with CStr through Getter.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable Property CustomerHouseholdId() As String
            Get
                Return CStr(Getter("CustomerHouseholdId"))
            End Get
            Set(ByVal Value As String)
                Setter("CustomerHouseholdId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable Property HouseholdName() As String
            Get
                Return CStr(Getter("HouseholdName"))
            End Get
            Set(ByVal Value As String)
                Setter("HouseholdName", Value)
            End Set
        End Property

        ''' <summary>
        ''' Converted with CDate, so the stored value must be convertible to a DateTime.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable Property HouseholdStatusDate() As DateTime
            Get
                Return CDate(Getter("HouseholdStatusDate"))
            End Get
            Set(ByVal Value As DateTime)
                Setter("HouseholdStatusDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' MasterCustomerId and SubCustomerId are separate columns, the first converted with CStr
        ''' and the second with CInt.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable Property MasterCustomerId() As String
            Get
                Return CStr(Getter("MasterCustomerId"))
            End Get
            Set(ByVal Value As String)
                Setter("MasterCustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable Property SubCustomerId() As Int32
            Get
                Return CInt(Getter("SubCustomerId"))
            End Get
            Set(ByVal Value As Int32)
                Setter("SubCustomerId", Value)
            End Set
        End Property

        ''' <summary>
        ''' The audit columns AddedBy, AddedOn, ChangedBy and ChangedOn have no setter here, so they
        ''' change only through base-class code.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        ''' <summary>
        ''' Read-only; the value goes only through the base Getter and is never written in this
        ''' class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        ''' <summary>
        ''' HouseholdClassCode and HouseholdStatusCode are stored as text through Setter.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable Property HouseholdClassCode() As String
            Get
                Return CStr(Getter("HouseholdClassCode"))
            End Get
            Set(ByVal Value As String)
                Setter("HouseholdClassCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable Property HouseholdStatusCode() As String
            Get
                Return CStr(Getter("HouseholdStatusCode"))
            End Get
            Set(ByVal Value As String)
                Setter("HouseholdStatusCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Fetched from Getter under "Address" and cast with CType, which throws
        ''' InvalidCastException if the stored object is a different type.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property Address() As CustomerAddress
            Get
                Return CType(Getter("Address"), CustomerAddress)
            End Get
        End Property

        ''' <summary>
        ''' Same Getter-and-cast pattern for the committee participation list type from the
        ''' CommitteeInfo namespace.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property CommitteeParticipation() As Milerel.API.Generated.CommitteeInfo.CommitteeMemberListHouseholdMemberViewList
            Get
                Return CType(Getter("CommitteeParticipation"), Milerel.API.Generated.CommitteeInfo.CommitteeMemberListHouseholdMemberViewList)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property HouseholdConstituent() As Customer
            Get
                Return CType(Getter("HouseholdConstituent"), Customer)
            End Get
        End Property

        ''' <summary>
        ''' Members comes through Getter, while ActiveMembers reads a Friend field; the two are
        ''' filled from different places.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> Public Overridable ReadOnly Property Members() As CustomerHouseholdMembers
            Get
                Return CType(Getter("Members"), CustomerHouseholdMembers)
            End Get
        End Property

#End Region

#Region "Public Shared Functions"

        ''' <summary>
        ''' Builds the descriptor collection data binding uses. It asks the TypeCache for the
        ''' bindable properties of the type that [Global].App returns for CustomerHousehold, then
        ''' orders them.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim pds As PropertyDescriptorCollection
            ' In VB the bound 13 gives fourteen slots; the thirteen column names fill slots 0 to
            ' 12.
            Dim names(13) As String
            Dim attributes(0) As Attribute
            names(0) = "AddressId"
            names(1) = "CustomerHouseholdId"
            names(2) = "HouseholdName"
            names(3) = "HouseholdClassCode"
            names(4) = "HouseholdStatusCode"
            names(5) = "HouseholdStatusDate"
            names(6) = "MasterCustomerId"
            names(7) = "SubCustomerId"
            names(8) = "AddedBy"
            names(9) = "AddedOn"
            names(10) = "ChangedBy"
            names(11) = "ChangedOn"
            names(12) = "ConcurrencyId"

            ' A BindableAttribute(True) filter matches the attribute placed on every property in
            ' this class.
            attributes(0) = New BindableAttribute(True)
            pds = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerHousehold)), attributes)
            ' PropertyDescriptorCollection.Sort puts the named properties first in the listed
            ' order and sorts every remaining one, such as ActiveMembers or the totals,
            ' alphabetically after them.
            Return pds.Sort(names)
        End Function

#End Region

#Region "Public Virtual Functions"

        ''' <summary>
        ''' This body throws NotImplementedException on every call, so a usable AddMember must come
        ''' from an overriding type; its parameters identify the customer by master id and sub id.
        ''' </summary>
        Public Overridable Function AddMember(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer) As CustomerHouseholdMember
            Throw New System.NotImplementedException(" AddMember is not implemeted in the generated layer.  Please use the base layer method.")

        End Function

        ''' <summary>
        ''' Throws on every call here; a working CreateFamilyRelationship must come from an
        ''' override.
        ''' </summary>
        Public Overridable Sub CreateFamilyRelationship()
            Throw New System.NotImplementedException(" CreateFamilyRelationship is not implemeted in the generated layer.  Please use the base layer method.")

        End Sub

        ''' <summary>
        ''' Throws here; its Boolean parameter is only passed to the overriding implementation.
        ''' </summary>
        Public Overridable Sub CreateHouseholdCommunication(ByVal AutoCreatedHouseholdConstituent As Boolean)
            Throw New System.NotImplementedException(" CreateHouseholdCommunication is not implemeted in the generated layer.  Please use the base layer method.")

        End Sub

        ''' <summary>
        ''' Declared to return a Long address id, but this body throws before returning anything.
        ''' </summary>
        Public Overridable Function FindAddress(ByVal FindByHouseholdId As Boolean) As Long
            Throw New System.NotImplementedException(" FindAddress is not implemeted in the generated layer.  Please use the base layer method.")

        End Function

        ''' <summary>
        ''' Throws here; the member argument is never read in this class.
        ''' </summary>
        Public Overridable Sub GetDefaultHouseholdName(ByVal Member As CustomerHouseholdMember)
            Throw New System.NotImplementedException(" GetDefaultHouseholdName is not implemeted in the generated layer.  Please use the base layer method.")

        End Sub

        ''' <summary>
        ''' Throws here, so no DataSet is ever returned from this body whatever Refresh or FillType
        ''' are.
        ''' </summary>
        Public Overridable Function GetLatestInteractions(ByVal Refresh As Boolean, ByVal FillType As String) As System.Data.DataSet
            Throw New System.NotImplementedException(" GetLatestInteractions is not implemeted in the generated layer.  Please use the base layer method.")

        End Function

        ''' <summary>
        ''' Throws here, and does not touch _HeadOfHousehold.
        ''' </summary>
        Public Overridable Sub MakeHeadOfHousehold(ByVal HouseholdMemberId As Long)
            Throw New System.NotImplementedException(" MakeHeadOfHousehold is not implemeted in the generated layer.  Please use the base layer method.")

        End Sub

        ''' <summary>
        ''' RemoveMember is overloaded by member id and by member object; both bodies throw, so each
        ''' overload needs its own override.
        ''' </summary>
        Public Overridable Sub RemoveMember(ByVal HouseholdMemberId As Long)
            Throw New System.NotImplementedException(" RemoveMember is not implemeted in the generated layer.  Please use the base layer method.")

        End Sub

        Public Overridable Sub RemoveMember(ByVal Member As CustomerHouseholdMember)
            Throw New System.NotImplementedException(" RemoveMember is not implemeted in the generated layer.  Please use the base layer method.")

        End Sub

        ''' <summary>
        ''' UpdateHouseholdAddress is overloaded with and without an old address id and a flag for
        ''' open orders; both bodies throw in this class.
        ''' </summary>
        Public Overridable Sub UpdateHouseholdAddress()
            Throw New System.NotImplementedException(" UpdateHouseholdAddress is not implemeted in the generated layer.  Please use the base layer method.")

        End Sub

        Public Overridable Sub UpdateHouseholdAddress(ByVal OldAddressId As Long, ByVal PropagateAddressToOpenOrders As Boolean)
            Throw New System.NotImplementedException(" UpdateHouseholdAddress is not implemeted in the generated layer.  Please use the base layer method.")

        End Sub

#End Region

    End Class 'CustomerHousehold

End Namespace
