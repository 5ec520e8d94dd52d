' Wraps one application event email address record as a bindable business object whose properties
' read and write named values through the base Getter and Setter. The constructors pass a
' container, data row, schema or serialization stream straight to BusinessObject. ContainerType
' links the record to the ApplicationEventEmailAddresses collection type. PropertyDescriptors
' returns the Bindable properties in a fixed alphabetical order for binding code. The
' serialization overrides log a debug line and then defer to the base.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization

Imports Milerel.Common.Core

Imports Milerel.API.Core
Imports Milerel.Logging


Namespace ApplicationInfo

    ''' <summary> Application Event Email Address </summary>
    <Serializable()> _
    <Description("Application Event Email Address")> _
    Public Class ApplicationEventEmailAddress
        Inherits Milerel.API.Core.BusinessObject
        ''' <summary>
        ''' One logger is shared by all instances; only the serialization hooks write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' Initializes a new instance of the <see cref="T:ApplicationEventEmailAddress"/> class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="T:ApplicationEventEmailAddress"/> class.
        ''' </summary>
        ''' <param name="Container">The container.</param>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            ' Nothing is passed as the row, so the record joins its collection before any DataRow
            ' backs it.
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="T:ApplicationEventEmailAddress"/> class.
        ''' </summary>
        ''' <param name="Container">The container.</param>
        ''' <param name="Row">The row.</param>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="T:ApplicationEventEmailAddress"/> class.
        ''' </summary>
        ''' <param name="Schema">The schema.</param>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="T:ApplicationEventEmailAddress"/> class.
        ''' </summary>
        ''' <param name="info">The info.</param>
        ''' <param name="context">The context.</param>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Gets the Type of the container for this business object
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Names ApplicationEventEmailAddresses as the collection type this record belongs
                ' to, matching the Container constructor argument.
                Return GetType(ApplicationEventEmailAddresses)
            End Get
        End Property


        ''' <summary>
        ''' Called when [serializing].
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The log entry comes first, so it is recorded even if the base serialization step
            ' fails.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Called when [deserialized].
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId are read-only here, so binding
        ''' shows them but this class never writes them.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ApplicationEventEmailAddressId() As Long
            Get
                Return CLng(Me.Getter("ApplicationEventEmailAddressId"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("ApplicationEventEmailAddressId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property

        ''' <summary>
        ''' CLng raises InvalidCastException if Getter returns something not convertible to Long,
        ''' such as DBNull.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property

        ''' <summary>
        ''' The address is stored as given; this class does no format or length check before calling
        ''' Setter.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EmailAddress() As String
            Get
                Return CStr(Me.Getter("EmailAddress"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("EmailAddress", Value)
            End Set
        End Property

        ''' <summary>
        ''' CBool reads any nonzero stored number as True, so 1 and -1 both give True.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property InternalFlag() As Boolean
            Get
                Return CBool(Me.Getter("InternalFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("InternalFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return CStr(Me.Getter("OrganizationId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("OrganizationId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CStr(Me.Getter("OrganizationUnitId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("OrganizationUnitId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Subsystem() As String
            Get
                Return CStr(Me.Getter("Subsystem"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("Subsystem", Value)
            End Set
        End Property

        ''' <summary>
        ''' EventCode and RecipientTypeCode are declared after Subsystem but are sorted to indexes 7
        ''' and 11 by PropertyDescriptors.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EventCode() As String
            Get
                Return CStr(Me.Getter("EventCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("EventCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' The key passed to Getter and Setter must match the property name and its
        ''' PropertyDescriptors entry, or the property drops out of the listed order.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RecipientTypeCode() As String
            Get
                Return CStr(Me.Getter("RecipientTypeCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("RecipientTypeCode", Value)
            End Set
        End Property


        ''' <summary>
        ''' Rebuilt on each call: it gets the properties for the type App.GetAPITypeForInterface
        ''' maps this class to and puts them in the order listed below.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' The 13 property names are in alphabetical order; a new property must be added here
            ' to keep its place in that order.
            Dim names() As String = New String(13) {}
            names(0) = "AddedBy"
            names(1) = "AddedOn"
            names(2) = "ApplicationEventEmailAddressId"
            names(3) = "ChangedBy"
            names(4) = "ChangedOn"
            names(5) = "ConcurrencyId"
            names(6) = "EmailAddress"
            names(7) = "EventCode"
            names(8) = "InternalFlag"
            names(9) = "OrganizationId"
            names(10) = "OrganizationUnitId"
            names(11) = "RecipientTypeCode"
            names(12) = "Subsystem"

            ' The one BindableAttribute(True) matches the marker on each property in this class.
            Dim attributes() As Attribute = New Attribute(0) {}
            attributes(0) = New System.ComponentModel.BindableAttribute(True)

            Dim unsorted As System.ComponentModel.PropertyDescriptorCollection = _
                App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationEventEmailAddress)), attributes)
            ' Sort puts the named properties first in array order, and any property not named
            ' follows them.
            Return unsorted.Sort(names)
        End Function


    End Class

End Namespace
