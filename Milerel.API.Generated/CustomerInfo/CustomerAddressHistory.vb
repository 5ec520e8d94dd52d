' Represents one customer address change, holding the new and old value of each address field side
' by side, with identifiers, an address type code and audit fields. Almost every property reads
' and writes through the inherited Getter and Setter. Each uses a string key equal to its own
' name, so the values are held by the base business object and this class only names and types
' them. The two formatted-address strings are the exception: they sit in Friend fields of this
' class. The shared PropertyDescriptors function gives data binding the bindable properties in a
' fixed order. ContainerType ties instances to the CustomerAddressHistories collection type.
Imports System.ComponentModel


Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API.Core.BindingProvider
Imports Milerel.APIMappings
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace CustomerInfo
    ''' <summary>
    ''' Business object for one address-history entry, built on Core.BusinessObject. It adds typed,
    ''' named accessors and a bindable property order. It is marked Serializable so instances can
    ''' pass through .NET serialization together with whatever state the base class carries.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.Description("Customer Address History")>
        Public Class CustomerAddressHistory
        Inherits Core.BusinessObject


        ''' <summary>
        ''' A single logger shared by every instance, created once when the type is initialized;
        ''' only the two serialization hooks below use it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Passes no arguments to the base constructor, so nothing in this overload ties the object
        ''' to a collection or a row.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Attaches the object to a collection but passes Nothing as the row, so the base receives
        ''' no existing data to wrap; use the two-argument overload to bind a DataRow that is
        ''' already loaded.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Wraps an existing DataRow inside the given collection; the getters below then return
        ''' whatever the base exposes for that row under the names passed to Getter.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Builds the object from a Schema alone, with no container; the base constructor decides
        ''' what the schema sets up.
        ''' </summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Deserialization constructor: .NET serialization calls a constructor of this shape to
        ''' rebuild an ISerializable object. This one passes the whole SerializationInfo to the base
        ''' and reads nothing itself, so fields declared in this class are not restored by this
        ''' constructor.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

         ''' <summary>
         ''' Names CustomerAddressHistories as the collection type for this class; the value is
         ''' fixed and does not depend on instance state.
         ''' </summary>
         Public Overrides ReadOnly Property ContainerType() As Global.System.Type
            Get
                Return GetType(CustomerAddressHistories)
            End Get
        End Property

        ''' <summary>
        ''' Serialization hook that only logs and then calls the base; it adds nothing of this
        ''' class's own, so the two Friend formatted-address fields travel only if the base handles
        ''' them.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Read-side counterpart of AddTransientPropertiesForSerialization: it logs with the base's
        ''' BusinessContext and delegates, with no extra restore steps.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
        
        ''' <summary>
        ''' Backing value for NewFormattedAddress, kept outside Getter/Setter storage. It starts as
        ''' String.Empty rather than Nothing. Because it is Friend and the property has no setter,
        ''' only code in this assembly can assign it.
        ''' </summary>
        Friend _NewFormattedAddress As System.String = String.Empty
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property NewFormattedAddress() As System.String
            Get
                Return _NewFormattedAddress
            End Get
        End Property        
        
        ''' <summary>
        ''' Same arrangement as _NewFormattedAddress: an empty-string default, assignable only
        ''' within the assembly, read through OldFormattedAddress.
        ''' </summary>
        Friend _OldFormattedAddress As System.String = String.Empty
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property OldFormattedAddress() As System.String
            Get
                Return _OldFormattedAddress
            End Get
        End Property        
        
        ''' <summary>
        ''' Each read-write property follows one pattern. The getter fetches an Object under a
        ''' literal key equal to the property name and casts it with CType, and the setter stores
        ''' the value under the same key. If Getter yields Nothing, CType gives 0 for this Int64, so
        ''' an unset id reads as 0 instead of failing.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CustomerAddressHistoryId() As System.Int64
            Get
                Return CType(Getter("CustomerAddressHistoryId"), System.Int64)
            End Get
            Set(value As System.Int64)
                Setter("CustomerAddressHistoryId", value)
            End Set
        End Property
        
        ''' <summary>
        ''' The key is a literal string, so renaming the property does not rename the stored entry.
        ''' The getter key, the setter key and the matching name in the PropertyDescriptors sort
        ''' list must be changed together.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property MasterCustomerId() As System.String
            Get
                Return CType(Getter("MasterCustomerId"), System.String)
            End Get
            Set(value As System.String)
                Setter("MasterCustomerId", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property SubCustomerId() As System.Int32
            Get
                Return CType(Getter("SubCustomerId"), System.Int32)
            End Get
            Set(value As System.Int32)
                Setter("SubCustomerId", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CustomerAddressId() As System.Int64
            Get
                Return CType(Getter("CustomerAddressId"), System.Int64)
            End Get
            Set(value As System.Int64)
                Setter("CustomerAddressId", value)
            End Set
        End Property
        
        ''' <summary>
        ''' First of the New* properties; each has an Old* twin further down with the same suffix,
        ''' for example NewCity and OldCity, and the two blocks share one field layout.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewAddress1() As System.String
            Get
                Return CType(Getter("NewAddress1"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewAddress1", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewAddress2() As System.String
            Get
                Return CType(Getter("NewAddress2"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewAddress2", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewAddress3() As System.String
            Get
                Return CType(Getter("NewAddress3"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewAddress3", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewAddress4() As System.String
            Get
                Return CType(Getter("NewAddress4"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewAddress4", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewCity() As System.String
            Get
                Return CType(Getter("NewCity"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewCity", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewState() As System.String
            Get
                Return CType(Getter("NewState"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewState", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewPostalCode() As System.String
            Get
                Return CType(Getter("NewPostalCode"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewPostalCode", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewMailStop() As System.String
            Get
                Return CType(Getter("NewMailStop"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewMailStop", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewCountryCode() As System.String
            Get
                Return CType(Getter("NewCountryCode"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewCountryCode", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewCountryDescription() As System.String
            Get
                Return CType(Getter("NewCountryDescription"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewCountryDescription", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewCounty() As System.String
            Get
                Return CType(Getter("NewCounty"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewCounty", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewAddressLabel() As System.String
            Get
                Return CType(Getter("NewAddressLabel"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewAddressLabel", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewLabelName() As System.String
            Get
                Return CType(Getter("NewLabelName"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewLabelName", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewCompanyName() As System.String
            Get
                Return CType(Getter("NewCompanyName"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewCompanyName", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewAttentionLine() As System.String
            Get
                Return CType(Getter("NewAttentionLine"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewAttentionLine", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewPersonalLine() As System.String
            Get
                Return CType(Getter("NewPersonalLine"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewPersonalLine", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewJobTitle() As System.String
            Get
                Return CType(Getter("NewJobTitle"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewJobTitle", value)
            End Set
        End Property
        
        ''' <summary>
        ''' Start of the Old* block, which mirrors the New* properties one for one using the same
        ''' Getter/Setter pattern.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldAddress1() As System.String
            Get
                Return CType(Getter("OldAddress1"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldAddress1", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldAddress2() As System.String
            Get
                Return CType(Getter("OldAddress2"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldAddress2", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldAddress3() As System.String
            Get
                Return CType(Getter("OldAddress3"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldAddress3", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldAddress4() As System.String
            Get
                Return CType(Getter("OldAddress4"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldAddress4", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldCity() As System.String
            Get
                Return CType(Getter("OldCity"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldCity", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldState() As System.String
            Get
                Return CType(Getter("OldState"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldState", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldPostalCode() As System.String
            Get
                Return CType(Getter("OldPostalCode"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldPostalCode", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldMailStop() As System.String
            Get
                Return CType(Getter("OldMailStop"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldMailStop", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldCountryCode() As System.String
            Get
                Return CType(Getter("OldCountryCode"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldCountryCode", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldCountryDescription() As System.String
            Get
                Return CType(Getter("OldCountryDescription"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldCountryDescription", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldCounty() As System.String
            Get
                Return CType(Getter("OldCounty"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldCounty", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldAddressLabel() As System.String
            Get
                Return CType(Getter("OldAddressLabel"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldAddressLabel", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldLabelName() As System.String
            Get
                Return CType(Getter("OldLabelName"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldLabelName", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldCompanyName() As System.String
            Get
                Return CType(Getter("OldCompanyName"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldCompanyName", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldAttentionLine() As System.String
            Get
                Return CType(Getter("OldAttentionLine"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldAttentionLine", value)
            End Set
        End Property
        
        ''' <summary>
        ''' The key reads OldPesonalLine in the getter, the setter and sort entry 41 alike; all
        ''' three must stay identical for the value and its sorted position to line up.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldPesonalLine() As System.String
            Get
                Return CType(Getter("OldPesonalLine"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldPesonalLine", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldJobTitle() As System.String
            Get
                Return CType(Getter("OldJobTitle"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldJobTitle", value)
            End Set
        End Property
        
        ''' <summary>
        ''' The audit and concurrency properties have getters only, so through this class they can
        ''' be read but never assigned; their values come from whatever the base holds under these
        ''' keys.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As System.String
            Get
                Return CType(Getter("AddedBy"), System.String)
            End Get
        End Property
        
        ''' <summary>
        ''' If no value is stored and Getter returns Nothing, CType yields DateTime.MinValue here
        ''' rather than throwing; ChangedOn behaves the same way.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As System.DateTime
            Get
                Return CType(Getter("AddedOn"), System.DateTime)
            End Get
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As System.String
            Get
                Return CType(Getter("ChangedBy"), System.String)
            End Get
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As System.DateTime
            Get
                Return CType(Getter("ChangedOn"), System.DateTime)
            End Get
        End Property
        
        ''' <summary>
        ''' Read-only Int64 that sorts last in PropertyDescriptors; as with the ids, a Nothing from
        ''' Getter reads as 0.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As System.Int64
            Get
                Return CType(Getter("ConcurrencyId"), System.Int64)
            End Get
        End Property
        
        ''' <summary>
        ''' Declared apart from the New and Old type codes that follow. In PropertyDescriptors it
        ''' sorts to index 4, right after CustomerAddressId, not where it is declared.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property AddressTypeCode() As System.String
            Get
                Return CType(Getter("AddressTypeCode"), System.String)
            End Get
            Set(value As System.String)
                Setter("AddressTypeCode", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewAddressTypeCode() As System.String
            Get
                Return CType(Getter("NewAddressTypeCode"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewAddressTypeCode", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property NewAddressStatusCode() As System.String
            Get
                Return CType(Getter("NewAddressStatusCode"), System.String)
            End Get
            Set(value As System.String)
                Setter("NewAddressStatusCode", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldAddressTypeCode() As System.String
            Get
                Return CType(Getter("OldAddressTypeCode"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldAddressTypeCode", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property OldAddressStatusCode() As System.String
            Get
                Return CType(Getter("OldAddressStatusCode"), System.String)
            End Get
            Set(value As System.String)
                Setter("OldAddressStatusCode", value)
            End Set
        End Property
        
        ''' <summary>
        ''' Read-only reference to an ApplicationEventDetails object. The CType cast needs the value
        ''' stored under this key to be of that type or Nothing, otherwise the read raises
        ''' InvalidCastException. It is Bindable but absent from the sort list.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ApplicationEventDetails() As Milerel.API.Generated.ApplicationInfo.ApplicationEventDetails
            Get
                Return CType(Getter("ApplicationEventDetails"), Milerel.API.Generated.ApplicationInfo.ApplicationEventDetails)
            End Get
        End Property
        

        ''' <summary>
        ''' Builds the descriptor collection used for data binding. App.GetApiTypeForInterface first
        ''' maps this class to an API type, and App.TypeCache then returns that type's properties
        ''' matching the Bindable(True) filter. The result is ordered by the fixed name list.
        ''' Because the lookup goes through that mapping, the type described may be a class other
        ''' than CustomerAddressHistory.
        ''' </summary>
        Public shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Name list that fixes the descriptor order: the identifiers first, then the address
            ' type code, the whole New* block, the whole Old* block, and the audit fields last.
            ' NewFormattedAddress, OldFormattedAddress and ApplicationEventDetails are bindable
            ' but not listed, so their place depends on how Sort treats names it is not given.
            Dim sortOrder(48) As System.String
            ' One-element attribute array passed to the type cache as the filter for which
            ' properties are returned.
            Dim attributes(0) As System.Attribute
            sortOrder(0) = "CustomerAddressHistoryId"
            sortOrder(1) = "MasterCustomerId"
            sortOrder(2) = "SubCustomerId"
            sortOrder(3) = "CustomerAddressId"
            ' Example of reordering: AddressTypeCode is declared near the end of the class, yet
            ' index 4 places it fifth, directly after the four identifiers.
            sortOrder(4) = "AddressTypeCode"
            sortOrder(5) = "NewAddress1"
            sortOrder(6) = "NewAddress2"
            sortOrder(7) = "NewAddress3"
            sortOrder(8) = "NewAddress4"
            sortOrder(9) = "NewCity"
            sortOrder(10) = "NewState"
            sortOrder(11) = "NewPostalCode"
            sortOrder(12) = "NewMailStop"
            sortOrder(13) = "NewCountryCode"
            sortOrder(14) = "NewCountryDescription"
            sortOrder(15) = "NewCounty"
            ' The New type and status codes are slotted into the New* block here, between
            ' NewCounty and NewAddressLabel, although they are declared after the audit
            ' properties.
            sortOrder(16) = "NewAddressTypeCode"
            sortOrder(17) = "NewAddressStatusCode"
            sortOrder(18) = "NewAddressLabel"
            sortOrder(19) = "NewLabelName"
            sortOrder(20) = "NewCompanyName"
            sortOrder(21) = "NewAttentionLine"
            sortOrder(22) = "NewPersonalLine"
            sortOrder(23) = "NewJobTitle"
            ' Index 24 opens the Old* block, which repeats the New* order that began at index 5.
            ' Each Old name therefore sits 19 places after its New twin, for example NewCity at 9
            ' and OldCity at 28, or NewJobTitle at 23 and OldJobTitle at 42.
            sortOrder(24) = "OldAddress1"
            sortOrder(25) = "OldAddress2"
            sortOrder(26) = "OldAddress3"
            sortOrder(27) = "OldAddress4"
            sortOrder(28) = "OldCity"
            sortOrder(29) = "OldState"
            sortOrder(30) = "OldPostalCode"
            sortOrder(31) = "OldMailStop"
            sortOrder(32) = "OldCountryCode"
            sortOrder(33) = "OldCountryDescription"
            sortOrder(34) = "OldCounty"
            sortOrder(35) = "OldAddressTypeCode"
            sortOrder(36) = "OldAddressStatusCode"
            sortOrder(37) = "OldAddressLabel"
            sortOrder(38) = "OldLabelName"
            sortOrder(39) = "OldCompanyName"
            sortOrder(40) = "OldAttentionLine"
            sortOrder(41) = "OldPesonalLine"
            sortOrder(42) = "OldJobTitle"
            ' The audit and concurrency names take the last five slots, 43 through 47, matching
            ' the five read-only properties.
            sortOrder(43) = "AddedBy"
            sortOrder(44) = "AddedOn"
            sortOrder(45) = "ChangedBy"
            sortOrder(46) = "ChangedOn"
            sortOrder(47) = "ConcurrencyId"
            ' Bindable(True) is the attribute every property in the list carries, so using it as
            ' the filter includes all of them.
            attributes(0) = New System.ComponentModel.BindableAttribute(true)
            ' Resolves the API type mapped to this class and asks the type cache for its
            ' properties matching the attribute filter.
            Dim propList = App.TypeCache.GetProperties(App.GetApiTypeForInterface(GetType(CustomerAddressHistory)), attributes)
            ' With PropertyDescriptorCollection.Sort, the given names come first in exactly this
            ' order and any remaining properties follow in the collection's default ordering.
            Return propList.Sort(sortOrder)
        End Function
        

        '''<Summary>
        ''' Reverts a new address to an old address
        '''</Summary>
        Public Overridable Function RevertAddressToOldAddress() As Boolean
            ' This implementation raises NotImplementedException on every call and never returns a
            ' value; since the method is Overridable, a result can come only from an override in a
            ' derived class.
            Throw New System.NotImplementedException(" RevertAddressToOldAddress is not implemeted in the generated layer.  Please use the base layer method.")
        End Function
            
    End Class
    'class CustomerAddressHistory
End Namespace
