' Exposes one directory setup record as typed properties over the base BusinessObject's
' named-field storage. The fields are text values, Boolean flags, Integer and Long limits, and
' identifiers, each read and written under a string key equal to the property name. Construction,
' container type, serialization hooks and the ordered descriptor list follow the same shape as the
' other classes in this namespace. The properties differ in how CType converts them and in which
' ones lack a setter.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Shared

Namespace MembershipInfo
    <Serializable()>
    <Description("Membership Dir Setup")>
    Public Class MembershipDirSetup
        Inherits BusinessObject
        ''' <summary>
        ''' Shared by all instances, so each object does not build its own logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Leaves the row as Nothing, giving the base a container with no row.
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
        ''' Returns MembershipDirSetupList, a List-suffixed name rather than a plural, as the
        ''' container type.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(MembershipDirSetupList)
            End Get
        End Property
        ''' <summary>
        ''' Logs, then lets the base choose every transient property, so this type contributes none
        ''' of its own.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        ''' <summary>
        ''' Also only logs and defers, so saving and restoring stay symmetric without any code in
        ''' this class.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
#Region "Properties"
        ''' <summary>
        ''' The string literal passed to Getter and Setter, not the property name, decides which
        ''' stored field is touched; the two must be changed together.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property AccessDeniedErrorMessage() As String
            Get
                Return CType(Getter("AccessDeniedErrorMessage"), String)
            End Get
            Set(ByVal value As String)
                Setter("AccessDeniedErrorMessage", value)
            End Set
        End Property

        ''' <summary>
        ''' AccessLimitCount converts to Integer while AccessLimitWindow converts to Long. A stored
        ''' count above Integer.MaxValue (2,147,483,647) therefore throws OverflowException here,
        ''' while the same number would read fine as a window value.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property AccessLimitCount() As Integer
            Get
                Return CType(Getter("AccessLimitCount"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("AccessLimitCount", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property AccessLimitWindow() As Long
            Get
                Return CType(Getter("AccessLimitWindow"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("AccessLimitWindow", value)
            End Set
        End Property

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId expose getters only; they
        ''' appear in PropertyDescriptors but cannot be assigned through this class.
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

        ''' <summary>
        ''' The Boolean properties convert with CType to Boolean. A stored numeric 0 reads as False
        ''' and any other number as True, and a Getter result of Nothing reads as False.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property AutoSearchFlag() As Boolean
            Get
                Return CType(Getter("AutoSearchFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("AutoSearchFlag", value)
            End Set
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

        ''' <summary>
        ''' Converted to String here, so a stored numeric value comes back as its text form, for
        ''' example 42 becomes "42".
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As String
            Get
                Return CType(Getter("ConcurrencyId"), String)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable Property DetailSpName() As String
            Get
                Return CType(Getter("DetailSpName"), String)
            End Get
            Set(ByVal value As String)
                Setter("DetailSpName", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property DirectoryCode() As String
            Get
                Return CType(Getter("DirectoryCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("DirectoryCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property DirectoryDescription() As String
            Get
                Return CType(Getter("DirectoryDescription"), String)
            End Get
            Set(ByVal value As String)
                Setter("DirectoryDescription", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property DirectoryTitle() As String
            Get
                Return CType(Getter("DirectoryTitle"), String)
            End Get
            Set(ByVal value As String)
                Setter("DirectoryTitle", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property EncryptQueryStringFlag() As Boolean
            Get
                Return CType(Getter("EncryptQueryStringFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("EncryptQueryStringFlag", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property GhostText() As String
            Get
                Return CType(Getter("GhostText"), String)
            End Get
            Set(ByVal value As String)
                Setter("GhostText", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property GobuttonText() As String
            Get
                Return CType(Getter("GobuttonText"), String)
            End Get
            Set(ByVal value As String)
                Setter("GobuttonText", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property IncludeSearchOptionsFlag() As Boolean
            Get
                Return CType(Getter("IncludeSearchOptionsFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("IncludeSearchOptionsFlag", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property LimitAccessFlag() As Boolean
            Get
                Return CType(Getter("LimitAccessFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("LimitAccessFlag", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property LocationSearchFlag() As Boolean
            Get
                Return CType(Getter("LocationSearchFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("LocationSearchFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' An Integer read through CType: Nothing from Getter reads as 0, and a value past Integer
        ''' range throws OverflowException.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property MaxResultsPerSearch() As Integer
            Get
                Return CType(Getter("MaxResultsPerSearch"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("MaxResultsPerSearch", value)
            End Set
        End Property

        ''' <summary>
        ''' Has a setter, unlike the audit fields above. MembershipDirSetupDetailSection stores a
        ''' Long field under this same name.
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
        Public Overridable Property NoResultsMessageText() As String
            Get
                Return CType(Getter("NoResultsMessageText"), String)
            End Get
            Set(ByVal value As String)
                Setter("NoResultsMessageText", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(ByVal value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set(ByVal value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property PublishToWebFlag() As Boolean
            Get
                Return CType(Getter("PublishToWebFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("PublishToWebFlag", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property SearchSpName() As String
            Get
                Return CType(Getter("SearchSpName"), String)
            End Get
            Set(ByVal value As String)
                Setter("SearchSpName", value)
            End Set
        End Property

#End Region
#Region "Property Descriptors"
        ''' <summary>
        ''' Gathers the Bindable(True) properties from App.TypeCache for the type that
        ''' App.GetAPITypeForInterface returns for this class. It then orders them: names in the
        ''' array come first in array order, and anything not named follows in the collection's
        ''' default order.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim pdc As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MembershipDirSetup)), New Attribute() {New BindableAttribute(True)})
            ' Names exactly the 26 Bindable properties declared above, in alphabetical order;
            ' GhostText precedes GobuttonText because "Gh" sorts before "Go".
            Return pdc.Sort(New String() {"AccessDeniedErrorMessage",
                                          "AccessLimitCount",
                                          "AccessLimitWindow",
                                          "AddedBy",
                                          "AddedOn",
                                          "AutoSearchFlag",
                                          "ChangedBy",
                                          "ChangedOn",
                                          "ConcurrencyId",
                                          "DetailSpName",
                                          "DirectoryCode",
                                          "DirectoryDescription",
                                          "DirectoryTitle",
                                          "EncryptQueryStringFlag",
                                          "GhostText",
                                          "GobuttonText",
                                          "IncludeSearchOptionsFlag",
                                          "LimitAccessFlag",
                                          "LocationSearchFlag",
                                          "MaxResultsPerSearch",
                                          "MembershipDirSetupId",
                                          "NoResultsMessageText",
                                          "OrganizationId",
                                          "OrganizationUnitId",
                                          "PublishToWebFlag",
                                          "SearchSpName"})
        End Function
#End Region
    End Class
End Namespace
