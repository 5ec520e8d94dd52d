' Represents one committee structure detail record as a bindable business object. Table columns
' are read by name through Getter and converted with CStr, CDate, CLng or CInt, and writable ones
' go back through Setter; audit and concurrency columns have no setter. Two values live in Friend
' fields outside the row, and four related objects are fetched through Getter and cast with
' DirectCast. PropertyDescriptors orders the Bindable properties by a fixed alphabetical list of
' table columns, and ContainerType links items to CommitteeStructureDetails.
Imports Milerel.API.Core
Imports Milerel.Logging.LogManager
Imports Milerel.Logging

Namespace CommitteeInfo

    ''' <summary>
    ''' Serializable works together with the serialization constructor below, and the Description
    ''' text is available through TypeDescriptor.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("Committee Structure Detail")> _
    Public Class CommitteeStructureDetail
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' Shared by every instance and created once when the type is first initialized.
        ''' </summary>
        Shared Private ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the object belongs to its collection before any data row
        ''' backs it.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)

            MyBase.New(Container, Nothing)

        End Sub

        ''' <summary>
        ''' Hands the owning collection and an existing DataRow to the base class, the path for
        ''' wrapping loaded rows.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)

            MyBase.New(Container, Row)

        End Sub

        Public Sub New(ByVal Schema As Schema)

            MyBase.New(Schema)

        End Sub

        ''' <summary>
        ''' The signature the .NET serializer calls to rebuild an ISerializable object, so removing
        ''' it breaks deserialization.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)

        End Sub


#Region "Standard Code"

        ''' <summary>
        ''' The container is CommitteeStructureDetails, so renaming that collection class means
        ''' changing this return.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(CommitteeStructureDetails)
            End Get
        End Property

        ''' <summary>
        ''' Only logs and delegates, so the Friend-backed values below are not added here to the
        ''' serialized data.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

        End Sub


        ''' <summary>
        ''' Reading-side counterpart of the method above; it logs first, then calls the base.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

        End Sub


#End Region

#Region "Relationships"

#End Region

#Region "Public Properties"

#End Region

#Region "Public Key Properties"

#End Region

#Region "Property Descriptors"

        ''' <summary>
        ''' Shared helper that returns descriptors for the Bindable properties, ordered so the
        ''' listed table columns come first.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection

            ' The bound is the highest index, giving slots 0 to 21; a new name beyond that needs a
            ' larger bound.
            Dim PropertyNames(21) As String
            Dim Attributes(0) As Attribute
            ' Only table columns are listed, so CurrentCommitteeMemberCountForPosition,
            ' SourcePositionList and the relationship properties are placed after these names by
            ' Sort.
            PropertyNames(0) = "AddedBy"
            PropertyNames(1) = "AddedOn"
            PropertyNames(2) = "BeginDate"
            PropertyNames(3) = "ChangedBy"
            PropertyNames(4) = "ChangedOn"
            PropertyNames(5) = "Comments"
            PropertyNames(6) = "CommitteeMasterCustomer"
            PropertyNames(7) = "CommitteeStructureDetailId"
            PropertyNames(8) = "CommitteeSubCustomer"
            PropertyNames(9) = "ConcurrencyId"
            PropertyNames(10) = "NumberOfMembers"
            PropertyNames(11) = "PositionCode"
            PropertyNames(12) = "PositionSubCode"
            PropertyNames(13) = "RepresentingMasterCustomer"
            PropertyNames(14) = "RepresentingSubCustomer"
            PropertyNames(15) = "SourceCommitteeMasterCustomer"
            PropertyNames(16) = "SourceCommitteeSubCustomer"
            PropertyNames(17) = "SourcePositionCode"
            PropertyNames(18) = "SourcePositionSubCode"
            PropertyNames(19) = "TermCode"
            PropertyNames(20) = "VotingStatusCode"
            ' Same Bindable(True) attribute as on the properties, passed with the type to the
            ' descriptor lookup.
            Attributes(0) = New ComponentModel.BindableAttribute(True)

            ' Sort places the listed names first in the given order, then the rest by the default
            ' sort, in a new collection.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CommitteeStructureDetail)), Attributes).Sort(PropertyNames)

        End Function

    #End Region
        ''' <summary>
        ''' Friend, so only code in the same assembly can set it; it is not read from the row and
        ''' stays 0 until that code assigns it.
        ''' </summary>
        Friend _CurrentCommitteeMemberCountForPosition As Int32
        ''' <summary>
        ''' Read-only to callers, returning the Friend field directly without going through Getter.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property CurrentCommitteeMemberCountForPosition() As Int32
            Get
                Return _CurrentCommitteeMemberCountForPosition
            End Get
        End Property
        ''' <summary>
        ''' Friend field outside the row data; it is Nothing until code in the same assembly assigns
        ''' a list.
        ''' </summary>
        Friend _SourcePositionList As ICodeItemList
        ''' <summary>
        ''' Returns the field as is, so callers must allow for Nothing when no list was assigned.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property SourcePositionList() As ICodeItemList
            Get
                Return _SourcePositionList
            End Get
        End Property

        ' -- Properties from the Table    

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' Audit columns such as this one have no setter, so callers cannot change them
                ' through this class and only see what the row holds.
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                ' CDate yields the default Date value for Nothing and throws InvalidCastException
                ' for DBNull or a non-date value.
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property BeginDate() As DateTime
            Get
                Return CDate(Getter("BeginDate"))
            End Get
            Set
                Setter("BeginDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Comments() As String
            Get
                Return CStr(Getter("Comments"))
            End Get
            Set
                Setter("Comments", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CommitteeMasterCustomer() As String
            Get
                Return CStr(Getter("CommitteeMasterCustomer"))
            End Get
            Set
                Setter("CommitteeMasterCustomer", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CommitteeStructureDetailId() As Long
            Get
                Return CLng(Getter("CommitteeStructureDetailId"))
            End Get
            Set
                Setter("CommitteeStructureDetailId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CommitteeSubCustomer() As Integer
            Get
                Return CInt(Getter("CommitteeSubCustomer"))
            End Get
            Set
                Setter("CommitteeSubCustomer", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Int64
            Get
                ' Read-only Int64 via CLng, so a value such as 3,000,000,000 converts without
                ' overflow where CInt would throw.
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NumberOfMembers() As Long
            Get
                ' Typed Long and written through Setter as given, with no lower or upper limit
                ' checked in this class, including zero or negative counts.
                Return CLng(Getter("NumberOfMembers"))
            End Get
            Set
                Setter("NumberOfMembers", Value)
            End Set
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
                ' CInt rounds a fractional value half to even (2.5 becomes 2, 3.5 becomes 4) and
                ' throws OverflowException outside the Integer range.
                Return CInt(Getter("RepresentingSubCustomer"))
            End Get
            Set
                Setter("RepresentingSubCustomer", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SourceCommitteeMasterCustomer() As String
            Get
                ' Source committee master and sub values form a second identifier pair alongside
                ' CommitteeMasterCustomer and CommitteeSubCustomer, and the two pairs are set
                ' independently.
                Return CStr(Getter("SourceCommitteeMasterCustomer"))
            End Get
            Set
                Setter("SourceCommitteeMasterCustomer", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SourceCommitteeSubCustomer() As Integer
            Get
                Return CInt(Getter("SourceCommitteeSubCustomer"))
            End Get
            Set
                Setter("SourceCommitteeSubCustomer", Value)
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

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SourcePositionCode() As String
            Get
                ' Paired with SourcePositionSubCode as the source counterpart of PositionCode and
                ' PositionSubCode; each is set on its own with no cross-check.
                Return CStr(Getter("SourcePositionCode"))
            End Get
            Set
                Setter("SourcePositionCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SourcePositionSubCode() As String
            Get
                Return CStr(Getter("SourcePositionSubCode"))
            End Get
            Set
                Setter("SourcePositionSubCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property TermCode() As String
            Get
                Return CStr(Getter("TermCode"))
            End Get
            Set
                Setter("TermCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property VotingStatusCode() As String
            Get
                Return CStr(Getter("VotingStatusCode"))
            End Get
            Set
                Setter("VotingStatusCode", Value)
            End Set
        End Property

        ' -- Relationship properties.  Relate to a property/table in another business package.    

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property CommitteeCustomer() As CustomerInfo.Customer
            Get
                ' DirectCast passes Nothing through as Nothing but throws InvalidCastException if
                ' Getter returns an object of another type.
                Return DirectCast(Getter("CommitteeCustomer"), CustomerInfo.Customer)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property CommitteeStructureMaster() As CommitteeStructureMaster
            Get
                ' Same DirectCast rule, here requiring a CommitteeStructureMaster; there is no
                ' setter, so the relation is only read.
                Return DirectCast(Getter("CommitteeStructureMaster"), CommitteeStructureMaster)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property RepresentingCustomer() As CustomerInfo.Customer
            Get
                ' Read-only relation using the same DirectCast rule; the writable
                ' RepresentingMasterCustomer and RepresentingSubCustomer values are separate
                ' properties above.
                Return DirectCast(Getter("RepresentingCustomer"), CustomerInfo.Customer)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property SourceCommitteeCustomer() As CustomerInfo.Customer
            Get
                ' Same DirectCast rule as the other relations; Nothing is returned when Getter
                ' yields Nothing.
                Return DirectCast(Getter("SourceCommitteeCustomer"), CustomerInfo.Customer)
            End Get
        End Property


    End Class

End Namespace
