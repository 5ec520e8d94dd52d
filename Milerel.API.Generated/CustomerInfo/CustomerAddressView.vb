' Wraps one customer address record as a data-bindable business object whose values live in the
' BusinessObject base class and are reached by field name. Nearly every property is read-only and
' casts whatever Getter returns for its name. WebMobileDirectory is the one property that also
' writes back, through Setter. Instances can be created empty, under a container collection with
' or without a DataRow, from a Schema, or during deserialization, and ContainerType gives the
' framework the collection type that holds them. The shared PropertyDescriptors function reports
' the bindable properties in a fixed display order for grids and binding.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.API.Generated.CustomerInfo
Imports Milerel.Common.Core

Namespace CustomerInfo
    ''' (Code generated from entity)
    ''' <summary>Customer Address View</summary>
    <Serializable(), Description("Customer Address View")> _
    Public Class CustomerAddressView : Inherits BusinessObject
        ''' <summary>
        ''' One logger shared by all instances of this class; in this class only the two
        ''' serialization hooks below write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Leaves all setup to the base class's parameterless constructor, so no container, row or
        ''' schema is supplied here.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Attaches the object to a collection but passes Nothing for the row, so the base class
        ''' starts it with no DataRow behind its values.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Binds the object to an existing DataRow inside its collection; the property getters
        ''' below then read what the base class keeps for that row.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Builds the object from a Schema alone, with no container or row passed in.
        ''' </summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Deserialization constructor matching the ISerializable signature; all restoring of state
        ''' is done by the base constructor.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Names CustomerAddressViewList as the collection type for this object, so generic code
        ''' can find the matching list class from an instance.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(CustomerAddressViewList)
            End Get
        End Property

        ''' <summary>
        ''' Adds only a debug log line; the MyBase call is what keeps the base class's serialization
        ''' work, so it must stay.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Same pattern as the hook above: log, then let the base class restore its transient
        ''' state.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Each property below follows one pattern: Getter fetches the stored value by field name
        ''' as Object and CType converts it to the declared type. The name string is not checked at
        ''' compile time, so it must match the field name exactly.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property MasterCustomerId As System.String
            Get
                ' If Getter yields Nothing, CType gives Nothing for String, while value-type
                ' properties get their defaults, such as 0 for SubCustomerId or False for the
                ' flags.
                Return CType(Getter("MasterCustomerId"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property SubCustomerId As System.Int32
            Get
                ' A stored value that cannot be converted to Int32 raises InvalidCastException
                ' here, when the property is read, not when the row is loaded.
                Return CType(Getter("SubCustomerId"), System.Int32)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerAddressId As System.Int64
            Get
                ' CType applies VB's numeric conversions, so a stored Int32 widens to this Int64
                ' without error.
                Return CType(Getter("CustomerAddressId"), System.Int64)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PrioritySeq As System.Int32
            Get
                Return CType(Getter("PrioritySeq"), System.Int32)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property LabelName As System.String
            Get
                Return CType(Getter("LabelName"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CompanyName As System.String
            Get
                Return CType(Getter("CompanyName"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AttentionLine As System.String
            Get
                Return CType(Getter("AttentionLine"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PersonalLine As System.String
            Get
                Return CType(Getter("PersonalLine"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property JobTitle As System.String
            Get
                Return CType(Getter("JobTitle"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property MailStop As System.String
            Get
                Return CType(Getter("MailStop"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddressLabel As System.String
            Get
                Return CType(Getter("AddressLabel"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property FormattedDetail As System.String
            Get
                Return CType(Getter("FormattedDetail"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property FormattedAddress As System.String
            Get
                Return CType(Getter("FormattedAddress"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property FormattedCityStatePostal As System.String
            Get
                Return CType(Getter("FormattedCityStatePostal"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property APFlag As System.Boolean
            Get
                ' Boolean flags read Nothing as False, so a missing value cannot be told apart
                ' from an explicit False through this property.
                Return CType(Getter("APFlag"), System.Boolean)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ShipToFlag As System.Boolean
            Get
                Return CType(Getter("ShipToFlag"), System.Boolean)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property BillToFlag As System.Boolean
            Get
                Return CType(Getter("BillToFlag"), System.Boolean)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property DirectoryFlag As System.Boolean
            Get
                Return CType(Getter("DirectoryFlag"), System.Boolean)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConfidentialFlag As System.Boolean
            Get
                Return CType(Getter("ConfidentialFlag"), System.Boolean)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property DirectoryPriority As System.Decimal
            Get
                ' A Nothing value reads as 0D here.
                Return CType(Getter("DirectoryPriority"), System.Decimal)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddressStatusChangeDate As System.DateTime
            Get
                ' DateTime is a value type, so Nothing reads as DateTime.MinValue rather than as
                ' an empty date; code testing for an unset date must compare against that value.
                Return CType(Getter("AddressStatusChangeDate"), System.DateTime)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property RecurFlag As System.Boolean
            Get
                Return CType(Getter("RecurFlag"), System.Boolean)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property SeasonalStartDate As System.DateTime
            Get
                Return CType(Getter("SeasonalStartDate"), System.DateTime)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property SeasonalEndDate As System.DateTime
            Get
                Return CType(Getter("SeasonalEndDate"), System.DateTime)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OneTimeUseFlag As System.Boolean
            Get
                Return CType(Getter("OneTimeUseFlag"), System.Boolean)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OneTimeUseOrderNumber As System.String
            Get
                Return CType(Getter("OneTimeUseOrderNumber"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Address1 As System.String
            Get
                Return CType(Getter("Address1"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Address2 As System.String
            Get
                Return CType(Getter("Address2"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Address3 As System.String
            Get
                Return CType(Getter("Address3"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Address4 As System.String
            Get
                Return CType(Getter("Address4"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property City As System.String
            Get
                Return CType(Getter("City"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property State As System.String
            Get
                Return CType(Getter("State"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PostalCode As System.String
            Get
                Return CType(Getter("PostalCode"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CountryCode As System.String
            Get
                Return CType(Getter("CountryCode"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CountryDescription As System.String
            Get
                Return CType(Getter("CountryDescription"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property County As System.String
            Get
                Return CType(Getter("County"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PostalCarrierRoute As System.String
            Get
                Return CType(Getter("PostalCarrierRoute"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PostalDeliveryPoint As System.String
            Get
                Return CType(Getter("PostalDeliveryPoint"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CongressionalDistrict As System.String
            Get
                Return CType(Getter("CongressionalDistrict"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property SchoolDistrict As System.String
            Get
                Return CType(Getter("SchoolDistrict"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CommissionDistrict As System.String
            Get
                Return CType(Getter("CommissionDistrict"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property WardDistrict As System.String
            Get
                Return CType(Getter("WardDistrict"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AssemblyDistrict As System.String
            Get
                Return CType(Getter("AssemblyDistrict"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OwnerMasterCustomer As System.String
            Get
                Return CType(Getter("OwnerMasterCustomer"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OwnerSubCustomer As System.String
            Get
                Return CType(Getter("OwnerSubCustomer"), System.String)
            End Get

        End Property

        ''' <summary>
        ''' The setter hands the value to Setter under the same name that the getter reads, so the
        ''' two strings must stay identical.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property WebMobileDirectory As System.Boolean
            Get
                Return CType(Getter("WebMobileDirectory"), System.Boolean)
            End Get

            Set(ByVal Value As System.Boolean)
                Setter("WebMobileDirectory", Value)
            End Set

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddressTypeCode As System.String
            Get
                Return CType(Getter("AddressTypeCode"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddressStatusCode As System.String
            Get
                Return CType(Getter("AddressStatusCode"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PostalOverrideCode As System.String
            Get
                Return CType(Getter("PostalOverrideCode"), System.String)
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PostalErrorCode As System.String
            Get
                Return CType(Getter("PostalErrorCode"), System.String)
            End Get

        End Property

        ''' <summary>
        ''' Returns a related Customer object through the same Getter mechanism; it is marked
        ''' bindable but is not among the names in PropertyDescriptors.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Customer As Customer
            Get
                Return CType(Getter("Customer"), Customer)
            End Get

        End Property

        ''' <summary>
        ''' Builds the descriptor list that a grid or binding source uses for this class: the
        ''' bindable properties of the type registered for CustomerAddressView, ordered by the name
        ''' list below.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim descriptors As PropertyDescriptorCollection
            ' VB sizes arrays by upper bound, so this array has 51 slots, indices 0 through 50;
            ' names fill 0 to 49 and slot 50 stays Nothing. Adding a property means raising the
            ' bound and adding an assignment.
            Dim propertyNames(50) As String
            Dim attrs(0) As Attribute
            propertyNames(0) = "MasterCustomerId"
            propertyNames(1) = "SubCustomerId"
            propertyNames(2) = "CustomerAddressId"
            ' The order here is display order, not declaration order: AddressTypeCode sits at
            ' index 3, beside the keys, though it is declared near the end of the class.
            propertyNames(3) = "AddressTypeCode"
            propertyNames(4) = "PrioritySeq"
            propertyNames(5) = "LabelName"
            propertyNames(6) = "CompanyName"
            propertyNames(7) = "AttentionLine"
            propertyNames(8) = "PersonalLine"
            propertyNames(9) = "JobTitle"
            propertyNames(10) = "MailStop"
            propertyNames(11) = "AddressLabel"
            propertyNames(12) = "FormattedDetail"
            propertyNames(13) = "FormattedAddress"
            propertyNames(14) = "FormattedCityStatePostal"
            propertyNames(15) = "APFlag"
            propertyNames(16) = "ShipToFlag"
            propertyNames(17) = "BillToFlag"
            propertyNames(18) = "DirectoryFlag"
            propertyNames(19) = "ConfidentialFlag"
            propertyNames(20) = "DirectoryPriority"
            ' AddressStatusCode is likewise moved up beside AddressStatusChangeDate.
            propertyNames(21) = "AddressStatusCode"
            propertyNames(22) = "AddressStatusChangeDate"
            propertyNames(23) = "RecurFlag"
            propertyNames(24) = "SeasonalStartDate"
            propertyNames(25) = "SeasonalEndDate"
            propertyNames(26) = "OneTimeUseFlag"
            propertyNames(27) = "OneTimeUseOrderNumber"
            propertyNames(28) = "Address1"
            propertyNames(29) = "Address2"
            propertyNames(30) = "Address3"
            propertyNames(31) = "Address4"
            propertyNames(32) = "City"
            propertyNames(33) = "State"
            propertyNames(34) = "PostalCode"
            propertyNames(35) = "CountryCode"
            propertyNames(36) = "CountryDescription"
            propertyNames(37) = "County"
            propertyNames(38) = "PostalCarrierRoute"
            propertyNames(39) = "PostalDeliveryPoint"
            ' The postal override and error codes are grouped with the other postal fields, away
            ' from where they are declared.
            propertyNames(40) = "PostalOverrideCode"
            propertyNames(41) = "PostalErrorCode"
            propertyNames(42) = "CongressionalDistrict"
            propertyNames(43) = "SchoolDistrict"
            propertyNames(44) = "CommissionDistrict"
            propertyNames(45) = "WardDistrict"
            propertyNames(46) = "AssemblyDistrict"
            propertyNames(47) = "OwnerMasterCustomer"
            propertyNames(48) = "OwnerSubCustomer"
            ' WebMobileDirectory, the one writable property, comes last.
            propertyNames(49) = "WebMobileDirectory"
            ' A single attribute passed as a filter, so the request asks for properties marked
            ' Bindable(True), which every property in this class carries.
            attrs(0) = New BindableAttribute(True)
            ' Descriptors are taken from the type that GetAPITypeForInterface returns for
            ' CustomerAddressView, not from GetType directly, so the reported properties follow
            ' whatever type that call resolves.
            descriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerAddressView)), attrs)
            ' PropertyDescriptorCollection.Sort with a name array returns a new collection with
            ' the named properties first, in array order, and any others after them
            ' alphabetically.
            Return descriptors.Sort(propertyNames)
        End Function

    End Class
End Namespace
