' Presents one membership group record as a bindable business object. Its typed properties read
' named values through the inherited Getter and write them through Setter, and a read-only Details
' property returns a MembershipGroupDetails collection from the same Getter. The base
' BusinessObject owns construction, storage and serialization. This class adds the accessors,
' reports MembershipGroups as its container type, and provides a shared PropertyDescriptors
' function. That function orders the scalar properties alphabetically, which differs from
' declaration order for the mask and proration properties declared last.
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization

Imports Milerel.Contract
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Imports TIMSS.Shared

Namespace MembershipInfo
    ''' <summary>
    '''     Membership Group
    ''' </summary>
    <System.Serializable> _
    <System.ComponentModel.Description("Membership Group")> _
    Public Class MembershipGroup
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' Shared ReadOnly field: it is initialized once per type and shared by all MembershipGroup
        ''' instances.
        ''' </summary>
        Private Shared ReadOnly _logger as Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        #Region " Constructors "
        ''' <summary>
        ''' Default constructor.
        ''' </summary>
        Public Sub New()
            ' Creates an empty object, and the base decides its initial values.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Constructor that specifies the BusinessObjectContainer.  This constructor should be used when the 
        ''' object is being added to the list
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            ' The DataRow-typed Nothing routes the call to the base's (container, row) overload,
            ' the same one the next constructor uses, but with no row.
            MyBase.New(Container, CType(Nothing, DataRow))
        End Sub

        ''' <summary>
        ''' Constructor that configures the object using the specified DataRow
        ''' </summary>
        ''' <param name="Row">DataRow</param>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
            ' Wraps an existing row inside a container. Both references go straight to the base,
            ' and no copy is kept here.
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Constructor that accepts a schema
        ''' </summary>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            ' Schema-based creation, handled entirely by the base.
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Constructor used for Serialization
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Standard serialization constructor signature. This class adds nothing to the
            ' restore, so any scalar values or Details state come back through the base.
            MyBase.New(info, context)
        End Sub


        #End Region


        ''' <summary>
        ''' The indicated class type must inherit from the BusinessObjectContainer base class
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Reports MembershipGroups as the collection type that holds this object. This is
                ' distinct from the MembershipGroupDetails type returned by Details.
                Return GetType(MembershipGroups)
            End Get
        End Property

        #Region " Transient Property Serialization "
        ''' <summary>
        ''' This method overrides AddTransientPropertiesForSerialization() to add transient
        ''' properties to the serialization info.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs first, then delegates. This class adds no transient values of its own, Details
            ' included.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' This method overrides DeserializeTransientProperties() to preserve any transient properties
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Mirrors the serialization hook: a Debug entry, then the base restores transient
            ' state.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
        #End Region

        ''' <summary>
        ''' Active Flag
        ''' </summary>
        ''' <value>Boolean</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ActiveFlag() As Boolean
            Get
                ' Boolean cast: if Getter yields Nothing, the flag reads False.
                Return CType((Me.Getter("ActiveFlag")), Boolean)
            End Get
            Set
                Me.Setter("ActiveFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Added By
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' Getter-only audit field; this class offers no way to assign it.
                Return CType((Me.Getter("AddedBy")), String)
            End Get
        End Property

        ''' <summary>
        ''' Added On
        ''' </summary>
        ''' <value>Date</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                ' Read-only; a Nothing from Getter becomes Date's default value through CType.
                Return CType((Me.Getter("AddedOn")), Date)
            End Get
        End Property

        ''' <summary>
        ''' Changed By
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType((Me.Getter("ChangedBy")), String)
            End Get
        End Property

        ''' <summary>
        ''' Changed On
        ''' </summary>
        ''' <value>Date</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType((Me.Getter("ChangedOn")), Date)
            End Get
        End Property

        ''' <summary>
        ''' Concurrency Id
        ''' </summary>
        ''' <value>Long</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' Read-only Long; a Nothing from Getter reads as 0.
                Return CType((Me.Getter("ConcurrencyId")), Long)
            End Get
        End Property

        ''' <summary>
        ''' Default Grace Months
        ''' </summary>
        ''' <value>Integer</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DefaultGraceMonths() As Integer
            Get
                ' An Integer month count with no range check in this class, so negative or very
                ' large values reach Setter unchanged, and an unset value reads as 0.
                Return CType((Me.Getter("DefaultGraceMonths")), Integer)
            End Get
            Set
                Me.Setter("DefaultGraceMonths", Value)
            End Set
        End Property

        ''' <summary>
        ''' Default Prorate Amount Flag
        ''' </summary>
        ''' <value>Boolean</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DefaultProrateAmountFlag() As Boolean
            Get
                ' Reads back as False when Getter yields Nothing. No proration is computed
                ' anywhere in this class; it only stores the flag.
                Return CType((Me.Getter("DefaultProrateAmountFlag")), Boolean)
            End Get
            Set
                Me.Setter("DefaultProrateAmountFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Description
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Description() As String
            Get
                Return CType((Me.Getter("Description")), String)
            End Get
            Set
                Me.Setter("Description", Value)
            End Set
        End Property

        ''' <summary>
        ''' END Date Change Flag
        ''' </summary>
        ''' <value>Boolean</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EndDateChngFlag() As Boolean
            Get
                ' The key string, the property name and the sort_order entry all use the same
                ' EndDateChngFlag spelling, so a rename has to change all three together to stay
                ' consistent.
                Return CType((Me.Getter("EndDateChngFlag")), Boolean)
            End Get
            Set
                Me.Setter("EndDateChngFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Include In Member Counts Flag
        ''' </summary>
        ''' <value>Boolean</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property IncludeInMemberCountsFlag() As Boolean
            Get
                Return CType((Me.Getter("IncludeInMemberCountsFlag")), Boolean)
            End Get
            Set
                Me.Setter("IncludeInMemberCountsFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Member Group
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MemberGroup() As String
            Get
                ' A plain String code. MembershipGroupDetail also has a MemberGroup property, but
                ' nothing here links or compares the two values.
                Return CType((Me.Getter("MemberGroup")), String)
            End Get
            Set
                Me.Setter("MemberGroup", Value)
            End Set
        End Property

        ''' <summary>
        ''' Organization Id
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return CType((Me.Getter("OrganizationId")), String)
            End Get
            Set
                Me.Setter("OrganizationId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Organization Unit Id
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType((Me.Getter("OrganizationUnitId")), String)
            End Get
            Set
                Me.Setter("OrganizationUnitId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Primary Flag
        ''' </summary>
        ''' <value>Boolean</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PrimaryFlag() As Boolean
            Get
                Return CType((Me.Getter("PrimaryFlag")), Boolean)
            End Get
            Set
                Me.Setter("PrimaryFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Start Date Change Flag
        ''' </summary>
        ''' <value>Boolean</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property StartDateChngFlag() As Boolean
            Get
                Return CType((Me.Getter("StartDateChngFlag")), Boolean)
            End Get
            Set
                Me.Setter("StartDateChngFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Default End Mask
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DefaultEndMask() As String
            Get
                ' Declared near the end, yet sort_order places it at index 6, between
                ' ConcurrencyId and DefaultGraceMonths, so descriptor order does not follow
                ' declaration order.
                Return CType((Me.Getter("DefaultEndMask")), String)
            End Get
            Set
                Me.Setter("DefaultEndMask", Value)
            End Set
        End Property

        ''' <summary>
        ''' Default Start Mask
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DefaultStartMask() As String
            Get
                Return CType((Me.Getter("DefaultStartMask")), String)
            End Get
            Set
                Me.Setter("DefaultStartMask", Value)
            End Set
        End Property

        ''' <summary>
        ''' Proration Interval Code
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProrationIntervalCode() As String
            Get
                ' Declared last among the scalar properties, but sort_order puts it at index 17,
                ' after PrimaryFlag and before StartDateChngFlag.
                Return CType((Me.Getter("ProrationIntervalCode")), String)
            End Get
            Set
                Me.Setter("ProrationIntervalCode", Value)
            End Set
        End Property


        #Region " Collection Properties "

        ''' <summary>
        ''' Details
        ''' </summary>
        ''' <value>MembershipGroupDetails</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property Details() As MembershipGroupDetails
            Get
                ' Read-only collection property. CType passes Nothing through unchanged and throws
                ' InvalidCastException if Getter returns an object of another type. With no
                ' Setter, the collection reference itself cannot be replaced through this class.
                Return CType(Me.Getter("Details"), MembershipGroupDetails)
            End Get
        End Property

        #End Region

        ''' <summary>
        ''' Business object property descriptors
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Descriptors come from the type cache for the mapped API type, filtered to
            ' BindableAttribute(true). Details is also marked Bindable, so it can appear in the
            ' result alongside the scalar properties.
            Dim ret_val As System.ComponentModel.PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MembershipGroup)), New Attribute() {New System.ComponentModel.BindableAttribute(true)})
            ' Lists only the scalar property names, alphabetically. Details has no entry, so if it
            ' is in the returned set, Sort places it after every named descriptor.
            Dim sort_order As String() = New String(19){}
            sort_order(0) = "ActiveFlag"
            sort_order(1) = "AddedBy"
            sort_order(2) = "AddedOn"
            sort_order(3) = "ChangedBy"
            sort_order(4) = "ChangedOn"
            sort_order(5) = "ConcurrencyId"
            sort_order(6) = "DefaultEndMask"
            sort_order(7) = "DefaultGraceMonths"
            sort_order(8) = "DefaultProrateAmountFlag"
            sort_order(9) = "DefaultStartMask"
            sort_order(10) = "Description"
            sort_order(11) = "EndDateChngFlag"
            sort_order(12) = "IncludeInMemberCountsFlag"
            sort_order(13) = "MemberGroup"
            sort_order(14) = "OrganizationId"
            sort_order(15) = "OrganizationUnitId"
            sort_order(16) = "PrimaryFlag"
            sort_order(17) = "ProrationIntervalCode"
            sort_order(18) = "StartDateChngFlag"
            ' Sort returns a new collection whose order follows this array, not the order in which
            ' the properties are declared above.
            Return ret_val.Sort(sort_order)
        End Function

    End Class
End Namespace
