' Business object for one application metadata view, naming a view by ViewName with its
' Application, a Description and two reporting filter flags. Property values are held by the base
' BusinessObject and reached through Getter and Setter under string keys. Audit and concurrency
' fields are read-only. The constructors and serialization overrides forward to the base, with a
' debug log on each serialization hook. ContainerType points the framework at
' ApplicationMetadatasView, and PropertyDescriptors returns the bindable properties in
' alphabetical order for data binding.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ApplicationInfo
    <Serializable()> _
    <Description("Application Metadata View")> _
    Public Class ApplicationMetadataView
        Inherits BusinessObject
        ''' <summary>
        ''' Logger shared by all instances and used only by the serialization hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"
        Public Sub New()
            MyBase.New
        End Sub
        ''' <summary>
        ''' The object belongs to the given collection but starts without a DataRow.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Deserialization constructor: the base reads the saved state from info.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' Collection type ApplicationMetadatasView, used by the framework for lists of
                ' these views.
                Return GetType(ApplicationMetadatasView)
            End Get
        End Property

        ''' <summary>
        ''' Adds this object's Transient Properties to the SerializationInfo
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The base does the real work; this override adds only the debug message.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub


        ''' <summary>
        ''' Sets this objects Transient Properties to the values from the Serialized Object.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Restoring transient properties is left to the base; no local state needs restoring.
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
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property Application As String
            Get
                ' Application has a setter, unlike the audit fields around it.
                Return CStr(Getter("Application"))
            End Get
            Set(ByVal value As String)
                Setter("Application", value)
            End Set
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
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property Description As String
            Get
                ' The Description property shadows the Description attribute's name only inside
                ' this class's member list; it is read and written under the key "Description".
                Return CStr(Getter("Description"))
            End Get
            Set(ByVal value As String)
                Setter("Description", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ReportingFilter1Flag As Boolean
            Get
                ' CBool raises InvalidCastException if the stored value cannot be converted to
                ' Boolean.
                Return CBool(Getter("ReportingFilter1Flag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("ReportingFilter1Flag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ReportingFilter2Flag As Boolean
            Get
                ' This second flag is stored under its own key, separate from
                ' ReportingFilter1Flag.
                Return CBool(Getter("ReportingFilter2Flag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("ReportingFilter2Flag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ViewName As String
            Get
                Return CStr(Getter("ViewName"))
            End Get
            Set(ByVal value As String)
                Setter("ViewName", value)
            End Set
        End Property

        ''' <summary>Get the Property Descriptors for the properties on this object</summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim Properties As PropertyDescriptorCollection
            Dim BindingSort(10) As String
            Dim BindableAttributes(0) As Attribute
            ' Ten names in alphabetical order, so Application comes before the audit fields
            ' ChangedBy and ChangedOn.
            BindingSort(0) = "AddedBy"
            BindingSort(1) = "AddedOn"
            BindingSort(2) = "Application"
            BindingSort(3) = "ChangedBy"
            BindingSort(4) = "ChangedOn"
            BindingSort(5) = "ConcurrencyId"
            BindingSort(6) = "Description"
            BindingSort(7) = "ReportingFilter1Flag"
            BindingSort(8) = "ReportingFilter2Flag"
            BindingSort(9) = "ViewName"
            ' The filter attribute restricts the lookup to Bindable(True) properties.
            BindableAttributes(0) = New BindableAttribute(True)

            Properties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationMetadataView)), BindableAttributes)
            ' Sort places the listed properties in the given sequence.
            Return Properties.Sort(BindingSort)

        End Function

    End Class
End Namespace
