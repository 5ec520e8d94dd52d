' Defines a data-bound business object for a marketing list master record, where each public
' property is a thin wrapper that reads or writes a named value through the inherited Getter and
' Setter calls. The constructors forward to the base class, so an instance can start empty, be
' tied to a container collection, wrap an existing DataRow, be built from a Schema, or be rebuilt
' from serialization data. The two serialization hooks only log and then defer to the base.
' PropertyDescriptors gathers the Bindable(True) properties and returns them in a fixed order
' given by a string list, so each property name is written both in its accessor and in that list
' and the two must be kept in step.
Imports System
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Collections.Generic
Imports Milerel.API.Core
Imports Milerel.Logging

Imports TIMSS.Shared

Namespace MarketingInfo

''' <summary>
''' The Serializable attribute marks the whole class for runtime serialization, and the Description
''' attribute gives the readable name that component-model tools can display for the type.
''' </summary>
<Serializable(), Description("Marketing List Master")> _
Public Class MarketingListMaster
    Inherits BusinessObject

    ''' <summary>
    ''' Shared by every instance of the class and used only by the two serialization hooks below;
    ''' each message is logged against the instance's BusinessContext rather than a global context.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ' ======================================================
    '  C O N S T R U C T O R S
    ' ======================================================

    Public Sub New()
        ' Parameterless construction leaves all setup to the base class, so no container, row or
        ' schema is attached here.
        MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' Passes Nothing as the row, so the object joins the given container without existing row
        ' data; this is the same as calling the two-argument constructor with a null row.
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        ' Wraps an existing DataRow inside the given container; the property getters below then
        ' read whatever the base class exposes for that row.
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        ' Builds the object from a Schema alone, with no container or row supplied at this level.
        MyBase.New(Schema)
    End Sub

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Has the standard signature used when rebuilding a serialized object, and hands the
        ' stored data straight to the base class without reading any fields itself.
        MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Names MarketingListMasters as the collection type paired with this class; a change
            ' here alters the container type the base class reports for this object.
            Return GetType(MarketingListMasters)
        End Get
    End Property

    ' ======================================================
    '  S E R I A L I Z A T I O N
    ' ======================================================

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Runs before serialization; the class adds no transient values of its own, so the only
        ' work is this debug trace followed by the base call.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        ' The base call must stay, since it handles the transient state that the base class keeps.
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        ' Counterpart to AddTransientPropertiesForSerialization, run after deserialization; again
        ' only a trace before deferring to the base.
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        ' Dropping this call would skip the base class's restoration of its transient values.
        MyBase.DeserializeTransientProperties()
    End Sub

    ' ======================================================
    '  P R O P E R T I E S
    ' ======================================================

	<
		Bindable(True)
	> _
    Public Overridable Property OrganizationId() As String
        Get
            ' Each accessor passes its own property name as the key string; that string must also
            ' match the entry in PropertyDescriptors, or renaming one without the other leaves the
            ' property outside the fixed order.
            Return Getter("OrganizationId")
        End Get
        Set(Value As String)
            ' Writes go through Setter with the same key as the getter, so reads and writes always
            ' target the same named value.
            Setter("OrganizationId", Value)

        End Set
    End Property

	<
		Bindable(True)
	> _
	Public Overridable Property OrganizationUnitId() As String
		Get
			Return Getter("OrganizationUnitId")
		End Get
		Set(Value As String)
			Setter("OrganizationUnitId", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ListCode() As String
		Get
			Return Getter("ListCode")
		End Get
		Set(Value As String)
			Setter("ListCode", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ListCategory() As String
		Get
			Return Getter("ListCategory")
		End Get
		Set(Value As String)
			Setter("ListCategory", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property Description() As String
		Get
			Return Getter("Description")
		End Get
		Set(Value As String)
			Setter("Description", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ListOwner() As String
		Get
			Return Getter("ListOwner")
		End Get
		Set(Value As String)
			Setter("ListOwner", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ListCost() As Decimal
		Get
			' The value from Getter is converted to Decimal on return, so a stored value that
			' cannot convert raises a cast error here instead of at the caller.
			Return Getter("ListCost")
		End Get
		Set(Value As Decimal)
			Setter("ListCost", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ListCreationDate() As DateTime
		Get
			' Returned as DateTime, a value type, so this property can never report Nothing to
			' callers; whatever Getter yields must convert to a date.
			Return Getter("ListCreationDate")
		End Get
		Set(Value As DateTime)
			Setter("ListCreationDate", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ListExpirationDate() As DateTime
		Get
			Return Getter("ListExpirationDate")
		End Get
		Set(Value As DateTime)
			Setter("ListExpirationDate", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ExcludeRemovalFlag() As Boolean
		Get
			' Converted to Boolean on return; every Flag property with a Boolean type follows this
			' pattern.
			Return Getter("ExcludeRemovalFlag")
		End Get
		Set(Value As Boolean)
			Setter("ExcludeRemovalFlag", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property RecordsUploaded() As Long
		Get
			' The count properties from here on are typed Long, so a stored value must fit the
			' 64-bit signed range when converted on return.
			Return Getter("RecordsUploaded")
		End Get
		Set(Value As Long)
			Setter("RecordsUploaded", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property RecordsRejected() As Long
		Get
			Return Getter("RecordsRejected")
		End Get
		Set(Value As Long)
			Setter("RecordsRejected", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property CustomersReferenced() As Long
		Get
			Return Getter("CustomersReferenced")
		End Get
		Set(Value As Long)
			Setter("CustomersReferenced", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ProspectsReferenced() As Long
		Get
			Return Getter("ProspectsReferenced")
		End Get
		Set(Value As Long)
			Setter("ProspectsReferenced", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property NewProspectsAdded() As Long
		Get
			Return Getter("NewProspectsAdded")
		End Get
		Set(Value As Long)
			Setter("NewProspectsAdded", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property RemovalsRejected() As Long
		Get
			Return Getter("RemovalsRejected")
		End Get
		Set(Value As Long)
			Setter("RemovalsRejected", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property MailUseFlag() As Boolean
		Get
			Return Getter("MailUseFlag")
		End Get
		Set(Value As Boolean)
			Setter("MailUseFlag", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property MailUseNumber() As Decimal
		Get
			Return Getter("MailUseNumber")
		End Get
		Set(Value As Decimal)
			Setter("MailUseNumber", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property PhoneUseFlag() As Boolean
		Get
			Return Getter("PhoneUseFlag")
		End Get
		Set(Value As Boolean)
			Setter("PhoneUseFlag", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property PhoneUseNumber() As Decimal
		Get
			Return Getter("PhoneUseNumber")
		End Get
		Set(Value As Decimal)
			Setter("PhoneUseNumber", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property FaxUseFlag() As Boolean
		Get
			Return Getter("FaxUseFlag")
		End Get
		Set(Value As Boolean)
			Setter("FaxUseFlag", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property FaxUseNumber() As Decimal
		Get
			Return Getter("FaxUseNumber")
		End Get
		Set(Value As Decimal)
			Setter("FaxUseNumber", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property EmailUseFlag() As Boolean
		Get
			Return Getter("EmailUseFlag")
		End Get
		Set(Value As Boolean)
			Setter("EmailUseFlag", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property EmailUseNumber() As Decimal
		Get
			Return Getter("EmailUseNumber")
		End Get
		Set(Value As Decimal)
			Setter("EmailUseNumber", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property CombinedUseFlag() As Boolean
		Get
			Return Getter("CombinedUseFlag")
		End Get
		Set(Value As Boolean)
			Setter("CombinedUseFlag", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property CombinedUseNumber() As Decimal
		Get
			Return Getter("CombinedUseNumber")
		End Get
		Set(Value As Decimal)
			Setter("CombinedUseNumber", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property Comments() As String
		Get
			Return Getter("Comments")
		End Get
		Set(Value As String)
			Setter("Comments", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property UsageExhaustedFlag() As Boolean
		Get
			Return Getter("UsageExhaustedFlag")
		End Get
		Set(Value As Boolean)
			Setter("UsageExhaustedFlag", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ListDeletedFlag() As Boolean
		Get
			Return Getter("ListDeletedFlag")
		End Get
		Set(Value As Boolean)
			Setter("ListDeletedFlag", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ListDeletedDate() As DateTime
		Get
			Return Getter("ListDeletedDate")
		End Get
		Set(Value As DateTime)
			Setter("ListDeletedDate", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ListDeletedOperator() As String
		Get
			Return Getter("ListDeletedOperator")
		End Get
		Set(Value As String)
			Setter("ListDeletedOperator", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ListFilePath() As String
		Get
			Return Getter("ListFilePath")
		End Get
		Set(Value As String)
			Setter("ListFilePath", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ListQueryName() As String
		Get
			Return Getter("ListQueryName")
		End Get
		Set(Value As String)
			Setter("ListQueryName", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property QueryCustomerField() As String
		Get
			Return Getter("QueryCustomerField")
		End Get
		Set(Value As String)
			Setter("QueryCustomerField", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property SubmittedJobId() As Long
		Get
			Return Getter("SubmittedJobId")
		End Get
		Set(Value As Long)
			Setter("SubmittedJobId", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable ReadOnly Property AddedBy() As String
		Get
			' The audit properties from here through ConcurrencyId are read-only: they expose no
			' Setter, so their values can only come from the underlying data, not from callers of
			' this class.
			Return Getter("AddedBy")
		End Get
	End Property

	<
		Bindable(True)
	> _
	Public Overridable ReadOnly Property AddedOn() As DateTime
		Get
			Return Getter("AddedOn")
		End Get
	End Property

	<
		Bindable(True)
	> _
	Public Overridable ReadOnly Property ChangedBy() As String
		Get
			Return Getter("ChangedBy")
		End Get
	End Property

	<
		Bindable(True)
	> _
	Public Overridable ReadOnly Property ChangedOn() As DateTime
		Get
			Return Getter("ChangedOn")
		End Get
	End Property

	<
		Bindable(True)
	> _
	Public Overridable ReadOnly Property ConcurrencyId() As Long
		Get
			' Read-only like the audit fields; callers can inspect this Long but never set it
			' through this class.
			Return Getter("ConcurrencyId")
		End Get
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property SendToLyrisFlag() As Boolean
		Get
			Return Getter("SendToLyrisFlag")
		End Get
		Set(Value As Boolean)
			Setter("SendToLyrisFlag", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property LyrisTemplate() As String
		Get
			Return Getter("LyrisTemplate")
		End Get
		Set(Value As String)
			Setter("LyrisTemplate", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property LyrisSegmentFlag() As String
		Get
			' Unlike the other Flag properties this one is typed String, so callers compare its
			' text instead of testing a Boolean.
			Return Getter("LyrisSegmentFlag")
		End Get
		Set(Value As String)
			Setter("LyrisSegmentFlag", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property LyrisSegmentName() As String
		Get
			Return Getter("LyrisSegmentName")
		End Get
		Set(Value As String)
			Setter("LyrisSegmentName", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property MemberOnlyFlag() As Boolean
		Get
			Return Getter("MemberOnlyFlag")
		End Get
		Set(Value As Boolean)
			Setter("MemberOnlyFlag", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property PromotionalCommunicationListFlag() As Boolean
		Get
			Return Getter("PromotionalCommunicationListFlag")
		End Get
		Set(Value As Boolean)
			Setter("PromotionalCommunicationListFlag", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property DaQueryCategory() As String
		Get
			Return Getter("DaQueryCategory")
		End Get
		Set(Value As String)
			Setter("DaQueryCategory", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property BoQueryName() As String
		Get
			Return Getter("BoQueryName")
		End Get
		Set(Value As String)
			Setter("BoQueryName", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property BoParentFolder() As String
		Get
			Return Getter("BoParentFolder")
		End Get
		Set(Value As String)
			Setter("BoParentFolder", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property HouseholdsReferenced() As Long
		Get
			Return Getter("HouseholdsReferenced")
		End Get
		Set(Value As Long)
			Setter("HouseholdsReferenced", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ExcludedCampaignFundAppeal() As String
		Get
			Return Getter("ExcludedCampaignFundAppeal")
		End Get
		Set(Value As String)
			Setter("ExcludedCampaignFundAppeal", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ExcludedProductId() As Long
		Get
			' Typed Long although the neighbouring exclusion values are String codes, so a stored
			' value must convert to a number.
			Return Getter("ExcludedProductId")
		End Get
		Set(Value As Long)
			Setter("ExcludedProductId", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property CreationMethodCode() As String
		Get
			Return Getter("CreationMethodCode")
		End Get
		Set(Value As String)
			Setter("CreationMethodCode", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ListSourceCode() As String
		Get
			Return Getter("ListSourceCode")
		End Get
		Set(Value As String)
			Setter("ListSourceCode", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property DepartmentCode() As String
		Get
			Return Getter("DepartmentCode")
		End Get
		Set(Value As String)
			Setter("DepartmentCode", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property CampaignCode() As String
		Get
			Return Getter("CampaignCode")
		End Get
		Set(Value As String)
			Setter("CampaignCode", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property UsageLimitCode() As String
		Get
			Return Getter("UsageLimitCode")
		End Get
		Set(Value As String)
			Setter("UsageLimitCode", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property RegenerationFrequencyCode() As String
		Get
			Return Getter("RegenerationFrequencyCode")
		End Get
		Set(Value As String)
			Setter("RegenerationFrequencyCode", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property CommunicationPurposeCode() As String
		Get
			Return Getter("CommunicationPurposeCode")
		End Get
		Set(Value As String)
			Setter("CommunicationPurposeCode", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ListSubjectCode() As String
		Get
			Return Getter("ListSubjectCode")
		End Get
		Set(Value As String)
			Setter("ListSubjectCode", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property OptInInterestAreaCode() As String
		Get
			Return Getter("OptInInterestAreaCode")
		End Get
		Set(Value As String)
			Setter("OptInInterestAreaCode", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property OptInProcessingCode() As String
		Get
			Return Getter("OptInProcessingCode")
		End Get
		Set(Value As String)
			Setter("OptInProcessingCode", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property HouseholdInclusionRuleCode() As String
		Get
			Return Getter("HouseholdInclusionRuleCode")
		End Get
		Set(Value As String)
			Setter("HouseholdInclusionRuleCode", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ExclusionOrderTypeCode() As String
		Get
			Return Getter("ExclusionOrderTypeCode")
		End Get
		Set(Value As String)
			Setter("ExclusionOrderTypeCode", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ExclusionOrderObjectCode() As String
		Get
			Return Getter("ExclusionOrderObjectCode")
		End Get
		Set(Value As String)
			Setter("ExclusionOrderObjectCode", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property ExclusionTimeframeCode() As String
		Get
			Return Getter("ExclusionTimeframeCode")
		End Get
		Set(Value As String)
			Setter("ExclusionTimeframeCode", Value)

		End Set
	End Property

	<
		Bindable(True)
	> _
	Public Overridable Property OptInInterestAreaSubcode() As String
		Get
			Return Getter("OptInInterestAreaSubcode")
		End Get
		Set(Value As String)
			' Last property of the class; it is also the last named entry in the
			' PropertyDescriptors order list.
			Setter("OptInInterestAreaSubcode", Value)
		End Set
	End Property

    ' ======================================================
    '  P R O P E R T Y   A T T R I B U T E S
    ' ======================================================

    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        ' Fixes the order in which descriptors are returned: names listed here come first in this
        ' order, and a Bindable property missing from the list would be placed after the listed
        ' ones instead of by this list. The list order differs from the declaration order above,
        ' for example CreationMethodCode follows ListCode here.
        Dim descriptorList() As String = { _
			"OrganizationId", _
             "OrganizationUnitId", _
			"ListCode", _
			"CreationMethodCode", _
            "ListSourceCode", _
            "ListCategory", _
            "DepartmentCode", _
            "CampaignCode", _
            "Description", _
            "ListOwner", _
            "ListCost", _
            "ListCreationDate", _
            "ListExpirationDate", _
            "ExcludeRemovalFlag", _
            "RecordsUploaded", _
            "RecordsRejected", _
            "CustomersReferenced", _
            "ProspectsReferenced", _
            "NewProspectsAdded", _
            "RemovalsRejected", _
            "UsageLimitCode", _
            "MailUseFlag", _
            "MailUseNumber", _
            "PhoneUseFlag", _
            "PhoneUseNumber", _
            "FaxUseFlag", _
            "FaxUseNumber", _
            "EmailUseFlag", _
            "EmailUseNumber", _
            "CombinedUseFlag", _
            "CombinedUseNumber", _
            "Comments", _
            "UsageExhaustedFlag", _
            "ListDeletedFlag", _
            "ListDeletedDate", _
            "ListDeletedOperator", _
            "ListFilePath", _
            "ListQueryName", _
            "QueryCustomerField", _
            "SubmittedJobId", _
            "AddedBy", _
            "AddedOn", _
            "ChangedBy", _
            "ChangedOn", _
            "ConcurrencyId", _
            "SendToLyrisFlag", _
            "RegenerationFrequencyCode", _
            "LyrisTemplate", _
            "LyrisSegmentFlag", _
            "LyrisSegmentName", _
            "MemberOnlyFlag", _
            "PromotionalCommunicationListFlag", _
            "CommunicationPurposeCode", _
            "ListSubjectCode", _
            "OptInInterestAreaCode", _
			"OptInProcessingCode",
            "DaQueryCategory", _
            "BoQueryName", _
            "BoParentFolder", _
			"HouseholdsReferenced",
			"HouseholdInclusionRuleCode",
			"ExclusionOrderTypeCode",
			"ExclusionOrderObjectCode",
			"ExcludedCampaignFundAppeal",
			"ExcludedProductId",
			"ExclusionTimeframeCode",
			"OptInInterestAreaSubcode",
			Nothing}
		' Filter passed to the property lookup: only properties carrying Bindable(True) are
		' returned, so a new property added without that attribute will not appear in the result
		' even if its name is in the list.
		Dim attributeList() As Attribute = {New BindableAttribute(True)}

        ' Reads the properties of the type that App.GetAPITypeForInterface returns for
        ' MarketingListMaster, filtered by the attribute list; the read-only audit properties are
        ' included because they also carry Bindable(True).
        Dim originalCollection As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MarketingListMaster)), attributeList)
        ' PropertyDescriptorCollection.Sort returns a new collection and leaves originalCollection
        ' unchanged, so the ordered result must be taken from its return value.
        Dim sorted As PropertyDescriptorCollection = originalCollection.Sort(descriptorList)
        ' Declared Shared Shadows, so the version that runs depends on the class named in the
        ' call, not on the runtime type of any instance.
        Return sorted

    End Function

End Class

End Namespace
