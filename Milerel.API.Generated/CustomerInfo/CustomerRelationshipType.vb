' Defines the business object for one relationship type entry, with every column property read and
' written through the base class Getter and Setter keyed by column name. Unlike
' CustomerRelationshipCode, it adds no transient state: its serialization overrides only log and
' defer to the base. The Codes relation reaches the CustomerRelationshipCodes collection. The
' shared PropertyDescriptors function returns its bindable properties in a fixed display order.
Imports System.Data
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Imports Milerel.Contract

Namespace CustomerInfo
    ''' <summary>
    ''' All properties carry Bindable(True), the attribute PropertyDescriptors passes in, so a new
    ''' property needs it to take part in that lookup.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("Customer Relationship Type")> _
    Public Class CustomerRelationshipType
        Inherits BusinessObject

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
        ''' The shared logger is used only for the Debug traces in the two serialization overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Methods"

        ''' <summary>
        ''' Names CustomerRelationshipTypes as the collection type for this object.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(CustomerRelationshipTypes)
            End Get
        End Property

        ''' <summary>
        ''' Only logs and calls the base, so this type carries no transient values of its own. Added
        ''' state would go after the base call, as in CustomerRelationshipCode.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        ''' <summary>
        ''' Mirrors the method above and reads nothing beyond what the base restores, so any key
        ''' added there must also be read back here.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

        End Sub

#End Region

#Region "Table column properties"

        ''' <summary>
        ''' Getters convert with CInt, CStr and CBool, so a Nothing from Getter becomes 0, Nothing
        ''' or False, while a DBNull value makes CInt and CBool throw.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DisplayOrder() As Integer
            Get
                Return CInt(Getter("DisplayOrder"))
            End Get
            Set(ByVal Value As Integer)
                Setter("DisplayOrder", Value)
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

        ''' <summary>
        ''' Writable here, unlike the read-only ActiveFlag on CustomerRelationshipCode.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ActiveFlag() As Boolean
            Get
                Return CBool(Getter("ActiveFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ActiveFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EmploymentFlag() As Boolean
            Get
                Return CBool(Getter("EmploymentFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("EmploymentFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property FndSphereOfInfluenceFlag() As Boolean
            Get
                Return CBool(Getter("FndSphereOfInfluenceFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("FndSphereOfInfluenceFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property HierarchicalFlag() As Boolean
            Get
                Return CBool(Getter("HierarchicalFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("HierarchicalFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SystemFlag() As Boolean
            Get
                Return CBool(Getter("SystemFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("SystemFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Description() As String
            Get
                Return CStr(Getter("Description"))
            End Get
            Set(ByVal Value As String)
                Setter("Description", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ForRecordType() As String
            Get
                Return CStr(Getter("ForRecordType"))
            End Get
            Set(ByVal Value As String)
                Setter("ForRecordType", Value)
            End Set
        End Property

        ''' <summary>
        ''' The AddedBy through ConcurrencyId columns have getters only, so they cannot be assigned
        ''' through this class.
        ''' </summary>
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

#End Region

#Region "Relations"

        ''' <summary>
        ''' The value is read from Getter under the name Codes and cast with CType, which throws an
        ''' InvalidCastException for an object of another type.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property Codes() As CustomerRelationshipCodes
            Get
                Return CType(Getter("Codes"), CustomerRelationshipCodes)
            End Get
        End Property

#End Region

#Region "Global display methods"

        ''' <summary>
        ''' Shadows the base shared member, so the base version still runs when it is called through
        ''' the base type.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim coll As System.ComponentModel.PropertyDescriptorCollection
            Dim PropertyNames(14) As String
            Dim Attributes(0) As Attribute

            ' This sequence is the display order. Sort places matching descriptors first in this
            ' order, then any others in the collection's default order, so DisplayOrder is listed
            ' first and ConcurrencyId fourteenth.
            PropertyNames(0) = "DisplayOrder"
            PropertyNames(1) = "RelationshipType"
            PropertyNames(2) = "ActiveFlag"
            PropertyNames(3) = "EmploymentFlag"
            PropertyNames(4) = "FndSphereOfInfluenceFlag"
            PropertyNames(5) = "HierarchicalFlag"
            PropertyNames(6) = "SystemFlag"
            PropertyNames(7) = "Description"
            PropertyNames(8) = "ForRecordType"
            PropertyNames(9) = "AddedBy"
            PropertyNames(10) = "AddedOn"
            PropertyNames(11) = "ChangedBy"
            PropertyNames(12) = "ChangedOn"
            PropertyNames(13) = "ConcurrencyId"

            Attributes(0) = New System.ComponentModel.BindableAttribute(True)
            ' Descriptors are looked up, through App.TypeCache, for the type that
            ' App.GetAPITypeForInterface maps this class to, with Bindable(True) as the attribute
            ' set.
            coll = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerRelationshipType)), Attributes)

            ' Returns the reordered collection produced by Sort rather than the lookup result
            ' itself.
            Return coll.Sort(PropertyNames)
        End Function

#End Region

    End Class
End Namespace
