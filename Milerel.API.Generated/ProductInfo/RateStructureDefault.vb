Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports TIMSS.Shared

Namespace ProductInfo

''' <summary>
''' One rate structure default record. Its field values live in the base BusinessObject and are
''' reached by name through Getter and Setter.
''' </summary>
<Serializable>
<Description("Rate Structure Default")>
Public Class RateStructureDefault
	Inherits BusinessObject
	''' <summary>
	''' One shared logger serves every instance of the class.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	''' <summary>
	''' With no argument, this class passes no container, row or schema to the base, so any starting
	''' state comes only from the base parameterless constructor.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub
	
	''' <summary>
	''' This matches the two-argument overload below except that the row is always Nothing, so the
	''' item starts with no row bound to it.
	''' </summary>
	Public Sub New(ByVal Container As BusinessObjectCollection)
		' Builds an item inside a container before any row exists, passing Nothing as the row.
		MyBase.New(Container, Nothing)
	End Sub
	
	''' <summary>
	''' Container and row go straight to the base and this class keeps neither. Its only field is
	''' the shared logger, so all field data lives in the base.
	''' </summary>
	Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
		MyBase.New(Container, Row)
	End Sub

	''' <summary>
	''' This takes a Schema but no container, and the base alone decides what the schema sets up for
	''' the item.
	''' </summary>
	Public Sub New(ByVal Schema As Schema)
		MyBase.New(Schema)
	End Sub
	
	''' <summary>
	''' Deserialization constructor. The formatter finds it by this exact parameter list, so the
	''' signature must not change.
	''' </summary>
	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
              ' Restoring state is left wholly to the base. The logger is a Shared field, not
              ' instance state, so this constructor has nothing of its own to read back.
              MyBase.New(info, context)
    End Sub
	
	''' <summary>
	''' The value is a Type, so reading it builds no collection. It only names which collection
	''' class the item belongs with.
	''' </summary>
	Public Overrides ReadOnly Property ContainerType() As Type
		Get
			' Ties this item to its collection type; it must stay RateStructureDefaults, the
			' collection that holds these objects.
			Return GetType(RateStructureDefaults)
		End Get
	End Property
	
	''' <summary>
	''' The trace is written before the base work, so a log line appears even if the base call then
	''' fails and the method exits early.
	''' </summary>
	Protected Overrides Sub AddTransientPropertiesForSerialization()
		' This override only adds a debug trace. The base call must remain so that transient
		' properties are still written.
		_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		' Removing this line would still compile, because the override would be complete with just
		' the trace, but it would silently skip whatever the base writes.
		MyBase.AddTransientPropertiesForSerialization()
	End Sub
	
	''' <summary>
	''' This has the same trace-then-delegate shape as the serialization hook above, so matching
	''' trace lines show that both directions ran for this class.
	''' </summary>
	Protected Overrides Sub DeserializeTransientProperties()
		' Only a debug trace is added here. The base call must remain so that transient properties
		' are still restored.
		_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
		' The trace before this call records entry only, so it says nothing about whether
		' restoring succeeded.
		MyBase.DeserializeTransientProperties()
	End Sub
    
				''' <summary>
				''' PropertyDescriptors keeps only members carrying this attribute, so removing it
				''' would drop ActiveFlag from that result even though its name stays at index 0 of
				''' the list.
				''' </summary>
				<Bindable(True)>
	Public Overridable Property ActiveFlag() As Boolean
		Get
			' Each value is stored under its field name string. The same string must appear in
			' Getter, Setter and the descriptor list, and a mismatch only shows up at run time. If
			' Getter returns Nothing, CType yields the type's default instead of throwing: False,
			' 0, or Date.MinValue for dates.
			Return CType(Getter("ActiveFlag"), Boolean)
		End Get
		Set (value As Boolean)
            ' The Boolean is boxed to Object for Setter, and the string "ActiveFlag" is the only
            ' thing tying this write to the value Getter later returns.
            Setter("ActiveFlag", value)
		End Set
	End Property
				
    				''' <summary>
    				''' An unset AddedBy reads as Nothing rather than an empty string, because CType
    				''' of Nothing to String yields Nothing. String.IsNullOrEmpty covers both cases.
    				''' </summary>
    				<Bindable(True)>
	Public Overridable ReadOnly Property AddedBy() As String
		Get
			' The audit fields have no setter, so callers cannot assign them through this class.
			Return CType(Getter("AddedBy"), String)
		End Get
	End Property
				
    				<Bindable(True)>
	Public Overridable ReadOnly Property AddedOn() As Date
		Get
			' Since a missing value reads as Date.MinValue, an unset AddedOn cannot be told apart
			' from one actually stored as that value.
			Return CType(Getter("AddedOn"), Date)
		End Get
	End Property
				
    				<Bindable(True)>
	Public Overridable Property AdvertisingCumAmount() As Decimal
		Get
			' CType from Object also parses numeric text, so "12.50" reads as 12.5D. A non-numeric
			' string, or DBNull.Value if Getter returns it, makes CType throw InvalidCastException
			' instead of defaulting to 0.
			Return CType(Getter("AdvertisingCumAmount"), Decimal)
		End Get
		Set (value As Decimal)
            Setter("AdvertisingCumAmount", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property AdvertisingFytdAmount() As Decimal
		Get
			Return CType(Getter("AdvertisingFytdAmount"), Decimal)
		End Get
		Set (value As Decimal)
            Setter("AdvertisingFytdAmount", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property AdvertisingParentProduct() As String
		Get
			Return CType(Getter("AdvertisingParentProduct"), String)
		End Get
		Set (value As String)
            Setter("AdvertisingParentProduct", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property AdvertisingProductCode() As String
		Get
			Return CType(Getter("AdvertisingProductCode"), String)
		End Get
		Set (value As String)
            Setter("AdvertisingProductCode", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property AdvertisingPurchaseSinceDate() As Date
		Get
			' If Getter hands back text rather than a Date, CType parses it with the current
			' culture, so the same day and month digits can be read differently under different
			' locales.
			Return CType(Getter("AdvertisingPurchaseSinceDate"), Date)
		End Get
		Set (value As Date)
            Setter("AdvertisingPurchaseSinceDate", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property AdvertisingValue() As Decimal
		Get
			Return CType(Getter("AdvertisingValue"), Decimal)
		End Get
		Set (value As Decimal)
            Setter("AdvertisingValue", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property AdvertisingYtdAmount() As Decimal
		Get
			Return CType(Getter("AdvertisingYtdAmount"), Decimal)
		End Get
		Set (value As Decimal)
            Setter("AdvertisingYtdAmount", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable ReadOnly Property ChangedBy() As String
		Get
			Return CType(Getter("ChangedBy"), String)
		End Get
	End Property
				
    				<Bindable(True)>
	Public Overridable ReadOnly Property ChangedOn() As Date
		Get
			Return CType(Getter("ChangedOn"), Date)
		End Get
	End Property
				
    				''' <summary>
    				''' Long holds 64 bits, so any stored value within Long range reads as is. A
    				''' Decimal beyond Long.MaxValue would make CType throw OverflowException rather
    				''' than wrap.
    				''' </summary>
    				<Bindable(True)>
	Public Overridable ReadOnly Property ConcurrencyId() As Long
		Get
			' Read-only like the audit fields, so callers cannot change it through this property.
			Return CType(Getter("ConcurrencyId"), Long)
		End Get
	End Property
				
    				<Bindable(True)>
	Public Overridable Property Description() As String
		Get
			Return CType(Getter("Description"), String)
		End Get
		Set (value As String)
            Setter("Description", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property ExhibitionConsecutiveShows() As Long
		Get
			Return CType(Getter("ExhibitionConsecutiveShows"), Long)
		End Get
		Set (value As Long)
            Setter("ExhibitionConsecutiveShows", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property ExhibitionParentProduct() As String
		Get
			Return CType(Getter("ExhibitionParentProduct"), String)
		End Get
		Set (value As String)
            Setter("ExhibitionParentProduct", value)
		End Set
	End Property
				
    				''' <summary>
    				''' The setter passes the Long as given. Nothing in this class limits its range,
    				''' so negative or zero values are stored unchanged.
    				''' </summary>
    				<Bindable(True)>
	Public Overridable Property ExhibitionPriorityValue() As Long
		Get
			Return CType(Getter("ExhibitionPriorityValue"), Long)
		End Get
		Set (value As Long)
            Setter("ExhibitionPriorityValue", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property ExhibitionProductCode() As String
		Get
			Return CType(Getter("ExhibitionProductCode"), String)
		End Get
		Set (value As String)
            Setter("ExhibitionProductCode", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property ExhibitionSinceDate() As Date
		Get
			Return CType(Getter("ExhibitionSinceDate"), Date)
		End Get
		Set (value As Date)
            Setter("ExhibitionSinceDate", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property ExhibitionTotalShows() As Long
		Get
			Return CType(Getter("ExhibitionTotalShows"), Long)
		End Get
		Set (value As Long)
            Setter("ExhibitionTotalShows", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property FundRaisingCustomerTypeCode() As String
		Get
			Return CType(Getter("FundRaisingCustomerTypeCode"), String)
		End Get
		Set (value As String)
            Setter("FundRaisingCustomerTypeCode", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property FundRaisingRecognitionSinceDate() As Date
		Get
			Return CType(Getter("FundRaisingRecognitionSinceDate"), Date)
		End Get
		Set (value As Date)
            Setter("FundRaisingRecognitionSinceDate", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property FundRaisingRecognitionStructure() As String
		Get
			Return CType(Getter("FundRaisingRecognitionStructure"), String)
		End Get
		Set (value As String)
            Setter("FundRaisingRecognitionStructure", value)
		End Set
	End Property
				
    				''' <summary>
    				''' CType to Boolean maps a numeric 0 to False and any non-zero value, such as 1
    				''' or -1, to True. A string must be "True", "False" or numeric text, or the
    				''' conversion throws.
    				''' </summary>
    				<Bindable(True)>
	Public Overridable Property IncludeSubsidiariesFlag() As Boolean
		Get
			Return CType(Getter("IncludeSubsidiariesFlag"), Boolean)
		End Get
		Set (value As Boolean)
            Setter("IncludeSubsidiariesFlag", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property LimitAssociateMembersFlag() As Boolean
		Get
			Return CType(Getter("LimitAssociateMembersFlag"), Boolean)
		End Get
		Set (value As Boolean)
            Setter("LimitAssociateMembersFlag", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property LimitEmployeeMembersFlag() As Boolean
		Get
			Return CType(Getter("LimitEmployeeMembersFlag"), Boolean)
		End Get
		Set (value As Boolean)
            Setter("LimitEmployeeMembersFlag", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property MasterCustomerId() As String
		Get
			Return CType(Getter("MasterCustomerId"), String)
		End Get
		Set (value As String)
            Setter("MasterCustomerId", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property MemberParentProduct() As String
		Get
			Return CType(Getter("MemberParentProduct"), String)
		End Get
		Set (value As String)
            Setter("MemberParentProduct", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property MemberProductCode() As String
		Get
			Return CType(Getter("MemberProductCode"), String)
		End Get
		Set (value As String)
            Setter("MemberProductCode", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property OrganizationId() As String
		Get
			Return CType(Getter("OrganizationId"), String)
		End Get
		Set (value As String)
            Setter("OrganizationId", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property OrganizationUnitId() As String
		Get
			Return CType(Getter("OrganizationUnitId"), String)
		End Get
		Set (value As String)
            Setter("OrganizationUnitId", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property ParentMasterCustomerId() As String
		Get
			Return CType(Getter("ParentMasterCustomerId"), String)
		End Get
		Set (value As String)
            Setter("ParentMasterCustomerId", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property ParentMemberParentProduct() As String
		Get
			Return CType(Getter("ParentMemberParentProduct"), String)
		End Get
		Set (value As String)
            Setter("ParentMemberParentProduct", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property ParentMemberProductCode() As String
		Get
			Return CType(Getter("ParentMemberProductCode"), String)
		End Get
		Set (value As String)
            Setter("ParentMemberProductCode", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property ParentPurchasingGroup() As String
		Get
			Return CType(Getter("ParentPurchasingGroup"), String)
		End Get
		Set (value As String)
            Setter("ParentPurchasingGroup", value)
		End Set
	End Property
				
    				''' <summary>
    				''' Integer is 32 bits. A stored value such as 3,000,000,000 exceeds
    				''' Integer.MaxValue of 2,147,483,647, so CType throws OverflowException instead
    				''' of truncating.
    				''' </summary>
    				<Bindable(True)>
	Public Overridable Property ParentSubCustomerId() As Integer
		Get
			Return CType(Getter("ParentSubCustomerId"), Integer)
		End Get
		Set (value As Integer)
            Setter("ParentSubCustomerId", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property PurchasingGroup() As String
		Get
			Return CType(Getter("PurchasingGroup"), String)
		End Get
		Set (value As String)
            Setter("PurchasingGroup", value)
		End Set
	End Property
				
    				''' <summary>
    				''' Unlike ConcurrencyId, this identifier has a setter, so code can reassign it
    				''' through this class.
    				''' </summary>
    				<Bindable(True)>
	Public Overridable Property RateStructureDefaultId() As Long
		Get
			Return CType(Getter("RateStructureDefaultId"), Long)
		End Get
		Set (value As Long)
            Setter("RateStructureDefaultId", value)
		End Set
	End Property
				
    				''' <summary>
    				''' SubCustomerId and ParentSubCustomerId are the only Integer properties in
    				''' this class. Every other numeric field is Long or Decimal, so their range
    				''' limits differ.
    				''' </summary>
    				<Bindable(True)>
	Public Overridable Property SubCustomerId() As Integer
		Get
			Return CType(Getter("SubCustomerId"), Integer)
		End Get
		Set (value As Integer)
            Setter("SubCustomerId", value)
		End Set
	End Property
				
    				''' <summary>
    				''' Nothing in this class trims or checks a code like this before Setter stores
    				''' it, and Nothing itself may be assigned.
    				''' </summary>
    				<Bindable(True)>
	Public Overridable Property BillShipCode() As String
		Get
			Return CType(Getter("BillShipCode"), String)
		End Get
		Set (value As String)
            Setter("BillShipCode", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property CustomerClassCode() As String
		Get
			Return CType(Getter("CustomerClassCode"), String)
		End Get
		Set (value As String)
            Setter("CustomerClassCode", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property CustomerStatusCode() As String
		Get
			Return CType(Getter("CustomerStatusCode"), String)
		End Get
		Set (value As String)
            Setter("CustomerStatusCode", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property FundRaisingAppeal() As String
		Get
			Return CType(Getter("FundRaisingAppeal"), String)
		End Get
		Set (value As String)
            Setter("FundRaisingAppeal", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property FundRaisingCampaign() As String
		Get
			Return CType(Getter("FundRaisingCampaign"), String)
		End Get
		Set (value As String)
            Setter("FundRaisingCampaign", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property FundRaisingFund() As String
		Get
			Return CType(Getter("FundRaisingFund"), String)
		End Get
		Set (value As String)
            Setter("FundRaisingFund", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property FundRaisingRecognitionLevel() As String
		Get
			Return CType(Getter("FundRaisingRecognitionLevel"), String)
		End Get
		Set (value As String)
            Setter("FundRaisingRecognitionLevel", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property MemberOrganizationUnitId() As String
		Get
			Return CType(Getter("MemberOrganizationUnitId"), String)
		End Get
		Set (value As String)
            Setter("MemberOrganizationUnitId", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property ParentCustomerClassCode() As String
		Get
			Return CType(Getter("ParentCustomerClassCode"), String)
		End Get
		Set (value As String)
            Setter("ParentCustomerClassCode", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property ParentCustomerStatusCode() As String
		Get
			Return CType(Getter("ParentCustomerStatusCode"), String)
		End Get
		Set (value As String)
            Setter("ParentCustomerStatusCode", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property ParentMemberOrganizationUnitId() As String
		Get
			Return CType(Getter("ParentMemberOrganizationUnitId"), String)
		End Get
		Set (value As String)
            Setter("ParentMemberOrganizationUnitId", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property RateStructure() As String
		Get
			Return CType(Getter("RateStructure"), String)
		End Get
		Set (value As String)
            Setter("RateStructure", value)
		End Set
	End Property
				

    ''' <summary>
    ''' Shadows hides the base member of the same name instead of overriding it. Calls are bound by
    ''' the static type, so a call made through a BusinessObject reference reaches the base version;
    ''' callers wanting this list must name RateStructureDefault.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() as PropertyDescriptorCollection
        ' The function touches no instance state, so it runs without any RateStructureDefault
        ' object, but it does rely on [Global].App to find the type and its descriptors.
        Dim properties as PropertyDescriptorCollection
        ' These names fix the order of the returned descriptors. They are alphabetical, unlike the
        ' declarations above, where BillShipCode through RateStructure are declared last. A new
        ' bindable property needs its name added here, spelled exactly as its property. Otherwise
        ' its position falls to the collection's default sort after all the listed names.
        Dim saProperties(51) as string
        ' There is a single slot because one filter is applied, the Bindable(True) attribute set
        ' further down.
        Dim attributes (0) As System.Attribute

        ' ActiveFlag is first, so if the mapped type exposes it as bindable, it heads the returned
        ' collection.
        saProperties(0) = "ActiveFlag"
        saProperties(1) = "AddedBy"
        saProperties(2) = "AddedOn"
        saProperties(3) = "AdvertisingCumAmount"
        saProperties(4) = "AdvertisingFytdAmount"
        saProperties(5) = "AdvertisingParentProduct"
        saProperties(6) = "AdvertisingProductCode"
        saProperties(7) = "AdvertisingPurchaseSinceDate"
        saProperties(8) = "AdvertisingValue"
        saProperties(9) = "AdvertisingYtdAmount"
        ' BillShipCode falls at 10 by spelling, between AdvertisingYtdAmount and ChangedBy, even
        ' though its property is declared after SubCustomerId.
        saProperties(10) = "BillShipCode"
        saProperties(11) = "ChangedBy"
        saProperties(12) = "ChangedOn"
        saProperties(13) = "ConcurrencyId"
        saProperties(14) = "CustomerClassCode"
        saProperties(15) = "CustomerStatusCode"
        saProperties(16) = "Description"
        saProperties(17) = "ExhibitionConsecutiveShows"
        saProperties(18) = "ExhibitionParentProduct"
        saProperties(19) = "ExhibitionPriorityValue"
        saProperties(20) = "ExhibitionProductCode"
        saProperties(21) = "ExhibitionSinceDate"
        saProperties(22) = "ExhibitionTotalShows"
        ' The late-declared FundRaising names are interleaved with the earlier ones by spelling:
        ' Appeal at 23, Campaign at 24, Fund at 26 and RecognitionLevel at 27.
        saProperties(23) = "FundRaisingAppeal"
        saProperties(24) = "FundRaisingCampaign"
        saProperties(25) = "FundRaisingCustomerTypeCode"
        saProperties(26) = "FundRaisingFund"
        saProperties(27) = "FundRaisingRecognitionLevel"
        saProperties(28) = "FundRaisingRecognitionSinceDate"
        saProperties(29) = "FundRaisingRecognitionStructure"
        saProperties(30) = "IncludeSubsidiariesFlag"
        saProperties(31) = "LimitAssociateMembersFlag"
        saProperties(32) = "LimitEmployeeMembersFlag"
        saProperties(33) = "MasterCustomerId"
        ' MemberOrganizationUnitId comes before MemberParentProduct because, after the shared
        ' "Member" prefix, "O" sorts ahead of "P".
        saProperties(34) = "MemberOrganizationUnitId"
        saProperties(35) = "MemberParentProduct"
        saProperties(36) = "MemberProductCode"
        saProperties(37) = "OrganizationId"
        saProperties(38) = "OrganizationUnitId"
        ' After "Parent", "C" sorts before "M", so both ParentCustomer names come before
        ' ParentMasterCustomerId at 41.
        saProperties(39) = "ParentCustomerClassCode"
        saProperties(40) = "ParentCustomerStatusCode"
        saProperties(41) = "ParentMasterCustomerId"
        saProperties(42) = "ParentMemberOrganizationUnitId"
        saProperties(43) = "ParentMemberParentProduct"
        saProperties(44) = "ParentMemberProductCode"
        saProperties(45) = "ParentPurchasingGroup"
        saProperties(46) = "ParentSubCustomerId"
        saProperties(47) = "PurchasingGroup"
        ' RateStructure is a prefix of RateStructureDefaultId, and a prefix sorts before any
        ' longer name that extends it, so RateStructure takes 48 and the Id takes 49.
        saProperties(48) = "RateStructure"
        saProperties(49) = "RateStructureDefaultId"
        ' Entries 0 to 50 give 51 names, one for each of the 51 bindable properties declared
        ' above, with none missing or repeated.
        saProperties(50) = "SubCustomerId"
        ' Only properties marked Bindable(True) are returned. A name listed above whose property
        ' lacks the attribute is simply absent from the result.
        attributes(0) = new System.ComponentModel.BindableAttribute(True)
        ' Descriptors are read from the type that App maps for RateStructureDefault, which need
        ' not be this class itself.
        properties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(getType(RateStructureDefault)), attributes)
        ' PropertyDescriptorCollection.Sort with a name array puts the listed names first, in
        ' array order, and then the remaining properties in the default order.
        Return properties.Sort(saProperties)
    End Function
End Class
End Namespace
