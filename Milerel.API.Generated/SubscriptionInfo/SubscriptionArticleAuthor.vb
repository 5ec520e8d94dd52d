' Holds one link between a subscription article and an author as a BusinessObject, with each field
' stored in the base under its property name. The author is recorded both as a name and as a
' customer pair, a string master value and an integer sub value. The constructors only forward to
' the base for new, collection-bound, row-backed, schema-based or deserialized instances. The
' added, changed and concurrency fields have no setter, and PropertyDescriptors lists the Bindable
' properties alphabetically.
Imports Milerel.API.Core
Imports Milerel.API.Generated.SubscriptionInfo.PhysicalInfo
Imports System.ComponentModel
Imports Milerel.Logging

Namespace SubscriptionInfo
<Serializable()> _
<Description("Subscription Article Author")> _
Public Class SubscriptionArticleAuthor
    Inherits BusinessObject

    ''' <summary>
    ''' One logger is created once and shared by every instance.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub 'New

    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' Nothing is passed as the row, so the new object is tied to the collection but carries no
        ' loaded data.
        MyBase.New(Container, Nothing)
    End Sub 'New

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub 'New

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub 'New

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' This forwarding constructor is what lets serialized state be restored through the base.
        MyBase.New(info, context)
    End Sub 'New

    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Names SubscriptionArticleAuthors as the collection type for this object, overriding
            ' the base's answer.
            Return GetType(SubscriptionArticleAuthors)
        End Get
    End Property 'ContainerType

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' This override only logs, and the message is written before the base call, so it is
        ' recorded even when the base throws.
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub 'AddTransientPropertiesForSerialization

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
        ' The same pattern applies here: the base does all the restoring, and the log line comes
        ' first.
        MyBase.DeserializeTransientProperties()
    End Sub 'DeserializeTransientProperties

    'Properties
    '****************************************************************
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            ' If Getter yields DBNull rather than Nothing, CStr throws InvalidCastException;
            ' Nothing comes back as Nothing.
            Return CStr(Getter("AddedBy"))
        End Get
    End Property 'AddedBy

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            Return CDate(Getter("AddedOn"))
        End Get
    End Property 'AddedOn

    <Bindable(True)> _
    Public Overridable Property AuthorMasterCustomer() As String
        Get
            ' The master value is a string while the paired AuthorSubCustomer is an Integer, so
            ' the two parts convert differently.
            Return CStr(Getter("AuthorMasterCustomer"))
        End Get
        Set(ByVal Value As String)
            Setter("AuthorMasterCustomer", Value)
        End Set
    End Property 'AuthorMasterCustomer

    <Bindable(True)> _
    Public Overridable Property AuthorName() As String
        Get
            Return CStr(Getter("AuthorName"))
        End Get
        Set(ByVal Value As String)
            Setter("AuthorName", Value)
        End Set
    End Property 'AuthorName

    <Bindable(True)> _
    Public Overridable Property AuthorSubCustomer() As Integer
        Get
            ' CInt rounds a fractional stored value half to even, so 1.5 reads as 2 and 0.5 as 0,
            ' and it throws OverflowException beyond the Int32 range.
            Return CInt(Getter("AuthorSubCustomer"))
        End Get
        Set(ByVal Value As Integer)
            Setter("AuthorSubCustomer", Value)
        End Set
    End Property 'AuthorSubCustomer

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
            ' This value is read-only, so it can change only through the base's own data, never
            ' from a caller of this class.
            Return CLng(Getter("ConcurrencyId"))
        End Get
    End Property 'ConcurrencyId

    <Bindable(True)> _
    Public Overridable Property SubArticleAuthorId() As Long
        Get
            Return CLng(Getter("SubArticleAuthorId"))
        End Get
        Set(ByVal Value As Long)
            ' The key is the key that SubArticleAuthorId's getter reads, so a value set here is
            ' read back unchanged.
            Setter("SubArticleAuthorId", Value)
        End Set
    End Property 'SubArticleAuthorId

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
    Public Overridable Property AuthorParticipationCode() As String
        Get
            Return CStr(Getter("AuthorParticipationCode"))
        End Get
        Set(ByVal Value As String)
            Setter("AuthorParticipationCode", Value)
        End Set
    End Property 'AuthorParticipationCode

    'Class Method
    '****************************************************************
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim AllProperties As PropertyDescriptorCollection
        ' The names follow alphabetical order, not declaration order.
        Dim NamesOfBrowsableProperties(11) As String
        Dim Attribs(0) As Attribute

        NamesOfBrowsableProperties(0) = "AddedBy"
        NamesOfBrowsableProperties(1) = "AddedOn"
        NamesOfBrowsableProperties(2) = "AuthorMasterCustomer"
        NamesOfBrowsableProperties(3) = "AuthorName"
        ' AuthorParticipationCode is declared last but is slotted here so the alphabetical order
        ' holds.
        NamesOfBrowsableProperties(4) = "AuthorParticipationCode"
        NamesOfBrowsableProperties(5) = "AuthorSubCustomer"
        NamesOfBrowsableProperties(6) = "ChangedBy"
        NamesOfBrowsableProperties(7) = "ChangedOn"
        NamesOfBrowsableProperties(8) = "ConcurrencyId"
        NamesOfBrowsableProperties(9) = "SubArticleAuthorId"
        NamesOfBrowsableProperties(10) = "SubArticleId"
        Attribs(0) = New BindableAttribute(True)

        ' Only properties marked BindableAttribute(True) on the type that GetAPITypeForInterface
        ' maps this class to are returned.
        AllProperties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(SubscriptionArticleAuthor)), Attribs)
        ' Sort places the listed names first, in this array's order, and returns a new collection.
        Return AllProperties.Sort(NamesOfBrowsableProperties)

    End Function 'PropertyDescriptors

End Class 'SubscriptionArticleAuthor
End Namespace
