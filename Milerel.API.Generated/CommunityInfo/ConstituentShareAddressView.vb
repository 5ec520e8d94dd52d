' A data-row business object exposing nine bindable properties, each read and written through the
' base class Getter and Setter keyed by its column name. The constructors forward to the base to
' build an empty object, attach one to a collection with or without a row, build one from a
' schema, or restore one during deserialization. ContainerType names the list type that holds
' these objects. PropertyDescriptors returns the bindable properties in the declared order, and
' the serialization hooks only log before deferring to the base.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Common.Core

Namespace CommunityInfo

<Serializable(), Description("Customer Share Address View")> _
Public Class ConstituentShareAddressView
    Inherits BusinessObject

    ''' <summary>
    ''' Shared by every instance; the serialization hooks log through it with the object's
    ''' BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' Nothing is passed as the row, so the object joins the container with no backing row yet.
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Used during deserialization; the stored info and context go unchanged to the base.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub


    Public Overrides ReadOnly Property ContainerType As Type
        Get
            ' The base can use this to learn which list type holds objects of this class.
            Return GetType(ConstituentShareAddressViewList)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        ' Logs first, so the trace shows entry even if the base call throws.
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

    <Bindable(True)> _
    Public Overridable Property MasterCustomerId() As String
        Get
            ' The key string must match both the property name and the entry in
            ' PropertyDescriptors, or lookups and sorting drift apart.
            Return Getter("MasterCustomerId")
        End Get
        Set(ByVal value As String)
            Setter("MasterCustomerId", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property SubCustomerId() As Integer
        Get
            ' The value from Getter is converted to Integer on return, so the stored value must be
            ' numeric.
            Return Getter("SubCustomerId")
        End Get
        Set(ByVal value As Integer)
            Setter("SubCustomerId", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ConstituentId() As String
        Get
            Return Getter("ConstituentId")
        End Get
        Set(ByVal value As String)
            Setter("ConstituentId", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ConstituentSubCustomerId() As Integer
        Get
            Return Getter("ConstituentSubCustomerId")
        End Get
        Set(ByVal value As Integer)
            Setter("ConstituentSubCustomerId", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ConstituentName() As String
        Get
            Return Getter("ConstituentName")
        End Get
        Set(ByVal value As String)
            Setter("ConstituentName", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property Classcode() As String
        Get
            Return Getter("Classcode")
        End Get
        Set(ByVal value As String)
            Setter("Classcode", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property Relationshiptype() As String
        Get
            Return Getter("Relationshiptype")
        End Get
        Set(ByVal value As String)
            Setter("Relationshiptype", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property Relationshipcode() As String
        Get
            Return Getter("Relationshipcode")
        End Get
        Set(ByVal value As String)
            Setter("Relationshipcode", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property Reciprocalcode() As String
        Get
            Return Getter("Reciprocalcode")
        End Get
        Set(ByVal value As String)
            Setter("Reciprocalcode", value)
        End Set
    End Property

    Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' The order of these names sets the order of the returned descriptors, for example
        ' MasterCustomerId first and Reciprocalcode last.
        Dim props() As String = { _
 "MasterCustomerId", _
 "SubCustomerId", _
 "ConstituentId", _
 "ConstituentSubCustomerId", _
 "ConstituentName", _
 "Classcode", _
 "Relationshiptype", _
 "Relationshipcode", _
 "Reciprocalcode", _
 Nothing}
        ' A one-element filter: only properties marked Bindable(True) are returned, which here
        ' covers all nine.
        Dim propAttributes(0) As System.Attribute
        propAttributes(0) = New System.ComponentModel.BindableAttribute(True)
        ' Shadows hides the base shared method of the same name. The type cache is asked for the
        ' filtered properties of the type returned for this class, and the result is then sorted
        ' by the names above.
        Return [Global].App.TypeCache.GetProperties(GetAPITypeForInterface(GetType(ConstituentShareAddressView)), propAttributes).Sort(props)
    End Function

End Class
End Namespace
