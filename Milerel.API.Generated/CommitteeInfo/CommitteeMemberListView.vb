' Exposes one row of a committee-member listing as an object whose properties read values from the
' base BusinessObject through Getter and a string key, then convert them to the declared type.
' Comments is the only writable property, and it writes back through Setter under the same key.
' The constructors only forward to the base, which holds the row, container or schema the object
' is built from. The shared PropertyDescriptors function gathers the descriptors marked
' Bindable(true) and returns them in a fixed name order.
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace CommitteeInfo
	
	''' <summary>
	''' Serializable, together with the SerializationInfo constructor below, lets .NET serialization
	''' rebuild the object; Description supplies the text that component-model tools show for the
	''' type.
	''' </summary>
	<Global.System.Serializable(), Global.System.ComponentModel.Description("Committee Member List View")> _
	Public Class CommitteeMemberListView
		Inherits Milerel.API.Core.BusinessObject
		''' <summary>
		''' One logger is shared by all instances. It is used only by the two serialization
		''' overrides to record that they ran, tagged with the current BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		
		Public Sub New()
			MyBase.New
		End Sub

		Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection)
			MyBase.New(Container)
		End Sub

		''' <summary>
		''' Builds the object over an existing DataRow that belongs to a collection; all state
		''' handling stays in the base.
		''' </summary>
		Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection, Row As Global.System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(Schema As Milerel.API.Core.Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Deserialization constructor: .NET serialization calls it with the stored data, and the
		''' base restores the state from info.
		''' </summary>
		Public Sub New(info As Global.System.Runtime.Serialization.SerializationInfo, context As Global.System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Names CommitteeMemberListViewList as the collection type paired with this object;
		''' anything in the base that relies on the container type sees this value.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Global.System.Type
			Get
				Return GetType(CommitteeMemberListViewList)
			End Get
		End Property

		''' <summary>
		''' Adds nothing of its own beyond a debug log entry. The base call does all the work and
		''' has to stay for serialization to happen.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization
		End Sub

		''' <summary>
		''' Reading-side mirror of the method above; it too only logs and defers to the base.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties
		End Sub

		''' <summary>
		''' Bindable(true) is more than a hint here: PropertyDescriptors filters on this attribute,
		''' so removing it drops the property from that list.
		''' </summary>
		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property BeginDate() As Date
			Get
				' If Getter returns Nothing, CDate yields the default Date rather than failing, so
				' an unset date reads as midnight of year 1.
				Return CDate(MyBase.Getter("BeginDate"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property City() As String
			Get
				Return CStr(MyBase.Getter("City"))
			End Get
		End Property

		''' <summary>
		''' This is the only writable property in the class. Get and set use the same key,
		''' "Comments", which is what lets a written value be read back.
		''' </summary>
		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property Comments() As String
			Get
				Return CStr(MyBase.Getter("Comments"))
			End Get
			Set
				MyBase.Setter("Comments", Value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property CommitteeCustomerId() As String
			Get
				Return CStr(MyBase.Getter("CommitteeCustomerId"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property CommitteeLastFirstName() As String
			Get
				Return CStr(MyBase.Getter("CommitteeLastFirstName"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property CommitteeMemberId() As Long
			Get
				' CommitteeMemberId converts with CLng while the sub-ids below use CInt; in both
				' cases a Nothing from Getter turns into 0.
				Return CLng(MyBase.Getter("CommitteeMemberId"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property CommitteeName() As String
			Get
				Return CStr(MyBase.Getter("CommitteeName"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property CommitteeSubId() As Integer
			Get
				Return CInt(MyBase.Getter("CommitteeSubId"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property EndDate() As Date
			Get
				Return CDate(MyBase.Getter("EndDate"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property FormattedAddress() As String
			Get
				Return CStr(MyBase.Getter("FormattedAddress"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property LastFirstName() As String
			Get
				Return CStr(MyBase.Getter("LastFirstName"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property MemberMasterCustomerId() As String
			Get
				Return CStr(MyBase.Getter("MemberMasterCustomerId"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property MemberName() As String
			Get
				Return CStr(MyBase.Getter("MemberName"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property MemberSubCustomerId() As Integer
			Get
				Return CInt(MyBase.Getter("MemberSubCustomerId"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property OrganizationId() As String
			Get
				Return CStr(MyBase.Getter("OrganizationId"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property OrganizationUnitId() As String
			Get
				Return CStr(MyBase.Getter("OrganizationUnitId"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property ParticipationStatusDesc() As String
			Get
				Return CStr(MyBase.Getter("ParticipationStatusDesc"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property PositionDesc() As String
			Get
				Return CStr(MyBase.Getter("PositionDesc"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property PostalCode() As String
			Get
				Return CStr(MyBase.Getter("PostalCode"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property PrimaryEmailAddress() As String
			Get
				Return CStr(MyBase.Getter("PrimaryEmailAddress"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property RepresentingMasterCustomer() As String
			Get
				Return CStr(MyBase.Getter("RepresentingMasterCustomer"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property RepresentingSubCustomer() As Integer
			Get
				Return CInt(MyBase.Getter("RepresentingSubCustomer"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property RepresentName() As String
			Get
				Return CStr(MyBase.Getter("RepresentName"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property State() As String
			Get
				Return CStr(MyBase.Getter("State"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property VipCommitteePriority() As Integer
			Get
				Return CInt(MyBase.Getter("VipCommitteePriority"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property ParticipationStatusCode() As String
			Get
				Return CStr(MyBase.Getter("ParticipationStatusCode"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property PositionCode() As String
			Get
				Return CStr(MyBase.Getter("PositionCode"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property PositionSubCode() As String
			Get
				Return CStr(MyBase.Getter("PositionSubCode"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property VotingStatusCode() As String
			Get
				Return CStr(MyBase.Getter("VotingStatusCode"))
			End Get
		End Property

		''' <summary>
		''' Related Customer objects are fetched through Getter like scalar fields and cast with
		''' CType. Nothing passes through as Nothing, while a stored value of another type raises
		''' InvalidCastException.
		''' </summary>
		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property CommitteeInfo() As Milerel.API.Generated.CustomerInfo.Customer
			Get
				Return CType(MyBase.Getter("CommitteeInfo"),Milerel.API.Generated.CustomerInfo.Customer)
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property MemberCustomerInfo() As Milerel.API.Generated.CustomerInfo.Customer
			Get
				Return CType(MyBase.Getter("MemberCustomerInfo"),Milerel.API.Generated.CustomerInfo.Customer)
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property RepresentingCustomerInfo() As Milerel.API.Generated.CustomerInfo.Customer
			Get
				Return CType(MyBase.Getter("RepresentingCustomerInfo"),Milerel.API.Generated.CustomerInfo.Customer)
			End Get
		End Property

		''' <summary>
		''' Returns the Bindable(true) descriptors with the scalar properties ordered alphabetically
		''' by name, as listed below, rather than in declaration order. For example,
		''' ParticipationStatusCode is declared near the end but comes at position 16, just before
		''' ParticipationStatusDesc.
		''' </summary>
		Public Shared Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection
			Dim properties As Global.System.ComponentModel.PropertyDescriptorCollection
			Dim propertyNamesToSort(29) As String
			Dim propertyAttributes(0) As Global.System.Attribute
			' The three Customer-typed properties are absent from this list, so Sort places them
			' after the named ones.
			propertyNamesToSort(0) = "BeginDate"
			propertyNamesToSort(1) = "City"
			propertyNamesToSort(2) = "Comments"
			propertyNamesToSort(3) = "CommitteeCustomerId"
			propertyNamesToSort(4) = "CommitteeLastFirstName"
			propertyNamesToSort(5) = "CommitteeMemberId"
			propertyNamesToSort(6) = "CommitteeName"
			propertyNamesToSort(7) = "CommitteeSubId"
			propertyNamesToSort(8) = "EndDate"
			propertyNamesToSort(9) = "FormattedAddress"
			propertyNamesToSort(10) = "LastFirstName"
			propertyNamesToSort(11) = "MemberMasterCustomerId"
			propertyNamesToSort(12) = "MemberName"
			propertyNamesToSort(13) = "MemberSubCustomerId"
			propertyNamesToSort(14) = "OrganizationId"
			propertyNamesToSort(15) = "OrganizationUnitId"
			propertyNamesToSort(16) = "ParticipationStatusCode"
			propertyNamesToSort(17) = "ParticipationStatusDesc"
			propertyNamesToSort(18) = "PositionCode"
			propertyNamesToSort(19) = "PositionDesc"
			propertyNamesToSort(20) = "PositionSubCode"
			propertyNamesToSort(21) = "PostalCode"
			propertyNamesToSort(22) = "PrimaryEmailAddress"
			propertyNamesToSort(23) = "RepresentingMasterCustomer"
			propertyNamesToSort(24) = "RepresentingSubCustomer"
			propertyNamesToSort(25) = "RepresentName"
			propertyNamesToSort(26) = "State"
			propertyNamesToSort(27) = "VipCommitteePriority"
			propertyNamesToSort(28) = "VotingStatusCode"
			' A single BindableAttribute(true) is the filter handed to TypeCache.GetProperties,
			' which ties this list to the attribute on each property.
			propertyAttributes(0) = New Global.System.ComponentModel.BindableAttribute(true)
			' Descriptors come from the type that App.GetAPITypeForInterface returns for this
			' class, not from this class directly, so that type's properties are the ones listed.
			properties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CommitteeMemberListView)), propertyAttributes)
			' PropertyDescriptorCollection.Sort returns a new collection with the named
			' descriptors first, in array order; the collection from GetProperties is left as it
			' was.
			Return properties.Sort(propertyNamesToSort)
		End Function
	End Class
End Namespace
