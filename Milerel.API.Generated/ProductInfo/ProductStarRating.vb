' Holds one star rating of a product. It carries the rating value, title, comments and review
' date, the reviewer and order it came from, and an inappropriate-content flag with its date and
' the flagging customer. It is a bindable business object. Writable values go through the base
' Setter, and every value is read through Getter, each keyed by the property's name. The two name
' properties and the audit fields are read-only, while their matching customer ids are writable.
' Constructors only forward to BusinessObject. PropertyDescriptors returns all twenty-one bindable
' properties in alphabetical order.
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports System.ComponentModel

Namespace ProductInfo

<Serializable(),
Description("Product Star Rating")>
Partial Public Class ProductStarRating
    Inherits BusinessObject
    ''' <summary>
    ''' Assigned once by the shared constructor and shared by every instance.
    ''' </summary>
    Private Shared Readonly _logger as Milerel.Logging.Logger
    
    Shared Sub New()
        _logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
    End Sub
    
    ''' <summary>
    ''' Takes no arguments. Visual Basic supplies the implicit call to the base's parameterless
    ''' constructor.
    ''' </summary>
    Public Sub New
    End Sub

    Public Sub New(Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Builds the object inside a container from an existing DataRow. Both arguments go straight to
    ''' the base.
    ''' </summary>
    Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(Schema As Schema)
        MyBase.new(Schema)
    End Sub

    ''' <summary>
    ''' The runtime calls this signature when deserializing an ISerializable type, and it forwards
    ''' both arguments unchanged.
    ''' </summary>
    Public Sub New(ByVal   info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Names ProductStarRatings as the collection type for this item.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            Return GetType(ProductStarRatings)
        End Get
    End Property

    ''' <summary>
    ''' Logs before the base call, so a failing base serialization still leaves the entry.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization() 
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Logs, then lets the base restore transient state.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties() 
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

    <Bindable(True)>
    Public Overridable ReadOnly Property AddedBy As String
        Get
            Return Getter("AddedBy")
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property AddedOn As DateTime
        Get
            Return Getter("AddedOn")
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedBy As String
        Get
            Return Getter("ChangedBy")
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedOn As DateTime
        Get
            Return Getter("ChangedOn")
        End Get
    End Property

    ''' <summary>
    ''' Comments is writable, but the audit properties around it are not.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property Comments As String
        Get
            Return Getter("Comments")
        End Get
        Set
            Setter("Comments",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ConcurrencyId As Long
        Get
            Return Getter("ConcurrencyId")
        End Get
    End Property

    ''' <summary>
    ''' FlaggedByLastFirstName is read-only, while FlaggedByMasterCustomerId and
    ''' FlaggedBySubCustomerId have setters. Assigning the ids does not change the name through this
    ''' class.
    ''' </summary>
    <Bindable(True)>
    Public Overridable ReadOnly Property FlaggedByLastFirstName As String
        Get
            Return Getter("FlaggedByLastFirstName")
        End Get
    End Property

    <Bindable(True)>
    Public Overridable Property FlaggedByMasterCustomerId As String
        Get
            Return Getter("FlaggedByMasterCustomerId")
        End Get
        Set
            Setter("FlaggedByMasterCustomerId",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property FlaggedBySubCustomerId As Integer
        Get
            Return Getter("FlaggedBySubCustomerId")
        End Get
        Set
            Setter("FlaggedBySubCustomerId",Value)
        End Set
    End Property

    ''' <summary>
    ''' InappropriateFlag and InappropriateFlagDate are separate values. Setting one here leaves the
    ''' other as it was.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property InappropriateFlag As Boolean
        Get
            Return Getter("InappropriateFlag")
        End Get
        Set
            Setter("InappropriateFlag",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property InappropriateFlagDate As DateTime
        Get
            Return Getter("InappropriateFlagDate")
        End Get
        Set
            Setter("InappropriateFlagDate",Value)
        End Set
    End Property

    ''' <summary>
    ''' OrderLineNumber is Decimal, not Integer, and is kept alongside the string OrderNumber.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property OrderLineNumber As Decimal
        Get
            Return Getter("OrderLineNumber")
        End Get
        Set
            Setter("OrderLineNumber",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property OrderNumber As String
        Get
            Return Getter("OrderNumber")
        End Get
        Set
            Setter("OrderNumber",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property ProductId As Long
        Get
            Return Getter("ProductId")
        End Get
        Set
            Setter("ProductId",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property ProductStarRatingId As Long
        Get
            Return Getter("ProductStarRatingId")
        End Get
        Set
            Setter("ProductStarRatingId",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property RatingTitle As String
        Get
            Return Getter("RatingTitle")
        End Get
        Set
            Setter("RatingTitle",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property ReviewDate As DateTime
        Get
            Return Getter("ReviewDate")
        End Get
        Set
            Setter("ReviewDate",Value)
        End Set
    End Property

    ''' <summary>
    ''' Like FlaggedByLastFirstName, ReviewerLastFirstName has no setter. Only the reviewer ids
    ''' beside it can be assigned.
    ''' </summary>
    <Bindable(True)>
    Public Overridable ReadOnly Property ReviewerLastFirstName As String
        Get
            Return Getter("ReviewerLastFirstName")
        End Get
    End Property

    <Bindable(True)>
    Public Overridable Property ReviewerMasterCustomerId As String
        Get
            Return Getter("ReviewerMasterCustomerId")
        End Get
        Set
            Setter("ReviewerMasterCustomerId",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property ReviewerSubCustomerId As Integer
        Get
            Return Getter("ReviewerSubCustomerId")
        End Get
        Set
            Setter("ReviewerSubCustomerId",Value)
        End Set
    End Property

    ''' <summary>
    ''' StarRating is Decimal, so a fractional rating such as 3.5 is held exactly. This class
    ''' enforces no range on it.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property StarRating As Decimal
        Get
            Return Getter("StarRating")
        End Get
        Set
            Setter("StarRating",Value)
        End Set
    End Property

    ''' <summary>
    ''' Twenty-one names are listed alphabetically rather than as declared. For example, Comments
    ''' sits between ChangedOn and ConcurrencyId, and StarRating ends the list.
    ''' </summary>
    Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim propertyNames(21) As String
        Dim attributes(0) As Attribute
        propertyNames(0) = "AddedBy"
        propertyNames(1) = "AddedOn"
        propertyNames(2) = "ChangedBy"
        propertyNames(3) = "ChangedOn"
        propertyNames(4) = "Comments"
        propertyNames(5) = "ConcurrencyId"
        propertyNames(6) = "FlaggedByLastFirstName"
        propertyNames(7) = "FlaggedByMasterCustomerId"
        propertyNames(8) = "FlaggedBySubCustomerId"
        propertyNames(9) = "InappropriateFlag"
        propertyNames(10) = "InappropriateFlagDate"
        propertyNames(11) = "OrderLineNumber"
        propertyNames(12) = "OrderNumber"
        propertyNames(13) = "ProductId"
        propertyNames(14) = "ProductStarRatingId"
        propertyNames(15) = "RatingTitle"
        propertyNames(16) = "ReviewDate"
        propertyNames(17) = "ReviewerLastFirstName"
        propertyNames(18) = "ReviewerMasterCustomerId"
        propertyNames(19) = "ReviewerSubCustomerId"
        propertyNames(20) = "StarRating"
        attributes(0) = New BindableAttribute(True)
        ' Descriptors are read from the type App.GetAPITypeForInterface returns for
        ' ProductStarRating, with Bindable(True) as the attribute argument, then reordered by the
        ' name array.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductStarRating)),attributes).Sort(propertyNames)
    End Function

End Class
End Namespace
