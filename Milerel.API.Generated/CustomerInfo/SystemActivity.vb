' SystemActivity is a customer activity record that keeps all of CustomerActivity's behaviour and
' adds product, rate, committee and representing-customer fields, each stored in the base field
' store under its own name through Getter and Setter. Two inherited values, EmployerLabelName and
' IsActivityDocumentDeleteRequired, are carried across serialization in TransientPropertyList.
' AddTransientPropertiesForSerialization writes them before an object is serialized, and
' DeserializeTransientProperties reads them back afterwards. PropertyDescriptors gives data
' binding a fixed order for the bindable fields. The four shadowed document and follow-up
' functions always throw, so callers must reach the base implementations instead.
Option Explicit On
Option Strict On

Imports Milerel.API.Core
Imports System
Imports System.ComponentModel
Imports Milerel.Logging


Namespace CustomerInfo
	''' <summary>
    ''' System Activity
    ''' </summary>
	<Serializable()> _
	<Description("System Activity")> _
	Public Class SystemActivity
		Inherits Global.Milerel.API.Generated.CustomerInfo.CustomerActivity

		''' <summary>
		''' One logger is shared by all instances, and only the two serialization hooks write to it,
		''' each tagging its entry with the object's BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Each constructor only forwards to the base constructor with the same parameters, so any
		''' loading from a container, a DataRow, a schema or serialization info happens there.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' This serialization constructor has the (SerializationInfo, StreamingContext) signature,
		''' which the runtime looks for when it rebuilds a custom-serialized object; it adds nothing
		''' beyond the base.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Names SystemActivities, not the base collection type, as the collection that holds
		''' instances of this class.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(Global.Milerel.API.Generated.CustomerInfo.SystemActivities)
			End Get
		End Property

		''' <summary>
		''' The base entries are written first, then this class's two. Each of the two uses
		''' replace-or-add, so calling the hook again overwrites the earlier value and never inserts
		''' the key twice.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()

			If TransientPropertyList.ContainsKey("EmployerLabelName") Then
				TransientPropertyList("EmployerLabelName") = Me.EmployerLabelName
			Else
				TransientPropertyList.Add("EmployerLabelName", Me.EmployerLabelName)
			End If
			If TransientPropertyList.ContainsKey("IsActivityDocumentDeleteRequired") Then
				TransientPropertyList("IsActivityDocumentDeleteRequired") = Me.IsActivityDocumentDeleteRequired
			Else
				TransientPropertyList.Add("IsActivityDocumentDeleteRequired", Me.IsActivityDocumentDeleteRequired)
			End If
		End Sub

		''' <summary>
		''' The two keys read here must match the keys written in
		''' AddTransientPropertiesForSerialization. If a stored value is Nothing, CType gives
		''' Nothing for the name and False for the flag.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()

			Me.EmployerLabelName = CType(TransientPropertyList("EmployerLabelName"), String)
			Me.IsActivityDocumentDeleteRequired = CType(TransientPropertyList("IsActivityDocumentDeleteRequired"), Boolean)
		End Sub

		''' <summary>
		''' Every property below uses the same pattern, in which the string key passed to Getter and
		''' Setter is the property's own name. Bindable(True) is what lets PropertyDescriptors pick
		''' the property up. If Getter returns Nothing, CType gives 0 for the numeric properties and
		''' DateTime.MinValue for the date properties.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ParentProduct() As String
			Get
				Return CType(Getter("ParentProduct"), String)
			End Get
			Set(value As String)
				Setter("ParentProduct", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property ProductCode() As String
			Get
				Return CType(Getter("ProductCode"), String)
			End Get
			Set(value As String)
				Setter("ProductCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property BaseTotalAmount() As Decimal
			Get
				Return CType(Getter("BaseTotalAmount"), Decimal)
			End Get
			Set(value As Decimal)
				Setter("BaseTotalAmount", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property OrderQuantity() As Long
			Get
				Return CType(Getter("OrderQuantity"), Long)
			End Get
			Set(value As Long)
				Setter("OrderQuantity", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property CommitteeMemberId() As Long
			Get
				Return CType(Getter("CommitteeMemberId"), Long)
			End Get
			Set(value As Long)
				Setter("CommitteeMemberId", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property CommitteeTermBeginDate() As System.DateTime
			Get
				Return CType(Getter("CommitteeTermBeginDate"), DateTime)
			End Get
			Set(value As System.DateTime)
				Setter("CommitteeTermBeginDate", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property CommitteeTermEndDate() As System.DateTime
			Get
				Return CType(Getter("CommitteeTermEndDate"), DateTime)
			End Get
			Set(value As System.DateTime)
				Setter("CommitteeTermEndDate", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property RepresentingMasterCustomer() As String
			Get
				Return CType(Getter("RepresentingMasterCustomer"), String)
			End Get
			Set(value As String)
				Setter("RepresentingMasterCustomer", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property RepresentingSubCustomer() As Integer
			Get
				Return CType(Getter("RepresentingSubCustomer"), Integer)
			End Get
			Set(value As Integer)
				Setter("RepresentingSubCustomer", value)
			End Set
		End Property
		''' <summary>
		''' Shadows hides the inherited AbstractSubmissionId instead of overriding it, so this
		''' accessor runs only when the object is referenced as SystemActivity. A CustomerActivity
		''' reference reaches the base member.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Shadows Property AbstractSubmissionId() As Long
			Get
				Return CType(Getter("AbstractSubmissionId"), Long)
			End Get
			Set(value As Long)
				Setter("AbstractSubmissionId", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property RateStructure() As String
			Get
				Return CType(Getter("RateStructure"), String)
			End Get
			Set(value As String)
				Setter("RateStructure", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property RateCode() As String
			Get
				Return CType(Getter("RateCode"), String)
			End Get
			Set(value As String)
				Setter("RateCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property CommitteePositionCode() As String
			Get
				Return CType(Getter("CommitteePositionCode"), String)
			End Get
			Set(value As String)
				Setter("CommitteePositionCode", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property CommitteePositionSubCode() As String
			Get
				Return CType(Getter("CommitteePositionSubCode"), String)
			End Get
			Set(value As String)
				Setter("CommitteePositionSubCode", value)
			End Set
		End Property
		''' <summary>
		''' Builds the binding descriptor list for this type, limited to the properties marked
		''' Bindable(True) and arranged in the order listed below.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim c As PropertyDescriptorCollection
			' The names fill slots 0 to 70: the inherited activity fields come first, and the
			' fields added by this class follow from slot 57.
			Dim strPropertyOrder(71) As String
			Dim attrs(0) As Attribute

			strPropertyOrder(0) = "ActivityCode"
			strPropertyOrder(1) = "ActivitySubcode"
			strPropertyOrder(2) = "DRATATIXOperatorBranchCode"
			strPropertyOrder(3) = "DRATATIXStaffBranchCode"
			strPropertyOrder(4) = "CustomerActivityId"
			strPropertyOrder(5) = "OrganizationId"
			strPropertyOrder(6) = "OrganizationUnitId"
			strPropertyOrder(7) = "MasterCustomerId"
			strPropertyOrder(8) = "SubCustomerId"
			strPropertyOrder(9) = "Subsystem"
			strPropertyOrder(10) = "OrderNumber"
			strPropertyOrder(11) = "OrderLineNumber"
			strPropertyOrder(12) = "LetterId"
			strPropertyOrder(13) = "ActivityDate"
			strPropertyOrder(14) = "ActivityText"
			strPropertyOrder(15) = "AddressLabel"
			strPropertyOrder(16) = "PersonContacted"
			strPropertyOrder(17) = "StaffUserId"
			strPropertyOrder(18) = "ResolvedFlag"
			strPropertyOrder(19) = "ReferenceMasterCustomer"
			strPropertyOrder(20) = "ReferenceSubCustomer"
			strPropertyOrder(21) = "FollowupDate"
			strPropertyOrder(22) = "FollowupActionDate"
			strPropertyOrder(23) = "ParentActivityId"
			strPropertyOrder(24) = "Comments"
			strPropertyOrder(25) = "KeyCode"
			strPropertyOrder(26) = "MarketCode"
			strPropertyOrder(27) = "ListCode"
			strPropertyOrder(28) = "ProspectId"
			strPropertyOrder(29) = "DetailDisplayFlag"
			strPropertyOrder(30) = "AddedBy"
			strPropertyOrder(31) = "AddedOn"
			strPropertyOrder(32) = "ChangedBy"
			strPropertyOrder(33) = "ChangedOn"
			strPropertyOrder(34) = "ConcurrencyId"
			strPropertyOrder(35) = "BillMasterCustomerId"
			strPropertyOrder(36) = "BillSubCustomerId"
			strPropertyOrder(37) = "EmployerMasterCustomer"
			strPropertyOrder(38) = "EmployerSubCustomer"
			strPropertyOrder(39) = "CustomerClassCode"
			strPropertyOrder(40) = "CustomerStatusCode"
			strPropertyOrder(41) = "PrivateContactFlag"
			strPropertyOrder(42) = "ResolvedDate"
			strPropertyOrder(43) = "ActivityMessageId"
			strPropertyOrder(44) = "AbstractSubmissionId"
			strPropertyOrder(45) = "AuthorRoleCode"
			strPropertyOrder(46) = "NTSSentMessageUniqueID"
			strPropertyOrder(47) = "OutlookConversationId"
			strPropertyOrder(48) = "OutlookActivityId"
			strPropertyOrder(49) = "EmailHeader"
			strPropertyOrder(50) = "EmailFileName"
			strPropertyOrder(51) = "Resolution"
			strPropertyOrder(52) = "OnBehalfMasterCustomer"
			strPropertyOrder(53) = "OnBehalfSubCustomer"
			strPropertyOrder(54) = "MKT800EmailMessageCode"
			strPropertyOrder(55) = "MKT800STDLetterFileName"
			strPropertyOrder(56) = "ListSegment"
			strPropertyOrder(57) = "ParentProduct"
			strPropertyOrder(58) = "ProductCode"
			strPropertyOrder(59) = "RateStructure"
			strPropertyOrder(60) = "RateCode"
			strPropertyOrder(61) = "BaseTotalAmount"
			strPropertyOrder(62) = "OrderQuantity"
			strPropertyOrder(63) = "CommitteeMemberId"
			strPropertyOrder(64) = "CommitteePositionCode"
			strPropertyOrder(65) = "CommitteePositionSubCode"
			strPropertyOrder(66) = "CommitteeTermBeginDate"
			strPropertyOrder(67) = "CommitteeTermEndDate"
			strPropertyOrder(68) = "RepresentingMasterCustomer"
			strPropertyOrder(69) = "RepresentingSubCustomer"
			strPropertyOrder(70) = "AbstractSubmissionId"
			' This single-attribute filter means GetProperties returns only properties carrying
			' Bindable(True); a property without that attribute is left out whether or not it is
			' named in the order list.
			attrs(0) = New BindableAttribute(True)
			c = [Global].App.TypeCache.GetProperties(GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.CustomerInfo.SystemActivity)), CType(attrs, Attribute()))
			' PropertyDescriptorCollection.Sort(String()) puts the named properties first in the
			' order of the array, and any remaining properties follow in alphabetical order.
			Return c.Sort(strPropertyOrder)
		End Function

		''' <summary>
		''' Each of the four functions below is Shadows and always throws NotImplementedException
		''' with a message pointing to the base layer. A call made through a SystemActivity
		''' reference fails, while a call made through a CustomerActivity reference binds to the
		''' base member.
		''' </summary>
		Public Overridable Shadows Function AddFollowupRecord() As Global.Milerel.API.Generated.CustomerInfo.CustomerActivity
			Throw New System.NotImplementedException(" AddFollowupRecord is not implemeted in the generated layer.  Please use the base layer method.")

		End Function
		''' <summary>
		''' Throws before DocumentPath or DocumentName is used, so no document is created.
		''' </summary>
		Public Overridable Shadows Function CreateActivityDocument(ByVal DocumentPath As String, ByVal DocumentName As String) As Global.Milerel.API.Generated.CustomerInfo.CustomerActivityDocument
			Throw New System.NotImplementedException(" CreateActivityDocument is not implemeted in the generated layer.  Please use the base layer method.")

		End Function
		''' <summary>
		''' Throws before the id is used, so no document is deleted and no Boolean is returned.
		''' </summary>
		Public Overridable Shadows Function DeleteActivityDocument(ByVal CustomerActivityDocumentId As Long) As Boolean
			Throw New System.NotImplementedException(" DeleteActivityDocument is not implemeted in the generated layer.  Please use the base layer method.")

		End Function
		''' <summary>
		''' Throws at once, like the other shadowed functions, without touching any server-side
		''' document.
		''' </summary>
		Public Overridable Shadows Function DeleteServerSideActivityDocument() As Boolean
			Throw New System.NotImplementedException(" DeleteServerSideActivityDocument is not implemeted in the generated layer.  Please use the base layer method.")

		End Function
	End Class

End Namespace
