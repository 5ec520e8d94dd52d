' Wraps one fund-raising prospect moves-plan record as typed, data-bindable properties over
' BusinessObject's named-field Getter and Setter. Each getter reads a field by its string key and
' converts it with a VB conversion function. Each setter passes the value to the base under the
' same key, so these key strings are the contract with the base. Every constructor, including the
' serialization one, only forwards to the matching base constructor, and the two serialization
' hooks only log before they delegate. ContainerType names the collection type for these objects,
' and the shared PropertyDescriptors returns the Bindable properties in a fixed order.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract.FiltersSorts

Namespace FundRaisingInfo
    ''' <summary>
    ''' Serializable lets .NET runtime serialization handle the type, and the Description attribute
    ''' gives TypeDescriptor-based tools a readable caption for it.
    ''' </summary>
    <Serializable()> _
    <Description("Fund Raising Prospect Moves Plan")> _
    Public Class FundRaisingProspectMovesPlan
        Inherits BusinessObject

        ''' <summary>
        ''' Every instance shares one logger, and the serialization hooks pass each instance's
        ''' BusinessContext with their Debug messages.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger

#Region "Constructors"

        ''' <summary>
        ''' Builds an instance through the parameterless base constructor, and this class sets no
        ''' field values of its own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Hands the base the container with Nothing as the row, which is the same as calling the
        ''' two-argument constructor with a Nothing row.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' The row goes to the base unchanged, and this class reaches field values only through
        ''' Getter and Setter, never through the row directly.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Forwards the Schema to the base and initialises nothing else here.
        ''' </summary>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

#End Region

#Region "Serialization methods"

        ''' <summary>
        ''' Overrides the base member, so code holding this object as a BusinessObject gets
        ''' FundRaisingProspectMovesPlans as its collection type; changing the returned type changes
        ''' what those callers see.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(FundRaisingProspectMovesPlans)
            End Get
        End Property

        ''' <summary>
        ''' Has the signature .NET serialization calls to rebuild an ISerializable object from
        ''' SerializationInfo, and it leaves all restoring to the base constructor.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Logs, then defers to the base, and this class adds no transient values of its own, so
        ''' the matching DeserializeTransientProperties override has nothing extra to restore.
        ''' Logging comes first, so the entry is written even if the base call throws.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Mirrors AddTransientPropertiesForSerialization: it logs and delegates only, and any
        ''' value that override writes beyond the base must be read back here.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region

#Region "Property Setters and Getters"

        ''' <summary>
        ''' This property is read-only here, so callers cannot set who added the record through it.
        ''' Bindable(True) matches the attribute filter PropertyDescriptors hands to App.TypeCache.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As System.String
            Get
                ' CStr passes a Nothing from the base through as Nothing, but a DBNull value makes
                ' the conversion throw InvalidCastException.
                Return CStr(MyBase.Getter("AddedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As System.DateTime
            Get
                ' CDate turns a Nothing from the base into the default DateTime rather than
                ' failing, while a value it cannot convert, such as DBNull, throws
                ' InvalidCastException.
                Return CDate(MyBase.Getter("AddedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Campaign() As System.String
            Get
                Return CStr(MyBase.Getter("Campaign"))
            End Get
            Set(Value As System.String)
                ' The value goes to the base exactly as given, Nothing included, and this class
                ' does no checking of its own.
                MyBase.Setter("Campaign", Value)
            End Set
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
        Public Overridable Property CompletedFlag() As System.Boolean
            Get
                ' CBool tests a stored number against zero: 0 reads as False, while 1 or -1 reads
                ' as True.
                Return CBool(MyBase.Getter("CompletedFlag"))
            End Get
            Set(Value As System.Boolean)
                MyBase.Setter("CompletedFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' No setter is exposed here, so ConcurrencyId cannot be assigned through this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As System.Int64
            Get
                Return CLng(MyBase.Getter("ConcurrencyId"))
            End Get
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
        Public Overridable Property FundRaisingMovesPlanTemplateId() As System.Int64
            Get
                ' CLng rounds a fractional stored value to the nearest even integer, so 2.5 reads
                ' as 2 and 3.5 as 4.
                Return CLng(MyBase.Getter("FundRaisingMovesPlanTemplateId"))
            End Get
            Set(Value As System.Int64)
                MyBase.Setter("FundRaisingMovesPlanTemplateId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property FundRaisingProspectMovesPlanId() As System.Int64
            Get
                Return CLng(MyBase.Getter("FundRaisingProspectMovesPlanId"))
            End Get
            Set(Value As System.Int64)
                MyBase.Setter("FundRaisingProspectMovesPlanId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property GiftAmount() As System.Decimal
            Get
                ' CDec keeps the base value at decimal precision. GiftAmount and GiftGoalAmount
                ' are separate fields, and nothing here relates one to the other.
                Return CDec(MyBase.Getter("GiftAmount"))
            End Get
            Set(Value As System.Decimal)
                MyBase.Setter("GiftAmount", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property GiftDate() As System.DateTime
            Get
                Return CDate(MyBase.Getter("GiftDate"))
            End Get
            Set(Value As System.DateTime)
                MyBase.Setter("GiftDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property GiftGoalAmount() As System.Decimal
            Get
                Return CDec(MyBase.Getter("GiftGoalAmount"))
            End Get
            Set(Value As System.Decimal)
                MyBase.Setter("GiftGoalAmount", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property LeadVolunteerMasterCustomerId() As System.String
            Get
                ' This pairs with LeadVolunteerSubCustomerId below, and each half is read and
                ' written on its own, so keeping a master id and sub id consistent is left to the
                ' caller. The same holds for the MasterCustomerId, PrimaryContact and Solicitor
                ' pairs.
                Return CStr(MyBase.Getter("LeadVolunteerMasterCustomerId"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("LeadVolunteerMasterCustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property LeadVolunteerSubCustomerId() As System.Int32
            Get
                ' CInt yields 0 for a Nothing from the base, so through this property a zero sub
                ' id cannot be told apart from a missing one.
                Return CInt(MyBase.Getter("LeadVolunteerSubCustomerId"))
            End Get
            Set(Value As System.Int32)
                MyBase.Setter("LeadVolunteerSubCustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ListCode() As System.String
            Get
                Return CStr(MyBase.Getter("ListCode"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("ListCode", Value)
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
        Public Overridable Property MovesPlanStageCode() As System.String
            Get
                Return CStr(MyBase.Getter("MovesPlanStageCode"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("MovesPlanStageCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MovesPlanStatusDate() As System.DateTime
            Get
                Return CDate(MyBase.Getter("MovesPlanStatusDate"))
            End Get
            Set(Value As System.DateTime)
                MyBase.Setter("MovesPlanStatusDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MovesPlanType() As System.String
            Get
                Return CStr(MyBase.Getter("MovesPlanType"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("MovesPlanType", Value)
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
        Public Overridable Property PrimaryContactMasterCustomerId() As System.String
            Get
                Return CStr(MyBase.Getter("PrimaryContactMasterCustomerId"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("PrimaryContactMasterCustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PrimaryContactSubCustomerId() As System.Int32
            Get
                Return CInt(MyBase.Getter("PrimaryContactSubCustomerId"))
            End Get
            Set(Value As System.Int32)
                MyBase.Setter("PrimaryContactSubCustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PrimarySearchGroup() As System.String
            Get
                Return CStr(MyBase.Getter("PrimarySearchGroup"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("PrimarySearchGroup", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProjectedPlanCompletionDate() As System.DateTime
            Get
                Return CDate(MyBase.Getter("ProjectedPlanCompletionDate"))
            End Get
            Set(Value As System.DateTime)
                MyBase.Setter("ProjectedPlanCompletionDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProspectSource() As System.String
            Get
                Return CStr(MyBase.Getter("ProspectSource"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("ProspectSource", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SolicitorMastCustId() As System.String
            Get
                ' The key is spelled MastCust, unlike the MasterCustomerId keys, so Getter, Setter
                ' and the sort entry must all use this exact spelling.
                Return CStr(MyBase.Getter("SolicitorMastCustId"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("SolicitorMastCustId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SolicitorSubCustId() As System.Int32
            Get
                Return CInt(MyBase.Getter("SolicitorSubCustId"))
            End Get
            Set(Value As System.Int32)
                MyBase.Setter("SolicitorSubCustId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SubCustomerId() As System.Int32
            Get
                Return CInt(MyBase.Getter("SubCustomerId"))
            End Get
            Set(Value As System.Int32)
                MyBase.Setter("SubCustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MovesPlanStatusCode() As System.String
            Get
                ' Although declared after SubCustomerId, this property sits at sort index 18 in
                ' PropertyDescriptors, because descriptor order comes from the sort list and not
                ' from declaration order.
                Return CStr(MyBase.Getter("MovesPlanStatusCode"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("MovesPlanStatusCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PriorityRatingCode() As System.String
            Get
                Return CStr(MyBase.Getter("PriorityRatingCode"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("PriorityRatingCode", Value)
            End Set
        End Property


#End Region

#Region "Helper methods"

        ''' <summary>
        ''' Builds the descriptor list for data binding. It asks App.TypeCache for the
        ''' BindableAttribute(True) properties of the type App.GetAPITypeForInterface returns for
        ''' this class, then reorders them by the sort names. Because it is Shared Shadows, it hides
        ''' any base member of that name, so a call through the base type name does not reach it.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim pdc As System.ComponentModel.PropertyDescriptorCollection
            ' The entries are property names in alphabetical order, and that order is what callers
            ' see; for example, MovesPlanStatusCode at 18 falls between MovesPlanStageCode and
            ' MovesPlanStatusDate.
            Dim sort(32) As String
            Dim attr(0) As System.Attribute
            sort(0) = "AddedBy"
            sort(1) = "AddedOn"
            sort(2) = "Campaign"
            sort(3) = "ChangedBy"
            sort(4) = "ChangedOn"
            sort(5) = "CompletedFlag"
            sort(6) = "ConcurrencyId"
            sort(7) = "Fund"
            sort(8) = "FundRaisingMovesPlanTemplateId"
            sort(9) = "FundRaisingProspectMovesPlanId"
            sort(10) = "GiftAmount"
            sort(11) = "GiftDate"
            sort(12) = "GiftGoalAmount"
            sort(13) = "LeadVolunteerMasterCustomerId"
            sort(14) = "LeadVolunteerSubCustomerId"
            sort(15) = "ListCode"
            sort(16) = "MasterCustomerId"
            sort(17) = "MovesPlanStageCode"
            sort(18) = "MovesPlanStatusCode"
            sort(19) = "MovesPlanStatusDate"
            sort(20) = "MovesPlanType"
            sort(21) = "OrganizationId"
            sort(22) = "OrganizationUnitId"
            sort(23) = "PrimaryContactMasterCustomerId"
            sort(24) = "PrimaryContactSubCustomerId"
            sort(25) = "PrimarySearchGroup"
            sort(26) = "PriorityRatingCode"
            sort(27) = "ProjectedPlanCompletionDate"
            sort(28) = "ProspectSource"
            sort(29) = "SolicitorMastCustId"
            sort(30) = "SolicitorSubCustId"
            sort(31) = "SubCustomerId"
            ' This single attribute is the filter handed to App.TypeCache.GetProperties, and every
            ' property declared above carries Bindable(True) to match it.
            attr(0) = New System.ComponentModel.BindableAttribute(True)
            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(FundRaisingProspectMovesPlan)), attr)
            ' PropertyDescriptorCollection.Sort returns a new collection rather than reordering in
            ' place, hence the reassignment. Listed names come first in array order, and any
            ' unlisted property follows in the default alphabetical order.
            pdc = pdc.Sort(sort)
            Return pdc
        End Function

#End Region

    End Class

End Namespace
