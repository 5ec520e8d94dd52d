' Holds one customer address detail record as a business object. Its column-backed properties read
' and write through the base Getter and Setter by column name, and a second group of values lives
' only in private fields. Four of the field values (CreateRelationshipFlag, OldPrimaryAddressId,
' OldPrimaryAddressTypeCode, ShowOrdesToPropagateAddress) are carried through serialization by a
' pair of overrides. AddTransientPropertiesForSerialization writes them into
' TransientPropertyList, and DeserializeTransientProperties reads them back under the same string
' keys, so the two methods must change together. PropertyDescriptors returns the bindable
' properties in a fixed column order.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo
   ''' <summary> 
   ''' Business object for customer address detail. 
   ''' </summary>
   <Serializable(), DescriptionAttribute("Customer Address Detail")> Public Class CustomerAddressDetail
      Inherits BusinessObject

      ''' <summary>
      ''' The label fields start as String.Empty, so their read-only properties return an empty
      ''' string rather than Nothing until code in the same assembly assigns them; being Friend,
      ''' that is the only code that can.
      ''' </summary>
      Friend _AddressLabel As String = String.Empty
      Friend _AddressLabelWithAddressID As String = String.Empty
      Friend _AddressLabelWithHTMLLineBrakes As String = String.Empty
      Friend _AddressLabelWithoutAddressTypeCode As String = String.Empty
      Friend _AddressLabelWithoutAddressTypeCodeAndStreet As String = String.Empty
      ''' <summary>
      ''' This field has no initializer, so AddressTypeCodeList returns Nothing until something in
      ''' the assembly assigns it.
      ''' </summary>
      Friend _AddressTypeCodeList As ICodeItemList
      ''' <summary>
      ''' Of the Boolean and Long fields here, only _IsAddressLinked is not written to
      ''' TransientPropertyList by AddTransientPropertiesForSerialization.
      ''' </summary>
      Friend _CreateRelationshipFlag As Boolean
      Friend _IsAddressLinked As Boolean
      ''' <summary>
      ''' Defaults to 0 until OldPrimaryAddressId is set or restored from TransientPropertyList.
      ''' </summary>
      Friend _OldPrimaryAddressId As Long
      Friend _OldPrimaryAddressTypeCode As String = String.Empty
      Friend _ShowOrdesToPropagateAddress As Boolean

      ''' <summary>
      ''' One shared logger serves every instance and is used only by the two transient-property
      ''' overrides.
      ''' </summary>
      Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

      ''' <summary>
      ''' Calls the base parameterless constructor implicitly, with no container, row or schema
      ''' supplied.
      ''' </summary>
      Public Sub New()
      End Sub

      Public Sub New(Container As BusinessObjectCollection)
         ' Passes Nothing for the row argument of the two-argument base constructor, so only the
         ' container is supplied.
         MyBase.New(Container, Nothing)
      End Sub

      Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
         ' Supplies both the owning collection and an existing DataRow to the base.
         MyBase.New(Container, Row)
      End Sub

      Public Sub New(Schema As Schema)
         ' Builds the object from a Schema alone, with no container or row.
         MyBase.New(Schema)
      End Sub

      Public Sub New(info As SerializationInfo, context As StreamingContext)
         ' This is the signature .NET serialization calls for ISerializable types; it forwards
         ' info and context unchanged to the base.
         MyBase.New(info, context)
      End Sub

      Public Overrides ReadOnly Property ContainerType As Type
         Get
            ' Reports CustomerAddressDetails as the collection type that holds instances of this
            ' class.
            Return (GetType(CustomerAddressDetails))
         End Get
      End Property

      ''' <summary> 
      ''' This override will save transient properties in TransientPropertyList for serialization 
      ''' </summary>
      Protected Overrides Sub AddTransientPropertiesForSerialization()
         _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
         ' The base entries are written first; the four keys below are then set on top of whatever
         ' the base placed in the list.
         MyBase.AddTransientPropertiesForSerialization()
         ' Checking ContainsKey before Add lets repeated calls overwrite an existing entry instead
         ' of calling Add for a key already present.
         If TransientPropertyList.ContainsKey("CreateRelationshipFlag") Then
            TransientPropertyList("CreateRelationshipFlag") = CreateRelationshipFlag
         Else
            TransientPropertyList.Add("CreateRelationshipFlag", CreateRelationshipFlag)
         End If
         ' OldPrimaryAddressId is stored as a Long and must be read back with the same type.
         If TransientPropertyList.ContainsKey("OldPrimaryAddressId") Then
            TransientPropertyList("OldPrimaryAddressId") = OldPrimaryAddressId
         Else
            TransientPropertyList.Add("OldPrimaryAddressId", OldPrimaryAddressId)
         End If
         If TransientPropertyList.ContainsKey("OldPrimaryAddressTypeCode") Then
            TransientPropertyList("OldPrimaryAddressTypeCode") = OldPrimaryAddressTypeCode
         Else
            TransientPropertyList.Add("OldPrimaryAddressTypeCode", OldPrimaryAddressTypeCode)
         End If
         ' The key strings here must match those read in DeserializeTransientProperties character
         ' for character, or the value will not round-trip.
         If TransientPropertyList.ContainsKey("ShowOrdesToPropagateAddress") Then
            TransientPropertyList("ShowOrdesToPropagateAddress") = ShowOrdesToPropagateAddress
         Else
            TransientPropertyList.Add("ShowOrdesToPropagateAddress", ShowOrdesToPropagateAddress)
         End If
      End Sub
      ''' <summary> 
      ''' This override will restore values for transient properties 
      ''' </summary>
      Protected Overrides Sub DeserializeTransientProperties()
         _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
         ' The base restore runs first, and then each key is read with the indexer; this assumes
         ' all four keys were written by AddTransientPropertiesForSerialization.
         MyBase.DeserializeTransientProperties()
         ' Each value is assigned through its Overridable property rather than the field. For
         ' example, a stored True under "CreateRelationshipFlag" is cast back to Boolean and
         ' passes through the setter, including any override of it.
         CreateRelationshipFlag = CType(TransientPropertyList("CreateRelationshipFlag"), Boolean)
         OldPrimaryAddressId = CType(TransientPropertyList("OldPrimaryAddressId"), Long)
         ' If the stored entry is Nothing, CType to String yields Nothing, so this property can
         ' hold Nothing after restore even though its field starts as String.Empty.
         OldPrimaryAddressTypeCode = CType(TransientPropertyList("OldPrimaryAddressTypeCode"), String)
         ShowOrdesToPropagateAddress = CType(TransientPropertyList("ShowOrdesToPropagateAddress"), Boolean)
      End Sub

      ''' <summary>
      ''' The label properties only return their backing fields; nothing in this class builds the
      ''' label text.
      ''' </summary>
      <Bindable(True)> Public Overridable ReadOnly Property AddressLabel() As String
         Get
            Return _AddressLabel
         End Get
      End Property

      <Bindable(True)> Public Overridable ReadOnly Property AddressLabelWithAddressID() As String
         Get
            Return _AddressLabelWithAddressID
         End Get
      End Property

      <Bindable(True)> Public Overridable ReadOnly Property AddressLabelWithHTMLLineBrakes() As String
         Get
            Return _AddressLabelWithHTMLLineBrakes
         End Get
      End Property

      <Bindable(True)> Public Overridable ReadOnly Property AddressLabelWithoutAddressTypeCode() As String
         Get
            Return _AddressLabelWithoutAddressTypeCode
         End Get
      End Property

      <Bindable(True)> Public Overridable ReadOnly Property AddressLabelWithoutAddressTypeCodeAndStreet() As String
         Get
            Return _AddressLabelWithoutAddressTypeCodeAndStreet
         End Get
      End Property

      ''' <summary>
      ''' Exposes the field as is, so callers get Nothing when it was never assigned.
      ''' </summary>
      <Bindable(True)> Public Overridable ReadOnly Property AddressTypeCodeList() As ICodeItemList
         Get
            Return _AddressTypeCodeList
         End Get
      End Property

      ''' <summary>
      ''' This property is backed by a field, not by Getter/Setter. Its value reaches a deserialized
      ''' copy only through the transient-property overrides.
      ''' </summary>
      <Bindable(True)> Public Overridable Property CreateRelationshipFlag() As Boolean
         Get
            Return _CreateRelationshipFlag
         End Get
         Set
            _CreateRelationshipFlag = Value
         End Set
      End Property

      ''' <summary>
      ''' Read-only and backed by a field that nothing in this class sets, so it reads False unless
      ''' assembly code assigns _IsAddressLinked.
      ''' </summary>
      <Bindable(True)> Public Overridable ReadOnly Property IsAddressLinked() As Boolean
         Get
            Return _IsAddressLinked
         End Get
      End Property

      ''' <summary>
      ''' Field-backed like CreateRelationshipFlag and included in the transient round trip under
      ''' the key "OldPrimaryAddressId".
      ''' </summary>
      <Bindable(True)> Public Overridable Property OldPrimaryAddressId() As Long
         Get
            Return _OldPrimaryAddressId
         End Get
         Set
            _OldPrimaryAddressId = Value
         End Set
      End Property

      ''' <summary>
      ''' Field-backed and restored with CType to String under the key "OldPrimaryAddressTypeCode".
      ''' </summary>
      <Bindable(True)> Public Overridable Property OldPrimaryAddressTypeCode() As String
         Get
            Return _OldPrimaryAddressTypeCode
         End Get
         Set
            _OldPrimaryAddressTypeCode = Value
         End Set
      End Property

      ''' <summary>
      ''' Field-backed Boolean, written and read under the key "ShowOrdesToPropagateAddress" exactly
      ''' as spelled.
      ''' </summary>
      <Bindable(True)> Public Overridable Property ShowOrdesToPropagateAddress() As Boolean
         Get
            Return _ShowOrdesToPropagateAddress
         End Get
         Set
            _ShowOrdesToPropagateAddress = Value
         End Set
      End Property
      
      ''' <summary>
      ''' From here on, properties go through Getter and Setter with the column name as the key, and
      ''' CType converts the returned Object to the declared type. The key string must match the
      ''' column name exactly.
      ''' </summary>
      <Bindable(True)> Public Overridable Property MasterCustomerId() As String 
         Get
            Return CType(Getter("MasterCustomerId"), String)
         End Get
         Set
            Setter("MasterCustomerId", Value)
         End Set
      End Property
      ''' <summary>
      ''' For value-typed properties such as this Integer, CType of Nothing yields the type's
      ''' default, so a Nothing from Getter reads as 0.
      ''' </summary>
      <Bindable(True)> Public Overridable Property SubCustomerId() As Integer 
         Get
            Return CType(Getter("SubCustomerId"), Integer)
         End Get
         Set
            Setter("SubCustomerId", Value)
         End Set
      End Property
      ''' <summary>
      ''' Long-typed, so the value read through Getter must convert to Long or the CType fails.
      ''' </summary>
      <Bindable(True)> Public Overridable Property CustomerAddressId() As Long 
         Get
            Return CType(Getter("CustomerAddressId"), Long)
         End Get
         Set
            Setter("CustomerAddressId", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property PrioritySeq() As Integer 
         Get
            Return CType(Getter("PrioritySeq"), Integer)
         End Get
         Set
            Setter("PrioritySeq", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property LabelName() As String 
         Get
            Return CType(Getter("LabelName"), String)
         End Get
         Set
            Setter("LabelName", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property CompanyName() As String 
         Get
            Return CType(Getter("CompanyName"), String)
         End Get
         Set
            Setter("CompanyName", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property AttentionLine() As String 
         Get
            Return CType(Getter("AttentionLine"), String)
         End Get
         Set
            Setter("AttentionLine", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property PersonalLine() As String 
         Get
            Return CType(Getter("PersonalLine"), String)
         End Get
         Set
            Setter("PersonalLine", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property JobTitle() As String 
         Get
            Return CType(Getter("JobTitle"), String)
         End Get
         Set
            Setter("JobTitle", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property MailStop() As String 
         Get
            Return CType(Getter("MailStop"), String)
         End Get
         Set
            Setter("MailStop", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property FormattedDetail() As String 
         Get
            Return CType(Getter("FormattedDetail"), String)
         End Get
         Set
            Setter("FormattedDetail", Value)
         End Set
      End Property
      ''' <summary>
      ''' The Boolean flag properties follow the same pattern; a Nothing from Getter would read as
      ''' False.
      ''' </summary>
      <Bindable(True)> Public Overridable Property APFlag() As Boolean 
         Get
            Return CType(Getter("APFlag"), Boolean)
         End Get
         Set
            Setter("APFlag", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property ShipToFlag() As Boolean 
         Get
            Return CType(Getter("ShipToFlag"), Boolean)
         End Get
         Set
            Setter("ShipToFlag", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property BillToFlag() As Boolean 
         Get
            Return CType(Getter("BillToFlag"), Boolean)
         End Get
         Set
            Setter("BillToFlag", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property DirectoryFlag() As Boolean 
         Get
            Return CType(Getter("DirectoryFlag"), Boolean)
         End Get
         Set
            Setter("DirectoryFlag", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property ConfidentialFlag() As Boolean 
         Get
            Return CType(Getter("ConfidentialFlag"), Boolean)
         End Get
         Set
            Setter("ConfidentialFlag", Value)
         End Set
      End Property
      ''' <summary>
      ''' DirectoryPriority is a Long, unlike PrioritySeq above, which is an Integer.
      ''' </summary>
      <Bindable(True)> Public Overridable Property DirectoryPriority() As Long 
         Get
            Return CType(Getter("DirectoryPriority"), Long)
         End Get
         Set
            Setter("DirectoryPriority", Value)
         End Set
      End Property
      ''' <summary>
      ''' Date-typed, so a Nothing from Getter would come back as the default Date value,
      ''' DateTime.MinValue.
      ''' </summary>
      <Bindable(True)> Public Overridable Property AddressStatusChangeDate() As Date 
         Get
            Return CType(Getter("AddressStatusChangeDate"), Date)
         End Get
         Set
            Setter("AddressStatusChangeDate", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property RecurFlag() As Boolean 
         Get
            Return CType(Getter("RecurFlag"), Boolean)
         End Get
         Set
            Setter("RecurFlag", Value)
         End Set
      End Property
      ''' <summary>
      ''' SeasonalStartDate and SeasonalEndDate are independent columns; nothing in this class
      ''' compares or orders them.
      ''' </summary>
      <Bindable(True)> Public Overridable Property SeasonalStartDate() As Date 
         Get
            Return CType(Getter("SeasonalStartDate"), Date)
         End Get
         Set
            Setter("SeasonalStartDate", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property SeasonalEndDate() As Date 
         Get
            Return CType(Getter("SeasonalEndDate"), Date)
         End Get
         Set
            Setter("SeasonalEndDate", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property OneTimeUseFlag() As Boolean 
         Get
            Return CType(Getter("OneTimeUseFlag"), Boolean)
         End Get
         Set
            Setter("OneTimeUseFlag", Value)
         End Set
      End Property
      ''' <summary>
      ''' String-typed, so a Nothing from Getter stays Nothing rather than becoming an empty string.
      ''' </summary>
      <Bindable(True)> Public Overridable Property OneTimeUseOrderNumber() As String 
         Get
            Return CType(Getter("OneTimeUseOrderNumber"), String)
         End Get
         Set
            Setter("OneTimeUseOrderNumber", Value)
         End Set
      End Property
      ''' <summary>
      ''' AddedBy through ConcurrencyId have no setter here, so code using this class can only read
      ''' them.
      ''' </summary>
      <Bindable(True)> Public Overridable ReadOnly Property AddedBy() As String 
         Get
            Return CType(Getter("AddedBy"), String)
         End Get
      End Property
      <Bindable(True)> Public Overridable ReadOnly Property AddedOn() As Date 
         Get
            Return CType(Getter("AddedOn"), Date)
         End Get
      End Property
      <Bindable(True)> Public Overridable ReadOnly Property ChangedBy() As String 
         Get
            Return CType(Getter("ChangedBy"), String)
         End Get
      End Property
      <Bindable(True)> Public Overridable ReadOnly Property ChangedOn() As Date 
         Get
            Return CType(Getter("ChangedOn"), Date)
         End Get
      End Property
      ''' <summary>
      ''' Read-only Long; CType of Nothing from Getter would give 0.
      ''' </summary>
      <Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId() As Long 
         Get
            Return CType(Getter("ConcurrencyId"), Long)
         End Get
      End Property
      ''' <summary>
      ''' AttentionMasterCustomer and AttentionSubCustomer are a String and an Integer, the same
      ''' types as MasterCustomerId and SubCustomerId.
      ''' </summary>
      <Bindable(True)> Public Overridable Property AttentionMasterCustomer() As String 
         Get
            Return CType(Getter("AttentionMasterCustomer"), String)
         End Get
         Set
            Setter("AttentionMasterCustomer", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property AttentionSubCustomer() As Integer 
         Get
            Return CType(Getter("AttentionSubCustomer"), Integer)
         End Get
         Set
            Setter("AttentionSubCustomer", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property CompanyMasterCustomer() As String 
         Get
            Return CType(Getter("CompanyMasterCustomer"), String)
         End Get
         Set
            Setter("CompanyMasterCustomer", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property CompanySubCustomer() As Integer 
         Get
            Return CType(Getter("CompanySubCustomer"), Integer)
         End Get
         Set
            Setter("CompanySubCustomer", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property ManualBadStatusFlag() As Boolean 
         Get
            Return CType(Getter("ManualBadStatusFlag"), Boolean)
         End Get
         Set
            Setter("ManualBadStatusFlag", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property WebMobileDirectory() As Boolean 
         Get
            Return CType(Getter("WebMobileDirectory"), Boolean)
         End Get
         Set
            Setter("WebMobileDirectory", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property AddressTypeCode() As String 
         Get
            Return CType(Getter("AddressTypeCode"), String)
         End Get
         Set
            Setter("AddressTypeCode", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property AddressStatusCode() As String 
         Get
            Return CType(Getter("AddressStatusCode"), String)
         End Get
         Set
            Setter("AddressStatusCode", Value)
         End Set
      End Property
     ''' <summary>
     ''' The related-object properties pass a relationship name to Getter and cast the result to the
     ''' related type. None of them is in the PropertyDescriptors column list, so they sort after
     ''' the listed columns.
     ''' </summary>
     <Bindable(True)> Public Overridable ReadOnly Property Address() As CustomerAddress
         Get
            Return CType(Getter("Address"), CustomerAddress)
         End Get
     End Property

      ''' <summary>
      ''' Returns the CustomerAddresses collection obtained under the name "Addresses", cast with
      ''' CType.
      ''' </summary>
      <Bindable(True)> Public Overridable ReadOnly Property Addresses() As CustomerAddresses
         Get
            Return CType(Getter("Addresses"), CustomerAddresses)
         End Get
      End Property

      ''' <summary>
      ''' Unlike CompanyCustomer and CustomerInformation, this one is Protected Friend, so only
      ''' derived classes and code in the same assembly can reach it.
      ''' </summary>
      <Bindable(True)> Protected Friend Overridable ReadOnly Property AttentionCustomer() As Customer
         Get
            Return CType(Getter("AttentionCustomer"), Customer)
         End Get
      End Property

      <Bindable(True)> Public Overridable ReadOnly Property CompanyCustomer() As Customer
         Get
            Return CType(Getter("CompanyCustomer"), Customer)
         End Get
      End Property

      <Bindable(True)> Public Overridable ReadOnly Property CustomerInformation() As Customer
         Get
            Return CType(Getter("CustomerInformation"), Customer)
         End Get
      End Property

     ''' <summary>
     ''' Cast to CustomerAddressHistories; the CType fails if Getter returns a different type.
     ''' </summary>
     <Bindable(True)> Public Overridable ReadOnly Property Histories() As CustomerAddressHistories
         Get
            Return CType(Getter("Histories"), CustomerAddressHistories)
         End Get
     End Property

      ''' <summary>
      ''' Use this method to get correct data type from CLIENTCALLABLE method
      ''' </summary>
      Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
         ' Shadows hides any base PropertyDescriptors, so calls made through CustomerAddressDetail
         ' get this version and its column order.
         Dim pdc As PropertyDescriptorCollection
         ' VB array bounds give the upper index, so this array has 37 slots, indexes 0 through 36;
         ' assignments below run from 0 to 35.
         Dim ColumnNames(36) As String
         Dim mappingAttributes(0) As Attribute
         ColumnNames(0) = "MasterCustomerId"
         ColumnNames(1) = "SubCustomerId"
         ColumnNames(2) = "CustomerAddressId"
         ColumnNames(3) = "AddressTypeCode"
         ColumnNames(4) = "PrioritySeq"
         ColumnNames(5) = "LabelName"
         ColumnNames(6) = "CompanyName"
         ColumnNames(7) = "AttentionLine"
         ColumnNames(8) = "PersonalLine"
         ColumnNames(9) = "JobTitle"
         ColumnNames(10) = "MailStop"
         ColumnNames(11) = "FormattedDetail"
         ColumnNames(12) = "APFlag"
         ColumnNames(13) = "ShipToFlag"
         ColumnNames(14) = "BillToFlag"
         ColumnNames(15) = "DirectoryFlag"
         ColumnNames(16) = "ConfidentialFlag"
         ColumnNames(17) = "DirectoryPriority"
         ColumnNames(18) = "AddressStatusCode"
         ColumnNames(19) = "AddressStatusChangeDate"
         ColumnNames(20) = "RecurFlag"
         ColumnNames(21) = "SeasonalStartDate"
         ColumnNames(22) = "SeasonalEndDate"
         ColumnNames(23) = "OneTimeUseFlag"
         ColumnNames(24) = "OneTimeUseOrderNumber"
         ColumnNames(25) = "AddedBy"
         ColumnNames(26) = "AddedOn"
         ColumnNames(27) = "ChangedBy"
         ColumnNames(28) = "ChangedOn"
         ColumnNames(29) = "ConcurrencyId"
         ColumnNames(30) = "AttentionMasterCustomer"
         ColumnNames(31) = "AttentionSubCustomer"
         ColumnNames(32) = "CompanyMasterCustomer"
         ColumnNames(33) = "CompanySubCustomer"
         ColumnNames(34) = "ManualBadStatusFlag"
         ColumnNames(35) = "WebMobileDirectory"
         ' The filter asks for Bindable(True), which every property in this class carries,
         ' including the field-backed and related-object ones.
         mappingAttributes(0) = New BindableAttribute(True)
         ' Descriptors come from the type that App.GetAPITypeForInterface maps
         ' CustomerAddressDetail to, not necessarily from this class itself.
         pdc =  App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerAddressDetail)), mappingAttributes)
         ' PropertyDescriptorCollection.Sort(String()) puts the named properties first in array
         ' order and the rest after them alphabetically. For example, MasterCustomerId comes
         ' first, and unlisted ones such as Address or AddressLabel follow after
         ' WebMobileDirectory.
         Return pdc.Sort(ColumnNames)
      End Function

      ''' <summary> 
      ''' Recreate Formatted Detail field 
      ''' </summary>
      Protected Overridable Sub BuildFormattedDetail()
         Throw New NotImplementedException(" BuildFormattedDetail is not implemeted in the generated layer.  Please use the base layer method.")
      End Sub
      ''' <summary> 
      ''' Setting the required fields and Max Length fields 
      ''' </summary>
      Public Overridable Sub ImposeRequiredAndMaxLength()
         Throw New NotImplementedException(" ImposeRequiredAndMaxLength is not implemeted in the generated layer.  Please use the base layer method.")
      End Sub
      ''' <summary> 
      ''' Is Address Marked For Deletion 
      ''' </summary>
      Public Overridable Function IsAddressMarkedForDeletion() As Boolean
         Throw New NotImplementedException(" IsAddressMarkedForDeletion is not implemeted in the generated layer.  Please use the base layer method.")
      End Function
      ''' <summary> 
      ''' Link this primary customer address to another customer as secondary address. 
      ''' </summary>
      Public Overridable Function LinkAddress(MasterCustomerID As String, SubCustomerID As Integer, RecordType As String, LabelName As String, AddressStatusCode As String, CusAddressID As Long) As Boolean
         Throw New NotImplementedException(" LinkAddress is not implemeted in the generated layer.  Please use the base layer method.")
      End Function
      ''' <summary> 
      ''' Log address change for this address and master customer 
      ''' </summary>
      Protected Friend Overridable Sub LogAddressChangeInformation()
         Throw New NotImplementedException(" LogAddressChangeInformation is not implemeted in the generated layer.  Please use the base layer method.")
      End Sub
      ''' <summary> 
      ''' Mark this address as BAD address, UI needs to save it 
      ''' </summary>
      Public Overridable Function MakeAddressBad() As Boolean
         Throw New NotImplementedException(" MakeAddressBad is not implemeted in the generated layer.  Please use the base layer method.")
      End Function
      ''' <summary> 
      ''' Make this address primary, UI needs to save it 
      ''' </summary>
      Public Overridable Function MakeAddressPrimary() As Boolean
         Throw New NotImplementedException(" MakeAddressPrimary is not implemeted in the generated layer.  Please use the base layer method.")
      End Function
      ''' <summary> 
      ''' Mark the address for Deletion only change data.  UI will have to save it 
      ''' </summary>
      Public Overridable Sub SetAddressDeletionMark(MarkForDeletion As Boolean)
         Throw New NotImplementedException(" SetAddressDeletionMark is not implemeted in the generated layer.  Please use the base layer method.")
      End Sub

   End Class
End Namespace
