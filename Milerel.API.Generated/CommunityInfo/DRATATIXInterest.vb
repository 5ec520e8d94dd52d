' Presents one stored record, described to component-model tools as "Interest", as typed
' properties on a BusinessObject. Every getter casts the value the base Getter returns for a field
' name, and every setter passes a name and value to the base Setter, so each string must match its
' field's name exactly. Each constructor forwards its arguments to the base unchanged, and the two
' serialization hooks only add debug logging. The shared PropertyDescriptors function gives data
' binding the bindable properties in a fixed order.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CommunityInfo

    <Serializable()> _
    <Description("Interest")> _
    Public Class DRATATIXInterest
        Inherits BusinessObject

        ''' <summary>
        ''' One logger for the whole class, shared by every instance; within this class only the two
        ''' serialization hooks write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' Has no body, so all setup comes from the base class's parameterless constructor, which
        ''' Visual Basic calls implicitly.
        ''' </summary>
        Sub New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Matches the constructor signature .NET serialization uses to rebuild an object from
        ''' SerializationInfo; the stored state goes straight to the base.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Names DRATATIXInterests as the collection type for this object, pairing with the
        ''' constructors that take a container.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(DRATATIXInterests)
            End Get
        End Property

        ''' <summary>
        ''' Writes a debug trace tagged with the business context, then defers wholly to the base,
        ''' so transient state is handled as the base defines; DeserializeTransientProperties below
        ''' works the same way.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub

#Region "Property Definitions - for strong IntelliSense and strong constants for column references"
        ''' <summary>Community</summary>
        <Bindable(True)> _
        Public Overridable Property DRATATIXMasterCustomerId() As String
            Get
            ' A Nothing field value comes back as Nothing; a value of another type is converted to
            ' text by CType.
            Return CType(Getter("DRATATIXMasterCustomerId"), String)
        End Get
            Set(value As String)
            Setter("DRATATIXMasterCustomerId", value)
          End Set
        End Property

        ''' <summary>Sub Customer Id</summary>
        <Bindable(True)> _
        Public Overridable Property DRATATIXSubCustomerId() As Integer
            Get
            ' CType turns Nothing into 0, but a value that cannot become an Integer, such as
            ' DBNull or non-numeric text, throws InvalidCastException.
            Return CType(Getter("DRATATIXSubCustomerId"), Integer)
        End Get
            Set(value As Integer)
            Setter("DRATATIXSubCustomerId", value)
          End Set
        End Property

        ''' <summary>Interest Code</summary>
        <Bindable(True)> _
        Public Overridable Property DRATATIXInterestId() As Long
            Get
            Return CType(Getter("DRATATIXInterestId"), Long)
        End Get
            Set(value As Long)
            Setter("DRATATIXInterestId", value)
          End Set
        End Property

        ''' <summary>Guest ?</summary>
        <Bindable(True)> _
        Public Overridable Property DRATATIXGuest() As Boolean
            Get
            ' Nothing converts to False rather than raising an error.
            Return CType(Getter("DRATATIXGuest"), Boolean)
        End Get
            Set(value As Boolean)
            Setter("DRATATIXGuest", value)
          End Set
        End Property

        ''' <summary>Other</summary>
        <Bindable(True)> _
        Public Overridable Property DRATATIXOther() As Boolean
            Get
            Return CType(Getter("DRATATIXOther"), Boolean)
        End Get
            Set(value As Boolean)
            Setter("DRATATIXOther", value)
          End Set
        End Property

        ''' <summary>Comments</summary>
        <Bindable(True)> _
        Public Overridable Property DRATATIXComments() As String
            Get
            Return CType(Getter("DRATATIXComments"), String)
        End Get
            Set(value As String)
            Setter("DRATATIXComments", value)
          End Set
        End Property

        ''' <summary>AddedBy</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
            ' This and the four audit properties after it have no setter in this class, so callers
            ' can read them but cannot assign them through this type.
            Return CType(Getter("AddedBy"), String)
        End Get
        End Property

        ''' <summary>AddedOn</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
            ' A Nothing field value becomes Date's default, midnight on 1 January of year 1.
            Return CType(Getter("AddedOn"), Date)
        End Get
        End Property

        ''' <summary>ChangedBy</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
            Return CType(Getter("ChangedBy"), String)
        End Get
        End Property

        ''' <summary>ChangedOn</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
            Return CType(Getter("ChangedOn"), Date)
        End Get
        End Property

        ''' <summary>ConcurrencyId</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
            Return CType(Getter("ConcurrencyId"), Long)
        End Get
        End Property

        ''' <summary>Interest Type</summary>
        <Bindable(True)> _
        Public Overridable Property DRATATIXInterestType() As String
            Get
            Return CType(Getter("DRATATIXInterestType"), String)
        End Get
            Set(value As String)
            Setter("DRATATIXInterestType", value)
          End Set
        End Property

#End Region

        ' Default implementation of PropertyDescriptors (System.ComponentModel)
        ''' <exclude />
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim c As PropertyDescriptorCollection
            Dim f(12) As String
            Dim o(0) As Attribute
            ' This list sets the bound display order. Named properties come first in this order
            ' and any others follow alphabetically. DRATATIXInterestType is listed fourth although it
            ' is declared last.
            f(0) = "DRATATIXMasterCustomerId"
            f(1) = "DRATATIXSubCustomerId"
            f(2) = "DRATATIXInterestId"
            f(3) = "DRATATIXInterestType"
            f(4) = "DRATATIXGuest"
            f(5) = "DRATATIXOther"
            f(6) = "DRATATIXComments"
            f(7) = "AddedBy"
            f(8) = "AddedOn"
            f(9) = "ChangedBy"
            f(10) = "ChangedOn"
            f(11) = "ConcurrencyId"
            ' Properties are requested with a BindableAttribute(True) filter, which every property
            ' declared above carries.
            o(0) = New BindableAttribute(True)
            ' The type handed to TypeCache is whatever GetAPITypeForInterface returns for this
            ' class, which need not be DRATATIXInterest itself.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXInterest)), o)
            ' Sort returns a new collection and leaves c as it was; for example DRATATIXGuest,
            ' declared fourth, binds fifth because DRATATIXInterestType takes slot 3.
            Return c.Sort(f)
        End Function

    End Class

End Namespace
