' Defines the business object for one customer-to-customer relationship entry. Its column values
' are read and written through the base class Getter and Setter, keyed by column name, and
' converted to typed values. A second group of properties is backed by Friend fields rather than
' the row, so other code in the assembly fills them. Of those fields, only IsEntryAutoCreated is
' carried across serialization, by the transient-property overrides. The shared
' PropertyDescriptors function returns the bindable properties in a fixed display order, and
' ContainerType ties each instance to the CustomerRelationshipCodes collection.
Imports System.Data
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Imports TIMSS.Interfaces
Imports TIMSS.Shared

Imports Milerel.Contract

Namespace CustomerInfo
    ''' <summary>
    ''' Every public property below carries Bindable(True), which is the attribute
    ''' PropertyDescriptors passes when collecting descriptors, so a new property needs it to take
    ''' part in that lookup.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("Customer Relationship Code")> _
    Public Class CustomerRelationshipCode
        Inherits BusinessObject

        ''' <summary>
        ''' These Friend fields back the framework properties. The string fields start as
        ''' String.Empty, so their getters return an empty string rather than Nothing until assembly
        ''' code assigns them. The three interface-typed fields start as Nothing.
        ''' </summary>
        Friend _AdditionalRequests As IRequestSet
        Friend _CustomerRecordType As String = String.Empty
        Friend _EndDateString As String = String.Empty
        ''' <summary>
        ''' This is the only framework value saved and restored by the transient-property overrides,
        ''' and it defaults to False.
        ''' </summary>
        Friend _IsEntryAutoCreated As Boolean
        Friend _PrimaryFamilyContact As String = String.Empty
        Friend _ReciprocalCodeDescription As String = String.Empty
        Friend _RelationshipTypeDescription As String = String.Empty
        Friend _RelationshipTypeFilteredList As ICodeItemList
        ''' <summary>
        ''' It is exposed through a property with a setter, so unlike the read-only framework values
        ''' any caller can replace it.
        ''' </summary>
        Friend _UpdateReciprocalRelationshipRequest As IRequest

#Region "Ctors"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Attaches to a collection without a backing row by passing Nothing for the row.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Serialization constructor that forwards the stored state to the base so a formatter can
        ''' rebuild the object.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

        ''' <summary>
        ''' One logger is shared by all instances and is used only for the Debug traces in the two
        ''' serialization overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Methods"

        ''' <summary>
        ''' Names CustomerRelationshipCodes as the collection type for this object.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(CustomerRelationshipCodes)
            End Get
        End Property

        ''' <summary>
        ''' Runs the base step first, then writes the current IsEntryAutoCreated into
        ''' TransientPropertyList under the key that DeserializeTransientProperties reads back, so
        ''' the two key strings must stay identical.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

            ' Overwrites an existing entry instead of adding a second one, so calling this more
            ' than once leaves one up-to-date value under the key.
            If TransientPropertyList.ContainsKey("IsEntryAutoCreated") Then
                TransientPropertyList("IsEntryAutoCreated") = IsEntryAutoCreated
            Else
                TransientPropertyList.Add("IsEntryAutoCreated", IsEntryAutoCreated)
            End If
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

            ' Reads the key written during serialization and converts it with CType, so a stored
            ' Nothing becomes False; the key name must match the one used when adding.
            IsEntryAutoCreated = CType(TransientPropertyList("IsEntryAutoCreated"), Boolean)
        End Sub

#End Region

#Region "Framework column properties"

        ''' <summary>
        ''' AdditionalRequests and UpdateReciprocalRelationshipRequest are the framework values with
        ''' public setters, and neither is written by the transient-property overrides.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AdditionalRequests() As IRequestSet
            Get
                Return _AdditionalRequests
            End Get
            Set(ByVal Value As IRequestSet)
                _AdditionalRequests = Value
            End Set
        End Property

        ''' <summary>
        ''' This class has no setter for it, so the value is whatever other assembly code last
        ''' stored in the Friend field, and String.Empty otherwise.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Protected Friend Overridable ReadOnly Property CustomerRecordType() As String
            Get
                Return _CustomerRecordType
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property EndDateString() As String
            Get
                Return _EndDateString
            End Get
        End Property

        ''' <summary>
        ''' It has a public setter, unlike the neighbouring read-only strings, and it is the one
        ''' framework value the serialization overrides preserve.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property IsEntryAutoCreated() As Boolean
            Get
                Return _IsEntryAutoCreated
            End Get
            Set(ByVal Value As Boolean)
                _IsEntryAutoCreated = Value
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property PrimaryFamilyContact() As String
            Get
                Return _PrimaryFamilyContact
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ReciprocalCodeDescription() As String
            Get
                Return _ReciprocalCodeDescription
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property RelationshipTypeDescription() As String
            Get
                Return _RelationshipTypeDescription
            End Get
        End Property

        ''' <summary>
        ''' The list stays Nothing until assembly code assigns the field, so callers must handle a
        ''' missing list.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property RelationshipTypeFilteredList() As ICodeItemList
            Get
                Return _RelationshipTypeFilteredList
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property UpdateReciprocalRelationshipRequest() As IRequest
            Get
                Return _UpdateReciprocalRelationshipRequest
            End Get
            Set(ByVal Value As IRequest)
                _UpdateReciprocalRelationshipRequest = Value
            End Set
        End Property

#End Region

#Region "Table column properties"

        ''' <summary>
        ''' Each row-backed getter converts the object from Getter with a VB conversion. If Getter
        ''' yields Nothing, the result is the type's default value (for example 0 or False). A
        ''' DBNull value makes CDate, CLng, CInt and CBool throw.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property BeginDate() As DateTime
            Get
                Return CDate(Getter("BeginDate"))
            End Get
            Set(ByVal Value As DateTime)
                Setter("BeginDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Comments() As String
            Get
                Return CStr(Getter("Comments"))
            End Get
            Set(ByVal Value As String)
                Setter("Comments", Value)
            End Set
        End Property

        ''' <summary>
        ''' The value is converted with CLng, so one beyond the Int64 range throws an
        ''' OverflowException.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CustomerRelationshipId() As Int64
            Get
                Return CLng(Getter("CustomerRelationshipId"))
            End Get
            Set(ByVal Value As Int64)
                Setter("CustomerRelationshipId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EndDate() As DateTime
            Get
                Return CDate(Getter("EndDate"))
            End Get
            Set(ByVal Value As DateTime)
                Setter("EndDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property FullTimeFlag() As Boolean
            Get
                Return CBool(Getter("FullTimeFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("FullTimeFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MasterCustomerId() As String
            Get
                Return CStr(Getter("MasterCustomerId"))
            End Get
            Set(ByVal Value As String)
                Setter("MasterCustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PrimaryContactFlag() As Boolean
            Get
                Return CBool(Getter("PrimaryContactFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("PrimaryContactFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PrimaryEmployerFlag() As Boolean
            Get
                Return CBool(Getter("PrimaryEmployerFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("PrimaryEmployerFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ReciprocalId() As Int64
            Get
                Return CLng(Getter("ReciprocalId"))
            End Get
            Set(ByVal Value As Int64)
                Setter("ReciprocalId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RelatedMasterCustomerId() As String
            Get
                Return CStr(Getter("RelatedMasterCustomerId"))
            End Get
            Set(ByVal Value As String)
                Setter("RelatedMasterCustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RelatedName() As String
            Get
                Return CStr(Getter("RelatedName"))
            End Get
            Set(ByVal Value As String)
                Setter("RelatedName", Value)
            End Set
        End Property

        ''' <summary>
        ''' The type is Integer rather than Int64, so CInt throws an OverflowException for values
        ''' outside the Int32 range.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RelatedSubCustomerId() As Integer
            Get
                Return CInt(Getter("RelatedSubCustomerId"))
            End Get
            Set(ByVal Value As Integer)
                Setter("RelatedSubCustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SubCustomerId() As Integer
            Get
                Return CInt(Getter("SubCustomerId"))
            End Get
            Set(ByVal Value As Integer)
                Setter("SubCustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SupervisorName() As String
            Get
                Return CStr(Getter("SupervisorName"))
            End Get
            Set(ByVal Value As String)
                Setter("SupervisorName", Value)
            End Set
        End Property

        ''' <summary>
        ''' The ActiveFlag through ConcurrencyId columns have getters only, so they come from the
        ''' row and cannot be assigned through this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ActiveFlag() As Boolean
            Get
                Return CBool(Getter("ActiveFlag"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                Return CDate(Getter("AddedOn"))
            End Get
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
        Public Overridable ReadOnly Property ConcurrencyId() As Int64
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        ''' <summary>
        ''' Writable again; it appears in PropertyDescriptors at position 5, between FullTimeFlag
        ''' and MasterCustomerId, rather than in its declaration order.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property JobFunctionCode() As String
            Get
                Return CStr(Getter("JobFunctionCode"))
            End Get
            Set(ByVal Value As String)
                Setter("JobFunctionCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RelationshipType() As String
            Get
                Return CStr(Getter("RelationshipType"))
            End Get
            Set(ByVal Value As String)
                Setter("RelationshipType", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RelationshipCode() As String
            Get
                Return CStr(Getter("RelationshipCode"))
            End Get
            Set(ByVal Value As String)
                Setter("RelationshipCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ReciprocalCode() As String
            Get
                Return CStr(Getter("ReciprocalCode"))
            End Get
            Set(ByVal Value As String)
                Setter("ReciprocalCode", Value)
            End Set
        End Property

#End Region

#Region "Relations"

        ''' <summary>
        ''' Relations come from Getter under the relation name and are cast with CType. The cast
        ''' throws an InvalidCastException if Getter returns an object of another type, and yields
        ''' Nothing when Getter returns Nothing.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property Customer() As Customer
            Get
                Return CType(Getter("Customer"), Customer)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property RelatedCustomer() As Customer
            Get
                Return CType(Getter("RelatedCustomer"), Customer)
            End Get
        End Property

        ''' <summary>
        ''' Protected Friend, so it is visible only within this assembly and to derived types; none
        ''' of the relation names appear in the PropertyDescriptors ordering list.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Protected Friend Overridable ReadOnly Property RelationshipCodes() As CustomerRelationshipCodes
            Get
                Return CType(Getter("RelationshipCodes"), CustomerRelationshipCodes)
            End Get
        End Property

#End Region

#Region "Global display methods"

        ''' <summary>
        ''' Shadows the base shared member, so the result depends on whether it is called through
        ''' this type or through the base type.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim coll As System.ComponentModel.PropertyDescriptorCollection
            Dim PropertyNames(24) As String
            Dim Attributes(0) As Attribute

            ' The order of these names is the display order. Sort places descriptors whose names
            ' match first, in this sequence, then the rest in the collection's default order.
            PropertyNames(0) = "BeginDate"
            PropertyNames(1) = "Comments"
            PropertyNames(2) = "CustomerRelationshipId"
            PropertyNames(3) = "EndDate"
            PropertyNames(4) = "FullTimeFlag"
            PropertyNames(5) = "JobFunctionCode"
            PropertyNames(6) = "MasterCustomerId"
            PropertyNames(7) = "PrimaryContactFlag"
            PropertyNames(8) = "PrimaryEmployerFlag"
            PropertyNames(9) = "ReciprocalId"
            PropertyNames(10) = "RelatedMasterCustomerId"
            PropertyNames(11) = "RelatedName"
            PropertyNames(12) = "RelatedSubCustomerId"
            PropertyNames(13) = "SubCustomerId"
            PropertyNames(14) = "SupervisorName"
            PropertyNames(15) = "RelationshipType"
            PropertyNames(16) = "RelationshipCode"
            PropertyNames(17) = "ReciprocalCode"
            PropertyNames(18) = "ActiveFlag"
            PropertyNames(19) = "AddedBy"
            PropertyNames(20) = "AddedOn"
            PropertyNames(21) = "ChangedBy"
            PropertyNames(22) = "ChangedOn"
            PropertyNames(23) = "ConcurrencyId"

            ' A single Bindable(True) attribute is passed with the type, matching the attribute on
            ' every property of this class.
            Attributes(0) = New System.ComponentModel.BindableAttribute(True)
            ' Descriptors are looked up, through the cached lookup in App.TypeCache, for the type
            ' that App.GetAPITypeForInterface maps this class to, which need not be this class
            ' itself.
            coll = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerRelationshipCode)), Attributes)

            ' Sort returns a new ordered collection, so BeginDate comes first and ConcurrencyId
            ' twenty-fourth whatever the declaration order.
            Return coll.Sort(PropertyNames)
        End Function

#End Region

    End Class
End Namespace
