' Exposes one customer demographic record as a bindable business object built on BusinessObject.
' Most properties are thin wrappers that pass a key string equal to the property name to the
' inherited Getter or Setter. Four branch and organisation values are kept in plain Friend fields
' instead. Of those four, only the issuing branch is written into TransientPropertyList during
' serialization and read back after it, with the base handling its own entries first in both
' directions. The shared PropertyDescriptors function gives data binding a fixed property order by
' sorting the mapped type's Bindable descriptors against a name array.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CommunityInfo
    ''' <summary>
    ''' Serializable, together with the (SerializationInfo, StreamingContext) constructor below,
    ''' lets instances go through .NET runtime serialization. Description gives component-model
    ''' tools a display text for the class.
    ''' </summary>
    <Serializable>
    <Description("Customer Demographic")> _
    Public Class DRATATIXCustomerDemographic
        Inherits BusinessObject
        ''' <summary>
        ''' Shared, so every instance logs through one logger. Each Debug call below passes the
        ''' instance's BusinessContext along with the message.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#Region "Constructors"

        ''' <summary>
        ''' There is no explicit MyBase call, so Visual Basic inserts a call to the parameterless
        ''' base constructor. No container, row or schema is supplied by this overload.
        ''' </summary>
        Public Sub New() 
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the object is tied to Container without being given a
        ''' DataRow. Use the next overload when a row already exists.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub


        ''' <summary>
        ''' Hands both the owning collection and an existing DataRow to the base constructor. This
        ''' differs from the previous overload only in supplying the row.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Builds the object from a Schema alone. No container or row is passed in this call.
        ''' </summary>
        Public Sub New(ByVal Schema as Schema)
            MyBase.new(Schema)
        End Sub

        ''' <summary>
        ''' The runtime serializer uses this constructor when rebuilding the object, and all of the
        ''' work is delegated to the base. The issuing branch is not restored here;
        ''' DeserializeTransientProperties below assigns it from TransientPropertyList.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

        ''' <summary>
        ''' Names DRATATIXCustomerDemographics as the collection type for this class. The
        ''' constructors accept any BusinessObjectCollection, so this override, not the parameter
        ''' type, is where the expected container type is stated.
        ''' </summary>
        Public overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(DRATATIXCustomerDemographics)
            End Get
        End Property

#Region "Custom Serialization - Transient property"

        ''' <summary>
        ''' DRATATIXIssuingBranch lives in a field and never goes through Getter or Setter, so it is
        ''' carried as a transient property. It is the only such field added here:
        ''' DRATATIXDefaultBranch, DRATATIXOrgId and DRATATIXOrgUnitId are not.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' The base runs first so that its own entries are already in TransientPropertyList
            ' before the issuing branch is written. Both overrides keep this base-first order.
            MyBase.AddTransientPropertiesForSerialization()

            ' Testing the key first means a second call overwrites the existing entry rather than
            ' adding another entry under the same key. For example, serializing the same object
            ' twice leaves one entry holding the latest value.
            If Me.TransientPropertyList.ContainsKey("DRATATIXIssuingBranch") Then
                TransientPropertyList.Item("DRATATIXIssuingBranch") = DRATATIXIssuingBranch
            Else
                TransientPropertyList.Add("DRATATIXIssuingBranch", DRATATIXIssuingBranch)
            End If
        End Sub

        ''' <summary>
        ''' Mirror of AddTransientPropertiesForSerialization: the base restores its own entries
        ''' first, then the issuing branch is read back from the same key. The two key strings must
        ''' stay identical.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

            ' The value is assigned through the Overridable DRATATIXIssuingBranch property rather
            ' than straight into the field. A subclass that overrides that setter therefore also
            ' runs during deserialization.
            DRATATIXIssuingBranch = TransientPropertyList.Item("DRATATIXIssuingBranch")
        End Sub

#End Region

        ''' <summary>
        ''' Read-only to callers. Only code in the same assembly can change the value, by assigning
        ''' the Friend field below; no Setter call or column is involved.
        ''' </summary>
        <Bindable(True)> Public Overridable ReadOnly Property DRATATIXDefaultBranch As String
            Get
                Return _DRATATIXDefaultBranch
            End Get
        End Property
        ''' <summary>
        ''' Starts as String.Empty rather than Nothing, so the property reads as an empty string
        ''' until assembly code assigns a value.
        ''' </summary>
        Friend _DRATATIXDefaultBranch As String = String.Empty
        
        ''' <summary>
        ''' This is the only field-backed property with a public Set. Any caller can change it,
        ''' while the other three can only be changed through their Friend fields.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXIssuingBranch As String
            Get
                Return _DRATATIXIssuingBranch
            End Get
            Set(ByVal Value As String)
                _DRATATIXIssuingBranch = Value
            End Set
        End Property
        ''' <summary>
        ''' Initialized to String.Empty, so a new object reports an empty issuing branch until a
        ''' value is set or restored from TransientPropertyList.
        ''' </summary>
        Friend _DRATATIXIssuingBranch As String = String.Empty
        
        <Bindable(True)> Public Overridable ReadOnly Property DRATATIXOrgId As String
            Get
                Return _DRATATIXOrgId
            End Get
        End Property
        ''' <summary>
        ''' Same arrangement as _DRATATIXDefaultBranch: Friend write access, read-only property, no
        ''' column, and not carried by the transient serialization.
        ''' </summary>
        Friend _DRATATIXOrgId As String = String.Empty
        
        <Bindable(True)> Public Overridable ReadOnly Property DRATATIXOrgUnitId As String
            Get
                Return _DRATATIXOrgUnitId
            End Get
        End Property
        ''' <summary>
        ''' Same arrangement as _DRATATIXOrgId.
        ''' </summary>
        Friend _DRATATIXOrgUnitId As String = String.Empty
        
        ''' <summary>
        ''' From here on, each column-backed accessor passes a key identical to its property name.
        ''' Renaming a property means changing the Get key, the Set key and the matching entry in
        ''' PropertyDescriptors together.
        ''' </summary>
        <Bindable(True)> Public Overridable Property MasterCustomerId As String
            Get
                Return Getter("MasterCustomerId")
            End Get
            Set(ByVal Value As String)
                Setter("MasterCustomerId", Value)
            End Set
        End Property
        ''' <summary>
        ''' Integer-typed. With MasterCustomerId it forms the first pair in the binding order, at
        ''' indexes 0 and 1 of PropertyDescriptors.
        ''' </summary>
        <Bindable(True)> Public Overridable Property SubCustomerId As Integer
            Get
                Return Getter("SubCustomerId")
            End Get
            Set(ByVal Value As Integer)
                Setter("SubCustomerId", Value)
            End Set
        End Property
        ''' <summary>
        ''' Date is a value type, so this property hands callers a Date structure, not a reference.
        ''' The same holds for every Date property in the class.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXChildPickupCodeLastUpdated As Date
            Get
                Return Getter("DRATATIXChildPickupCodeLastUpdated")
            End Get
            Set(ByVal Value As Date)
                Setter("DRATATIXChildPickupCodeLastUpdated", Value)
            End Set
        End Property
        ''' <summary>
        ''' Nothing in this class links this value, DRATATIXChildPickupCodeLastUpdated or
        ''' DRATATIXChildPickupCodeWord. Setting the word does not touch either of the others, so
        ''' callers must update all three themselves.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXChildPickupCodeLastUpdatedBy As String
            Get
                Return Getter("DRATATIXChildPickupCodeLastUpdatedBy")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXChildPickupCodeLastUpdatedBy", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXChildPickupCodeWord As String
            Get
                Return Getter("DRATATIXChildPickupCodeWord")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXChildPickupCodeWord", Value)
            End Set
        End Property
        ''' <summary>
        ''' DRATATIXDrlicenseExp and DRATATIXDrlicenseNumber bind at indexes 8 and 9.
        ''' DRATATIXDrlicenseState, declared much later, binds directly after them at 10.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXDrlicenseExp As Date
            Get
                Return Getter("DRATATIXDrlicenseExp")
            End Get
            Set(ByVal Value As Date)
                Setter("DRATATIXDrlicenseExp", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXDrlicenseNumber As String
            Get
                Return Getter("DRATATIXDrlicenseNumber")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXDrlicenseNumber", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXEmployeeNumber As String
            Get
                Return Getter("DRATATIXEmployeeNumber")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXEmployeeNumber", Value)
            End Set
        End Property
        ''' <summary>
        ''' DRATATIXEmployeeTermdate binds at index 12, after DRATATIXEmployeeNumber at 11. The
        ''' class does not check it against any other date.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXEmployeeTermdate As Date
            Get
                Return Getter("DRATATIXEmployeeTermdate")
            End Get
            Set(ByVal Value As Date)
                Setter("DRATATIXEmployeeTermdate", Value)
            End Set
        End Property
        ''' <summary>
        ''' DRATATIXExitInterviewDate binds at 14, immediately after DRATATIXExitInterviewBy at 13,
        ''' even though the Date property is declared first.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXExitInterviewDate As Date
            Get
                Return Getter("DRATATIXExitInterviewDate")
            End Get
            Set(ByVal Value As Date)
                Setter("DRATATIXExitInterviewDate", Value)
            End Set
        End Property
        ''' <summary>
        ''' Boolean-typed; the value goes to Setter unchanged. The same applies to the other Boolean
        ''' properties further down.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXFitnessEval As Boolean
            Get
                Return Getter("DRATATIXFitnessEval")
            End Get
            Set(ByVal Value As Boolean)
                Setter("DRATATIXFitnessEval", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXGraduation As String
            Get
                Return Getter("DRATATIXGraduation")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXGraduation", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXInterviewComments As String
            Get
                Return Getter("DRATATIXInterviewComments")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXInterviewComments", Value)
            End Set
        End Property
        ''' <summary>
        ''' DRATATIXInterviewDate and DRATATIXInterviewGiven are independent columns. Setting one
        ''' does not change the other.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXInterviewDate As Date
            Get
                Return Getter("DRATATIXInterviewDate")
            End Get
            Set(ByVal Value As Date)
                Setter("DRATATIXInterviewDate", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXInterviewGiven As Boolean
            Get
                Return Getter("DRATATIXInterviewGiven")
            End Get
            Set(ByVal Value As Boolean)
                Setter("DRATATIXInterviewGiven", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXJoinClassMonth As String
            Get
                Return Getter("DRATATIXJoinClassMonth")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXJoinClassMonth", Value)
            End Set
        End Property
        ''' <summary>
        ''' Typed Decimal, while DRATATIXJoinYear and DRATATIXJoinClassMonth are String. Code that moves a
        ''' year between these properties needs an explicit conversion.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXJoinClassYear As Decimal
            Get
                Return Getter("DRATATIXJoinClassYear")
            End Get
            Set(ByVal Value As Decimal)
                Setter("DRATATIXJoinClassYear", Value)
            End Set
        End Property
        ''' <summary>
        ''' DRATATIXJoinDate is a Date, while DRATATIXJoinMonth and DRATATIXJoinYear just below are
        ''' Strings. The class keeps no rule that they agree, so updating one leaves the others
        ''' unchanged.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXJoinDate As Date
            Get
                Return Getter("DRATATIXJoinDate")
            End Get
            Set(ByVal Value As Date)
                Setter("DRATATIXJoinDate", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXJoinMonth As String
            Get
                Return Getter("DRATATIXJoinMonth")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXJoinMonth", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXJoinYear As String
            Get
                Return Getter("DRATATIXJoinYear")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXJoinYear", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXLastDraftDate As Date
            Get
                Return Getter("DRATATIXLastDraftDate")
            End Get
            Set(ByVal Value As Date)
                Setter("DRATATIXLastDraftDate", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXMbrCancelComments As String
            Get
                Return Getter("DRATATIXMbrCancelComments")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXMbrCancelComments", Value)
            End Set
        End Property
        ''' <summary>
        ''' Cancel comments, date and reason are three separate columns. Reason is declared later
        ''' but binds at 34, right after comments at 32 and date at 33.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXMbrCancelDate As Date
            Get
                Return Getter("DRATATIXMbrCancelDate")
            End Get
            Set(ByVal Value As Date)
                Setter("DRATATIXMbrCancelDate", Value)
            End Set
        End Property
        ''' <summary>
        ''' Boolean-typed and bound at index 36, between DRATATIXNewMember at 35 and
        ''' DRATATIXStudentId at 37.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXOverrideAgeingOutFlag As Boolean
            Get
                Return Getter("DRATATIXOverrideAgeingOutFlag")
            End Get
            Set(ByVal Value As Boolean)
                Setter("DRATATIXOverrideAgeingOutFlag", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXStudentId As String
            Get
                Return Getter("DRATATIXStudentId")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXStudentId", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXTouredDate As Date
            Get
                Return Getter("DRATATIXTouredDate")
            End Get
            Set(ByVal Value As Date)
                Setter("DRATATIXTouredDate", Value)
            End Set
        End Property
        ''' <summary>
        ''' DRATATIXAssignedTo is declared here but binds at 43, after DRATATIXCurrentActivityLevel
        ''' at 42, both of which are declared later.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXAssignedTo As String
            Get
                Return Getter("DRATATIXAssignedTo")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXAssignedTo", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXBecauseHelping As Boolean
            Get
                Return Getter("DRATATIXBecauseHelping")
            End Get
            Set(ByVal Value As Boolean)
                Setter("DRATATIXBecauseHelping", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXBecauseResearch As Boolean
            Get
                Return Getter("DRATATIXBecauseResearch")
            End Get
            Set(ByVal Value As Boolean)
                Setter("DRATATIXBecauseResearch", Value)
            End Set
        End Property
        ''' <summary>
        ''' Long-typed, the widest integer type in the class. Its key matches the entry at index 47
        ''' of PropertyDescriptors.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXAccountMemProductId As Long
            Get
                Return Getter("DRATATIXAccountMemProductId")
            End Get
            Set(ByVal Value As Long)
                Setter("DRATATIXAccountMemProductId", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXCollege As String
            Get
                Return Getter("DRATATIXCollege")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXCollege", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXAcademicMajor As String
            Get
                Return Getter("DRATATIXAcademicMajor")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXAcademicMajor", Value)
            End Set
        End Property
        ''' <summary>
        ''' The two Cmt-prefixed properties take keys equal to their exact names. They bind at
        ''' indexes 50 and 51, between DRATATIXAcademicMajor and DRATATIXBecauseMarketing.
        ''' </summary>
        <Bindable(True)> Public Overridable Property CmtLastVisit As String
            Get
                Return Getter("CmtLastVisit")
            End Get
            Set(ByVal Value As String)
                Setter("CmtLastVisit", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property CmtGivenBy As String
            Get
                Return Getter("CmtGivenBy")
            End Get
            Set(ByVal Value As String)
                Setter("CmtGivenBy", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXBecauseMarketing As Boolean
            Get
                Return Getter("DRATATIXBecauseMarketing")
            End Get
            Set(ByVal Value As Boolean)
                Setter("DRATATIXBecauseMarketing", Value)
            End Set
        End Property
        ''' <summary>
        ''' AddedOn through ConcurrencyId have no Set accessor, so this class only ever reads them
        ''' through Getter. They are also the last five named entries in the binding order, at
        ''' indexes 53 to 57.
        ''' </summary>
        <Bindable(True)> Public Overridable ReadOnly Property AddedOn As Date
            Get
                Return Getter("AddedOn")
            End Get
        End Property
        <Bindable(True)> Public Overridable ReadOnly Property AddedBy As String
            Get
                Return Getter("AddedBy")
            End Get
        End Property
        <Bindable(True)> Public Overridable ReadOnly Property ChangedOn As Date
            Get
                Return Getter("ChangedOn")
            End Get
        End Property
        <Bindable(True)> Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property
        ''' <summary>
        ''' Long-typed and read-only, like the other four properties in this group.
        ''' </summary>
        <Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                Return Getter("ConcurrencyId")
            End Get
        End Property
        ''' <summary>
        ''' The properties from here to the end of the class are declared after the read-only group.
        ''' PropertyDescriptors still places all of them before it; for example, DRATATIXConnector
        ''' binds at 6 and DRATATIXConnector2 at 7.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXConnectBranch As String
            Get
                Return Getter("DRATATIXConnectBranch")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXConnectBranch", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXConnector As String
            Get
                Return Getter("DRATATIXConnector")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXConnector", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXConnector2 As String
            Get
                Return Getter("DRATATIXConnector2")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXConnector2", Value)
            End Set
        End Property
        ''' <summary>
        ''' Declared here but bound at index 10, between DRATATIXDrlicenseNumber and
        ''' DRATATIXEmployeeNumber.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXDrlicenseState As String
            Get
                Return Getter("DRATATIXDrlicenseState")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXDrlicenseState", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXExitInterviewBy As String
            Get
                Return Getter("DRATATIXExitInterviewBy")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXExitInterviewBy", Value)
            End Set
        End Property
        ''' <summary>
        ''' DRATATIXHearBravivia, DRATATIXHouseholdIncome and DRATATIXIndividualOrFamily bind
        ''' consecutively at 17, 18 and 19, after DRATATIXGraduation at 16.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXHearBravivia As String
            Get
                Return Getter("DRATATIXHearBravivia")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXHearBravivia", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXHouseholdIncome As String
            Get
                Return Getter("DRATATIXHouseholdIncome")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXHouseholdIncome", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXIndividualOrFamily As String
            Get
                Return Getter("DRATATIXIndividualOrFamily")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXIndividualOrFamily", Value)
            End Set
        End Property
        ''' <summary>
        ''' DRATATIXInterviewType and DRATATIXInterviewedBy bind at 23 and 24, directly after
        ''' DRATATIXInterviewGiven at 22.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXInterviewType As String
            Get
                Return Getter("DRATATIXInterviewType")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXInterviewType", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXInterviewedBy As String
            Get
                Return Getter("DRATATIXInterviewedBy")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXInterviewedBy", Value)
            End Set
        End Property
        ''' <summary>
        ''' DRATATIXJoinReason binds at 29, between DRATATIXJoinMonth at 28 and DRATATIXJoinYear at
        ''' 30.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXJoinReason As String
            Get
                Return Getter("DRATATIXJoinReason")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXJoinReason", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXMbrCancelReason As String
            Get
                Return Getter("DRATATIXMbrCancelReason")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXMbrCancelReason", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXNewMember As String
            Get
                Return Getter("DRATATIXNewMember")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXNewMember", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXTouredBy As String
            Get
                Return Getter("DRATATIXTouredBy")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXTouredBy", Value)
            End Set
        End Property
        ''' <summary>
        ''' DRATATIXYearInSchool binds at 40, after DRATATIXTouredDate at 39.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXYearInSchool As String
            Get
                Return Getter("DRATATIXYearInSchool")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXYearInSchool", Value)
            End Set
        End Property
        <Bindable(True)> Public Overridable Property DRATATIXPrimaryBusiness As String
            Get
                Return Getter("DRATATIXPrimaryBusiness")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXPrimaryBusiness", Value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property DRATATIXCurrentActivityLevel As String
            Get
                Return Getter("DRATATIXCurrentActivityLevel")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXCurrentActivityLevel", Value)
            End Set
        End Property

        ''' <summary>
        ''' Declared last in the class, yet it binds at 44, after DRATATIXAssignedTo at 43. It is
        ''' also the last Getter-backed property before the shared function.
        ''' </summary>
        <Bindable(True)> Public Overridable Property DRATATIXActivity As String
            Get
                Return Getter("DRATATIXActivity")
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXActivity", Value)
            End Set
        End Property

        ''' <summary>
        ''' Shared, so binding code can obtain the ordered descriptors without an instance. It
        ''' builds the name array, fetches the descriptors matching a Bindable(True) attribute for
        ''' the mapped type, and returns them sorted by that array.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim temp(58) As String
            ' The single-element attribute array matches the Bindable(True) marking used on every
            ' property here and is passed with the type to GetProperties.
            Dim attributes(0) As Attribute

            ' The position here sets the binding order and is independent of declaration order.
            ' For example, DRATATIXConnectBranch is index 5 but is declared near the end of the class.
            ' Each string must spell the property name exactly, including the Cmt prefix on
            ' CmtLastVisit and CmtGivenBy.
            temp(0) = "MasterCustomerId"
            ' Adding a column-backed property means adding its exact name to this array, with the
            ' array bound raised to fit. Otherwise the new property falls into the unordered
            ' trailing group.
            temp(1) = "SubCustomerId"
            temp(2) = "DRATATIXChildPickupCodeLastUpdated"
            temp(3) = "DRATATIXChildPickupCodeLastUpdatedBy"
            temp(4) = "DRATATIXChildPickupCodeWord"
            temp(5) = "DRATATIXConnectBranch"
            temp(6) = "DRATATIXConnector"
            temp(7) = "DRATATIXConnector2"
            temp(8) = "DRATATIXDrlicenseExp"
            temp(9) = "DRATATIXDrlicenseNumber"
            temp(10) = "DRATATIXDrlicenseState"
            temp(11) = "DRATATIXEmployeeNumber"
            temp(12) = "DRATATIXEmployeeTermdate"
            temp(13) = "DRATATIXExitInterviewBy"
            temp(14) = "DRATATIXExitInterviewDate"
            temp(15) = "DRATATIXFitnessEval"
            temp(16) = "DRATATIXGraduation"
            temp(17) = "DRATATIXHearBravivia"
            temp(18) = "DRATATIXHouseholdIncome"
            temp(19) = "DRATATIXIndividualOrFamily"
            temp(20) = "DRATATIXInterviewComments"
            temp(21) = "DRATATIXInterviewDate"
            temp(22) = "DRATATIXInterviewGiven"
            temp(23) = "DRATATIXInterviewType"
            temp(24) = "DRATATIXInterviewedBy"
            temp(25) = "DRATATIXJoinClassMonth"
            temp(26) = "DRATATIXJoinClassYear"
            temp(27) = "DRATATIXJoinDate"
            temp(28) = "DRATATIXJoinMonth"
            temp(29) = "DRATATIXJoinReason"
            temp(30) = "DRATATIXJoinYear"
            temp(31) = "DRATATIXLastDraftDate"
            temp(32) = "DRATATIXMbrCancelComments"
            temp(33) = "DRATATIXMbrCancelDate"
            temp(34) = "DRATATIXMbrCancelReason"
            temp(35) = "DRATATIXNewMember"
            temp(36) = "DRATATIXOverrideAgeingOutFlag"
            temp(37) = "DRATATIXStudentId"
            temp(38) = "DRATATIXTouredBy"
            temp(39) = "DRATATIXTouredDate"
            temp(40) = "DRATATIXYearInSchool"
            temp(41) = "DRATATIXPrimaryBusiness"
            temp(42) = "DRATATIXCurrentActivityLevel"
            temp(43) = "DRATATIXAssignedTo"
            temp(44) = "DRATATIXActivity"
            temp(45) = "DRATATIXBecauseHelping"
            temp(46) = "DRATATIXBecauseResearch"
            temp(47) = "DRATATIXAccountMemProductId"
            temp(48) = "DRATATIXCollege"
            temp(49) = "DRATATIXAcademicMajor"
            temp(50) = "CmtLastVisit"
            temp(51) = "CmtGivenBy"
            temp(52) = "DRATATIXBecauseMarketing"
            temp(53) = "AddedOn"
            temp(54) = "AddedBy"
            temp(55) = "ChangedOn"
            temp(56) = "ChangedBy"
            temp(57) = "ConcurrencyId"
            ' BindableAttribute(True) is the same value that the <Bindable(True)> markings carry.
            attributes(0) = New BindableAttribute(True)
            ' The descriptors come from the type that GetAPITypeForInterface returns for this
            ' class, not from GetType(DRATATIXCustomerDemographic) directly.
            Dim propertyDescriptorCollection As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXCustomerDemographic)), attributes)
            ' Sort returns a new collection. The names in temp come first, in array order, and any
            ' descriptor not named follows in the collection's default order. DRATATIXDefaultBranch,
            ' DRATATIXIssuingBranch, DRATATIXOrgId and DRATATIXOrgUnitId are Bindable but not in temp, so they
            ' fall into that trailing group.
            Return propertyDescriptorCollection.Sort(temp)
        End Function
    End Class
End Namespace
