' Holds one detail section record of a directory setup as typed properties over the base
' BusinessObject's named-field storage. It carries its own Long id plus a Long
' MembershipDirSetupId field, the same name and type used in MembershipDirSetup. It follows the
' same constructor, serialization-hook and descriptor-ordering pattern as the other classes in
' this namespace.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Shared

Namespace MembershipInfo
    <Serializable()>
    <Description("Membership Dir Setup Detail Section")>
    Public Class MembershipDirSetupDetailSection
        Inherits BusinessObject
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Supplies Nothing as the row, so the base gets only the container.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region
        ''' <summary>
        ''' Names MembershipDirSetupDetailSections as the container type the base asks for.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(MembershipDirSetupDetailSections)
            End Get
        End Property
        ''' <summary>
        ''' Writes a debug line, then leaves the choice of transient properties entirely to the
        ''' base.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
#Region "Properties"
        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId (a String here) have getters
        ''' only and cannot be assigned through this class.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As String
            Get
                Return CType(Getter("ConcurrencyId"), String)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable Property MembershipDirSetupDetailSectionId() As Long
            Get
                Return CType(Getter("MembershipDirSetupDetailSectionId"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("MembershipDirSetupDetailSectionId", value)
            End Set
        End Property

        ''' <summary>
        ''' Converted to Long, matching the type of the same-named property in MembershipDirSetup,
        ''' so values copied between the two need no conversion.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property MembershipDirSetupId() As Long
            Get
                Return CType(Getter("MembershipDirSetupId"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("MembershipDirSetupId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property SectionTitle() As String
            Get
                Return CType(Getter("SectionTitle"), String)
            End Get
            Set(ByVal value As String)
                Setter("SectionTitle", value)
            End Set
        End Property

        ''' <summary>
        ''' SortOrder and TableIndex convert to Integer. A Getter result of Nothing reads as 0, and
        ''' a stored value past Integer range throws OverflowException.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property SortOrder() As Integer
            Get
                Return CType(Getter("SortOrder"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("SortOrder", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property TableIndex() As Integer
            Get
                Return CType(Getter("TableIndex"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("TableIndex", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property TableName() As String
            Get
                Return CType(Getter("TableName"), String)
            End Get
            Set(ByVal value As String)
                Setter("TableName", value)
            End Set
        End Property

        ''' <summary>
        ''' Declared last, but the descriptor list places it between MembershipDirSetupId and
        ''' SectionTitle, because the name array sets the order.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property RelationshipType() As String
            Get
                Return CType(Getter("RelationshipType"), String)
            End Get
            Set(ByVal value As String)
                Setter("RelationshipType", value)
            End Set
        End Property

#End Region
#Region "Property Descriptors"
        ''' <summary>
        ''' Gets this type's Bindable(True) properties through App.TypeCache and
        ''' App.GetAPITypeForInterface, then sorts them by the name array. Named properties come
        ''' first in array order and any unnamed ones trail in default order.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim pdc As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MembershipDirSetupDetailSection)), New Attribute() {New BindableAttribute(True)})
            ' Lists all 12 Bindable properties declared above, alphabetically.
            Return pdc.Sort(New String() {"AddedBy",
                                          "AddedOn",
                                          "ChangedBy",
                                          "ChangedOn",
                                          "ConcurrencyId",
                                          "MembershipDirSetupDetailSectionId",
                                          "MembershipDirSetupId",
                                          "RelationshipType",
                                          "SectionTitle",
                                          "SortOrder",
                                          "TableIndex",
                                          "TableName"})
        End Function
#End Region
    End Class
End Namespace
