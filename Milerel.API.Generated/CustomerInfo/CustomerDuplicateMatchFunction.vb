' Defines a serializable business object for a duplicate match function record: its name, its
' application, an active flag, audit values, and two read-only child collections, CustomerGroups
' and Details. Values are read and written by name through the base Getter and Setter. Application
' here is an ordinary stored value, unlike CustomerDuplicateMatchFunctionDetail, where it is kept
' in a field and carried through the transient list. The constructors and serialization overrides
' only forward to BusinessObject, and PropertyDescriptors orders the properties for binding.
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace CustomerInfo
    <Description("Customer Duplicate Match Function")> _
    <System.SerializableAttribute()> _
    Public Class CustomerDuplicateMatchFunction
        Inherits BusinessObject
#Region "Declarations"

        ''' <summary>
        ''' One logger shared by all instances, used only in the serialization overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Each constructor only forwards to the matching base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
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

        ' Serialization ctor
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Required Overrides"

        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ' Returns the Type of CustomerDuplicateMatchFunctions, not an instance.
                Return GetType(CustomerDuplicateMatchFunctions)
            End Get
        End Property

#End Region

#Region "Serialization"

        ''' <summary>
        ''' Override to implement serialization  of transient properties held in Me.TransientPropertyList
        ''' </summary>
        ''' <remarks>Transient properties hold values that should be sent to child objects BEFORE the object has been Inserted/Updated/Deleted in the DB</remarks>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs and defers to the base; this class writes no transient entries of its own.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Override to implement deserialization  of transient properties held in Me.TransientPropertyList
        ''' </summary>
        ''' <remarks>Transient properties hold values that should be sent to child objects BEFORE the object has been Inserted/Updated/Deleted in the DB</remarks>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region

        <Bindable(True)> _
        Public Overridable Property MatchFunction() As String
            Get
                ' First in the sort list. The same property name also appears on
                ' CustomerDuplicateCustomerGroup and CustomerDuplicateMatchFunctionDetail.
                Return CType(Getter("MatchFunction"), String)
            End Get
            Set(ByVal Value As String)
                Setter("MatchFunction", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ActiveFlag() As Boolean
            Get
                ' A Nothing value reads as False, so an unset flag looks inactive.
                Return CType(Getter("ActiveFlag"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Setter("ActiveFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' The audit values and ConcurrencyId are read-only; this class never calls Setter for
        ''' them.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property Application() As String
            Get
                ' Declared after the audit fields but listed second in PropertyDescriptors.
                Return CType(Getter("Application"), String)
            End Get
            Set(ByVal Value As String)
                Setter("Application", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property CustomerGroups() As CustomerDuplicateCustomerGroups
            Get
                ' Read-only reference to a CustomerDuplicateCustomerGroups collection held under
                ' "CustomerGroups"; the reference cannot be replaced through this property.
                Return CType(Getter("CustomerGroups"), CustomerDuplicateCustomerGroups)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property Details() As CustomerDuplicateMatchFunctionDetails
            Get
                Return CType(Getter("Details"), CustomerDuplicateMatchFunctionDetails)
            End Get
        End Property

        ''' <summary>
        ''' Shared and Shadows: only a call through this type uses the order below.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection

            Dim pdc As PropertyDescriptorCollection
            Dim Attrs(0) As Attribute
            Dim sa(8) As String

            ' The listed eight come first in this order. CustomerGroups and Details are Bindable
            ' but unlisted, so they follow ConcurrencyId alphabetically: CustomerGroups, then
            ' Details.
            sa(0) = "MatchFunction"
            sa(1) = "Application"
            sa(2) = "ActiveFlag"
            sa(3) = "AddedBy"
            sa(4) = "AddedOn"
            sa(5) = "ChangedBy"
            sa(6) = "ChangedOn"
            sa(7) = "ConcurrencyId"

            Attrs(0) = New BindableAttribute(True)
            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerDuplicateMatchFunction)), Attrs)
            ' Returns the new collection produced by Sort.
            Return pdc.Sort(sa)
        End Function


    End Class
End Namespace
