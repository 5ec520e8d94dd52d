' Models one membership group detail row as a bindable business object. Each typed property reads
' a named value with the inherited Getter and, where writable, stores it with Setter under the
' same name. Construction, row storage and serialization belong to the base BusinessObject. This
' class supplies the accessors, reports MembershipGroupDetails as its container type, and provides
' a shared PropertyDescriptors function that returns the Bindable properties in alphabetical
' order. MembershipGroupDetails is the same type that MembershipGroup exposes through its Details
' property.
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
    '''     Membership Group Detail
    ''' </summary>
    <System.Serializable> _
    <System.ComponentModel.Description("Membership Group Detail")> _
    Public Class MembershipGroupDetail
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' One shared logger for the type, set once when the type initializes.
        ''' </summary>
        Private Shared ReadOnly _logger as Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        #Region " Constructors "
        ''' <summary>
        ''' Default constructor.
        ''' </summary>
        Public Sub New()
            ' Parameterless creation, left entirely to the base.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Constructor that specifies the BusinessObjectContainer.  This constructor should be used when the 
        ''' object is being added to the list
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            ' Typing the null as DataRow binds to the base (container, row) overload, so the
            ' object is attached to a container without a source row.
            MyBase.New(Container, CType(Nothing, DataRow))
        End Sub

        ''' <summary>
        ''' Constructor that configures the object using the specified DataRow
        ''' </summary>
        ''' <param name="Row">DataRow</param>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
            ' The container and row go directly to the base, and this class holds no other
            ' instance state.
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Constructor that accepts a schema
        ''' </summary>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            ' The base builds the object from the schema; nothing extra happens here.
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Constructor used for Serialization
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Constructor with the signature .NET serialization calls. Any state it restores comes
            ' from the base.
            MyBase.New(info, context)
        End Sub


        #End Region


        ''' <summary>
        ''' The indicated class type must inherit from the BusinessObjectContainer base class
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Returns MembershipGroupDetails, the same type MembershipGroup.Details is cast
                ' to, which ties this object to that collection type.
                Return GetType(MembershipGroupDetails)
            End Get
        End Property

        #Region " Transient Property Serialization "
        ''' <summary>
        ''' This method overrides AddTransientPropertiesForSerialization() to add transient
        ''' properties to the serialization info.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Debug entry first, then the base. No detail-specific transient values are added.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' This method overrides DeserializeTransientProperties() to preserve any transient properties
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Logs and then defers to the base, which restores whatever transient state it saved.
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
                ' Getter-only, so AddedBy cannot be set through this class.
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
        ''' Includes Zip Links Flag
        ''' </summary>
        ''' <value>Boolean</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property IncludeZipLinksFlag() As Boolean
            Get
                ' IncludeZipLinksFlag and ZipLinkedFlag are separate Boolean values. Nothing here
                ' keeps them consistent, and each reads False when Getter yields Nothing.
                Return CType((Me.Getter("IncludeZipLinksFlag")), Boolean)
            End Get
            Set
                Me.Setter("IncludeZipLinksFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Level1
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Level1() As String
            Get
                ' A plain String with no format check here. sort_order places it between
                ' IncludeZipLinksFlag and MemberGroup.
                Return CType((Me.Getter("Level1")), String)
            End Get
            Set
                Me.Setter("Level1", Value)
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
        ''' Zip Linked Flag
        ''' </summary>
        ''' <value>Boolean</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ZipLinkedFlag() As Boolean
            Get
                Return CType((Me.Getter("ZipLinkedFlag")), Boolean)
            End Get
            Set
                Me.Setter("ZipLinkedFlag", Value)
            End Set
        End Property


        #Region " Reference Properties "

        ''' <summary>
        ''' MemberGroup
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MemberGroup() As String
            Get
                ' Although grouped under Reference Properties, this is a plain String read and
                ' written like the others. No referenced object is loaded or checked here.
                Return CType((Me.Getter("MemberGroup")), String)
            End Get
            Set
                Me.Setter("MemberGroup", Value)
            End Set
        End Property

        ''' <summary>
        ''' Record Type Code
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RecordTypeCode() As String
            Get
                ' Handled the same way as MemberGroup. Declared last, but listed at index 13 in
                ' sort_order, just before ZipLinkedFlag.
                Return CType((Me.Getter("RecordTypeCode")), String)
            End Get
            Set
                Me.Setter("RecordTypeCode", Value)
            End Set
        End Property

        #End Region


        ''' <summary>
        ''' Business object property descriptors
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Fetches the descriptors for the mapped API type, keeping only those with
            ' BindableAttribute(true). Every property in this class has that mark.
            Dim ret_val As System.ComponentModel.PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MembershipGroupDetail)), New Attribute() {New System.ComponentModel.BindableAttribute(true)})
            ' A fixed alphabetical order of names. It interleaves the two Reference Properties
            ' with the others instead of keeping them at the end, where they are declared.
            Dim sort_order As String() = New String(15){}
            sort_order(0) = "ActiveFlag"
            sort_order(1) = "AddedBy"
            sort_order(2) = "AddedOn"
            sort_order(3) = "ChangedBy"
            sort_order(4) = "ChangedOn"
            sort_order(5) = "ConcurrencyId"
            sort_order(6) = "Description"
            sort_order(7) = "IncludeZipLinksFlag"
            sort_order(8) = "Level1"
            sort_order(9) = "MemberGroup"
            sort_order(10) = "OrganizationId"
            sort_order(11) = "OrganizationUnitId"
            sort_order(12) = "PrimaryFlag"
            sort_order(13) = "RecordTypeCode"
            sort_order(14) = "ZipLinkedFlag"
            ' Sort yields a new collection ordered by sort_order, with any descriptor not named
            ' there placed after the named ones.
            Return ret_val.Sort(sort_order)
        End Function

    End Class
End Namespace
