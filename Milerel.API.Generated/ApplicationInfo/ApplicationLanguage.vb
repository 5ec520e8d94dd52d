' Business object for one application language record, holding an active flag, a Language value
' and a LanguageName beside the usual audit fields. All values go through the base Getter and
' Setter by string key and are cast to the property's type on read. The constructors defer to the
' base, ContainerType ties the object to the ApplicationLanguages collection, and the
' serialization hooks only log before calling the base. PropertyDescriptors returns the bindable
' properties in the order that its name list gives.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ApplicationInfo
    <Serializable()> _
    <Description("Application Language")> _
    Public Class ApplicationLanguage
        Inherits BusinessObject
        ''' <summary>
        ''' A single logger is shared by all ApplicationLanguage instances.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"
        Public Sub New()
            MyBase.New
        End Sub
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' The row argument is Nothing, so the object starts without a backing DataRow.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Builds the object from a Schema instead of a collection and row.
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
                ' Collection type that the framework uses for lists of languages.
                Return GetType(ApplicationLanguages)
            End Get
        End Property

        ''' <summary>
        ''' Adds this object's Transient Properties to the SerializationInfo
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs the call, then leaves the serialization of transient properties to the base.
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

        ''' <summary>
        ''' Read through CBool, so a stored value that cannot be converted to Boolean raises
        ''' InvalidCastException.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ActiveFlag As Boolean
            Get
                Return CBool(Getter("ActiveFlag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("ActiveFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy As String
            Get
                ' Read-only audit value: there is no setter, so it changes only through the base.
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn As System.DateTime
            Get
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
                ' CLng raises OverflowException if the stored number is outside the range of Long.
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property [Language] As String
            Get
                ' The key "Language" must match the name the base stores the value under.
                Return CStr(Getter("Language"))
            End Get
            Set(ByVal value As String)
                Setter("Language", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LanguageName As String
            Get
                Return CStr(Getter("LanguageName"))
            End Get
            Set(ByVal value As String)
                Setter("LanguageName", value)
            End Set
        End Property

        ''' <summary>Get the Property Descriptors for the properties on this object</summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim Properties As PropertyDescriptorCollection
            ' ActiveFlag comes first in this list because the names are kept in alphabetical
            ' order.
            Dim BindingSort(8) As String
            Dim BindableAttributes(0) As Attribute
            BindingSort(0) = "ActiveFlag"
            BindingSort(1) = "AddedBy"
            BindingSort(2) = "AddedOn"
            BindingSort(3) = "ChangedBy"
            BindingSort(4) = "ChangedOn"
            BindingSort(5) = "ConcurrencyId"
            BindingSort(6) = "Language"
            BindingSort(7) = "LanguageName"
            ' Only the Bindable(True) attribute is passed as the filter, so a property meant for
            ' binding needs that attribute as well as an entry in BindingSort.
            BindableAttributes(0) = New BindableAttribute(True)

            Properties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationLanguage)), BindableAttributes)
            ' Sort returns the collection with the listed names in the given sequence.
            Return Properties.Sort(BindingSort)

        End Function

    End Class
End Namespace
