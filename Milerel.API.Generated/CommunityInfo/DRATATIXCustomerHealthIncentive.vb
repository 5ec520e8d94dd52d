Imports System.ComponentModel
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Contract
Imports Milerel.Common.Core

Namespace CommunityInfo

'--- Begin Class Code --- v2
<Serializable()>
<Description("Cmt Y Customer Health Incentive")>
Public Class DRATATIXCustomerHealthIncentive
    Inherits BusinessObject
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub


    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub


    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
        'PreSchemaSet
        'PostSchemaSet
    End Sub


    ''' <summary>
    ''' Deserialization constructor. Keep it even though it only forwards to the base.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region

    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            Return GetType(DRATATIXCustomerHealthIncentives)
        End Get
    End Property


    'Add any code that should execute when serialization occurs
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    'Add any code that should execute when serialization occurs
    Protected Overrides Sub DeserializeTransientProperties()
        ' Logs, then lets the base restore its transient properties. The MyBase call must stay.
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub


#Region "Type Safe Wrappers for Properties"

    ''' <summary>
    ''' Backed by a field, not by the data row, so it bypasses Getter and Setter. It starts as
    ''' String.Empty, and only code in this assembly can assign it.
    ''' </summary>
    Friend _DRATATIXOrgId As String = String.Empty
    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable ReadOnly Property DRATATIXOrgId() As String
        Get
            Return _DRATATIXOrgId
        End Get
    End Property

    ''' <summary>
    ''' Same field-backed pattern as DRATATIXOrgId. It has no public setter and starts as String.Empty.
    ''' </summary>
    Friend _DRATATIXOrgUnitId As String = String.Empty
    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable ReadOnly Property DRATATIXOrgUnitId() As String
        Get
            Return _DRATATIXOrgUnitId
        End Get
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXCustomerHealthIncentiveId() As Long
        Get
            ' If Getter returns Nothing, this Long id reads as 0. A DBNull would make the cast
            ' throw.
            Return CType(Getter("DRATATIXCustomerHealthIncentiveId"), Long)
        End Get


        Set(ByVal value As Long)
            Setter("DRATATIXCustomerHealthIncentiveId", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property MasterCustomerId() As String
        Get
            Return CType(Getter("MasterCustomerId"), String)
        End Get


        Set(ByVal value As String)
            Setter("MasterCustomerId", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property SubCustomerId() As Integer
        Get
            Return CType(Getter("SubCustomerId"), Integer)
        End Get


        Set(ByVal value As Integer)
            Setter("SubCustomerId", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXHlthincentGroup() As String
        Get
            Return CType(Getter("DRATATIXHlthincentGroup"), String)
        End Get


        Set(ByVal value As String)
            Setter("DRATATIXHlthincentGroup", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXHlthincentInsId() As String
        Get
            Return CType(Getter("DRATATIXHlthincentInsId"), String)
        End Get


        Set(ByVal value As String)
            Setter("DRATATIXHlthincentInsId", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXHlthincentMembershipId() As String
        Get
            Return CType(Getter("DRATATIXHlthincentMembershipId"), String)
        End Get


        Set(ByVal value As String)
            Setter("DRATATIXHlthincentMembershipId", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXHlthincentSignupDate() As DateTime
        Get
            ' A Nothing from Getter becomes DateTime.MinValue, so an unset signup date reads as
            ' that value.
            Return CType(Getter("DRATATIXHlthincentSignupDate"), DateTime)
        End Get


        Set(ByVal value As DateTime)
            Setter("DRATATIXHlthincentSignupDate", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable ReadOnly Property AddedOn() As DateTime
        Get
            ' The audit fields have no setter, so nothing in this class writes them. They are only
            ' read from the row.
            Return CType(Getter("AddedOn"), DateTime)
        End Get
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CType(Getter("AddedBy"), String)
        End Get
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedOn() As DateTime
        Get
            Return CType(Getter("ChangedOn"), DateTime)
        End Get
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Getter("ChangedBy"), String)
        End Get
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CType(Getter("ConcurrencyId"), Long)
        End Get
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXHlthincentInsCo() As String
        Get
            Return CType(Getter("DRATATIXHlthincentInsCo"), String)
        End Get


        Set(ByVal value As String)
            Setter("DRATATIXHlthincentInsCo", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXHlthincentSignupBranch() As String
        Get
            Return CType(Getter("DRATATIXHlthincentSignupBranch"), String)
        End Get


        Set(ByVal value As String)
            Setter("DRATATIXHlthincentSignupBranch", value)
        End Set
    End Property


#End Region

    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim pdc As PropertyDescriptorCollection
        ' sortOrder(14) has 15 slots. The 14 names fill 0 to 13 and slot 14 stays Nothing.
        Dim sortOrder(14) As String
        Dim attr(0) As Attribute
        ' DRATATIXOrgId and DRATATIXOrgUnitId carry Bindable(True) but are not named here. If the lookup
        ' returns them, they follow the listed properties in default order.
        sortOrder(0) = "DRATATIXCustomerHealthIncentiveId"
        sortOrder(1) = "MasterCustomerId"
        sortOrder(2) = "SubCustomerId"
        sortOrder(3) = "DRATATIXHlthincentGroup"
        ' DRATATIXHlthincentInsCo and DRATATIXHlthincentSignupBranch are declared last but shown at
        ' positions 4 and 7. This list governs, not declaration order.
        sortOrder(4) = "DRATATIXHlthincentInsCo"
        sortOrder(5) = "DRATATIXHlthincentInsId"
        sortOrder(6) = "DRATATIXHlthincentMembershipId"
        sortOrder(7) = "DRATATIXHlthincentSignupBranch"
        sortOrder(8) = "DRATATIXHlthincentSignupDate"
        sortOrder(9) = "AddedOn"
        sortOrder(10) = "AddedBy"
        sortOrder(11) = "ChangedOn"
        sortOrder(12) = "ChangedBy"
        sortOrder(13) = "ConcurrencyId"
        attr(0) = New BindableAttribute(True)
        ' The attribute filter alone decides what is returned. It puts no bar on field-backed or
        ' read-only properties.
        pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(DRATATIXCustomerHealthIncentive)), attr)
        Return pdc.Sort(sortOrder)
    End Function

End Class
'--- End Class Code ---

End Namespace
