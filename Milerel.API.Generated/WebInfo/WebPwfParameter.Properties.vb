' Exposes one Web Pwf Parameter record as a bindable business object. Each typed property reads or
' writes a named value through the inherited Getter and Setter and converts it with CType to the
' declared type. The constructors pass their arguments straight to BusinessObject, which holds the
' values. ContainerType ties each instance to the WebPwfParameters collection type. The shared
' PropertyDescriptors function lists the Bindable properties in a fixed order for data binding.
Imports System.Data
Imports System.Runtime.Serialization
Imports System.ComponentModel

Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports Milerel.Contract

Namespace WebInfo

    ''' <summary>
    ''' Web Pwf Parameter
    ''' </summary>
    <Serializable(), Description("Web Pwf Parameter")>
    Partial Public Class WebPwfParameter
        Inherits BusinessObject

        ''' <summary>
        ''' One logger is shared by all instances and is used only for the debug traces in the
        ''' serialization overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Passes Nothing as the row, so the base object knows its owning collection but starts
            ' without a DataRow.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        'New Constructor to handle serialization
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' The runtime calls this constructor when deserializing a Serializable object, and the
            ' base restores the stored state from info.
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Overrides"

        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' Names the collection class that holds objects of this type.
                Return GetType(WebPwfParameters)
            End Get
        End Property


        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Adds nothing of its own: it logs, then defers to the base, so the transient state
            ' written is exactly what BusinessObject writes.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            ' Mirrors the serializing override and restores only what the base restores.
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region

#Region "Properties"

        <Bindable(True)>
        Public Overridable Property ParameterId() As Int64
            Get
                ' The key string must match the name the base storage uses and the name listed in
                ' PropertyDescriptors, and CType fails at run time if the stored value cannot
                ' convert to Int64.
                Return CType(Getter("ParameterId"), Int64)
            End Get
            Set(value As Int64)
                Setter("ParameterId", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ParameterName() As String
            Get
                Return CType(Getter("ParameterName"), String)
            End Get
            Set(value As String)
                Setter("ParameterName", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ParameterValue() As String
            Get
                Return CType(Getter("ParameterValue"), String)
            End Get
            Set(value As String)
                Setter("ParameterValue", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ParameterDescription() As String
            Get
                Return CType(Getter("ParameterDescription"), String)
            End Get
            Set(value As String)
                Setter("ParameterDescription", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property SystemFlag() As Boolean
            Get
                ' The stored value must convert to Boolean, or the cast throws when this property
                ' is read.
                Return CType(Getter("SystemFlag"), Boolean)
            End Get
            Set(value As Boolean)
                Setter("SystemFlag", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' The audit fields from here down have getters only, so callers of this class
                ' cannot set them directly.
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
        Public Overridable ReadOnly Property ConcurrencyId() As Int64
            Get
                ' Read-only like the audit fields, so its value can come only from the base
                ' storage.
                Return CType(Getter("ConcurrencyId"), Int64)
            End Get
        End Property
#End Region

#Region "PropertyDescriptorCollection"


        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
           Const cParameterId As String = "ParameterId"
           Const cParameterName As String = "ParameterName"
           Const cParameterValue As String = "ParameterValue"
           Const cParameterDescription As String = "ParameterDescription"
           Const cSystemFlag As String = "SystemFlag"
           Const cAddedBy As String = "AddedBy"
           Const cAddedOn As String = "AddedOn"
           Const cChangedBy As String = "ChangedBy"
           Const cChangedOn As String = "ChangedOn"
           Const cConcurrencyId As String = "ConcurrencyId"

            Dim c As System.ComponentModel.PropertyDescriptorCollection
            ' The order of names in f sets the order of the returned descriptors, so a new
            ' property needs its name placed here as well.
            Dim f(10) As String
            Dim o(0) As System.Attribute

            f(0) = cParameterId
            f(1) = cParameterName
            f(2) = cParameterValue
            f(3) = cParameterDescription
            f(4) = cSystemFlag
            f(5) = cAddedBy
            f(6) = cAddedOn
            f(7) = cChangedBy
            f(8) = cChangedOn
            f(9) = cConcurrencyId

            ' Only properties marked Bindable(True) pass this filter, so a property without the
            ' attribute is left out of the result.
            o(0) = New BindableAttribute(True)

            ' The descriptors are read from the API type that the application maps to this class,
            ' not from WebPwfParameter directly.
            c = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(WebPwfParameter)), o)
            ' PropertyDescriptorCollection.Sort puts the named properties first, in array order,
            ' and then the rest in default order; for example, ParameterId comes first and
            ' ConcurrencyId tenth.
            Return c.Sort(f)

        End Function

#End Region

    End Class
End Namespace
