' Represents one history row for a customer's communication record, holding the values as they
' were before and after a change. Every New value, from phone country code through the do-not-call
' flag and date, has an Old counterpart of the same type. All data flows through the base class's
' Getter and Setter, under keys equal to the property names. The constructors and serialization
' hooks only forward to BusinessObject, and PropertyDescriptors returns the bindable properties in
' a fixed display order for data binding. The do-not-call values and the two Added values can only
' be read through this class.
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo

    ''' <summary>
    ''' Unlike CustomerCommunicationEmergencyContact and CustomerConstituentRole, this type exposes
    ''' no ChangedBy, ChangedOn or ConcurrencyId property; its only read-only record values are
    ''' AddedBy, AddedOn and the do-not-call pairs.
    ''' </summary>
    <Serializable> _
    <System.ComponentModel.Description("Customer Communication History")> _
    Public Class CustomerCommunicationHistory
        Inherits BusinessObject

        ''' <summary>
        ''' One logger shared by every instance of this class, created when the class is first used;
        ''' each Debug call passes BusinessContext with the message.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' All five constructors just forward to the matching BusinessObject constructor; the class
        ''' declares no instance fields, so there is nothing more to set.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' Used when the object is created for a collection together with an existing DataRow; the
        ''' row is handed unchanged to the base.
        ''' </summary>
        Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' The base class takes the same serialization info and context, so this overload lets a
        ''' Serializable instance be rebuilt from a serialized stream.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Reports CustomerCommunicationHistories as the collection type for these rows.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As System.Type
            Get
                Return GetType(CustomerCommunicationHistories)

            End Get
        End Property

        ''' <summary>
        ''' Only logs and defers to the base, because this class keeps no field-held values that
        ''' would need adding to the transient list.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        ''' <summary>
        ''' Mirrors the hook above: it logs, then leaves all restoring to the base.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

        End Sub

        ''' <summary>
        ''' Identifier of the history row, held as a Long and placed first in the descriptor order.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CustomerCommHistoryId As Long
            Get
                Return Getter("CustomerCommHistoryId")
            End Get
            Set(value As Long)
                Setter("CustomerCommHistoryId", value)
            End Set
        End Property

        ''' <summary>
        ''' Together with SubCustomerId, this names the customer that the row belongs to; the two
        ''' are stored separately, as a string and an Integer.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MasterCustomerId As String
            Get
                Return Getter("MasterCustomerId")
            End Get
            Set(value As String)
                Setter("MasterCustomerId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SubCustomerId As Integer
            Get
                Return Getter("SubCustomerId")
            End Get
            Set(value As Integer)
                Setter("SubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' First of the ten settable New values. In PropertyDescriptors each New value sits exactly
        ''' eleven places before its Old counterpart, so the groups line up. For example,
        ''' NewPhoneNumber is at index 7 and OldPhoneNumber at 18.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NewPhoneCountryCode As String
            Get
                Return Getter("NewPhoneCountryCode")
            End Get
            Set(value As String)
                Setter("NewPhoneCountryCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NewPhoneAreaCode As String
            Get
                Return Getter("NewPhoneAreaCode")
            End Get
            Set(value As String)
                Setter("NewPhoneAreaCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NewPhoneNumber As String
            Get
                Return Getter("NewPhoneNumber")
            End Get
            Set(value As String)
                Setter("NewPhoneNumber", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NewPhoneExtension As String
            Get
                Return Getter("NewPhoneExtension")
            End Get
            Set(value As String)
                Setter("NewPhoneExtension", value)
            End Set
        End Property

        ''' <summary>
        ''' Stored as its own string. This class does not build it from the country, area, number
        ''' and extension values around it, so it can differ from them.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NewFormattedPhoneAddress As String
            Get
                Return Getter("NewFormattedPhoneAddress")
            End Get
            Set(value As String)
                Setter("NewFormattedPhoneAddress", value)
            End Set
        End Property

        ''' <summary>
        ''' The New flags (primary, active and publish) are Booleans that can be set, just like
        ''' their Old counterparts further down.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NewPrimaryFlag As Boolean
            Get
                Return Getter("NewPrimaryFlag")
            End Get
            Set(value As Boolean)
                Setter("NewPrimaryFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NewActiveFlag As Boolean
            Get
                Return Getter("NewActiveFlag")
            End Get
            Set(value As Boolean)
                Setter("NewActiveFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NewComments As String
            Get
                Return Getter("NewComments")
            End Get
            Set(value As String)
                Setter("NewComments", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NewPublishFlag As Boolean
            Get
                Return Getter("NewPublishFlag")
            End Get
            Set(value As Boolean)
                Setter("NewPublishFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Kept apart from NewPhoneCountryCode; both are separate string keys, and setting one does
        ''' not touch the other in this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NewCountryCode As String
            Get
                Return Getter("NewCountryCode")
            End Get
            Set(value As String)
                Setter("NewCountryCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Start of the settable Old values, which mirror the New group one-for-one in type and in
        ''' relative order.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OldPhoneCountryCode As String
            Get
                Return Getter("OldPhoneCountryCode")
            End Get
            Set(value As String)
                Setter("OldPhoneCountryCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OldPhoneAreaCode As String
            Get
                Return Getter("OldPhoneAreaCode")
            End Get
            Set(value As String)
                Setter("OldPhoneAreaCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OldPhoneNumber As String
            Get
                Return Getter("OldPhoneNumber")
            End Get
            Set(value As String)
                Setter("OldPhoneNumber", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OldPhoneExtension As String
            Get
                Return Getter("OldPhoneExtension")
            End Get
            Set(value As String)
                Setter("OldPhoneExtension", value)
            End Set
        End Property

        ''' <summary>
        ''' Like its New counterpart, this is a separate string that this class does not derive from
        ''' the other Old phone parts.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OldFormattedPhoneAddress As String
            Get
                Return Getter("OldFormattedPhoneAddress")
            End Get
            Set(value As String)
                Setter("OldFormattedPhoneAddress", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OldPrimaryFlag As Boolean
            Get
                Return Getter("OldPrimaryFlag")
            End Get
            Set(value As Boolean)
                Setter("OldPrimaryFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OldActiveFlag As Boolean
            Get
                Return Getter("OldActiveFlag")
            End Get
            Set(value As Boolean)
                Setter("OldActiveFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OldComments As String
            Get
                Return Getter("OldComments")
            End Get
            Set(value As String)
                Setter("OldComments", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OldPublishFlag As Boolean
            Get
                Return Getter("OldPublishFlag")
            End Get
            Set(value As Boolean)
                Setter("OldPublishFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OldCountryCode As String
            Get
                Return Getter("OldCountryCode")
            End Get
            Set(value As String)
                Setter("OldCountryCode", value)
            End Set
        End Property

        ''' <summary>
        ''' AddedBy and AddedOn have getters only, so they come from the underlying data through
        ''' Getter and are never assigned through this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy As String
            Get
                Return Getter("AddedBy")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn As Date
            Get
                Return Getter("AddedOn")
            End Get
        End Property

        ''' <summary>
        ''' The do-not-call flag and date are the only New/Old pairs here without setters; every
        ''' other New and Old value can be assigned.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property NewDoNotCallFlag As Boolean
            Get
                Return Getter("NewDoNotCallFlag")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property OldDoNotCallFlag As Boolean
            Get
                Return Getter("OldDoNotCallFlag")
            End Get
        End Property

        ''' <summary>
        ''' Both do-not-call dates are typed as Date and are read-only, just like the flags above.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property NewDoNotCallDate As Date
            Get
                Return Getter("NewDoNotCallDate")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property OldDoNotCallDate As Date
            Get
                Return Getter("OldDoNotCallDate")
            End Get
        End Property

        ''' <summary>
        ''' CommTypeCode and CommLocationCode are declared near the end but are listed fourth and
        ''' fifth (indexes 3 and 4) in PropertyDescriptors, right after the customer values.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CommTypeCode As String
            Get
                Return Getter("CommTypeCode")
            End Get
            Set(value As String)
                Setter("CommTypeCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CommLocationCode As String
            Get
                Return Getter("CommLocationCode")
            End Get
            Set(value As String)
                Setter("CommLocationCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Has no New counterpart in this class. PropertyDescriptors puts it at index 15, just
        ''' before the Old phone values, much as CommLocationCode at 4 comes just before the New
        ''' group.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OldLocationCode As String
            Get
                Return Getter("OldLocationCode")
            End Get
            Set(value As String)
                Setter("OldLocationCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Returns the bindable properties ordered by the name list below. All 32 properties
        ''' declared in this class are named there, so their declaration order plays no part in the
        ''' result.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim descriptors As System.ComponentModel.PropertyDescriptorCollection
            ' The bound is an upper index. When a property is added to the class, its name must be
            ' added here and the bound raised, or it will lose a fixed position.
            Dim propertyNames(32) As String
            Dim attributes(0) As Attribute
            ' The order runs: identifier and customer values, the two Comm codes, the ten New
            ' values, OldLocationCode, the ten Old values in the same order, AddedBy and AddedOn,
            ' then the do-not-call entries.
            propertyNames(0) = "CustomerCommHistoryId"
            propertyNames(1) = "MasterCustomerId"
            propertyNames(2) = "SubCustomerId"
            propertyNames(3) = "CommTypeCode"
            propertyNames(4) = "CommLocationCode"
            propertyNames(5) = "NewPhoneCountryCode"
            propertyNames(6) = "NewPhoneAreaCode"
            propertyNames(7) = "NewPhoneNumber"
            propertyNames(8) = "NewPhoneExtension"
            propertyNames(9) = "NewFormattedPhoneAddress"
            propertyNames(10) = "NewPrimaryFlag"
            propertyNames(11) = "NewActiveFlag"
            propertyNames(12) = "NewComments"
            propertyNames(13) = "NewPublishFlag"
            propertyNames(14) = "NewCountryCode"
            propertyNames(15) = "OldLocationCode"
            propertyNames(16) = "OldPhoneCountryCode"
            propertyNames(17) = "OldPhoneAreaCode"
            propertyNames(18) = "OldPhoneNumber"
            propertyNames(19) = "OldPhoneExtension"
            propertyNames(20) = "OldFormattedPhoneAddress"
            propertyNames(21) = "OldPrimaryFlag"
            propertyNames(22) = "OldActiveFlag"
            propertyNames(23) = "OldComments"
            propertyNames(24) = "OldPublishFlag"
            propertyNames(25) = "OldCountryCode"
            propertyNames(26) = "AddedBy"
            propertyNames(27) = "AddedOn"
            ' The do-not-call entries alternate New and Old, with flags before dates:
            ' NewDoNotCallFlag at 28, OldDoNotCallFlag at 29, NewDoNotCallDate at 30 and
            ' OldDoNotCallDate at 31.
            propertyNames(28) = "NewDoNotCallFlag"
            propertyNames(29) = "OldDoNotCallFlag"
            propertyNames(30) = "NewDoNotCallDate"
            propertyNames(31) = "OldDoNotCallDate"
            attributes(0) = New System.ComponentModel.BindableAttribute(True)
            ' Descriptors are looked up on the type that GetAPITypeForInterface returns for this
            ' class, through the application's TypeCache, with Bindable(True) as the filter.
            descriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerCommunicationHistory)), attributes)
            ' Every declared property is named, so the only ones left to follow in default order
            ' are any the lookup returns that this class does not declare.
            Return descriptors.Sort(propertyNames)
        End Function
    End Class

End Namespace
