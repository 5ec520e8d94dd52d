' Holds one certification activity recorded for a customer as a bindable business object. Each
' property stores and reads a named value through the base Getter and Setter and converts it with
' CType. The constructors pass their arguments on to BusinessObject, and the serialization hooks
' only log and defer to it. PropertyDescriptors returns the Bindable(True) properties of the type
' that App maps to this class, in a fixed order.
#Region " Imports "

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

#End Region

Namespace CertificationInfo

    ''' <summary>
    ''' Serializable lets the runtime formatter persist instances; the Description attribute gives
    ''' the caption that type descriptors show.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.Description("Certification Customer Activity")>
    Public Class CertificationCustomerActivity
        Inherits BusinessObject

#Region "Properties/Variables (Private)"

        ''' <summary>
        ''' A single logger shared by every instance; only the serialization hooks write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#End Region

#Region "Constructors"

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Passes Nothing as the row, so the object joins the collection with no source data.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Restores a serialized instance by handing the stored data and context to the base
            ' class; keep this signature for deserialization.
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Stuff for Serializing Transient Properties"

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Names the collection class paired with this object, in the same way as the other
                ' business objects.
                Return GetType(CertificationCustomerActivities)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs first so the entry appears even if the base class throws; no transient
            ' properties are added here.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region

#Region "Business Properties/Methods"

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                ' As in the other classes, the key given to Getter and Setter equals the property
                ' name, and the same name must appear in the sort list.
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(ByVal value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set(ByVal value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MasterCustomerId() As String
            Get
                Return CType(Getter("MasterCustomerId"), String)
            End Get
            Set(ByVal value As String)
                Setter("MasterCustomerId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SubcustomerId() As Integer
            Get
                ' Integer conversion turns Nothing into 0, so an unset subcustomer reads as 0.
                Return CType(Getter("SubcustomerId"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("SubcustomerId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RegistrationDate() As Date
            Get
                ' An unset value read as Nothing converts to the default Date. A DBNull value
                ' raises InvalidCastException.
                Return CType(Getter("RegistrationDate"), Date)
            End Get
            Set(ByVal value As Date)
                Setter("RegistrationDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CertificationActivityDate() As Date
            Get
                Return CType(Getter("CertificationActivityDate"), Date)
            End Get
            Set(ByVal value As Date)
                Setter("CertificationActivityDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Comments() As String
            Get
                Return CType(Getter("Comments"), String)
            End Get
            Set(ByVal value As String)
                Setter("Comments", value)
            End Set
        End Property

        ''' <summary>
        ''' This audit field has no setter, so callers cannot assign it through this property, but
        ''' it is still returned by PropertyDescriptors.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ApplicationDate() As Date
            Get
                ' Declared after the audit fields and also placed last in the sort order, at index
                ' 14.
                Return CType(Getter("ApplicationDate"), Date)
            End Get
            Set(ByVal value As Date)
                Setter("ApplicationDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CertificationCode() As String
            Get
                ' Declared near the end of the class, but the sort order puts it third, at index
                ' 2, right after the organization fields.
                Return CType(Getter("CertificationCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("CertificationCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CertificationActivityCode() As String
            Get
                Return CType(Getter("CertificationActivityCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("CertificationActivityCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Returns the bindable descriptors in business order: keys, then the activity details,
        ''' audit fields and ApplicationDate.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim LocalPropertyDescriptors As System.ComponentModel.PropertyDescriptorCollection
            ' These names decide the order; any bindable property not listed here falls into the
            ' alphabetical tail that Sort adds after them.
            Dim LocalSortOrder(15) As String
            Dim LocalPropertyAttributes(0) As System.Attribute

            LocalSortOrder(0) = "OrganizationId"
            LocalSortOrder(1) = "OrganizationUnitId"
            LocalSortOrder(2) = "CertificationCode"
            LocalSortOrder(3) = "MasterCustomerId"
            LocalSortOrder(4) = "SubcustomerId"
            LocalSortOrder(5) = "RegistrationDate"
            LocalSortOrder(6) = "CertificationActivityCode"
            LocalSortOrder(7) = "CertificationActivityDate"
            LocalSortOrder(8) = "Comments"
            LocalSortOrder(9) = "AddedBy"
            LocalSortOrder(10) = "AddedOn"
            LocalSortOrder(11) = "ChangedBy"
            LocalSortOrder(12) = "ChangedOn"
            LocalSortOrder(13) = "ConcurrencyId"
            LocalSortOrder(14) = "ApplicationDate"

            LocalPropertyAttributes(0) = New System.ComponentModel.BindableAttribute(True)

            ' The type is looked up through App.GetAPITypeForInterface, so the descriptors belong
            ' to whatever type that mapping returns.
            LocalPropertyDescriptors = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CertificationCustomerActivity)), LocalPropertyAttributes)
            ' Sort places the listed names first in array order, then the rest alphabetically.
            ' MasterCustomerId at index 3 therefore comes fourth, after CertificationCode.
            Return LocalPropertyDescriptors.Sort(LocalSortOrder)

        End Function
#End Region

    End Class

End Namespace
