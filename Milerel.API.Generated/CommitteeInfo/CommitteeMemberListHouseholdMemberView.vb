Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel.Contract
Imports Milerel.API.Core
Imports Milerel.API.Generated.ContactInfo
Imports Milerel.API.Generated.CustomerInfo

Namespace CommitteeInfo

''' <summary>
''' Committee Member List Household Member View
''' </summary>
<Serializable(), Description("Committee Member List Household Member View")> _
Public Class CommitteeMemberListHouseholdMemberView
   Inherits Milerel.API.Core.BusinessObject

   ''' <summary>
   ''' In this view every property has only a getter. Bound controls can display a household
   ''' member's committee roles but cannot change them through this class. The logger is shared by
   ''' all instances.
   ''' </summary>
   Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

   Public Sub New()
      MyBase.New()
   End Sub
   
   ''' <summary>
   ''' Create a new row not yet in the container
   ''' </summary>
   ''' <remarks></remarks>
   Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
      ' Typing Nothing as DataRow binds this call to the base constructor that takes a container
      ' and a row. The object gets its container but no row.
      MyBase.New(Container, CType(Nothing, DataRow))
   End Sub
   
   ''' <summary>
   ''' Create a new row in the container
   ''' </summary>
   ''' <remarks></remarks>
   Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
      MyBase.New(Container, Row)
   End Sub
   
   ''' <summary>
   ''' Constructor used to create an empty object of the specified schema.  Useful for generating temporary objects.
   ''' </summary>
   ''' <remarks></remarks>
   Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
      MyBase.New(Schema)
   End Sub

    ''' <summary>
    ''' When the object is rebuilt from a stream, the serialization runtime looks up this
    ''' constructor by its exact parameter types. Keep the signature unchanged.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType As Type
      Get
         ' Reports CommitteeMemberListHouseholdMemberViewList as the collection type that holds
         ' this item.
         Return GetType(CommitteeMemberListHouseholdMemberViewList)
      End Get
   End Property

   Protected Overrides Sub AddTransientPropertiesForSerialization()
      ' This override only logs before handing over. The base call must stay so the base class
      ' still writes its transient values.
      _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
      MyBase.AddTransientPropertiesForSerialization()
   End Sub

   Protected Overrides Sub DeserializeTransientProperties()
      _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
      ' Same pattern when reading back in: without the base call, the base class does not restore
      ' its transient values.
      MyBase.DeserializeTransientProperties()
   End Sub


   ' no direct access to the BeginDate property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property BeginDate As DateTime
      Get
         ' Getter's value is converted to DateTime on return.
         Return Getter("BeginDate")
      End Get
   End Property

   ' no direct access to the City property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property City As String
      Get
         Return Getter("City")
      End Get
   End Property

   ' no direct access to the Comments property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property Comments As String
      Get
         ' Comments is read-only here, though CommitteeMember lets it be set.
         Return Getter("Comments")
      End Get
   End Property

   ' no direct access to the CommitteeCustomerId property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property CommitteeCustomerId As String
      Get
         ' Customer references again pair a String with an Integer: CommitteeCustomerId with
         ' CommitteeSubId, MemberMasterCustomerId with MemberSubCustomerId, and
         ' RepresentingMasterCustomer with RepresentingSubCustomer. Several names differ from
         ' CommitteeMember's, such as CommitteeCustomerId against CommitteeMasterCustomer. Code
         ' copying values between the two classes must map them by name by hand.
         Return Getter("CommitteeCustomerId")
      End Get
   End Property

   ' no direct access to the CommitteeLastFirstName property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property CommitteeLastFirstName As String
      Get
         Return Getter("CommitteeLastFirstName")
      End Get
   End Property

   ' no direct access to the CommitteeMemberId property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property CommitteeMemberId As Long
      Get
         Return Getter("CommitteeMemberId")
      End Get
   End Property

   ' no direct access to the CommitteeName property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property CommitteeName As String
      Get
         Return Getter("CommitteeName")
      End Get
   End Property

   ' no direct access to the CommitteeSubId property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property CommitteeSubId As Integer
      Get
         Return Getter("CommitteeSubId")
      End Get
   End Property

   ' no direct access to the CustomerHouseholdId property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property CustomerHouseholdId As String
      Get
         Return Getter("CustomerHouseholdId")
      End Get
   End Property

   ' no direct access to the CustomerHouseholdMemberId property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property CustomerHouseholdMemberId As Long
      Get
         Return Getter("CustomerHouseholdMemberId")
      End Get
   End Property

   ' no direct access to the EndDate property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property EndDate As DateTime
      Get
         Return Getter("EndDate")
      End Get
   End Property

   ' no direct access to the FormattedAddress property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property FormattedAddress As String
      Get
         Return Getter("FormattedAddress")
      End Get
   End Property

   ' no direct access to the LastFirstName property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property LastFirstName As String
      Get
         Return Getter("LastFirstName")
      End Get
   End Property

   ' no direct access to the MemberMasterCustomerId property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property MemberMasterCustomerId As String
      Get
         Return Getter("MemberMasterCustomerId")
      End Get
   End Property

   ' no direct access to the MemberName property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property MemberName As String
      Get
         Return Getter("MemberName")
      End Get
   End Property

   ' no direct access to the MemberSubCustomerId property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property MemberSubCustomerId As Integer
      Get
         Return Getter("MemberSubCustomerId")
      End Get
   End Property

   ' no direct access to the OrganizationId property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property OrganizationId As String
      Get
         Return Getter("OrganizationId")
      End Get
   End Property

   ' no direct access to the OrganizationUnitId property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property OrganizationUnitId As String
      Get
         Return Getter("OrganizationUnitId")
      End Get
   End Property

   ' no direct access to the ParticipationStatusDesc property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property ParticipationStatusDesc As String
      Get
         ' Participation status and position are exposed both as codes and as descriptions.
         ' VotingStatusCode has no description property here.
         Return Getter("ParticipationStatusDesc")
      End Get
   End Property

   ' no direct access to the PositionDesc property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property PositionDesc As String
      Get
         Return Getter("PositionDesc")
      End Get
   End Property

   ' no direct access to the PostalCode property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property PostalCode As String
      Get
         Return Getter("PostalCode")
      End Get
   End Property

   ' no direct access to the PrimaryEmailAddress property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property PrimaryEmailAddress As String
      Get
         Return Getter("PrimaryEmailAddress")
      End Get
   End Property

   ' no direct access to the RepresentingMasterCustomer property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property RepresentingMasterCustomer As String
      Get
         Return Getter("RepresentingMasterCustomer")
      End Get
   End Property

   ' no direct access to the RepresentingSubCustomer property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property RepresentingSubCustomer As Integer
      Get
         Return Getter("RepresentingSubCustomer")
      End Get
   End Property

   ' no direct access to the RepresentName property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property RepresentName As String
      Get
         Return Getter("RepresentName")
      End Get
   End Property

   ' no direct access to the State property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property State As String
      Get
         Return Getter("State")
      End Get
   End Property

   ' no direct access to the VipCommitteePriority property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property VipCommitteePriority As Integer
      Get
         Return Getter("VipCommitteePriority")
      End Get
   End Property

   ' no direct access to the ParticipationStatusCode property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property ParticipationStatusCode As String
      Get
         Return Getter("ParticipationStatusCode")
      End Get
   End Property

   ' no direct access to the PositionCode property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property PositionCode As String
      Get
         Return Getter("PositionCode")
      End Get
   End Property

   ' no direct access to the PositionSubcode property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property PositionSubcode As String
      Get
         Return Getter("PositionSubcode")
      End Get
   End Property

   ' no direct access to the VotingStatusCode property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property VotingStatusCode As String
      Get
         Return Getter("VotingStatusCode")
      End Get
   End Property

   ' no direct access to the CommitteeInfo property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property CommitteeInfo As Customer
      Get
         ' DirectCast throws InvalidCastException if the stored object is not a Customer. A
         ' Nothing value comes back as Nothing.
         Return DirectCast(Getter("CommitteeInfo"), Customer)
      End Get
   End Property

   ' no direct access to the MemberCustomerInfo property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property MemberCustomerInfo As Customer
      Get
         Return DirectCast(Getter("MemberCustomerInfo"), Customer)
      End Get
   End Property

   ' no direct access to the RepresentingCustomerInfo property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property RepresentingCustomerInfo As Customer
      Get
         Return DirectCast(Getter("RepresentingCustomerInfo"), Customer)
      End Get
   End Property


    ''' <summary>
    ''' Returns the view's bindable properties in a fixed order for use as a data source.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim fields(31) As String
        Dim attributes(0) As Attribute
        ' Sort puts these names first, in this order, and appends every other property
        ' alphabetically. A renamed property left out of this list moves into the appended group.
        fields(0) = "BeginDate"
        fields(1) = "City"
        fields(2) = "Comments"
        fields(3) = "CommitteeCustomerId"
        fields(4) = "CommitteeLastFirstName"
        fields(5) = "CommitteeMemberId"
        fields(6) = "CommitteeName"
        fields(7) = "CommitteeSubId"
        fields(8) = "CustomerHouseholdId"
        fields(9) = "CustomerHouseholdMemberId"
        fields(10) = "EndDate"
        fields(11) = "FormattedAddress"
        fields(12) = "LastFirstName"
        fields(13) = "MemberMasterCustomerId"
        fields(14) = "MemberName"
        fields(15) = "MemberSubCustomerId"
        fields(16) = "OrganizationId"
        fields(17) = "OrganizationUnitId"
        ' The list is alphabetical, so the code properties declared near the end of the class
        ' appear beside their neighbours, not last. This covers ParticipationStatusCode,
        ' PositionCode, PositionSubcode and VotingStatusCode.
        fields(18) = "ParticipationStatusCode"
        fields(19) = "ParticipationStatusDesc"
        fields(20) = "PositionCode"
        fields(21) = "PositionDesc"
        fields(22) = "PositionSubcode"
        fields(23) = "PostalCode"
        fields(24) = "PrimaryEmailAddress"
        fields(25) = "RepresentingMasterCustomer"
        fields(26) = "RepresentingSubCustomer"
        ' RepresentName follows RepresentingSubCustomer, as in case-insensitive ordering. Place
        ' new names by the same rule.
        fields(27) = "RepresentName"
        fields(28) = "State"
        fields(29) = "VipCommitteePriority"
        fields(30) = "VotingStatusCode"
        ' Passed to GetProperties as the filter, so only properties marked Bindable(True) are
        ' asked for. Every property in this class carries that mark.
        attributes(0) = New BindableAttribute(True)
        ' Descriptors come from the type GetAPITypeForInterface returns for this view, not from
        ' GetType itself. For example, the 31 listed names come first, then CommitteeInfo,
        ' MemberCustomerInfo and RepresentingCustomerInfo alphabetically.
        Dim result As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CommitteeMemberListHouseholdMemberView)), attributes)
        ' Sort returns a new collection and leaves result as it was.
        Return result.Sort(fields)
    End Function
End Class

End Namespace
