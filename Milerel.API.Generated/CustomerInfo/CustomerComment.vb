' Exposes one customer comment record as a bindable business object with two kinds of property:
' columns read and written through the inherited Getter and Setter by name, and three values held
' in plain Friend fields outside that storage. UserName and UserNameWithId travel through
' serialization by being copied into TransientPropertyList before serializing and read back
' afterward, so the write and read methods must use the same keys. AddedByUserList is not among
' those keys. PropertyDescriptors gives data binding the column properties in a fixed order, with
' the field-backed ones outside its name list.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.API.Generated.GlobalDataCacheInfo
Imports Milerel.Logging

Namespace CustomerInfo


#Region "class CustomerComment"

    ''' <summary>
    ''' CustomerComment generated class 
    ''' </summary>
    <Description("Customer Comment")>
    <Serializable()>
    Public Class CustomerComment
        Inherits BusinessObject
        'Please do not change this implementation.
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region "Constructors - Do not change"

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        'Serialization Constructor
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
                                   ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Keeps the (SerializationInfo, StreamingContext) signature used to rebuild a
            ' serialized object; this class adds no work of its own here.
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Serialization overrides"

        Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(CustomerComments)
            End Get
        End Property


        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' Base entries go in first; the two field values are then written under their own
            ' keys.
            MyBase.AddTransientPropertiesForSerialization()
            ' Checking the key lets this run more than once on one object: an existing entry is
            ' overwritten rather than added a second time.
            If TransientPropertyList.ContainsKey("UserName") Then
                TransientPropertyList("UserName") = Me.UserName
            Else
                TransientPropertyList.Add("UserName", Me.UserName)
            End If
            If TransientPropertyList.ContainsKey("UserNameWithId") Then
                TransientPropertyList("UserNameWithId") = Me.UserNameWithId
            Else
                TransientPropertyList.Add("UserNameWithId", Me.UserNameWithId)
            End If
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            ' Base restoring runs first, then the two keys written by
            ' AddTransientPropertiesForSerialization are read back; a key renamed in one method
            ' must be renamed in the other.
            MyBase.DeserializeTransientProperties()
            ' If the stored value is Nothing, CType gives Nothing here, not the String.Empty the
            ' field starts with.
            Me.UserName = CType(TransientPropertyList("UserName"), String)
            Me.UserNameWithId = CType(TransientPropertyList("UserNameWithId"), String)
        End Sub

#End Region

#Region "PropertyDescriptors method"

        ''' <summary>
        ''' Friend field with no initial value: the list stays Nothing until assigned, and it is not
        ''' among the keys this class copies into TransientPropertyList.
        ''' </summary>
        Friend _AddedByUserList As ICodeItemList
        <Bindable(True)>
        Public Overridable Property AddedByUserList() As ICodeItemList
            Get
                Return _AddedByUserList
            End Get
            Set(ByVal value As ICodeItemList)
                _AddedByUserList = value
            End Set
        End Property

        ''' <summary>
        ''' Held in a field outside Getter storage, which is why it goes through serialization on
        ''' the transient-property path; it starts as String.Empty.
        ''' </summary>
        Friend _UserName As String = String.Empty
        <Bindable(True)>
        Public Overridable Property UserName() As String
            Get
                Return _UserName
            End Get
            Set(ByVal value As String)
                _UserName = value
            End Set
        End Property

        Friend _UserNameWithId As String = String.Empty

        <Bindable(True)>
        Public Overridable Property UserNameWithId() As String
            Get
                Return _UserNameWithId
            End Get
            Set(ByVal value As String)
                _UserNameWithId = value
            End Set
        End Property


        <Bindable(True)>
        Public Overridable Property CustomerCommentId() As Long
            Get
                ' Column properties from here on read and write through Getter and Setter with a
                ' key equal to the property name and to its entry in PropertyDescriptors.
                Return Getter("CustomerCommentId")
            End Get
            Set(ByVal value As Long)
                Setter("CustomerCommentId", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property OrganizationId() As String
            Get
                Return Getter("OrganizationId")
            End Get
            Set(ByVal value As String)
                Setter("OrganizationId", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return Getter("OrganizationUnitId")
            End Get
            Set(ByVal value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property MasterCustomerId() As String
            Get
                Return Getter("MasterCustomerId")
            End Get
            Set(ByVal value As String)
                Setter("MasterCustomerId", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property SubCustomerId() As Integer
            Get
                Return Getter("SubCustomerId")
            End Get
            Set(ByVal value As Integer)
                Setter("SubCustomerId", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property Comments() As String
            Get
                Return Getter("Comments")
            End Get
            Set(ByVal value As String)
                Setter("Comments", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' The audit properties and ConcurrencyId that follow have getters only and can't
                ' be assigned through this class.
                Return Getter("AddedBy")
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                Return Getter("AddedOn")
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return Getter("ChangedOn")
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return Getter("ConcurrencyId")
            End Get
        End Property
        ''' <summary>
        ''' CommentTypeCode is declared last but sits sixth in the PropertyDescriptors order.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property CommentTypeCode() As String
            Get
                Return Getter("CommentTypeCode")
            End Get
            Set(ByVal value As String)
                Setter("CommentTypeCode", value)
            End Set
        End Property


        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim c As PropertyDescriptorCollection
            ' Upper bound 12 gives thirteen slots, indexes 0 to 12, for the twelve names below;
            ' AddedByUserList, UserName and UserNameWithId are left out of the list.
            Dim f(12) As String
            Dim o(0) As Attribute
            f(0) = "CustomerCommentId"
            f(1) = "OrganizationId"
            f(2) = "OrganizationUnitId"
            f(3) = "MasterCustomerId"
            f(4) = "SubCustomerId"
            f(5) = "CommentTypeCode"
            f(6) = "Comments"
            f(7) = "AddedBy"
            f(8) = "AddedOn"
            f(9) = "ChangedBy"
            f(10) = "ChangedOn"
            f(11) = "ConcurrencyId"
            ' This is the same BindableAttribute(True) that every property in this class carries,
            ' passed as the attribute argument of GetProperties.
            o(0) = New BindableAttribute(True)
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerComment)), o)
            ' Names in f come first in array order, so CustomerCommentId leads and CommentTypeCode
            ' is sixth; any descriptors not named, such as the three field-backed properties if
            ' GetProperties returns them, follow in the collection's default order.
            Return c.Sort(f)
        End Function


#End Region

    End Class

#End Region

End Namespace
