' Wraps one application event product record, which pairs a ProductId with an
' ApplicationEventEmailAddressId, as a bindable business object. Each property reads or writes a
' named value through the base Getter and Setter. The constructors pass their arguments straight
' to BusinessObject, and ContainerType links the record to ApplicationEventProducts.
' PropertyDescriptors returns the Bindable properties in a fixed alphabetical order, and the
' serialization hooks only log before deferring to the base.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization

Imports Milerel.Common.Core

Imports Milerel.API.Core
Imports Milerel.Logging


Namespace ApplicationInfo

    ''' <summary> Application Event Product </summary>
    <Serializable()> _
    <Description("Application Event Product")> _
    Public Class ApplicationEventProduct
        Inherits Milerel.API.Core.BusinessObject
        ''' <summary>
        ''' Shared by all instances and used only by the serialization hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' Initializes a new instance of the <see cref="T:ApplicationEventProduct"/> class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="T:ApplicationEventProduct"/> class.
        ''' </summary>
        ''' <param name="Container">The container.</param>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            ' With Nothing as the row, the record belongs to a collection before any DataRow backs
            ' it.
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="T:ApplicationEventProduct"/> class.
        ''' </summary>
        ''' <param name="Container">The container.</param>
        ''' <param name="Row">The row.</param>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="T:ApplicationEventProduct"/> class.
        ''' </summary>
        ''' <param name="Schema">The schema.</param>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="T:ApplicationEventProduct"/> class.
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
                ' ApplicationEventProducts is the collection type this record belongs to.
                Return GetType(ApplicationEventProducts)
            End Get
        End Property


        ''' <summary>
        ''' Called when [serializing].
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logging before the base call means the entry appears even if the base step throws.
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
        ''' The audit fields AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have getters
        ''' only, so this class never writes them.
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

        ''' <summary>
        ''' This Long is stored under the same name as the key of ApplicationEventEmailAddress.
        ''' </summary>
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
        ''' CLng raises InvalidCastException when Getter returns a value that cannot be converted to
        ''' Long, such as DBNull.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property

        ''' <summary>
        ''' Setter receives the value as given; this class does no range check on the id.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return CLng(Me.Getter("ProductId"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("ProductId", Value)
            End Set
        End Property


        ''' <summary>
        ''' Rebuilt on every call from the type App.GetAPITypeForInterface maps this class to, then
        ''' ordered by the list below.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' The seven names are in alphabetical order, which here matches the order of
            ' declaration.
            Dim names() As String = New String(7) {}
            names(0) = "AddedBy"
            names(1) = "AddedOn"
            names(2) = "ApplicationEventEmailAddressId"
            names(3) = "ChangedBy"
            names(4) = "ChangedOn"
            names(5) = "ConcurrencyId"
            names(6) = "ProductId"

            Dim attributes() As Attribute = New Attribute(0) {}
            attributes(0) = New System.ComponentModel.BindableAttribute(True)

            Dim unsorted As System.ComponentModel.PropertyDescriptorCollection = _
                App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationEventProduct)), attributes)
            ' Named properties come first in array order, and any others follow them.
            Return unsorted.Sort(names)
        End Function


    End Class

End Namespace
