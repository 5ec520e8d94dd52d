Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel.Contract
Imports Milerel.API.Core
Imports Milerel.API.Generated.ContactInfo
Imports Milerel.API.Generated.CustomerInfo

Namespace CommitteeInfo

''' <summary>
''' Committee Member
''' </summary>
<Serializable(), Description("Committee Member")> _
Public Class CommitteeMember
   Inherits Milerel.API.Core.BusinessObject

   ''' <summary>
   ''' These seven values are plain fields, not stored through Getter. Their read-only properties
   ''' return only what code in this assembly writes here. Until something writes them, they read as
   ''' String.Empty rather than Nothing.
   ''' </summary>
   Friend _CommitteeMemberLabelName As String = String.Empty
   Friend _CommitteeMemberLastFirstName As String = String.Empty
   Friend _CommitteeMemberPrimaryEmailAddress As String = String.Empty
   Friend _CommitteeMemberPrimaryFormattedAddress As String = String.Empty
    Friend _CommitteeMemberPrimaryMobilePhone As String = String.Empty
    Friend _CommitteeMemberPrimaryPhone As String = String.Empty
    Friend _RepresentingCustomerLabelName As String = String.Empty


    ''' <summary>
    ''' One logger is shared by every instance of the class. The debug lines below pass each
    ''' object's own BusinessContext with the message.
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
    ''' constructor by its exact parameter types. Keep the signature unchanged even though nothing
    ''' in this class calls it.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Reports CommitteeMembers as the collection type that holds this item.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As Type
      Get
         Return GetType(CommitteeMembers)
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

   <Bindable(True)> _
   Public Overridable ReadOnly Property CommitteeMemberLabelName As String
      Get
         Return _CommitteeMemberLabelName
      End Get
   End Property

   <Bindable(True)> _
   Public Overridable ReadOnly Property CommitteeMemberLastFirstName As String
      Get
         Return _CommitteeMemberLastFirstName
      End Get
   End Property

   <Bindable(True)> _
   Public Overridable ReadOnly Property CommitteeMemberPrimaryEmailAddress() As String
      Get
         Return _CommitteeMemberPrimaryEmailAddress
      End Get
   End Property

   <Bindable(True)> _
   Public Overridable ReadOnly Property CommitteeMemberPrimaryFormattedAddress() As String
      Get
         Return _CommitteeMemberPrimaryFormattedAddress
      End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property CommitteeMemberPrimaryMobilePhone() As String
        Get
            Return _CommitteeMemberPrimaryMobilePhone
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property CommitteeMemberPrimaryPhone() As String
        Get
            Return _CommitteeMemberPrimaryPhone
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property RepresentingCustomerLabelName() As String
        Get
            Return _RepresentingCustomerLabelName
        End Get
    End Property
    ' no direct access to AddedBy. Property generated solely for object data source support.
    ' write code in wrapper if called from UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property AddedBy As String
      Get
         ' AddedBy, AddedOn, ChangedBy and ChangedOn have no setter, so bound controls can show
         ' them but cannot write them through this class.
         Return Getter("AddedBy")
      End Get
   End Property

   ' no direct access to the AddedOn property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property AddedOn As DateTime
      Get
         Return Getter("AddedOn")
      End Get
   End Property

   ' no direct access to the BeginDate property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable Property BeginDate As DateTime
      Get
         ' Getter's value is converted to DateTime on return. Get and Set use the same key string,
         ' so keep the two identical.
         Return Getter("BeginDate")
      End Get
      Set(ByVal value As DateTime)
         ' BeginDate and EndDate are set independently. Nothing in this class ties EndDate to
         ' BeginDate.
         Setter("BeginDate", value)
      End Set
   End Property

   ' no direct access to ChangedBy. Property generated solely for object data source support.
   ' write code in wrapper if called from UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property ChangedBy As String
      Get
         Return Getter("ChangedBy")
      End Get
   End Property

   ' no direct access to the ChangedOn property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property ChangedOn As DateTime
      Get
         Return Getter("ChangedOn")
      End Get
   End Property

   ' no direct access to the Comments property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable Property Comments As String
      Get
         Return Getter("Comments")
      End Get
      Set(ByVal value As String)
         Setter("Comments", value)
      End Set
   End Property

   ' no direct access to the CommitteeMasterCustomer property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable Property CommitteeMasterCustomer As String
      Get
         ' Each customer reference is split into a String master part and an Integer sub part:
         ' CommitteeMasterCustomer with CommitteeSubCustomer, and likewise for Member and
         ' Representing.
         Return Getter("CommitteeMasterCustomer")
      End Get
      Set(ByVal value As String)
         Setter("CommitteeMasterCustomer", value)
      End Set
   End Property

   ' no direct access to the CommitteeMemberId property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable Property CommitteeMemberId As Long
      Get
         Return Getter("CommitteeMemberId")
      End Get
      Set(ByVal value As Long)
         ' CommitteeMemberId can be assigned here, unlike ConcurrencyId below.
         Setter("CommitteeMemberId", value)
      End Set
   End Property

   ' no direct access to the CommitteeSubCustomer property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable Property CommitteeSubCustomer As Integer
      Get
         Return Getter("CommitteeSubCustomer")
      End Get
      Set(ByVal value As Integer)
         Setter("CommitteeSubCustomer", value)
      End Set
   End Property

   ' no direct access to the ConcurrencyId property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property ConcurrencyId As Long
      Get
         ' No setter: ConcurrencyId can be read but not assigned through this class.
         Return Getter("ConcurrencyId")
      End Get
   End Property

   ' no direct access to the EmployerMasterCustomerId property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property EmployerMasterCustomerId As String
      Get
         ' The employer reference is read-only here, while the member, committee and representing
         ' references all have setters.
         Return Getter("EmployerMasterCustomerId")
      End Get
   End Property

   ' no direct access to the EmployerSubCustomerId property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property EmployerSubCustomerId As Integer
      Get
         Return Getter("EmployerSubCustomerId")
      End Get
   End Property

   ' no direct access to the EndDate property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable Property EndDate As DateTime
      Get
         Return Getter("EndDate")
      End Get
      Set(ByVal value As DateTime)
         Setter("EndDate", value)
      End Set
   End Property

   ' no direct access to the MemberAddressId property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable Property MemberAddressId As Long
      Get
         Return Getter("MemberAddressId")
      End Get
      Set(ByVal value As Long)
         Setter("MemberAddressId", value)
      End Set
   End Property

   ' no direct access to the MemberMasterCustomer property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable Property MemberMasterCustomer As String
      Get
         Return Getter("MemberMasterCustomer")
      End Get
      Set(ByVal value As String)
         Setter("MemberMasterCustomer", value)
      End Set
   End Property

   ' no direct access to the MemberSubCustomer property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable Property MemberSubCustomer As Integer
      Get
         Return Getter("MemberSubCustomer")
      End Get
      Set(ByVal value As Integer)
         Setter("MemberSubCustomer", value)
      End Set
   End Property

   ' no direct access to the RepresentingMasterCustomer property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable Property RepresentingMasterCustomer As String
      Get
         Return Getter("RepresentingMasterCustomer")
      End Get
      Set(ByVal value As String)
         Setter("RepresentingMasterCustomer", value)
      End Set
   End Property

   ' no direct access to the RepresentingSubCustomer property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable Property RepresentingSubCustomer As Integer
      Get
         Return Getter("RepresentingSubCustomer")
      End Get
      Set(ByVal value As Integer)
         Setter("RepresentingSubCustomer", value)
      End Set
   End Property

   ' no direct access to the MemberAddressTypeCode property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable Property MemberAddressTypeCode As String
      Get
         Return Getter("MemberAddressTypeCode")
      End Get
      Set(ByVal value As String)
         Setter("MemberAddressTypeCode", value)
      End Set
   End Property

   ' no direct access to the ParticipationStatusCode property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable Property ParticipationStatusCode As String
      Get
         Return Getter("ParticipationStatusCode")
      End Get
      Set(ByVal value As String)
         Setter("ParticipationStatusCode", value)
      End Set
   End Property

   ' no direct access to the PositionCode property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable Property PositionCode As String
      Get
         Return Getter("PositionCode")
      End Get
      Set(ByVal value As String)
         Setter("PositionCode", value)
      End Set
   End Property

   ' no direct access to the PositionSubcode property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable Property PositionSubcode As String
      Get
         Return Getter("PositionSubcode")
      End Get
      Set(ByVal value As String)
         Setter("PositionSubcode", value)
      End Set
   End Property

   ' no direct access to the VotingStatusCode property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable Property VotingStatusCode As String
      Get
         Return Getter("VotingStatusCode")
      End Get
      Set(ByVal value As String)
         Setter("VotingStatusCode", value)
      End Set
   End Property

   ' no direct access to the CommitteeCustomer property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property CommitteeCustomer As CommitteeCustomer
      Get
         ' DirectCast throws InvalidCastException if the stored object is not a CommitteeCustomer.
         ' A Nothing value comes back as Nothing.
         Return DirectCast(Getter("CommitteeCustomer"), CommitteeCustomer)
      End Get
   End Property

   ' no direct access to the MemberAddress property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property MemberAddress As CustomerAddress
      Get
         Return DirectCast(Getter("MemberAddress"), CustomerAddress)
      End Get
   End Property

   ' no direct access to the MemberCustomer property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property MemberCustomer As Customer
      Get
         Return DirectCast(Getter("MemberCustomer"), Customer)
      End Get
   End Property

   ' no direct access to the RepresentedCustomer property. The property is generated solely for object data source support.
   ' write code in the wrapper if called from the UI.
   <Bindable(True)> _
   Public Overridable ReadOnly Property RepresentedCustomer As Customer
      Get
         Return DirectCast(Getter("RepresentedCustomer"), Customer)
      End Get
   End Property

    ' no direct access to the StructureMasters property. The property is generated solely for object data source support.
    ' write code in the wrapper if called from the UI.
    <Bindable(True)>
    Public Overridable ReadOnly Property StructureMasters() As CommitteeStructureMasters
        Get
            Return Getter("StructureMasters")
        End Get
    End Property

    ''' <summary>
    ''' Returns this class's bindable properties in a fixed order for use as a data source.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim fields(23) As String
        Dim attributes(0) As Attribute
        ' Sort puts these names first, in this order, and appends every other property
        ' alphabetically. Renaming a property without updating its entry here moves it into the
        ' appended group.
        fields(0) = "AddedBy"
        fields(1) = "AddedOn"
        fields(2) = "BeginDate"
        fields(3) = "ChangedBy"
        fields(4) = "ChangedOn"
        fields(5) = "Comments"
        fields(6) = "CommitteeMasterCustomer"
        fields(7) = "CommitteeMemberId"
        fields(8) = "CommitteeSubCustomer"
        fields(9) = "ConcurrencyId"
        fields(10) = "EmployerMasterCustomerId"
        fields(11) = "EmployerSubCustomerId"
        fields(12) = "EndDate"
        fields(13) = "MemberAddressId"
        fields(14) = "MemberAddressTypeCode"
        fields(15) = "MemberMasterCustomer"
        fields(16) = "MemberSubCustomer"
        fields(17) = "ParticipationStatusCode"
        fields(18) = "PositionCode"
        fields(19) = "PositionSubcode"
        fields(20) = "RepresentingMasterCustomer"
        fields(21) = "RepresentingSubCustomer"
        fields(22) = "VotingStatusCode"
        ' Passed to GetProperties as the filter, so only properties marked Bindable(True) are
        ' asked for. Every property in this class carries that mark.
        attributes(0) = New BindableAttribute(True)
        ' Descriptors come from the type GetAPITypeForInterface returns for CommitteeMember, not
        ' from GetType(CommitteeMember) itself.
        Dim result As PropertyDescriptorCollection =
            [Global].App.TypeCache.GetProperties(
                [Global].App.GetAPITypeForInterface(GetType(CommitteeMember)), attributes)
        ' For example, the 23 listed names come first. The 12 other bindable properties declared
        ' here follow alphabetically: the seven label and contact strings, plus CommitteeCustomer,
        ' MemberAddress, MemberCustomer, RepresentedCustomer and StructureMasters. Sort returns a
        ' new collection and leaves result as it was.
        Return result.Sort(fields)
    End Function

    Public Overridable Function IsCommitteeMemberAlreadyExist() As Boolean
        ' This method always throws in this class, so callers get a result only from an override.
        Throw New NotImplementedException(" IsCommitteeMemberAlreadyExist is not implemeted in the generated layer.  Please use the base layer method.")
    End Function
End Class

End Namespace
