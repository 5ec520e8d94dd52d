' Wraps one committee nomination record as an object whose properties read and write values in the
' base BusinessObject through Getter and Setter, keyed by property name. The audit fields and
' ConcurrencyId are read-only, while the nomination data itself can be set. The related customers
' and committee collections are exposed as read-only objects from the same store. Each party
' appears as a pair of a master customer string and a sub customer integer. The constructors and
' serialization hooks only forward to the base, and the shared PropertyDescriptors function
' returns the Bindable(true) descriptors with the scalar fields in a fixed alphabetical order.
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace CommitteeInfo
	
	''' <summary>
	''' Serializable, plus the SerializationInfo constructor below, lets .NET serialization rebuild
	''' a nomination; the Description text is what component-model tools display for the type.
	''' </summary>
	<Global.System.Serializable(), Global.System.ComponentModel.Description("Committee Nomination")> _
	Public Class CommitteeNomination
		Inherits Milerel.API.Core.BusinessObject
		''' <summary>
		''' Shared by every instance and used only to log entry into the two serialization
		''' overrides, tagged with the current BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		
		''' <summary>
		''' Creates an empty object. Like the other constructors it adds nothing beyond the base
		''' call, so any setup lives in BusinessObject.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub

		Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection)
			MyBase.New(Container)
		End Sub

		Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection, Row As Global.System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(Schema As Milerel.API.Core.Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Called by .NET serialization when restoring a stored nomination; the base reads the
		''' saved state from info.
		''' </summary>
		Public Sub New(info As Global.System.Runtime.Serialization.SerializationInfo, context As Global.System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Pairs this object with the CommitteeNominations collection type for the base class.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Global.System.Type
			Get
				Return GetType(CommitteeNominations)
			End Get
		End Property

		''' <summary>
		''' Contributes no transient values of its own: it logs and delegates, and removing the base
		''' call would stop the base from adding its own.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization
		End Sub

		''' <summary>
		''' Reading-side counterpart of the hook above, also just a log entry followed by the base
		''' call.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties
		End Sub

		''' <summary>
		''' AddedBy, AddedOn, ChangedBy and ChangedOn have getters only, so callers cannot set audit
		''' values through this class.
		''' </summary>
		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CStr(MyBase.Getter("AddedBy"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				' CDate turns a Nothing from Getter into the default Date, so an unset date cannot
				' be told apart from midnight of year 1 here.
				Return CDate(MyBase.Getter("AddedOn"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property AppointedDate() As Date
			Get
				Return CDate(MyBase.Getter("AppointedDate"))
			End Get
			Set
				' Setter stores Value under the key string that the getter reads; the two strings
				' must match for a written value to be read back.
				MyBase.Setter("AppointedDate", Value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CStr(MyBase.Getter("ChangedBy"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CDate(MyBase.Getter("ChangedOn"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property Comments() As String
			Get
				Return CStr(MyBase.Getter("Comments"))
			End Get
			Set
				MyBase.Setter("Comments", Value)
			End Set
		End Property

		''' <summary>
		''' Each party is identified by a pair: a master customer string here and a sub customer
		''' integer in CommitteeSubCustomer. Setting only one half leaves the pair holding a mix of
		''' old and new values.
		''' </summary>
		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property CommitteeMasterCustomer() As String
			Get
				Return CStr(MyBase.Getter("CommitteeMasterCustomer"))
			End Get
			Set
				MyBase.Setter("CommitteeMasterCustomer", Value)
			End Set
		End Property

		''' <summary>
		''' Unlike ConcurrencyId, the record id is writable; CLng means a Nothing from Getter reads
		''' as 0.
		''' </summary>
		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property CommitteeNominationId() As Long
			Get
				Return CLng(MyBase.Getter("CommitteeNominationId"))
			End Get
			Set
				MyBase.Setter("CommitteeNominationId", Value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property CommitteeSubCustomer() As Integer
			Get
				Return CInt(MyBase.Getter("CommitteeSubCustomer"))
			End Get
			Set
				MyBase.Setter("CommitteeSubCustomer", Value)
			End Set
		End Property

		''' <summary>
		''' Read-only here, so code using this class cannot alter the value through these
		''' properties.
		''' </summary>
		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(MyBase.Getter("ConcurrencyId"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property MemberMasterCustomer() As String
			Get
				Return CStr(MyBase.Getter("MemberMasterCustomer"))
			End Get
			Set
				MyBase.Setter("MemberMasterCustomer", Value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property MemberSubCustomer() As Integer
			Get
				Return CInt(MyBase.Getter("MemberSubCustomer"))
			End Get
			Set
				MyBase.Setter("MemberSubCustomer", Value)
			End Set
		End Property

		''' <summary>
		''' The nominated-by and suggested-by parties follow the same master/sub pair pattern, each
		''' with its own date property.
		''' </summary>
		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property NominatedByMasterCustomer() As String
			Get
				Return CStr(MyBase.Getter("NominatedByMasterCustomer"))
			End Get
			Set
				MyBase.Setter("NominatedByMasterCustomer", Value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property NominatedBySubCustomer() As Integer
			Get
				Return CInt(MyBase.Getter("NominatedBySubCustomer"))
			End Get
			Set
				MyBase.Setter("NominatedBySubCustomer", Value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property NominatedDate() As Date
			Get
				Return CDate(MyBase.Getter("NominatedDate"))
			End Get
			Set
				MyBase.Setter("NominatedDate", Value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property RepresentingMasterCustomer() As String
			Get
				Return CStr(MyBase.Getter("RepresentingMasterCustomer"))
			End Get
			Set
				MyBase.Setter("RepresentingMasterCustomer", Value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property RepresentingSubCustomer() As Integer
			Get
				Return CInt(MyBase.Getter("RepresentingSubCustomer"))
			End Get
			Set
				MyBase.Setter("RepresentingSubCustomer", Value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property SuggestedByMasterCustomer() As String
			Get
				Return CStr(MyBase.Getter("SuggestedByMasterCustomer"))
			End Get
			Set
				MyBase.Setter("SuggestedByMasterCustomer", Value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property SuggestedBySubCustomer() As Integer
			Get
				Return CInt(MyBase.Getter("SuggestedBySubCustomer"))
			End Get
			Set
				MyBase.Setter("SuggestedBySubCustomer", Value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property SuggestedDate() As Date
			Get
				Return CDate(MyBase.Getter("SuggestedDate"))
			End Get
			Set
				MyBase.Setter("SuggestedDate", Value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property TermBeginDate() As Date
			Get
				Return CDate(MyBase.Getter("TermBeginDate"))
			End Get
			Set
				MyBase.Setter("TermBeginDate", Value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property TermEndDate() As Date
			Get
				Return CDate(MyBase.Getter("TermEndDate"))
			End Get
			Set
				MyBase.Setter("TermEndDate", Value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property NominationCode() As String
			Get
				Return CStr(MyBase.Getter("NominationCode"))
			End Get
			Set
				MyBase.Setter("NominationCode", Value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property PositionCode() As String
			Get
				Return CStr(MyBase.Getter("PositionCode"))
			End Get
			Set
				MyBase.Setter("PositionCode", Value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable Property PositionSubCode() As String
			Get
				Return CStr(MyBase.Getter("PositionSubCode"))
			End Get
			Set
				MyBase.Setter("PositionSubCode", Value)
			End Set
		End Property

		''' <summary>
		''' Related objects come from the same Getter store and are cast with CType. Nothing passes
		''' through, and a value of another type raises InvalidCastException. This one uses the
		''' CommitteeCustomer type rather than Customer.
		''' </summary>
		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property CommitteeCustomer() As Milerel.API.Generated.CustomerInfo.CommitteeCustomer
			Get
				Return CType(MyBase.Getter("CommitteeCustomer"),Milerel.API.Generated.CustomerInfo.CommitteeCustomer)
			End Get
		End Property

		''' <summary>
		''' CommitteeMembers and CommitteeStructureMasters return collection types instead of single
		''' objects and are read-only, like the customer properties.
		''' </summary>
		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property CommitteeMembers() As CommitteeMembers
			Get
				Return CType(MyBase.Getter("CommitteeMembers"),CommitteeMembers)
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property CommitteeStructureMasters() As CommitteeStructureMasters
			Get
				Return CType(MyBase.Getter("CommitteeStructureMasters"),CommitteeStructureMasters)
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property MemberCustomer() As Milerel.API.Generated.CustomerInfo.Customer
			Get
				Return CType(MyBase.Getter("MemberCustomer"),Milerel.API.Generated.CustomerInfo.Customer)
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property NominatedByCustomer() As Milerel.API.Generated.CustomerInfo.Customer
			Get
				Return CType(MyBase.Getter("NominatedByCustomer"),Milerel.API.Generated.CustomerInfo.Customer)
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property RepresentingCustomer() As Milerel.API.Generated.CustomerInfo.Customer
			Get
				Return CType(MyBase.Getter("RepresentingCustomer"),Milerel.API.Generated.CustomerInfo.Customer)
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property SuggestedByCustomer() As Milerel.API.Generated.CustomerInfo.Customer
			Get
				Return CType(MyBase.Getter("SuggestedByCustomer"),Milerel.API.Generated.CustomerInfo.Customer)
			End Get
		End Property

		''' <summary>
		''' Returns the Bindable(true) descriptors with the twenty-five scalar fields first, in the
		''' alphabetical order set out below. The seven related-object properties are not named, so
		''' Sort places them after the named ones.
		''' </summary>
		Public Shared Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection
			Dim properties As Global.System.ComponentModel.PropertyDescriptorCollection
			Dim propertyNamesToSort(25) As String
			Dim propertyAttributes(0) As Global.System.Attribute
			propertyNamesToSort(0) = "AddedBy"
			propertyNamesToSort(1) = "AddedOn"
			propertyNamesToSort(2) = "AppointedDate"
			propertyNamesToSort(3) = "ChangedBy"
			propertyNamesToSort(4) = "ChangedOn"
			propertyNamesToSort(5) = "Comments"
			propertyNamesToSort(6) = "CommitteeMasterCustomer"
			propertyNamesToSort(7) = "CommitteeNominationId"
			propertyNamesToSort(8) = "CommitteeSubCustomer"
			propertyNamesToSort(9) = "ConcurrencyId"
			propertyNamesToSort(10) = "MemberMasterCustomer"
			propertyNamesToSort(11) = "MemberSubCustomer"
			propertyNamesToSort(12) = "NominatedByMasterCustomer"
			propertyNamesToSort(13) = "NominatedBySubCustomer"
			propertyNamesToSort(14) = "NominatedDate"
			' NominationCode is declared after TermEndDate but is placed here by name, so the list
			' follows alphabetical order rather than declaration order.
			propertyNamesToSort(15) = "NominationCode"
			propertyNamesToSort(16) = "PositionCode"
			propertyNamesToSort(17) = "PositionSubCode"
			propertyNamesToSort(18) = "RepresentingMasterCustomer"
			propertyNamesToSort(19) = "RepresentingSubCustomer"
			propertyNamesToSort(20) = "SuggestedByMasterCustomer"
			propertyNamesToSort(21) = "SuggestedBySubCustomer"
			propertyNamesToSort(22) = "SuggestedDate"
			propertyNamesToSort(23) = "TermBeginDate"
			propertyNamesToSort(24) = "TermEndDate"
			' The single BindableAttribute(true) is the filter passed to TypeCache.GetProperties,
			' so a property without Bindable(true) would not be returned.
			propertyAttributes(0) = New Global.System.ComponentModel.BindableAttribute(true)
			' Descriptors are read from the type that App.GetAPITypeForInterface gives for
			' CommitteeNomination rather than from this class directly.
			properties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CommitteeNomination)), propertyAttributes)
			' Sort returns a new collection with the named descriptors in array order; the
			' unsorted collection from GetProperties is not returned.
			Return properties.Sort(propertyNamesToSort)
		End Function
	End Class
End Namespace
