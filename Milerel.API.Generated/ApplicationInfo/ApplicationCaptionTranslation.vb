Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ApplicationInfo
    ''' <summary>
    ''' Pairs a keyword (EnglishCaption) with its text (TranslatedCaption) in the language named by
    ''' Language.
    ''' </summary>
    <Serializable(), Description("Application Caption Translation")> _
    Public Class ApplicationCaptionTranslation
        Inherits BusinessObject

        ''' <summary>
        ''' One logger per class, shared by all instances, and each message is tagged with the
        ''' object's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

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

        ''' <summary>
        ''' The formatter calls this signature when it rebuilds an instance, so its parameters must
        ''' not change.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Type of the class that this business object expects as its container
        ''' for bulk inserts.
        ''' </summary>
        ''' <value>Data type</value>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Bulk inserts expect this collection type.
                Return GetType(ApplicationCaptionTranslations)
            End Get
        End Property

        ''' <summary>
        ''' Use this method to add any attributes that you need to serialize
        ''' in a buffer. Using a buffer is necessary when transporting this
        ''' data across physical tiers and when processing bulk inserts.
        ''' </summary>
        ''' <remarks>
        ''' IMPORTANT: Call the base class's method at the end ("MyBase.AddTransientPropertiesForSerialization()").
        ''' </remarks>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The log line first and the base call last, as the remarks require. New transient
            ' values go between them.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Use this method to unpack the attributes that you serialized
        ''' using "AddTransientPropertiesForSerialization()". Using a buffer 
        ''' is necessary when transporting this data across physical tiers and 
        ''' processing bulk inserts.
        ''' </summary>
        ''' <remarks>
        ''' IMPORTANT: Call the base class's method at the end ("MyBase.DeserializeTransientProperties()").
        ''' </remarks>
        Protected Overrides Sub DeserializeTransientProperties()
            ' The base call stays last so that anything unpacked above it is already set.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Name of User who Added this object
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return Getter("AddedBy")
            End Get
        End Property

        ''' <summary>
        ''' Timestamp of when object was added
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return Getter("AddedOn")
            End Get
        End Property

        ''' <summary>
        ''' Name of User who made last change
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property

        ''' <summary>
        ''' Timestamp of when object was last changed
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return Getter("ChangedOn")
            End Get
        End Property

        ''' <summary>
        ''' The last time stamp
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' The audit fields and ConcurrencyId only have getters here.
                Return Getter("ConcurrencyId")
            End Get
        End Property

        ''' <summary>
        ''' The translation keyword existing in the ApplicationTemplate Object
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property EnglishCaption() As String
            Get
                Return Getter("EnglishCaption")
            End Get
            Set(ByVal value As String)
                Setter("EnglishCaption", value)
            End Set
        End Property

        ''' <summary>
        ''' The translation value for the keyword
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property TranslatedCaption() As String
            Get
                Return Getter("TranslatedCaption")
            End Get
            Set(ByVal value As String)
                Setter("TranslatedCaption", value)
            End Set
        End Property

        ''' <summary>
        ''' Language in which the value is translated
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Language() As String
            Get
                Return Getter("Language")
            End Get
            Set(ByVal value As String)
                Setter("Language", value)
            End Set
        End Property
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Only Bindable(True) properties of the type returned for this class are collected.
            Dim props As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationCaptionTranslation)), New Attribute() {New BindableAttribute(True)})
            ' Language comes before TranslatedCaption in this list even though it is declared
            ' after it. The result therefore runs EnglishCaption, Language, TranslatedCaption: the
            ' list, not the declarations, sets the order.
            Dim propertyList As String() = {"AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "EnglishCaption", "Language", "TranslatedCaption"}
            ' Sort returns a new collection, so its result is what is returned.
            Return props.Sort(propertyList)
        End Function
    End Class
End Namespace
