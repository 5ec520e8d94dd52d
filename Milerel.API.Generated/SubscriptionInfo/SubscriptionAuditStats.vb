' Wraps one subscription audit statistics record as a business object whose typed properties read
' and write named values through the base class's Getter and Setter. Each read is converted with
' CStr, CDate, CBool, CDec, CLng or CInt to the property's type. The constructors pass a container
' collection, a source row, a schema or serialization data straight to the base. ContainerType
' ties the object to SubscriptionAuditStatsList, and the transient-property hooks only log and
' then delegate to the base. PropertyDescriptors gathers the Bindable(True) properties and returns
' them in a fixed name order, so its name list has to follow any property that is added or
' renamed.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace SubscriptionInfo

''' <summary>
''' Serializable lets the runtime serialize instances, and the constructor taking SerializationInfo
''' and StreamingContext is the entry point used when they are rebuilt.
''' </summary>
<Serializable()> _
<DescriptionAttribute("Subscription Audit Stats")> _
Public Class SubscriptionAuditStats
   Inherits BusinessObject
   ''' <summary>
   ''' Shadows hides the base member of the same name, so the Debug calls in this class write
   ''' through this class's own shared logger rather than the base one.
   ''' </summary>
   Private Shared Shadows ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

   ''' <summary>
   ''' Leaves all setup to the parameterless base constructor; no container, row or schema is
   ''' supplied here.
   ''' </summary>
   Public Sub New()
      MyBase.New()
   End Sub

   ''' <summary>
   ''' Passes Nothing as the row, so the object is attached to the container without any source row
   ''' to read values from.
   ''' </summary>
   Public Sub New(ByVal Container As BusinessObjectCollection)
      MyBase.New(Container, Nothing)
   End Sub

   ''' <summary>
   ''' Row is handed to the base together with the container, and the property getters below read
   ''' through the base from that point on.
   ''' </summary>
   Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
      MyBase.New(Container, Row)
   End Sub

   ''' <summary>
   ''' Builds the object from a Schema alone, with no container and no row.
   ''' </summary>
   Public Sub New(ByVal Schema As Schema)
      MyBase.New(Schema)
   End Sub

   ''' <summary>
   ''' Called by the runtime during deserialization; info and context go unchanged to the base,
   ''' which restores the state.
   ''' </summary>
   Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
   End Sub

   ''' <summary>
   ''' Reports the collection type that holds objects of this class.
   ''' </summary>
   Public Overrides ReadOnly Property ContainerType() As System.Type
      Get
         ' Must stay paired with SubscriptionAuditStatsList; pointing it at another collection
         ' type would tie this object to the wrong container.
         Return GetType(SubscriptionAuditStatsList)
      End Get
   End Property

   ''' <summary>
   ''' The MyBase call is the only real work here; removing it would stop the base from adding its
   ''' transient values before serialization, and the log line would be the only thing left.
   ''' </summary>
   Protected Overrides Sub AddTransientPropertiesForSerialization()
      _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
      MyBase.AddTransientPropertiesForSerialization()
   End Sub

   ''' <summary>
   ''' Mirror of the hook above for the read side; the base call must stay so that transient values
   ''' are restored after deserialization.
   ''' </summary>
   Protected Overrides Sub DeserializeTransientProperties()
      _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
      MyBase.DeserializeTransientProperties()
   End Sub

   ''' <summary>
   ''' Read-only: there is no setter, so callers can read who added the record but cannot assign it
   ''' through this class.
   ''' </summary>
   <Bindable(True)> _
   Public Overridable ReadOnly Property AddedBy() As String
      Get
         ' CStr throws InvalidCastException if Getter returns DBNull.Value, so a missing value
         ' surfaces as an exception rather than as an empty string.
         Return CStr(Getter("AddedBy"))
      End Get
   End Property

   <Bindable(True)> _
   Public Overridable ReadOnly Property AddedOn() As Date
      Get
         ' CDate also throws on DBNull.Value; for a string value it parses using the current
         ' culture.
         Return CDate(Getter("AddedOn"))
      End Get
   End Property

   ''' <summary>
   ''' Read-write flag; the getter and the setter both use the key "AddFlag", and the two keys must
   ''' match exactly, or reads and writes would go to different entries.
   ''' </summary>
   <Bindable(True)> _
   Public Overridable Property AddFlag() As Boolean
      Get
         ' CBool maps numbers by zero test, for example 0 becomes False while 1 or -1 becomes
         ' True, and it accepts the strings "True" and "False".
         Return CBool(Getter("AddFlag"))
      End Get

      Set(ByVal Value As Boolean)
         Setter("AddFlag", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property AddressLabel() As String
      Get
         Return CStr(Getter("AddressLabel"))
      End Get

      Set(ByVal Value As String)
         Setter("AddressLabel", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property AuditRegionBreakCode() As String
      Get
         Return CStr(Getter("AuditRegionBreakCode"))
      End Get

      Set(ByVal Value As String)
         Setter("AuditRegionBreakCode", Value)
      End Set
   End Property

   ''' <summary>
   ''' Decimal keeps the amount exact; CDec of a Double such as 0.1 gives 0.1D rather than a binary
   ''' approximation.
   ''' </summary>
   <Bindable(True)> _
   Public Overridable Property BaseExtendedAmount() As Decimal
      Get
         Return CDec(Getter("BaseExtendedAmount"))
      End Get

      Set(ByVal Value As Decimal)
         Setter("BaseExtendedAmount", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property BaseTotalAmount() As Decimal
      Get
         Return CDec(Getter("BaseTotalAmount"))
      End Get

      Set(ByVal Value As Decimal)
         Setter("BaseTotalAmount", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property BaseUnitPrice() As Decimal
      Get
         Return CDec(Getter("BaseUnitPrice"))
      End Get

      Set(ByVal Value As Decimal)
         Setter("BaseUnitPrice", Value)
      End Set
   End Property

   ''' <summary>
   ''' Like AddedBy, this is read-only, so the change audit values can be read but not set here.
   ''' </summary>
   <Bindable(True)> _
   Public Overridable ReadOnly Property ChangedBy() As String
      Get
         Return CStr(Getter("ChangedBy"))
      End Get
   End Property

   <Bindable(True)> _
   Public Overridable ReadOnly Property ChangedOn() As Date
      Get
         Return CDate(Getter("ChangedOn"))
      End Get
   End Property

   <Bindable(True)> _
   Public Overridable Property CompanyQualDate() As Date
      Get
         Return CDate(Getter("CompanyQualDate"))
      End Get

      Set(ByVal Value As Date)
         Setter("CompanyQualDate", Value)
      End Set
   End Property

   ''' <summary>
   ''' Read-only like the audit fields; callers cannot assign a concurrency value through this
   ''' class.
   ''' </summary>
   <Bindable(True)> _
   Public Overridable ReadOnly Property ConcurrencyId() As Long
      Get
         Return CLng(Getter("ConcurrencyId"))
      End Get
   End Property

   <Bindable(True)> _
   Public Overridable Property CountryCode() As String
      Get
         Return CStr(Getter("CountryCode"))
      End Get

      Set(ByVal Value As String)
         Setter("CountryCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property CycleBeginDate() As Date
      Get
         Return CDate(Getter("CycleBeginDate"))
      End Get

      Set(ByVal Value As Date)
         Setter("CycleBeginDate", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property CycleEndDate() As Date
      Get
         Return CDate(Getter("CycleEndDate"))
      End Get

      Set(ByVal Value As Date)
         Setter("CycleEndDate", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property IndustryQualDate() As Date
      Get
         Return CDate(Getter("IndustryQualDate"))
      End Get

      Set(ByVal Value As Date)
         Setter("IndustryQualDate", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property JobFunctionQualDate() As Date
      Get
         Return CDate(Getter("JobFunctionQualDate"))
      End Get

      Set(ByVal Value As Date)
         Setter("JobFunctionQualDate", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property JobTitleQualDate() As Date
      Get
         Return CDate(Getter("JobTitleQualDate"))
      End Get

      Set(ByVal Value As Date)
         Setter("JobTitleQualDate", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property LastPaymentDate() As Date
      Get
         Return CDate(Getter("LastPaymentDate"))
      End Get

      Set(ByVal Value As Date)
         Setter("LastPaymentDate", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property MarketCode() As String
      Get
         Return CStr(Getter("MarketCode"))
      End Get

      Set(ByVal Value As String)
         Setter("MarketCode", Value)
      End Set
   End Property

   ''' <summary>
   ''' CInt rounds a fractional value half to even, for example 2.5 becomes 2 and 3.5 becomes 4, and
   ''' it throws OverflowException for values outside the Integer range.
   ''' </summary>
   <Bindable(True)> _
   Public Overridable Property NthControlSeq() As Integer
      Get
         Return CInt(Getter("NthControlSeq"))
      End Get

      Set(ByVal Value As Integer)
         Setter("NthControlSeq", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property OrderDate() As Date
      Get
         Return CDate(Getter("OrderDate"))
      End Get

      Set(ByVal Value As Date)
         Setter("OrderDate", Value)
      End Set
   End Property

   ''' <summary>
   ''' CLng rounds the same way, so 7.5 becomes 8 and 6.5 becomes 6; its range is Long rather than
   ''' Integer.
   ''' </summary>
   <Bindable(True)> _
   Public Overridable Property OrderQuantity() As Long
      Get
         Return CLng(Getter("OrderQuantity"))
      End Get

      Set(ByVal Value As Long)
         Setter("OrderQuantity", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property OrganizationId() As String
      Get
         Return CStr(Getter("OrganizationId"))
      End Get

      Set(ByVal Value As String)
         Setter("OrganizationId", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property OrganizationUnitId() As String
      Get
         Return CStr(Getter("OrganizationUnitId"))
      End Get

      Set(ByVal Value As String)
         Setter("OrganizationUnitId", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property PaidFlag() As Boolean
      Get
         Return CBool(Getter("PaidFlag"))
      End Get

      Set(ByVal Value As Boolean)
         Setter("PaidFlag", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property PaymentTotal() As Decimal
      Get
         Return CDec(Getter("PaymentTotal"))
      End Get

      Set(ByVal Value As Decimal)
         Setter("PaymentTotal", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property PostalCode() As String
      Get
         Return CStr(Getter("PostalCode"))
      End Get

      Set(ByVal Value As String)
         Setter("PostalCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property PostExpireFlag() As Boolean
      Get
         Return CBool(Getter("PostExpireFlag"))
      End Get

      Set(ByVal Value As Boolean)
         Setter("PostExpireFlag", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property QualBatch() As String
      Get
         Return CStr(Getter("QualBatch"))
      End Get

      Set(ByVal Value As String)
         Setter("QualBatch", Value)
      End Set
   End Property

   ''' <summary>
   ''' QualDate and QualificationDate use separate keys, so setting one leaves the other unchanged.
   ''' </summary>
   <Bindable(True)> _
   Public Overridable Property QualDate() As Date
      Get
         Return CDate(Getter("QualDate"))
      End Get

      Set(ByVal Value As Date)
         Setter("QualDate", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property QualificationDate() As Date
      Get
         Return CDate(Getter("QualificationDate"))
      End Get

      Set(ByVal Value As Date)
         Setter("QualificationDate", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property QualifiedFlag() As Boolean
      Get
         Return CBool(Getter("QualifiedFlag"))
      End Get

      Set(ByVal Value As Boolean)
         Setter("QualifiedFlag", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property QualifiedPaidFlag() As Boolean
      Get
         Return CBool(Getter("QualifiedPaidFlag"))
      End Get

      Set(ByVal Value As Boolean)
         Setter("QualifiedPaidFlag", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property RateAmount() As Decimal
      Get
         Return CDec(Getter("RateAmount"))
      End Get

      Set(ByVal Value As Decimal)
         Setter("RateAmount", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property SicQualDate() As Date
      Get
         Return CDate(Getter("SicQualDate"))
      End Get

      Set(ByVal Value As Date)
         Setter("SicQualDate", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property StateCode() As String
      Get
         Return CStr(Getter("StateCode"))
      End Get

      Set(ByVal Value As String)
         Setter("StateCode", Value)
      End Set
   End Property

   ''' <summary>
   ''' SubscriptionAuditStatsDetail declares a property with this same name and type.
   ''' </summary>
   <Bindable(True)> _
   Public Overridable Property SubAuditStatsId() As Long
      Get
         Return CLng(Getter("SubAuditStatsId"))
      End Get

      Set(ByVal Value As Long)
         Setter("SubAuditStatsId", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property SubIssueFulfillmentId() As Long
      Get
         Return CLng(Getter("SubIssueFulfillmentId"))
      End Get

      Set(ByVal Value As Long)
         Setter("SubIssueFulfillmentId", Value)
      End Set
   End Property

   ''' <summary>
   ''' Declared as Decimal although its name is a length, so a fractional value is kept as it is
   ''' rather than rounded.
   ''' </summary>
   <Bindable(True)> _
   Public Overridable Property SubscriptionLength() As Decimal
      Get
         Return CDec(Getter("SubscriptionLength"))
      End Get

      Set(ByVal Value As Decimal)
         Setter("SubscriptionLength", Value)
      End Set
   End Property

   ''' <summary>
   ''' This and the properties after it are declared after SubscriptionLength, but
   ''' PropertyDescriptors lists them by name. Their order there comes from the array, not from the
   ''' order of declaration.
   ''' </summary>
   <Bindable(True)> _
   Public Overridable Property AddressAnalysisCode() As String
      Get
         Return CStr(Getter("AddressAnalysisCode"))
      End Get

      Set(ByVal Value As String)
         Setter("AddressAnalysisCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property AuditRegionCode() As String
      Get
         Return CStr(Getter("AuditRegionCode"))
      End Get

      Set(ByVal Value As String)
         Setter("AuditRegionCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property AuditRegionSubCode() As String
      Get
         Return CStr(Getter("AuditRegionSubCode"))
      End Get

      Set(ByVal Value As String)
         Setter("AuditRegionSubCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property AuditTypeCode() As String
      Get
         Return CStr(Getter("AuditTypeCode"))
      End Get

      Set(ByVal Value As String)
         Setter("AuditTypeCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property CompanySizeCode() As String
      Get
         Return CStr(Getter("CompanySizeCode"))
      End Get

      Set(ByVal Value As String)
         Setter("CompanySizeCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property CustomerClassCode() As String
      Get
         Return CStr(Getter("CustomerClassCode"))
      End Get

      Set(ByVal Value As String)
         Setter("CustomerClassCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property CustomerStatusCode() As String
      Get
         Return CStr(Getter("CustomerStatusCode"))
      End Get

      Set(ByVal Value As String)
         Setter("CustomerStatusCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property FulfillStatusCode() As String
      Get
         Return CStr(Getter("FulfillStatusCode"))
      End Get

      Set(ByVal Value As String)
         Setter("FulfillStatusCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property IndustryCode() As String
      Get
         Return CStr(Getter("IndustryCode"))
      End Get

      Set(ByVal Value As String)
         Setter("IndustryCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property JobFunctionCode() As String
      Get
         Return CStr(Getter("JobFunctionCode"))
      End Get

      Set(ByVal Value As String)
         Setter("JobFunctionCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property JobTitleCode() As String
      Get
         Return CStr(Getter("JobTitleCode"))
      End Get

      Set(ByVal Value As String)
         Setter("JobTitleCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property LineStatusCode() As String
      Get
         Return CStr(Getter("LineStatusCode"))
      End Get

      Set(ByVal Value As String)
         Setter("LineStatusCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property OrderLineStatus() As String
      Get
         Return CStr(Getter("OrderLineStatus"))
      End Get

      Set(ByVal Value As String)
         Setter("OrderLineStatus", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property QualificationCode() As String
      Get
         Return CStr(Getter("QualificationCode"))
      End Get

      Set(ByVal Value As String)
         Setter("QualificationCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property QualificationMethodCode() As String
      Get
         Return CStr(Getter("QualificationMethodCode"))
      End Get

      Set(ByVal Value As String)
         Setter("QualificationMethodCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property QualificationSourceCode() As String
      Get
         Return CStr(Getter("QualificationSourceCode"))
      End Get

      Set(ByVal Value As String)
         Setter("QualificationSourceCode", Value)
      End Set
   End Property

   ''' <summary>
   ''' QualMethodCode and QualificationMethodCode are distinct keys; writing one does not touch the
   ''' other.
   ''' </summary>
   <Bindable(True)> _
   Public Overridable Property QualMethodCode() As String
      Get
         Return CStr(Getter("QualMethodCode"))
      End Get

      Set(ByVal Value As String)
         Setter("QualMethodCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property RateCode() As String
      Get
         Return CStr(Getter("RateCode"))
      End Get

      Set(ByVal Value As String)
         Setter("RateCode", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property RateStructure() As String
      Get
         Return CStr(Getter("RateStructure"))
      End Get

      Set(ByVal Value As String)
         Setter("RateStructure", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property SicCode() As String
      Get
         Return CStr(Getter("SicCode"))
      End Get

      Set(ByVal Value As String)
         Setter("SicCode", Value)
      End Set
   End Property

   ''' <summary>
   ''' Gives data binding a descriptor set in a set order instead of reflection order.
   ''' </summary>
   Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
      ' The type is first passed through App.GetAPITypeForInterface, and its properties are then
      ' read from App.TypeCache, filtered by the Bindable(True) attribute; every property in this
      ' class carries that attribute.
      Dim pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(SubscriptionAuditStats)), {New BindableAttribute(True)})

      ' Each name must match a property's spelling exactly. Names are sorted by letter without
      ' regard to case, so AddedBy comes before AddFlag, and a new property needs an entry here to
      ' get a defined place.
      Dim propertyNames() As String = {
         "AddedBy", _
         "AddedOn", _
         "AddFlag", _
         "AddressAnalysisCode", _
         "AddressLabel", _
         "AuditRegionBreakCode", _
         "AuditRegionCode", _
         "AuditRegionSubCode", _
         "AuditTypeCode", _
         "BaseExtendedAmount", _
         "BaseTotalAmount", _
         "BaseUnitPrice", _
         "ChangedBy", _
         "ChangedOn", _
         "CompanyQualDate", _
         "CompanySizeCode", _
         "ConcurrencyId", _
         "CountryCode", _
         "CustomerClassCode", _
         "CustomerStatusCode", _
         "CycleBeginDate", _
         "CycleEndDate", _
         "FulfillStatusCode", _
         "IndustryCode", _
         "IndustryQualDate", _
         "JobFunctionCode", _
         "JobFunctionQualDate", _
         "JobTitleCode", _
         "JobTitleQualDate", _
         "LastPaymentDate", _
         "LineStatusCode", _
         "MarketCode", _
         "NthControlSeq", _
         "OrderDate", _
         "OrderLineStatus", _
         "OrderQuantity", _
         "OrganizationId", _
         "OrganizationUnitId", _
         "PaidFlag", _
         "PaymentTotal", _
         "PostalCode", _
         "PostExpireFlag", _
         "QualBatch", _
         "QualDate", _
         "QualificationCode", _
         "QualificationDate", _
         "QualificationMethodCode", _
         "QualificationSourceCode", _
         "QualifiedFlag", _
         "QualifiedPaidFlag", _
         "QualMethodCode", _
         "RateAmount", _
         "RateCode", _
         "RateStructure", _
         "SicCode", _
         "SicQualDate", _
         "StateCode", _
         "SubAuditStatsId", _
         "SubIssueFulfillmentId", _
         "SubscriptionLength"}

      ' The name array is handed to Sort, so the descriptors come back in the order of
      ' propertyNames rather than in declaration order.
      Return pdc.Sort(propertyNames)
   End Function

End Class
End Namespace
