' Holds one subscription article record as a BusinessObject. Every field is read and written
' through the base class's Getter and Setter, keyed by the property name. The constructors forward
' to the base and cover four cases: an empty object, a member of a collection with or without a
' DataRow, an object built from a Schema, and rebuilt serialized state. The audit and concurrency
' fields have no setter, while the descriptive and linking fields do. PropertyDescriptors returns
' the Bindable properties in a fixed alphabetical order, and the two transient-serialization
' overrides only log before handing off to the base.
Imports Milerel.API.Core
Imports Milerel.API.Generated.SubscriptionInfo.PhysicalInfo
Imports System.ComponentModel
Imports Milerel.Logging

Namespace SubscriptionInfo
<Serializable()> _
<Description("Subscription Article")> _
Public Class SubscriptionArticle
    Inherits BusinessObject

    ''' <summary>
    ''' One logger is created when the class is initialized and shared by every instance, so logging
    ''' adds no per-object cost.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub 'New

    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' Passes Nothing for the row, so the object joins the collection without existing data;
        ' the base decides what an absent row means.
        MyBase.New(Container, Nothing)
    End Sub 'New

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub 'New

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub 'New

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' This is the constructor signature the .NET serialization runtime calls when it rebuilds
        ' an ISerializable object, and it forwards the stored state to the base unchanged.
        MyBase.New(info, context)
    End Sub 'New

    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Names SubscriptionArticles as the collection type for this object, overriding the
            ' base's answer.
            Return GetType(SubscriptionArticles)
        End Get
    End Property 'ContainerType

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' The message is logged before the base call, so it appears even if the base work throws;
        ' the override adds no serialization behavior of its own.
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub 'AddTransientPropertiesForSerialization

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub 'DeserializeTransientProperties

    'Properties
    '****************************************************************
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            ' CStr turns a Nothing value into Nothing but throws InvalidCastException if Getter
            ' hands back DBNull.
            Return CStr(Getter("AddedBy"))
        End Get
    End Property 'AddedBy

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            ' CDate maps Nothing to Date.MinValue instead of failing, so an unset date reads as
            ' that value rather than raising.
            Return CDate(Getter("AddedOn"))
        End Get
    End Property 'AddedOn

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CStr(Getter("ChangedBy"))
        End Get
    End Property 'ChangedBy

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            Return CDate(Getter("ChangedOn"))
        End Get
    End Property 'ChangedOn

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            ' There is no setter, so this value can only come from the state the base holds, such
            ' as a loaded row; callers cannot change it through this class.
            Return CLng(Getter("ConcurrencyId"))
        End Get
    End Property 'ConcurrencyId

    <Bindable(True)> _
    Public Overridable Property Description() As String
        Get
            Return CStr(Getter("Description"))
        End Get
        Set(ByVal Value As String)
            ' The string key must equal the key used by the getter, or a value written here would
            ' not be the one read back.
            Setter("Description", Value)
        End Set
    End Property 'Description

    <Bindable(True)> _
    Public Overridable Property IssueSeq() As Long
        Get
            Return CLng(Getter("IssueSeq"))
        End Get
        Set(ByVal Value As Long)
            Setter("IssueSeq", Value)
        End Set
    End Property 'IssueSeq

    <Bindable(True)> _
    Public Overridable Property PageNumber() As Integer
        Get
            ' CInt rounds half to even if the stored value is fractional, so 2.5 reads as 2 and
            ' 3.5 as 4; a value outside the Int32 range throws OverflowException.
            Return CInt(Getter("PageNumber"))
        End Get
        Set(ByVal Value As Integer)
            Setter("PageNumber", Value)
        End Set
    End Property 'PageNumber

    <Bindable(True)> _
    Public Overridable Property ProductId() As Long
        Get
            Return CLng(Getter("ProductId"))
        End Get
        Set(ByVal Value As Long)
            Setter("ProductId", Value)
        End Set
    End Property 'ProductId

    <Bindable(True)> _
    Public Overridable Property SubArticleId() As Long
        Get
            Return CLng(Getter("SubArticleId"))
        End Get
        Set(ByVal Value As Long)
            Setter("SubArticleId", Value)
        End Set
    End Property 'SubArticleId

    <Bindable(True)> _
    Public Overridable Property SupplementSeq() As Long
        Get
            Return CLng(Getter("SupplementSeq"))
        End Get
        Set(ByVal Value As Long)
            Setter("SupplementSeq", Value)
        End Set
    End Property 'SupplementSeq

    <Bindable(True)> _
    Public Overridable Property Title() As String
        Get
            Return CStr(Getter("Title"))
        End Get
        Set(ByVal Value As String)
            Setter("Title", Value)
        End Set
    End Property 'Title

    <Bindable(True)> _
    Public Overridable Property ArticleClassCode() As String
        Get
            Return CStr(Getter("ArticleClassCode"))
        End Get
        Set(ByVal Value As String)
            Setter("ArticleClassCode", Value)
        End Set
    End Property 'ArticleClassCode

    'Class Method
    '****************************************************************
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim AllProperties As PropertyDescriptorCollection
        ' The names are alphabetical, not in declaration order: ArticleClassCode is declared last
        ' but is placed third here.
        Dim NamesOfBrowsableProperties(13) As String
        Dim Attribs(0) As Attribute

        NamesOfBrowsableProperties(0) = "AddedBy"
        NamesOfBrowsableProperties(1) = "AddedOn"
        NamesOfBrowsableProperties(2) = "ArticleClassCode"
        NamesOfBrowsableProperties(3) = "ChangedBy"
        NamesOfBrowsableProperties(4) = "ChangedOn"
        NamesOfBrowsableProperties(5) = "ConcurrencyId"
        NamesOfBrowsableProperties(6) = "Description"
        NamesOfBrowsableProperties(7) = "IssueSeq"
        NamesOfBrowsableProperties(8) = "PageNumber"
        NamesOfBrowsableProperties(9) = "ProductId"
        NamesOfBrowsableProperties(10) = "SubArticleId"
        NamesOfBrowsableProperties(11) = "SupplementSeq"
        NamesOfBrowsableProperties(12) = "Title"
        Attribs(0) = New BindableAttribute(True)

        ' Descriptors come from the type GetAPITypeForInterface returns for SubscriptionArticle,
        ' filtered to properties carrying BindableAttribute(True).
        AllProperties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(SubscriptionArticle)), Attribs)
        ' PropertyDescriptorCollection.Sort returns a new collection with the named properties
        ' first, in array order, followed by any others alphabetically; the collection fetched
        ' above is left as it was.
        Return AllProperties.Sort(NamesOfBrowsableProperties)

    End Function 'PropertyDescriptors

End Class 'SubscriptionArticle
End Namespace
