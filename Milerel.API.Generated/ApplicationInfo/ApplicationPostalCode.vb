' Defines a serializable business object for one postal code entry, with city, main city, state
' code and country code, plus read-only audit and concurrency values. Each property reads and
' writes through the base class Getter and Setter under a key matching its name. Nothing in this
' class links the codes to one another or checks their format. PropertyDescriptors returns the
' bindable descriptors in a fixed order, and the serialization hooks log before calling the base
' class.
Imports System.ComponentModel
Imports Milerel.Common.Core
Imports Milerel.Contract

Namespace ApplicationInfo

    ''' <summary>
    ''' Serializable enables runtime serialization of instances. The Description attribute supplies
    ''' a readable label for tools.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.Description("Application Postal Code")>
    Public Class ApplicationPostalCode
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' A single logger shared across instances and used only by the serialization hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Forwards the container with Nothing as the row, so the entry starts without row data.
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
        ''' The serialization constructor signature; the base class rebuilds all state from info.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Pairs this object with the ApplicationPostalCodes collection type, overriding the base
        ''' definition.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(ApplicationPostalCodes)
            End Get
        End Property

        ''' <summary>
        ''' Logs at debug level, then runs the base implementation, adding no values of its own.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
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

        ''' <summary>
        ''' City and MainCity are separate keys holding independent strings. Setting one does not
        ''' change the other.
        ''' </summary>
        <BindableAttribute(True)>
        Public Overridable Property City As String
            Get
                Return MyBase.Getter("City")
            End Get
            Set(value As String)
                MyBase.Setter("City", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                Return MyBase.Getter("ConcurrencyId")
            End Get
        End Property

        <BindableAttribute(True)>
        Public Overridable Property MainCity As String
            Get
                Return MyBase.Getter("MainCity")
            End Get
            Set(value As String)
                MyBase.Setter("MainCity", value)
            End Set
        End Property

        ''' <summary>
        ''' Stored as a String, so leading zeros in a code are kept as written rather than lost to
        ''' numeric conversion.
        ''' </summary>
        <BindableAttribute(True)>
        Public Overridable Property PostalCode As String
            Get
                Return MyBase.Getter("PostalCode")
            End Get
            Set(value As String)
                MyBase.Setter("PostalCode", value)
            End Set
        End Property

        <BindableAttribute(True)>
        Public Overridable Property StateCode As String
            Get
                Return MyBase.Getter("StateCode")
            End Get
            Set(value As String)
                MyBase.Setter("StateCode", value)
            End Set
        End Property

        ''' <summary>
        ''' This is declared last, yet PropertyDescriptors places it seventh, between ConcurrencyId
        ''' and MainCity.
        ''' </summary>
        <BindableAttribute(True)>
        Public Overridable Property CountryCode As String
            Get
                Return MyBase.Getter("CountryCode")
            End Get
            Set(value As String)
                MyBase.Setter("CountryCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Shared, so no instance is needed. It returns the Bindable(True) descriptors sorted by
        ''' the name list below.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' The names are alphabetical: all ten declared properties and a trailing Nothing
            ' element. A property added without a matching entry here would sort after PostalCode
            ' and StateCode.
            Dim orderedPropertyNames() As String = {"AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "City", "ConcurrencyId", "CountryCode", "MainCity", "PostalCode", "StateCode", Nothing}
            Dim attributesOnEachProperty() As System.Attribute = {New BindableAttribute(True)}
            Dim properties As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationPostalCode)), attributesOnEachProperty)
            ' Sort returns a new collection ordered by the array, with any unlisted descriptors
            ' after it.
            Return properties.Sort(orderedPropertyNames)
        End Function
    End Class

End Namespace
