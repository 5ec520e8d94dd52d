' Represents one emergency contact record for a customer as a business object. Its data properties
' read and write their values through the base class's Getter and Setter, using a string key. The
' constructors only forward to BusinessObject, and the two serialization hooks only log before
' deferring to the base. ContainerType links the record to its plural collection type, and
' PropertyDescriptors gives binding code the bindable properties in a fixed order. Each property's
' key string equals its own name, and the descriptor name list uses that same name, so renaming a
' property means changing the property, its key string and its list entry together.
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo

    <Serializable> _
    <System.ComponentModel.Description("Customer Communication Emergency Contact")> _
    Public Class CustomerCommunicationEmergencyContact
        Inherits BusinessObject

        ''' <summary>
        ''' Created once per class and shared by every instance, so log messages are tied to this
        ''' class; each Debug call passes BusinessContext along with the text.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Each constructor only forwards to the matching BusinessObject constructor, because this
        ''' class declares no instance fields of its own that need setting up.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' The base class accepts the same serialization info and context, so this overload is what
        ''' lets a Serializable instance of this type be rebuilt from a serialized stream.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Reports CustomerCommunicationEmergencyContacts as the collection type for this record,
        ''' so code holding only a BusinessObject can find the matching collection type.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As System.Type
            Get
                Return GetType(CustomerCommunicationEmergencyContacts)

            End Get
        End Property

        ''' <summary>
        ''' Adds nothing beyond logging, because every value here lives behind Getter and Setter
        ''' rather than in a field; CustomerConstituentRole, by contrast, stores its RecordType
        ''' field in this hook.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        ''' <summary>
        ''' Likewise only logs and defers to the base, since there is no field of this class to
        ''' restore.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

        End Sub

        ''' <summary>
        ''' Each Bindable(True) property is found by the descriptor lookup in PropertyDescriptors;
        ''' the getter returns whatever Getter yields for the key, as the declared Boolean.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXAuthorizeToPickupFlag As Boolean
            Get
                Return Getter("DRATATIXAuthorizeToPickupFlag")
            End Get
            Set(value As Boolean)
                Setter("DRATATIXAuthorizeToPickupFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDriverLicense As String
            Get
                Return Getter("DRATATIXDriverLicense")
            End Get
            Set(value As String)
                Setter("DRATATIXDriverLicense", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXPhoneNumber1 As String
            Get
                Return Getter("DRATATIXPhoneNumber1")
            End Get
            Set(value As String)
                Setter("DRATATIXPhoneNumber1", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXPhoneNumber2 As String
            Get
                Return Getter("DRATATIXPhoneNumber2")
            End Get
            Set(value As String)
                Setter("DRATATIXPhoneNumber2", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXSeqNumber As Long
            Get
                Return Getter("DRATATIXSeqNumber")
            End Get
            Set(value As Long)
                Setter("DRATATIXSeqNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Identifier of the record itself, held as a Long and settable like any other value;
        ''' nothing in this class checks or generates it.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CustomerCommunicationEmergencyContactId As Long
            Get
                Return Getter("CustomerCommunicationEmergencyContactId")
            End Get
            Set(value As Long)
                Setter("CustomerCommunicationEmergencyContactId", value)
            End Set
        End Property

        ''' <summary>
        ''' The customer is identified by two separate values, a string here and an Integer in
        ''' SubCustomerId, and each is set on its own.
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

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Priority As Integer
            Get
                Return Getter("Priority")
            End Get
            Set(value As Integer)
                Setter("Priority", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PhoneNumber As String
            Get
                Return Getter("PhoneNumber")
            End Get
            Set(value As String)
                Setter("PhoneNumber", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EmergencyContactName As String
            Get
                Return Getter("EmergencyContactName")
            End Get
            Set(value As String)
                Setter("EmergencyContactName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Comments As String
            Get
                Return Getter("Comments")
            End Get
            Set(value As String)
                Setter("Comments", value)
            End Set
        End Property

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have getters only, so callers
        ''' can read these values but cannot assign them through this class.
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

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn As Date
            Get
                Return Getter("ChangedOn")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                Return Getter("ConcurrencyId")
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXPhoneTypeCode1 As String
            Get
                Return Getter("DRATATIXPhoneTypeCode1")
            End Get
            Set(value As String)
                Setter("DRATATIXPhoneTypeCode1", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXPhoneTypeCode2 As String
            Get
                Return Getter("DRATATIXPhoneTypeCode2")
            End Get
            Set(value As String)
                Setter("DRATATIXPhoneTypeCode2", value)
            End Set
        End Property

        ''' <summary>
        ''' PhoneTypeCode is listed at index 12 in PropertyDescriptors, right after PhoneNumber at
        ''' 11. EmergencyContactRelationship is at 14, right after EmergencyContactName at 13, even
        ''' though both are declared after the read-only values.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PhoneTypeCode As String
            Get
                Return Getter("PhoneTypeCode")
            End Get
            Set(value As String)
                Setter("PhoneTypeCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EmergencyContactRelationship As String
            Get
                Return Getter("EmergencyContactRelationship")
            End Get
            Set(value As String)
                Setter("EmergencyContactRelationship", value)
            End Set
        End Property

        ''' <summary>
        ''' Read-only and not named in PropertyDescriptors. It comes from Getter like the plain
        ''' values, but it is typed as an object from the CommunityInfo namespace.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property DRATATIXChildPickup As Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup
            Get
                Return Getter("DRATATIXChildPickup")
            End Get
        End Property

        ''' <summary>
        ''' Read-only link to the related Customer object; like DRATATIXChildPickup, it has no entry
        ''' in the name list.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property CustomerInfo As Customer
            Get
                Return Getter("CustomerInfo")
            End Get
        End Property

        ''' <summary>
        ''' Returns this type's bindable properties in display order. The names list sets that
        ''' order, not the declaration order. For example, DRATATIXPhoneTypeCode1 and DRATATIXPhoneTypeCode2
        ''' sit right after the two DRATATIX phone numbers even though they are declared much later.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim descriptors As System.ComponentModel.PropertyDescriptorCollection
            ' Visual Basic array bounds are upper indexes, so this declares slots 0 through 21. A
            ' new bindable property needs its name added here, with the bound raised, to get a
            ' fixed position; otherwise Sort places it among the unnamed properties.
            Dim propertyNames(21) As String
            ' One-element array holding the Bindable(True) attribute, which is passed as the
            ' filter to the descriptor lookup.
            Dim attributes(0) As Attribute
            propertyNames(0) = "DRATATIXAuthorizeToPickupFlag"
            propertyNames(1) = "DRATATIXDriverLicense"
            propertyNames(2) = "DRATATIXPhoneNumber1"
            propertyNames(3) = "DRATATIXPhoneNumber2"
            propertyNames(4) = "DRATATIXPhoneTypeCode1"
            propertyNames(5) = "DRATATIXPhoneTypeCode2"
            propertyNames(6) = "DRATATIXSeqNumber"
            propertyNames(7) = "CustomerCommunicationEmergencyContactId"
            propertyNames(8) = "MasterCustomerId"
            propertyNames(9) = "SubCustomerId"
            propertyNames(10) = "Priority"
            propertyNames(11) = "PhoneNumber"
            propertyNames(12) = "PhoneTypeCode"
            propertyNames(13) = "EmergencyContactName"
            propertyNames(14) = "EmergencyContactRelationship"
            propertyNames(15) = "Comments"
            propertyNames(16) = "AddedBy"
            propertyNames(17) = "AddedOn"
            propertyNames(18) = "ChangedBy"
            propertyNames(19) = "ChangedOn"
            propertyNames(20) = "ConcurrencyId"
            attributes(0) = New System.ComponentModel.BindableAttribute(True)
            ' Descriptors are taken from the type that GetAPITypeForInterface returns for this
            ' class, not from GetType directly. The lookup goes through the application's
            ' TypeCache and is filtered by the Bindable attribute, so a property missing that
            ' attribute is not returned even if its name is listed.
            descriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerCommunicationEmergencyContact)), attributes)
            ' Sort places the named properties first, in the given order, and the rest after them
            ' in default order, which is usually alphabetical. So DRATATIXChildPickup and then
            ' CustomerInfo follow ConcurrencyId.
            Return descriptors.Sort(propertyNames)
        End Function
    End Class

End Namespace
