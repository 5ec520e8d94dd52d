' Business object for one application message text entry, keyed by Language, a numeric MessageId
' and a Subsystem, with the MessageText itself. Values come from the base object through Getter
' and Setter and are converted with CStr or CLng on read. The constructors and serialization hooks
' add nothing beyond forwarding to BusinessObject and logging. ContainerType links the object to
' the ApplicationMessageTextList collection, and PropertyDescriptors gives data binding its
' ordered, bindable properties.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ApplicationInfo
    <Serializable()> _
    <Description("Application Message Text")> _
    Public Class ApplicationMessageText
        Inherits BusinessObject
        ''' <summary>
        ''' A single logger serves every instance, tagged with this class.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"
        Public Sub New()
            MyBase.New
        End Sub
        ''' <summary>
        ''' Creates an object inside a collection with no row yet; Nothing stands in for the
        ''' DataRow.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Lets the object be built from a Schema alone.
        ''' </summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' The collection type here is ApplicationMessageTextList, unlike the plural names
                ' that the other classes in this namespace use.
                Return GetType(ApplicationMessageTextList)
            End Get
        End Property

        ''' <summary>
        ''' Adds this object's Transient Properties to the SerializationInfo
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs, then lets the base add the transient properties to the SerializationInfo.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub


        ''' <summary>
        ''' Sets this objects Transient Properties to the values from the Serialized Object.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn As System.DateTime
            Get
                ' CDate raises InvalidCastException when the stored value cannot be read as a
                ' date.
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn As System.DateTime
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                ' Read-only concurrency value, converted with CLng.
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property [Language] As String
            Get
                Return CStr(Getter("Language"))
            End Get
            Set(ByVal value As String)
                Setter("Language", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MessageId As Long
            Get
                ' MessageId is read with CLng, so a stored value beyond the range of Long raises
                ' OverflowException.
                Return CLng(Getter("MessageId"))
            End Get
            Set(ByVal value As Long)
                ' The Long value is handed to Setter as it is, under the key "MessageId".
                Setter("MessageId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MessageText As String
            Get
                Return CStr(Getter("MessageText"))
            End Get
            Set(ByVal value As String)
                Setter("MessageText", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Subsystem As String
            Get
                ' Subsystem is a free string; this class applies no length or value check.
                Return CStr(Getter("Subsystem"))
            End Get
            Set(ByVal value As String)
                Setter("Subsystem", value)
            End Set
        End Property

        ''' <summary>Get the Property Descriptors for the properties on this object</summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim Properties As PropertyDescriptorCollection
            Dim BindingSort(9) As String
            Dim BindableAttributes(0) As Attribute
            ' Names are listed alphabetically, and Sort returns the descriptors in this exact
            ' order.
            BindingSort(0) = "AddedBy"
            BindingSort(1) = "AddedOn"
            BindingSort(2) = "ChangedBy"
            BindingSort(3) = "ChangedOn"
            BindingSort(4) = "ConcurrencyId"
            BindingSort(5) = "Language"
            BindingSort(6) = "MessageId"
            BindingSort(7) = "MessageText"
            BindingSort(8) = "Subsystem"
            ' The filter asks for properties marked Bindable(True).
            BindableAttributes(0) = New BindableAttribute(True)

            ' Descriptors are fetched for the type that GetAPITypeForInterface returns for
            ' ApplicationMessageText.
            Properties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationMessageText)), BindableAttributes)
            Return Properties.Sort(BindingSort)

        End Function

    End Class
End Namespace
