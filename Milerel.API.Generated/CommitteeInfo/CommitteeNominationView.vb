' Wraps one row of a committee nomination list as a bindable business object. Each data property
' reads its column by name through the inherited Getter and converts it with CStr, CDate, CLng or
' CInt. Writable properties pass the new value back through Setter unchanged. Columns come in
' groups: each party (committee, member, nominator, representing, suggester) has a String master
' identifier and an Integer sub identifier, often with read-only label and last-first name
' columns. Constructors hand the container, DataRow, Schema or serialization data to the base
' class, and PropertyDescriptors returns the Bindable properties in a fixed name order.
Imports Milerel.API.Core
Imports Milerel.Logging.LogManager
Imports Milerel.Logging

Namespace CommitteeInfo


    ''' <summary>
    ''' Serializable works together with the serialization constructor further down, and the
    ''' Description text is what TypeDescriptor reports for the class to any tooling that reads
    ''' component descriptions.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("Committee Nomination List View")> _
    Public Class CommitteeNominationView
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' One logger per class, shared by every instance and created once when the type is first
        ''' initialized, so the debug calls below add no per-object cost.
        ''' </summary>
        Shared Private ReadOnly  _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' Runs the base parameterless constructor implicitly, so no container, row or schema is
        ''' attached.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the object is tied to its owning collection before any
        ''' DataRow exists for it.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)

            MyBase.New(Container, Nothing)

        End Sub

        ''' <summary>
        ''' Hands both the owning collection and an existing DataRow to the base class, the
        ''' constructor to use when wrapping rows that are already loaded.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)

            MyBase.New(Container, Row)

        End Sub

        ''' <summary>
        ''' Builds the object from a Schema alone, without an owning collection.
        ''' </summary>
        Public Sub New(ByVal Schema As Schema)

            MyBase.New(Schema)

        End Sub

        ''' <summary>
        ''' This is the signature the .NET serializer calls when rebuilding an ISerializable object,
        ''' so removing it would break deserialization of this class.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)

        End Sub


#Region "Standard Code"

        ''' <summary>
        ''' Tells the base class that items of this type belong in CommitteeNominationViewList; if
        ''' the list class is renamed or replaced, this return must change with it.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(CommitteeInfo.CommitteeNominationViewList)
            End Get
        End Property

        ''' <summary>
        ''' Adds only a debug entry before delegating, so no transient state of this class goes into
        ''' the serialized data beyond what the base adds.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logging happens before the base call, so the entry is written even if the base
            ' implementation throws.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

        End Sub


        ''' <summary>
        ''' Mirror of the method above for the reading side; it also only logs and delegates.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

        End Sub

#End Region

#Region "Relationships"

#End Region

#Region "Public Properties"

        ''' <summary>
        ''' CDate converts whatever Getter returns, so Nothing becomes the default Date value, while
        ''' a DBNull or non-date value makes CDate throw InvalidCastException.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AppointedDate() As DateTime
            Get
                Return CDate(Getter("AppointedDate"))
            End Get
            Set
                Setter("AppointedDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' CStr returns Nothing for Nothing, so callers can receive Nothing here rather than an
        ''' empty string.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Comments() As String
            Get
                Return CStr(Getter("Comments"))
            End Get
            Set
                Setter("Comments", Value)
            End Set
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property CommitteeLabelName() As String
            Get
                Return CStr(Getter("CommitteeLabelName"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property CommitteeLastFirstName() As String
            Get
                Return CStr(Getter("CommitteeLastFirstName"))
            End Get
        End Property

        ''' <summary>
        ''' A committee is identified by this String master value together with the Integer
        ''' CommitteeSubCustomer below, and the same master-plus-sub pairing recurs for the member,
        ''' nominator, representing and suggesting parties.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CommitteeMasterCustomer() As String
            Get
                Return CStr(Getter("CommitteeMasterCustomer"))
            End Get
            Set
                Setter("CommitteeMasterCustomer", Value)
            End Set
        End Property

        ''' <summary>
        ''' Typed Long rather than Integer, so an identifier such as 3,000,000,000 converts cleanly
        ''' here, while CInt would throw OverflowException on it.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CommitteeNominationId() As Long
            Get
                Return CLng(Getter("CommitteeNominationId"))
            End Get
            Set
                Setter("CommitteeNominationId", Value)
            End Set
        End Property

        ''' <summary>
        ''' CInt rounds a fractional stored value half to even (2.5 becomes 2, 3.5 becomes 4) and
        ''' throws OverflowException outside the Integer range.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CommitteeSubCustomer() As Integer
            Get
                Return CInt(Getter("CommitteeSubCustomer"))
            End Get
            Set
                Setter("CommitteeSubCustomer", Value)
            End Set
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property Field1() As String
            Get
                Return CStr(Getter("Field1"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property Field2() As String
            Get
                Return CStr(Getter("Field2"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property Field3() As String
            Get
                Return CStr(Getter("Field3"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property FilterDate() As DateTime
            Get
                Return CDate(Getter("FilterDate"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property MemberLabelName() As String
            Get
                Return CStr(Getter("MemberLabelName"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property MemberLastFirstName() As String
            Get
                Return CStr(Getter("MemberLastFirstName"))
            End Get
        End Property

        ''' <summary>
        ''' Writable, unlike the member label, last-first and search name columns around it, which
        ''' have no setter and only reflect what the row holds.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MemberMasterCustomer() As String
            Get
                Return CStr(Getter("MemberMasterCustomer"))
            End Get
            Set
                Setter("MemberMasterCustomer", Value)
            End Set
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property MemberSearchName() As String
            Get
                Return CStr(Getter("MemberSearchName"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MemberSubCustomer() As Integer
            Get
                Return CInt(Getter("MemberSubCustomer"))
            End Get
            Set
                Setter("MemberSubCustomer", Value)
            End Set
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property NominatedByLabelName() As String
            Get
                Return CStr(Getter("NominatedByLabelName"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property NominatedByLastFirstName() As String
            Get
                Return CStr(Getter("NominatedByLastFirstName"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NominatedByMasterCustomer() As String
            Get
                Return CStr(Getter("NominatedByMasterCustomer"))
            End Get
            Set
                Setter("NominatedByMasterCustomer", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NominatedBySubCustomer() As Integer
            Get
                Return CInt(Getter("NominatedBySubCustomer"))
            End Get
            Set
                Setter("NominatedBySubCustomer", Value)
            End Set
        End Property

        ''' <summary>
        ''' As with the other date setters, the value goes to Setter as given, with no comparison
        ''' against the suggested, appointed or term dates.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NominatedDate() As DateTime
            Get
                Return CDate(Getter("NominatedDate"))
            End Get
            Set
                Setter("NominatedDate", Value)
            End Set
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property NominationCodeDescription() As String
            Get
                Return CStr(Getter("NominationCodeDescription"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property PositionCodeDescription() As String
            Get
                Return CStr(Getter("PositionCodeDescription"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property RepresentingLabelName() As String
            Get
                Return CStr(Getter("RepresentingLabelName"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property RepresentingLastFirstName() As String
            Get
                Return CStr(Getter("RepresentingLastFirstName"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RepresentingMasterCustomer() As String
            Get
                Return CStr(Getter("RepresentingMasterCustomer"))
            End Get
            Set
                Setter("RepresentingMasterCustomer", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RepresentingSubCustomer() As Integer
            Get
                Return CInt(Getter("RepresentingSubCustomer"))
            End Get
            Set
                Setter("RepresentingSubCustomer", Value)
            End Set
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property SuggestedByLabelName() As String
            Get
                Return CStr(Getter("SuggestedByLabelName"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property SuggestedByLastFirstName() As String
            Get
                Return CStr(Getter("SuggestedByLastFirstName"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SuggestedByMasterCustomer() As String
            Get
                Return CStr(Getter("SuggestedByMasterCustomer"))
            End Get
            Set
                Setter("SuggestedByMasterCustomer", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SuggestedBySubCustomer() As Integer
            Get
                Return CInt(Getter("SuggestedBySubCustomer"))
            End Get
            Set
                Setter("SuggestedBySubCustomer", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SuggestedDate() As DateTime
            Get
                Return CDate(Getter("SuggestedDate"))
            End Get
            Set
                Setter("SuggestedDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property TermBeginDate() As DateTime
            Get
                Return CDate(Getter("TermBeginDate"))
            End Get
            Set
                Setter("TermBeginDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' The setter does not compare this value with TermBeginDate, so a term end earlier than
        ''' its begin is not rejected by this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property TermEndDate() As DateTime
            Get
                Return CDate(Getter("TermEndDate"))
            End Get
            Set
                Setter("TermEndDate", Value)
            End Set
        End Property

    #End Region

    #Region "Public Key Properties"
    
        ''' <summary>
        ''' These three key columns are writable strings, and their names appear in alphabetical
        ''' position in the PropertyDescriptors list rather than at its end.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NominationCode() As String
            Get
                Return CStr(Getter("NominationCode"))
            End Get
            Set
                Setter("NominationCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PositionCode() As String
            Get
                Return CStr(Getter("PositionCode"))
            End Get
            Set
                Setter("PositionCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PositionSubCode() As String
            Get
                Return CStr(Getter("PositionSubCode"))
            End Get
            Set
                Setter("PositionSubCode", Value)
            End Set
        End Property

    #End Region

    #Region "Property Descriptors"
    
        ''' <summary>
        ''' Shared, so it can be called without an instance; it returns descriptors for the Bindable
        ''' properties of the type resolved through App, ordered by the name list below.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection

            ' In VB the number given is the upper bound, so this array has indexes 0 to 37; adding
            ' a name at a higher index needs a larger bound.
            Dim PropertyNames(37) As String
            ' A one-element array holding only the Bindable(True) attribute, which matches the
            ' attribute placed on each property above.
            Dim Attributes(0) As Attribute
            ' Names follow alphabetical order; a property left out of this list is not dropped,
            ' because Sort only places listed names first.
            PropertyNames(0) = "AppointedDate"
            PropertyNames(1) = "Comments"
            PropertyNames(2) = "CommitteeLabelName"
            PropertyNames(3) = "CommitteeLastFirstName"
            PropertyNames(4) = "CommitteeMasterCustomer"
            PropertyNames(5) = "CommitteeNominationId"
            PropertyNames(6) = "CommitteeSubCustomer"
            PropertyNames(7) = "Field1"
            PropertyNames(8) = "Field2"
            PropertyNames(9) = "Field3"
            PropertyNames(10) = "FilterDate"
            PropertyNames(11) = "MemberLabelName"
            PropertyNames(12) = "MemberLastFirstName"
            PropertyNames(13) = "MemberMasterCustomer"
            PropertyNames(14) = "MemberSearchName"
            PropertyNames(15) = "MemberSubCustomer"
            PropertyNames(16) = "NominatedByLabelName"
            PropertyNames(17) = "NominatedByLastFirstName"
            PropertyNames(18) = "NominatedByMasterCustomer"
            PropertyNames(19) = "NominatedBySubCustomer"
            PropertyNames(20) = "NominatedDate"
            PropertyNames(21) = "NominationCode"
            PropertyNames(22) = "NominationCodeDescription"
            PropertyNames(23) = "PositionCode"
            PropertyNames(24) = "PositionCodeDescription"
            PropertyNames(25) = "PositionSubCode"
            PropertyNames(26) = "RepresentingLabelName"
            PropertyNames(27) = "RepresentingLastFirstName"
            PropertyNames(28) = "RepresentingMasterCustomer"
            PropertyNames(29) = "RepresentingSubCustomer"
            PropertyNames(30) = "SuggestedByLabelName"
            PropertyNames(31) = "SuggestedByLastFirstName"
            PropertyNames(32) = "SuggestedByMasterCustomer"
            PropertyNames(33) = "SuggestedBySubCustomer"
            PropertyNames(34) = "SuggestedDate"
            PropertyNames(35) = "TermBeginDate"
            PropertyNames(36) = "TermEndDate"
            ' Must stay Bindable(True) to correspond to the attribute on the properties, since
            ' this array is what the descriptor lookup receives along with the type.
            Attributes(0) = New ComponentModel.BindableAttribute(True)
            ' PropertyDescriptorCollection.Sort puts the listed names first in the given order and
            ' places any remaining properties after them by the default sort, returning a new
            ' collection rather than reordering the original.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CommitteeNominationView)), Attributes).Sort(PropertyNames)

        End Function

        #End Region

    End Class

End Namespace
