' Represents one fundraising proposal as typed, data-bindable properties over BusinessObject's
' named-field Getter and Setter, following the same pattern as FundRaisingProspectMovesPlan.
' Constructors and serialization hooks only forward to the base. Getters convert the base value
' with a VB conversion function, and setters pass values through under the same string key.
' ContainerType ties the object to the FundRaisingProposals collection type, and
' PropertyDescriptors returns the Bindable properties ordered by a fixed alphabetical name list.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract.FiltersSorts

Namespace FundRaisingInfo
    ''' <summary>
    ''' The Description caption reads Fundraising Proposal, while the class name is spelled
    ''' FundRaising. Tools that use TypeDescriptor show the caption, not the class name.
    ''' </summary>
    <Serializable()> _
    <Description("Fundraising Proposal")> _
    Public Class FundRaisingProposal
        Inherits BusinessObject

        ''' <summary>
        ''' This shared field is declared separately from the one in FundRaisingProspectMovesPlan,
        ''' and every instance of this class uses it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger

#Region "Constructors"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' This is the same as calling the two-argument form with a Nothing row.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' The row is forwarded unchanged, and field values are reached only through Getter and
        ''' Setter.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Forwards the Schema, and no field values are set here.
        ''' </summary>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

#End Region

#Region "Serialization methods"

        ''' <summary>
        ''' Callers working through the BusinessObject base get FundRaisingProposals as the
        ''' collection type.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(FundRaisingProposals)
            End Get
        End Property

        ''' <summary>
        ''' This is the deserialization constructor signature, and all restoring is done by the
        ''' base.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Logs before delegating, so the entry is written even when the base throws, and no
        ''' proposal-specific transient state is added.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Mirrors the override above, so anything added there beyond the base would have to be
        ''' read back here.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region

#Region "Property Setters and Getters"

        ''' <summary>
        ''' The audit fields AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have getters
        ''' only in this class, so they cannot be assigned through it.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As System.String
            Get
                Return CStr(MyBase.Getter("AddedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As System.DateTime
            Get
                Return CDate(MyBase.Getter("AddedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As System.String
            Get
                Return CStr(MyBase.Getter("ChangedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As System.DateTime
            Get
                Return CDate(MyBase.Getter("ChangedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Comments() As System.String
            Get
                ' CStr returns Nothing for a Nothing from the base and throws InvalidCastException
                ' for a DBNull value.
                Return CStr(MyBase.Getter("Comments"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("Comments", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As System.Int64
            Get
                Return CLng(MyBase.Getter("ConcurrencyId"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ContactEmailAddress() As System.String
            Get
                Return CStr(MyBase.Getter("ContactEmailAddress"))
            End Get
            Set(Value As System.String)
                ' The address is stored as plain text, and this class applies no format check to
                ' it.
                MyBase.Setter("ContactEmailAddress", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ContactPerson() As System.String
            Get
                Return CStr(MyBase.Getter("ContactPerson"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("ContactPerson", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ContactPhone() As System.String
            Get
                Return CStr(MyBase.Getter("ContactPhone"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("ContactPhone", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DeadlineDate() As System.DateTime
            Get
                ' DeadlineDate, DecisionDate, ReviewDate and SubmissionDate are independent
                ' fields, and nothing here enforces any order among them. A Nothing from the base
                ' reads as the default DateTime.
                Return CDate(MyBase.Getter("DeadlineDate"))
            End Get
            Set(Value As System.DateTime)
                MyBase.Setter("DeadlineDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DecisionDate() As System.DateTime
            Get
                Return CDate(MyBase.Getter("DecisionDate"))
            End Get
            Set(Value As System.DateTime)
                MyBase.Setter("DecisionDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Description() As System.String
            Get
                ' The key Description is a field name passed to the base and is separate from the
                ' Description attribute on the class.
                Return CStr(MyBase.Getter("Description"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("Description", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ExpectedAmount() As System.Decimal
            Get
                ' ExpectedAmount and RequestedAmount are separate decimal fields, and no relation
                ' between them is checked here.
                Return CDec(MyBase.Getter("ExpectedAmount"))
            End Get
            Set(Value As System.Decimal)
                MyBase.Setter("ExpectedAmount", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MasterCustomerId() As System.String
            Get
                Return CStr(MyBase.Getter("MasterCustomerId"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("MasterCustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationId() As System.String
            Get
                Return CStr(MyBase.Getter("OrganizationId"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("OrganizationId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As System.String
            Get
                Return CStr(MyBase.Getter("OrganizationUnitId"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("OrganizationUnitId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProposalId() As System.String
            Get
                ' Unlike FundRaisingProspectMovesPlanId, this record's id is a String, and setting
                ' it goes through the base Setter like any other field.
                Return CStr(MyBase.Getter("ProposalId"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("ProposalId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Purpose() As System.String
            Get
                Return CStr(MyBase.Getter("Purpose"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("Purpose", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RequestedAmount() As System.Decimal
            Get
                Return CDec(MyBase.Getter("RequestedAmount"))
            End Get
            Set(Value As System.Decimal)
                MyBase.Setter("RequestedAmount", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ReviewDate() As System.DateTime
            Get
                Return CDate(MyBase.Getter("ReviewDate"))
            End Get
            Set(Value As System.DateTime)
                MyBase.Setter("ReviewDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SubCustomerId() As System.Int32
            Get
                ' CInt gives 0 for a Nothing from the base. MasterCustomerId and SubCustomerId are
                ' set separately, so keeping them matched is up to the caller.
                Return CInt(MyBase.Getter("SubCustomerId"))
            End Get
            Set(Value As System.Int32)
                MyBase.Setter("SubCustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SubmissionDate() As System.DateTime
            Get
                Return CDate(MyBase.Getter("SubmissionDate"))
            End Get
            Set(Value As System.DateTime)
                MyBase.Setter("SubmissionDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' Appeal, Campaign, Fund and ProposalStatusCode are declared after SubmissionDate, but
        ''' PropertyDescriptors lists them at sort indexes 2, 3, 15 and 20, so declaration order
        ''' does not affect what binding shows.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Appeal() As System.String
            Get
                Return CStr(MyBase.Getter("Appeal"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("Appeal", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Campaign() As System.String
            Get
                Return CStr(MyBase.Getter("Campaign"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("Campaign", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Fund() As System.String
            Get
                Return CStr(MyBase.Getter("Fund"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("Fund", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProposalStatusCode() As System.String
            Get
                Return CStr(MyBase.Getter("ProposalStatusCode"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("ProposalStatusCode", Value)
            End Set
        End Property


#End Region

#Region "Helper methods"

        ''' <summary>
        ''' Returns the Bindable properties of the type App.GetAPITypeForInterface gives for
        ''' FundRaisingProposal, read through App.TypeCache and reordered by the sort list. Shared
        ''' Shadows hides any same-named base member, so callers must name FundRaisingProposal to
        ''' reach this version.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim pdc As System.ComponentModel.PropertyDescriptorCollection
            ' The names are in alphabetical order, so Appeal at 2 falls between AddedOn and
            ' Campaign, and each entry must match a property name exactly to be placed.
            Dim sort(26) As String
            Dim attr(0) As System.Attribute
            sort(0) = "AddedBy"
            sort(1) = "AddedOn"
            sort(2) = "Appeal"
            sort(3) = "Campaign"
            sort(4) = "ChangedBy"
            sort(5) = "ChangedOn"
            sort(6) = "Comments"
            sort(7) = "ConcurrencyId"
            sort(8) = "ContactEmailAddress"
            sort(9) = "ContactPerson"
            sort(10) = "ContactPhone"
            sort(11) = "DeadlineDate"
            sort(12) = "DecisionDate"
            sort(13) = "Description"
            sort(14) = "ExpectedAmount"
            sort(15) = "Fund"
            sort(16) = "MasterCustomerId"
            sort(17) = "OrganizationId"
            sort(18) = "OrganizationUnitId"
            sort(19) = "ProposalId"
            sort(20) = "ProposalStatusCode"
            sort(21) = "Purpose"
            sort(22) = "RequestedAmount"
            sort(23) = "ReviewDate"
            sort(24) = "SubCustomerId"
            sort(25) = "SubmissionDate"
            ' The attribute array is the filter handed to App.TypeCache.GetProperties, and it
            ' matches the Bindable(True) on every property above.
            attr(0) = New System.ComponentModel.BindableAttribute(True)
            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(FundRaisingProposal)), attr)
            ' Sort returns a new collection, hence the reassignment. Listed names come first in
            ' array order, and any property missing from the list follows in the default
            ' alphabetical order.
            pdc = pdc.Sort(sort)
            Return pdc
        End Function

#End Region

    End Class

End Namespace
