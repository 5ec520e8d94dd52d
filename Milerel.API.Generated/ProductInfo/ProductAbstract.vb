' Wraps one product abstract record as a BusinessObject whose data properties read and write named
' fields through the base class's Getter and Setter. Every constructor forwards straight to the
' base, so how a record is loaded or tied to a collection is decided there. The Bindable(True)
' properties are what PropertyDescriptors gathers, filters and orders for binding. A new field
' needs both a Bindable property and its name in that method's list if it should keep a fixed
' place in the order.
Imports System
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Windows.Markup

Imports Milerel
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Shared
Imports Milerel.Helpers.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace ProductInfo


<System.Serializable, _
 ComponentModel.DescriptionAttribute("Product Abstract")> _
Public Class ProductAbstract
    Inherits BusinessObject

    ''' <summary>
    ''' Shared by every instance; in this class it is used for the debug traces in the two
    ''' serialization overrides.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' Forwards Nothing for the row, so this overload starts without a DataRow; the
        ' two-argument overload is the one that takes one.
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Deserialization constructor that goes with the Serializable attribute; all restoration of
    ''' state is left to the base.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            ' Names ProductAbstracts as the collection type for this object, so it must stay in
            ' step with that class.
            Return GetType(ProductAbstracts)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' No plain fields need carrying here, so the override only traces and then defers to the
        ' base.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

#Region "Business Properties and Methods"

    <Bindable(True)> _
    Public Overridable Property AbstractId() As Long
        Get
            ' If Getter returns Nothing, CType to Long gives 0 rather than failing, so an unset id
            ' reads as 0.
            Return CType(Getter("AbstractId"),Long)
        End Get
        Set(value As Long)
            Setter("AbstractId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property AbstractText() As String
        Get
            Return CType(Getter("AbstractText"),String)
        End Get
        Set(value As String)
            Setter("AbstractText", value)
        End Set
    End Property

    ''' <summary>
    ''' Audit values have no setter on this class; callers can only read what Getter supplies.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CType(Getter("AddedBy"),String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            ' CType(Nothing, Date) gives Date.MinValue, which is what an unset date would read as.
            Return CType(Getter("AddedOn"),Date)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Getter("ChangedBy"),String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            Return CType(Getter("ChangedOn"),Date)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CType(Getter("ConcurrencyId"),Long)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property Title() As String
        Get
            Return CType(Getter("Title"),String)
        End Get
        Set(value As String)
            Setter("Title", value)
        End Set
    End Property

    ''' <summary>
    ''' Returns a collection of PropertyDescriptors as defined with the BindableAttribute set to True.
    ''' </summary>
    ''' <returns>PropertyDescriptorCollection</returns>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

        ' The array position, not the property's place in the class, decides where each descriptor
        ' lands in the result.
        Dim orderedPropertyNames(8) As String

        orderedPropertyNames(0) = "AbstractId"
        orderedPropertyNames(1) = "AbstractText"
        orderedPropertyNames(2) = "AddedBy"
        orderedPropertyNames(3) = "AddedOn"
        orderedPropertyNames(4) = "ChangedBy"
        orderedPropertyNames(5) = "ChangedOn"
        orderedPropertyNames(6) = "ConcurrencyId"
        orderedPropertyNames(7) = "Title"

        ' Get the properties based on the type of the interface and filter based on having a Bindable(True) attribute.
        '
        Dim filterAttributes(0) As Attribute
        ' Only properties marked Bindable(True) pass this filter, which is why every exposed
        ' property above carries that attribute.
        filterAttributes(0) = New BindableAttribute(True)
        ' Properties are read from the API type App maps for this class, which may differ from
        ' ProductAbstract itself; Sort then puts the named descriptors first in array order.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductAbstract)), filterAttributes).Sort(orderedPropertyNames)

    End Function

#End Region

End Class

End Namespace
