' Represents one constituent role record for a customer, tied to an organization and organization
' unit, with begin and end dates, a display order and a primary flag. Most values pass through the
' base class's Getter and Setter by name. RecordType, however, is a plain field that each
' constructor sets to an empty string. The two serialization hooks carry it across as a transient
' value: AddTransientPropertiesForSerialization writes it into TransientPropertyList, and
' DeserializeTransientProperties reads it back. PropertyDescriptors orders the bindable properties
' for data binding.
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo

    <Serializable> _
    <System.ComponentModel.Description("Customer Constituent Role")> _
    Public Class CustomerConstituentRole
        Inherits BusinessObject

        ''' <summary>
        ''' One logger per class, shared by every instance; the serialization hooks below log
        ''' through it with BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Each constructor sets _RecordType to an empty string after its base call, so once
        ''' construction finishes, RecordType holds an empty string rather than Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New() : _RecordType = String.Empty
        End Sub

        Public Sub New(Container As BusinessObjectCollection)
            MyBase.New(Container) : _RecordType = String.Empty
        End Sub

        Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row) : _RecordType = String.Empty
        End Sub

        Public Sub New(Schema As Schema)
            MyBase.New(Schema) : _RecordType = String.Empty
        End Sub

        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context) : _RecordType = String.Empty
        End Sub

        ''' <summary>
        ''' Reports CustomerConstituentRoles as the collection type for these records.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As System.Type
            Get
                Return GetType(CustomerConstituentRoles)

            End Get
        End Property

        ''' <summary>
        ''' The base entries are added first, and then RecordType is written. Because an existing
        ''' key is updated instead of added again, calling this more than once just overwrites the
        ''' stored value.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
            If TransientPropertyList.ContainsKey("RecordType") Then
                TransientPropertyList("RecordType") = Me.RecordType
            Else
                TransientPropertyList.Add("RecordType", Me.RecordType)
            End If

        End Sub

        ''' <summary>
        ''' Reads the RecordType entry back after the base has run; it relies on the entry that
        ''' AddTransientPropertiesForSerialization always stores under the same key.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
            Me.RecordType = TransientPropertyList("RecordType")

        End Sub

        ''' <summary>
        ''' Backing field for RecordType, held in the object itself rather than through Getter.
        ''' Because it is Friend, other code in the same assembly can assign it without going
        ''' through the property.
        ''' </summary>
        Friend _RecordType As String
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RecordType As String
            Get
                Return _RecordType
            End Get
            Set(value As String)
                _RecordType = value
            End Set
        End Property

        ''' <summary>
        ''' Identifier of the role record, held as a Long and listed first in the descriptor order.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CustomerConstituentRoleId As Long
            Get
                Return Getter("CustomerConstituentRoleId")
            End Get
            Set(value As Long)
                Setter("CustomerConstituentRoleId", value)
            End Set
        End Property

        ''' <summary>
        ''' OrganizationId and OrganizationUnitId are separate strings and are listed second and
        ''' third, ahead of the customer values.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationId As String
            Get
                Return Getter("OrganizationId")
            End Get
            Set(value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationUnitId As String
            Get
                Return Getter("OrganizationUnitId")
            End Get
            Set(value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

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
        ''' An Integer that is stored like any other value; this class does not use it to order
        ''' anything.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DisplayOrder As Integer
            Get
                Return Getter("DisplayOrder")
            End Get
            Set(value As Integer)
                Setter("DisplayOrder", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PrimaryFlag As Boolean
            Get
                Return Getter("PrimaryFlag")
            End Get
            Set(value As Boolean)
                Setter("PrimaryFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' BeginDate and EndDate can be set, but ActiveFlag below has only a getter, so this class
        ''' offers no way to assign ActiveFlag.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property BeginDate As Date
            Get
                Return Getter("BeginDate")
            End Get
            Set(value As Date)
                Setter("BeginDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EndDate As Date
            Get
                Return Getter("EndDate")
            End Get
            Set(value As Date)
                Setter("EndDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ActiveFlag As Boolean
            Get
                Return Getter("ActiveFlag")
            End Get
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
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId are read-only here and always
        ''' come from Getter.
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

        ''' <summary>
        ''' Declared after the read-only values, but listed sixth (index 5) in PropertyDescriptors,
        ''' right after SubCustomerId.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ConstituentRoleCode As String
            Get
                Return Getter("ConstituentRoleCode")
            End Get
            Set(value As String)
                Setter("ConstituentRoleCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Read-only link to the related Customer object; it is not in the name list, just like
        ''' RecordType.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property CustomerInfo As Customer
            Get
                Return Getter("CustomerInfo")
            End Get
        End Property

        ''' <summary>
        ''' Returns the bindable properties in the order of the name list, with any unnamed ones
        ''' after it.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim descriptors As System.ComponentModel.PropertyDescriptorCollection
            ' The bound is an upper index. A new property needs its name added here and the bound
            ' raised to get a fixed position.
            Dim propertyNames(17) As String
            Dim attributes(0) As Attribute
            propertyNames(0) = "CustomerConstituentRoleId"
            propertyNames(1) = "OrganizationId"
            propertyNames(2) = "OrganizationUnitId"
            propertyNames(3) = "MasterCustomerId"
            propertyNames(4) = "SubCustomerId"
            propertyNames(5) = "ConstituentRoleCode"
            propertyNames(6) = "DisplayOrder"
            propertyNames(7) = "PrimaryFlag"
            propertyNames(8) = "BeginDate"
            propertyNames(9) = "EndDate"
            propertyNames(10) = "ActiveFlag"
            propertyNames(11) = "Comments"
            propertyNames(12) = "AddedBy"
            propertyNames(13) = "AddedOn"
            propertyNames(14) = "ChangedBy"
            propertyNames(15) = "ChangedOn"
            propertyNames(16) = "ConcurrencyId"
            attributes(0) = New System.ComponentModel.BindableAttribute(True)
            ' Descriptors are read from the type that GetAPITypeForInterface returns for this
            ' class, filtered by the Bindable(True) attribute.
            descriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerConstituentRole)), attributes)
            ' The 17 named properties come first, in list order. CustomerInfo and RecordType
            ' follow in default order, which is usually alphabetical, so CustomerInfo comes before
            ' RecordType.
            Return descriptors.Sort(propertyNames)
        End Function
    End Class

End Namespace
