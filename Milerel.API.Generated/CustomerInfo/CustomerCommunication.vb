' Exposes one customer communication record as a bindable business object. Stored columns, parent
' codes and related objects are read and written through the inherited Getter and Setter by name,
' while a second group of values lives in Friend fields outside that storage. Six of those field
' values are copied into TransientPropertyList before serialization and copied back after it, so
' the write and read methods must list the same keys in step. The getter-only field-backed values
' can be assigned only through their Friend fields. PropertyDescriptors gives data binding the
' stored columns in a fixed order, and the three check methods at the end only throw in this
' class.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.API.Generated.GlobalDataCacheInfo
Imports Milerel.Logging

Namespace CustomerInfo


#Region "class CustomerCommunication"

    ''' <summary>
    ''' CustomerCommunication generated class 
    ''' </summary>
    <Description("Customer Communication")>
    <Serializable()>
    Public Class CustomerCommunication
        Inherits BusinessObject
        'Please do not change this implementation.
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region "Constructors - Do not change"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passing Nothing as the row attaches the object to a container without a backing DataRow;
        ''' the next overload supplies one.
        ''' </summary>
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
                ' Names CustomerCommunications as the collection type tied to this object.
                Return GetType(CustomerCommunications)
            End Get
        End Property


        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' Base entries go in first; the six field values below are then written under their
            ' own keys, overwriting any entry already there so repeated calls don't add a key
            ' twice.
            MyBase.AddTransientPropertiesForSerialization()
            If TransientPropertyList.ContainsKey("InputPhoneNumber") Then
                TransientPropertyList("InputPhoneNumber") = Me.InputPhoneNumber
            Else
                TransientPropertyList.Add("InputPhoneNumber", Me.InputPhoneNumber)
            End If
            If TransientPropertyList.ContainsKey("IsCommunicationValidated") Then
                TransientPropertyList("IsCommunicationValidated") = Me.IsCommunicationValidated
            Else
                TransientPropertyList.Add("IsCommunicationValidated", Me.IsCommunicationValidated)
            End If
            If TransientPropertyList.ContainsKey("SkipSave") Then
                TransientPropertyList("SkipSave") = Me.SkipSave
            Else
                TransientPropertyList.Add("SkipSave", Me.SkipSave)
            End If
            ' WebPassword and WebUserID are copied as the raw field values, with no change on the
            ' way into the list.
            If TransientPropertyList.ContainsKey("WebPassword") Then
                TransientPropertyList("WebPassword") = Me.WebPassword
            Else
                TransientPropertyList.Add("WebPassword", Me.WebPassword)
            End If
            If TransientPropertyList.ContainsKey("WebUserID") Then
                TransientPropertyList("WebUserID") = Me.WebUserID
            Else
                TransientPropertyList.Add("WebUserID", Me.WebUserID)
            End If
            If TransientPropertyList.ContainsKey("WebUserIdChanged") Then
                TransientPropertyList("WebUserIdChanged") = Me.WebUserIdChanged
            Else
                TransientPropertyList.Add("WebUserIdChanged", Me.WebUserIdChanged)
            End If
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            ' Base restoring runs first; the six keys must match those written above one for one,
            ' in name and in type.
            MyBase.DeserializeTransientProperties()
            Me.InputPhoneNumber = CType(TransientPropertyList("InputPhoneNumber"), String)
            ' CType turns a stored Nothing into False for the three Boolean keys and into Nothing
            ' for the three string keys, not the String.Empty those string fields start with.
            Me.IsCommunicationValidated = CType(TransientPropertyList("IsCommunicationValidated"), Boolean)
            Me.SkipSave = CType(TransientPropertyList("SkipSave"), Boolean)
            Me.WebPassword = CType(TransientPropertyList("WebPassword"), String)
            Me.WebUserID = CType(TransientPropertyList("WebUserID"), String)
            Me.WebUserIdChanged = CType(TransientPropertyList("WebUserIdChanged"), Boolean)
        End Sub

#End Region

#Region "PropertyDescriptors method"

        ''' <summary>
        ''' CommTypeCodeInfo, DoNotCallDateString, IsPhoneRecord, IsWebRecord and OutlookCode pair a
        ''' Friend field with a getter-only property: only code in this assembly can assign them,
        ''' and none of the five goes into TransientPropertyList here.
        ''' </summary>
        Friend _CommTypeCodeInfo As CachedApplicationCode
        <Bindable(True)>
        Public Overridable ReadOnly Property CommTypeCodeInfo() As CachedApplicationCode
            Get
                ' Stays Nothing until the Friend field is assigned; setting CommTypeCode does not
                ' update it in this class.
                Return _CommTypeCodeInfo
            End Get
        End Property

        ''' <summary>
        ''' This is a separate string, not derived here from the DoNotCallDate column, so the two
        ''' can differ until something refreshes it.
        ''' </summary>
        Friend _DoNotCallDateString As String = String.Empty
        <Bindable(True)>
        Public Overridable ReadOnly Property DoNotCallDateString() As String
            Get
                Return _DoNotCallDateString
            End Get
        End Property

        ''' <summary>
        ''' Independent of the PhoneNumber, PhoneAreaCode and FormattedPhoneAddress columns; setting
        ''' it changes none of them in this class.
        ''' </summary>
        Friend _InputPhoneNumber As String = String.Empty
        <Bindable(True)>
        Public Overridable Property InputPhoneNumber() As String
            Get
                Return _InputPhoneNumber
            End Get
            Set(ByVal value As String)
                _InputPhoneNumber = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to False and changes only when assigned; nothing in this class sets it from a
        ''' check.
        ''' </summary>
        Friend _IsCommunicationValidated As Boolean
        <Bindable(True)>
        Public Overridable Property IsCommunicationValidated() As Boolean
            Get
                Return _IsCommunicationValidated
            End Get
            Set(ByVal value As Boolean)
                _IsCommunicationValidated = value
            End Set
        End Property

        ''' <summary>
        ''' False until assigned through the Friend field.
        ''' </summary>
        Friend _IsPhoneRecord As Boolean
        <Bindable(True)>
        Public Overridable ReadOnly Property IsPhoneRecord() As Boolean
            Get
                Return _IsPhoneRecord
            End Get
        End Property

        ''' <summary>
        ''' Same rule as IsPhoneRecord: False until the Friend field is assigned.
        ''' </summary>
        Friend _IsWebRecord As Boolean
        <Bindable(True)>
        Public Overridable ReadOnly Property IsWebRecord() As Boolean
            Get
                Return _IsWebRecord
            End Get
        End Property

        ''' <summary>
        ''' Starts as String.Empty and has no setter; only its Friend field can change it.
        ''' </summary>
        Friend _OutlookCode As String = String.Empty
        <Bindable(True)>
        Public Overridable ReadOnly Property OutlookCode() As String
            Get
                Return _OutlookCode
            End Get
        End Property

        ''' <summary>
        ''' Nothing in this class reads SkipSave apart from the serialization pair above; here it is
        ''' only carried, not acted on.
        ''' </summary>
        Friend _SkipSave As Boolean
        <Bindable(True)>
        Public Overridable Property SkipSave() As Boolean
            Get
                Return _SkipSave
            End Get
            Set(ByVal value As Boolean)
                _SkipSave = value
            End Set
        End Property

        ''' <summary>
        ''' Kept only in this field, outside Getter storage, and carried through serialization as a
        ''' transient key.
        ''' </summary>
        Friend _WebPassword As String = String.Empty
        <Bindable(True)>
        Public Overridable Property WebPassword() As String
            Get
                Return _WebPassword
            End Get
            Set(ByVal value As String)
                _WebPassword = value
            End Set
        End Property

        Friend _WebUserID As String = String.Empty
        <Bindable(True)>
        Public Overridable Property WebUserID() As String
            Get
                Return _WebUserID
            End Get
            Set(ByVal value As String)
                _WebUserID = value
            End Set
        End Property

        ''' <summary>
        ''' The WebUserID setter does not raise this flag, because it only stores the value; callers
        ''' set this flag themselves.
        ''' </summary>
        Friend _WebUserIdChanged As Boolean
        <Bindable(True)>
        Public Overridable Property WebUserIdChanged() As Boolean
            Get
                Return _WebUserIdChanged
            End Get
            Set(ByVal value As Boolean)
                _WebUserIdChanged = value
            End Set
        End Property


        ''' <summary>
        ''' Column properties read and write through Getter and Setter with a key equal to the
        ''' property name; renaming one means changing both strings and the name in
        ''' PropertyDescriptors.
        ''' </summary>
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
        Public Overridable Property PrimaryFlag() As Boolean
            Get
                Return Getter("PrimaryFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("PrimaryFlag", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property ActiveFlag() As Boolean
            Get
                Return Getter("ActiveFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("ActiveFlag", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property FormattedPhoneAddress() As String
            Get
                Return Getter("FormattedPhoneAddress")
            End Get
            Set(ByVal value As String)
                Setter("FormattedPhoneAddress", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PhoneCountryCode() As String
            Get
                Return Getter("PhoneCountryCode")
            End Get
            Set(ByVal value As String)
                Setter("PhoneCountryCode", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PhoneAreaCode() As String
            Get
                Return Getter("PhoneAreaCode")
            End Get
            Set(ByVal value As String)
                Setter("PhoneAreaCode", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PhoneNumber() As String
            Get
                Return Getter("PhoneNumber")
            End Get
            Set(ByVal value As String)
                Setter("PhoneNumber", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PhoneExtension() As String
            Get
                Return Getter("PhoneExtension")
            End Get
            Set(ByVal value As String)
                Setter("PhoneExtension", value)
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
        Public Overridable Property SearchPhoneAddress() As String
            Get
                Return Getter("SearchPhoneAddress")
            End Get
            Set(ByVal value As String)
                Setter("SearchPhoneAddress", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PublishFlag() As Boolean
            Get
                Return Getter("PublishFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("PublishFlag", value)
            End Set
        End Property
        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have getters only and can't be
        ''' assigned through this class.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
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
        <Bindable(True)>
        Public Overridable Property DoNotCallFlag() As Boolean
            Get
                Return Getter("DoNotCallFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("DoNotCallFlag", value)
            End Set
        End Property
        ''' <summary>
        ''' Typed DateTime, while DoNotCallDateString above is a separate field; writing this column
        ''' leaves that string as it was.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property DoNotCallDate() As DateTime
            Get
                Return Getter("DoNotCallDate")
            End Get
            Set(ByVal value As DateTime)
                Setter("DoNotCallDate", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property UseForDigitalSubscriptionFlag() As Boolean
            Get
                Return Getter("UseForDigitalSubscriptionFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("UseForDigitalSubscriptionFlag", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property WebMobileDirectory() As Boolean
            Get
                Return Getter("WebMobileDirectory")
            End Get
            Set(ByVal value As Boolean)
                Setter("WebMobileDirectory", value)
            End Set
        End Property


#Region "Parent relationship object properties"

        ''' <summary>
        ''' Parent codes are stored as plain strings by name, like the columns above; they appear
        ''' third, fourth and fourteenth in the PropertyDescriptors order.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property CommTypeCode() As String
            Get
                Return Getter("CommTypeCode")
            End Get
            Set(ByVal value As String)
                Setter("CommTypeCode", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property CommLocationCode() As String
            Get
                Return Getter("CommLocationCode")
            End Get
            Set(ByVal value As String)
                Setter("CommLocationCode", value)
            End Set
        End Property
        ''' <summary>
        ''' Setting CountryCode only stores the code; the CountryInfo object below is read under its
        ''' own key and is not refreshed by this setter.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property CountryCode() As String
            Get
                Return Getter("CountryCode")
            End Get
            Set(ByVal value As String)
                Setter("CountryCode", value)
            End Set
        End Property

#End Region

#Region "Contained child object(s) properties"

        ''' <summary>
        ''' Getter-only, so the collection object itself can't be replaced through this property,
        ''' and it is not in the PropertyDescriptors name list.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property CommHistories() As CustomerCommunicationHistories
            Get
                Return Getter("CommHistories")
            End Get
        End Property

#End Region

#Region "Referring child object(s) properties"

        <Bindable(True)>
        Public Overridable ReadOnly Property CountryInfo() As ApplicationInfo.ApplicationCountry
            Get
                Return Getter("CountryInfo")
            End Get
        End Property

#End Region

#Region "Referring parent object(s) properties"

        ''' <summary>
        ''' Read-only link to the Customer object, fetched under the key CustomerInfo like every
        ''' other stored property.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property CustomerInfo() As Customer
            Get
                Return Getter("CustomerInfo")
            End Get
        End Property

#End Region


        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim c As PropertyDescriptorCollection
            ' Upper bound 24 gives twenty-five slots, indexes 0 to 24, for the twenty-four names
            ' below; the field-backed and related-object properties are left out of the list.
            Dim f(24) As String
            Dim o(0) As Attribute
            f(0) = "MasterCustomerId"
            f(1) = "SubCustomerId"
            f(2) = "CommTypeCode"
            f(3) = "CommLocationCode"
            f(4) = "PrimaryFlag"
            f(5) = "ActiveFlag"
            f(6) = "FormattedPhoneAddress"
            f(7) = "PhoneCountryCode"
            f(8) = "PhoneAreaCode"
            f(9) = "PhoneNumber"
            f(10) = "PhoneExtension"
            f(11) = "Comments"
            f(12) = "SearchPhoneAddress"
            f(13) = "CountryCode"
            f(14) = "PublishFlag"
            f(15) = "AddedBy"
            f(16) = "AddedOn"
            f(17) = "ChangedBy"
            f(18) = "ChangedOn"
            f(19) = "ConcurrencyId"
            f(20) = "DoNotCallFlag"
            f(21) = "DoNotCallDate"
            f(22) = "UseForDigitalSubscriptionFlag"
            f(23) = "WebMobileDirectory"
            ' This is the same BindableAttribute(True) that every property in this class carries,
            ' passed as the attribute argument of GetProperties.
            o(0) = New BindableAttribute(True)
            ' Descriptors come from the type that GetAPITypeForInterface returns for
            ' CustomerCommunication, not from GetType(CustomerCommunication) itself.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerCommunication)), o)
            ' Named descriptors come first in array order, so MasterCustomerId leads and
            ' WebMobileDirectory is twenty-fourth; any others GetProperties returns follow in the
            ' collection's default order.
            Return c.Sort(f)
        End Function


#End Region

#Region "Methods"

        ''' <summary>
        ''' Throws on every call in this class; a derived class has to override it before callers
        ''' can use it.
        ''' </summary>
        Public Overridable Function GetPhoneStructureMask() As String
            Throw New NotImplementedException(" GetPhoneStructureMask is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' The two parameters are not used here; the method throws before reading them.
        ''' </summary>
        Public Overridable Function IsPhoneFormatValid(ByVal PhoneFieldName As String, ByVal FieldValue As String) As Boolean
            Throw New NotImplementedException(" IsPhoneFormatValid is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Throws on every call, like the two methods above, so a duplicate check needs an
        ''' override.
        ''' </summary>
        Public Overridable Function IsRecordDuplicate() As Boolean
            Throw New NotImplementedException(" IsRecordDuplicate is not implemeted in the generated layer.  Please use the base layer method.")
        End Function


#End Region

    End Class

#End Region

End Namespace
