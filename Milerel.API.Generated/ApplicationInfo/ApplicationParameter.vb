' Defines a serializable business object for one named parameter: its name, value, description,
' comments and subsystem, plus read-only audit and concurrency values. Every property goes through
' the base class Getter and Setter, keyed by its own name. ParameterValue is a String, so any use
' as another type has to convert it. PropertyDescriptors returns the bindable descriptors in a
' fixed name order, and the serialization hooks only log before the base call.
Imports System.ComponentModel
Imports Milerel.Common.Core
Imports Milerel.Contract

Namespace ApplicationInfo

    ''' <summary>
    ''' Serializable permits runtime serialization. The Description attribute is named in full,
    ''' which keeps it apart from this class's own Description property.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.Description("Application Parameter")>
    Public Class ApplicationParameter
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' Shared by every instance and used only by the two serialization hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Supplies the container with Nothing as the row, so there is no initial row data.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub
        Public Sub New(ByVal Schema As Core.Schema)
            MyBase.New(Schema)
        End Sub
        ''' <summary>
        ''' The serialization constructor signature, restored entirely by the base class.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Overrides the base definition to pair this object with the ApplicationParameters
        ''' collection type.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(ApplicationParameters)
            End Get
        End Property

        ''' <summary>
        ''' A debug log against the business context, then the base implementation. This class
        ''' contributes nothing else.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        ''' <summary>
        ''' The read-side twin of the hook above: it logs, then defers to the base class.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        <BindableAttribute(True)>
        Public Overridable ReadOnly Property AddedBy As String
            Get
                Return MyBase.Getter("AddedBy")
            End Get
        End Property

        <BindableAttribute(True)>
        Public Overridable ReadOnly Property AddedOn As DateTime
            Get
                Return MyBase.Getter("AddedOn")
            End Get
        End Property

        <BindableAttribute(True)>
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return MyBase.Getter("ChangedBy")
            End Get
        End Property

        <BindableAttribute(True)>
        Public Overridable ReadOnly Property ChangedOn As DateTime
            Get
                Return MyBase.Getter("ChangedOn")
            End Get
        End Property

        <BindableAttribute(True)>
        Public Overridable Property Comments As String
            Get
                Return MyBase.Getter("Comments")
            End Get
            Set(value As String)
                MyBase.Setter("Comments", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                Return MyBase.Getter("ConcurrencyId")
            End Get
        End Property

        ''' <summary>
        ''' A plain String property whose key "Description" is stored like any other. It has no link
        ''' to the Description attribute on the class.
        ''' </summary>
        <BindableAttribute(True)>
        Public Overridable Property Description As String
            Get
                Return MyBase.Getter("Description")
            End Get
            Set(value As String)
                MyBase.Setter("Description", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property ParameterName As String
            Get
                Return MyBase.Getter("ParameterName")
            End Get
            Set(value As String)
                MyBase.Setter("ParameterName", value)
            End Set
        End Property

        ''' <summary>
        ''' Both name and value are Strings with no checks here. An empty or duplicate ParameterName
        ''' is not rejected by this class.
        ''' </summary>
        <BindableAttribute(True)>
        Public Overridable Property ParameterValue As String
            Get
                Return MyBase.Getter("ParameterValue")
            End Get
            Set(value As String)
                MyBase.Setter("ParameterValue", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property Subsystem As String
            Get
                Return MyBase.Getter("Subsystem")
            End Get
            Set(value As String)
                MyBase.Setter("Subsystem", value)
            End Set
        End Property

        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' The names are alphabetical: all ten declared properties plus a trailing Nothing
            ' element. Sort places them first, in this order, starting AddedBy, AddedOn,
            ' ChangedBy.
            Dim orderedPropertyNames() As String = {"AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "Comments", "ConcurrencyId", "Description", "ParameterName", "ParameterValue", "Subsystem", Nothing}
            Dim attributesOnEachProperty() As System.Attribute = {New BindableAttribute(True)}
            ' The lookup runs through App with this class's type and keeps only descriptors that
            ' match the Bindable(True) filter.
            Dim properties As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationParameter)), attributesOnEachProperty)
            ' Returns a new sorted collection. Any descriptor whose name is missing from the array
            ' follows the listed ones.
            Return properties.Sort(orderedPropertyNames)
        End Function
    End Class

End Namespace
