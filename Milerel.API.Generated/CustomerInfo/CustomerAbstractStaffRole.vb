' Represents one customer abstract staff role record as a bindable business object whose field
' values are all held by the BusinessObject base class. Every property reads or writes through the
' base Getter and Setter using its field name as a string key, so a property and its key string
' must change together. ContainerType reports CustomerAbstractStaffRoles as the collection type
' for these objects. The serialization hooks only log and defer to the base class. The shared
' PropertyDescriptors function gives data binding a fixed order for the bindable fields.
Imports System.ComponentModel

Imports Milerel.API.Core
Imports Milerel.Common.Core ' For IBusinessContext
Imports Milerel.Logging

Namespace CustomerInfo

	' *************************************************************
	'  
	' <summary>
	'   CustomerAbstractStaffRole Business Object
	'   This code is generated. Any updates to this code will be lost if regenerated. 
	' </summary>
	' *************************************************************
	<ComponentModel.Description("Customer Abstract Staff Role"),
	 Serializable()> _
	Public Class CustomerAbstractStaffRole
		Inherits BusinessObject


		''' <summary>
		''' Shared by all instances, so debug output from every role object goes through one logger;
		''' each call passes the instance's BusinessContext as the first argument.
		''' </summary>
		Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		' *************************************************************
		'  
		' <summary>
		'   Default constructor.
		' </summary>
		' *************************************************************
		Public Sub New()

		End Sub

		' *************************************************************
		'  
		' <summary>
		'   Create Business Object in the specified Collection.
		' </summary>
		'  
		' <param name="Container"> BusinessObjectCollection. </param>
		' *************************************************************
		Public Sub New(Container As BusinessObjectCollection)
			' Passes Nothing for the row, so the object starts without DataRow source data, unlike
			' the overload that takes one.
			MyBase.New(Container, Nothing)
		End Sub

		' *************************************************************
		'  
		' <summary>
		'   Create Business Object in the specified Collection initialized from 
		'   given DataRow.
		' </summary>
		'  
		' <param name="Container"> BusinessObjectCollection. </param>
		' <param name="Row"> DataRow. </param>
		' *************************************************************
		Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
			' The row goes straight to the base class; this class reads no columns itself.
			MyBase.New(Container, Row)
		End Sub

		' *************************************************************
		'  
		' <summary>
		'   Create independent Business Object with private Collection.
		' </summary>
		'  
		' <param name="Schema"> Schema. </param>
		' *************************************************************
		Public Sub New(Schema As Schema)
			MyBase.New(Schema)
		End Sub

		' *************************************************************
		'  
		' <summary>
		'   Create Business Object from serialized stream.
		' </summary>
		'  
		' <param name="info"> SerializationInfo. </param>
		' <param name="context"> StreamingContext. </param>
		' *************************************************************
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
			' Deserialization of an ISerializable object looks for a constructor with exactly this
			' (info, context) signature; all state restoring is left to the base class.
			MyBase.New(info, context)
		End Sub

		' *************************************************************
		'  
		' <summary>
		'   Get ContainerType.
		' </summary>
		' *************************************************************
		Public Overrides ReadOnly Property ContainerType() As Type

			Get
				' Reports the plural collection class as this object's container type; the base
				' class decides how that type is used.
				Return GetType(CustomerAbstractStaffRoles)
			End Get

		End Property

		' *************************************************************
		'  
		' <summary>
		'   Called by base class BusinessObject.GetObjectData() to gather 
		'   transient values prior to serialization.
		' </summary>
		' *************************************************************
		Protected Overrides Sub AddTransientPropertiesForSerialization()

			' No transient values of its own are added; the base call must stay so the base class
			' still gathers its transient values.
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			' Ask base object to add any transient values first.
			MyBase.AddTransientPropertiesForSerialization()

		End Sub

		' *************************************************************
		'  
		' <summary>
		'   Called by base class BusinessObject after deserializing to
		'   do any additional work on the cloned object.
		' </summary>
		' *************************************************************
		Protected Overrides Sub DeserializeTransientProperties()

			' Nothing of its own is restored either; dropping the base call would skip the base
			' class's own post-deserialization work.
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

			' Ask base object to do any transient initialization first.
			MyBase.DeserializeTransientProperties()

		End Sub


		' *************************************************************
		'  Exposed Properties
		' *************************************************************

		' *************************************************************
		' <summary>
		'   CustomerAbstractRoleId
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable Property CustomerAbstractRoleId() As Int64

			Get
				' CType converts whatever Getter returns; if that is Nothing the result is 0
				' rather than an error, because VB converts Nothing to a value type's default.
				Return CType(Getter("CustomerAbstractRoleId"), Int64)
			End Get

			Set
				' Setter stores Value under the same key string the getter reads; if the two
				' strings differ, writes and reads reach different fields.
				Setter("CustomerAbstractRoleId", Value)
			End Set

		End Property

		' *************************************************************
		' <summary>
		'   OrganizationId
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable Property OrganizationId() As String

			Get
				' For String properties a Nothing from Getter stays Nothing, so callers must allow
				' for a missing OrganizationId.
				Return CType(Getter("OrganizationId"), String)
			End Get

			Set
				Setter("OrganizationId", Value)
			End Set

		End Property

		' *************************************************************
		' <summary>
		'   OrganizationUnitId
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable Property OrganizationUnitId() As String

			Get
				Return CType(Getter("OrganizationUnitId"), String)
			End Get

			Set
				Setter("OrganizationUnitId", Value)
			End Set

		End Property

		' *************************************************************
		' <summary>
		'   MasterCustomerId
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable Property MasterCustomerId() As String

			Get
				' Same pattern as the other String properties: a Nothing from Getter reaches the
				' caller as Nothing.
				Return CType(Getter("MasterCustomerId"), String)
			End Get

			Set
				Setter("MasterCustomerId", Value)
			End Set

		End Property

		' *************************************************************
		' <summary>
		'   SubCustomerId
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable Property SubCustomerId() As Int32

			Get
				' Declared Int32, unlike the Int64 id above, so the stored value must convert to
				' Int32; a Nothing from Getter reads as 0.
				Return CType(Getter("SubCustomerId"), Int32)
			End Get

			Set
				Setter("SubCustomerId", Value)
			End Set

		End Property

		' *************************************************************
		' <summary>
		'   AdministratorFlag
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable Property AdministratorFlag() As Boolean

			Get
				' A Nothing from Getter becomes False, so an unset flag reads the same as one
				' explicitly set to False.
				Return CType(Getter("AdministratorFlag"), Boolean)
			End Get

			Set
				Setter("AdministratorFlag", Value)
			End Set

		End Property

		' *************************************************************
		' <summary>
		'   BeginDate
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable Property BeginDate() As DateTime

			Get
				' If Getter returns Nothing, CType yields DateTime.MinValue, so an unset BeginDate
				' cannot be told apart from that date here.
				Return CType(Getter("BeginDate"), DateTime)
			End Get

			Set
				Setter("BeginDate", Value)
			End Set

		End Property

		' *************************************************************
		' <summary>
		'   EndDate
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable Property EndDate() As DateTime

			Get
				' Same conversion as BeginDate: an unset EndDate reads as DateTime.MinValue.
				Return CType(Getter("EndDate"), DateTime)
			End Get

			Set
				Setter("EndDate", Value)
			End Set

		End Property

		' *************************************************************
		' <summary>
		'   ActiveFlag
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable ReadOnly Property ActiveFlag() As Boolean

			Get
				' Read-only in this class; with no setter exposed, ActiveFlag changes only through
				' the base class's stored values.
				Return CType(Getter("ActiveFlag"), Boolean)
			End Get

		End Property

		' *************************************************************
		' <summary>
		'   AddedOn
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As DateTime

			Get
				' AddedOn, AddedBy, ChangedOn and ChangedBy are likewise read-only here and show
				' only what the base storage holds.
				Return CType(Getter("AddedOn"), DateTime)
			End Get

		End Property

		' *************************************************************
		' <summary>
		'   AddedBy
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String

			Get
				Return CType(Getter("AddedBy"), String)
			End Get

		End Property

		' *************************************************************
		' <summary>
		'   ChangedOn
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As DateTime

			Get
				Return CType(Getter("ChangedOn"), DateTime)
			End Get

		End Property

		' *************************************************************
		' <summary>
		'   ChangedBy
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String

			Get
				Return CType(Getter("ChangedBy"), String)
			End Get

		End Property

		' *************************************************************
		' <summary>
		'   ConcurrencyId
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Int64

			Get
				' Exposed for reading only; a Nothing from Getter reads as 0.
				Return CType(Getter("ConcurrencyId"), Int64)
			End Get

		End Property

		' *************************************************************
		' <summary>
		'   DefaultCallCode
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable Property DefaultCallCode() As String

			Get
				' Default code properties follow the same String pattern; a Nothing from Getter
				' passes through unchanged.
				Return CType(Getter("DefaultCallCode"), String)
			End Get

			Set
				Setter("DefaultCallCode", Value)
			End Set

		End Property

		' *************************************************************
		' <summary>
		'   DefaultAbstractSubmissionTypeCode
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable Property DefaultAbstractSubmissionTypeCode() As String

			Get
				Return CType(Getter("DefaultAbstractSubmissionTypeCode"), String)
			End Get

			Set
				Setter("DefaultAbstractSubmissionTypeCode", Value)
			End Set

		End Property

		' *************************************************************
		' <summary>
		'   StaffRoleCode
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable Property StaffRoleCode() As String

			Get
				' Declared after the default code properties but listed earlier in
				' PropertyDescriptors, so declaration order does not set binding order.
				Return CType(Getter("StaffRoleCode"), String)
			End Get

			Set
				Setter("StaffRoleCode", Value)
			End Set

		End Property

		' *************************************************************
		' <summary>
		'   DefaultSubmissionTypeCode
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable Property DefaultSubmissionTypeCode() As String

			Get
				Return CType(Getter("DefaultSubmissionTypeCode"), String)
			End Get

			Set
				Setter("DefaultSubmissionTypeCode", Value)
			End Set

		End Property

		' *************************************************************
		' <summary>
		'   CustomerInfo Related Property
		' </summary>
		' *************************************************************
		<Bindable(True)> _
		Public Overridable ReadOnly Property CustomerInfo() As Customer

			Get
				' Returns a related Customer object rather than a plain field value. It is not in
				' the name list in PropertyDescriptors, so it gets no fixed position in that
				' order.
				Return CType(Getter("CustomerInfo"), Customer)
			End Get

		End Property


		' *************************************************************
		'  Class Methods 
		' *************************************************************

		' *************************************************************
		' <summary>
		'   CustomerAbstractStaffRole Property Descriptors Table.
		' </summary>
		' *************************************************************
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection


			' Holds the preferred order of property names passed to Sort below; entries are filled
			' by index, so their order here, not the order of declaration, decides binding order.
			Dim properties As String() = New String(18) {}
			' Upper bound 0 gives exactly one slot, for the single filter attribute set below.
			Dim attributes As Attribute() = New Attribute(0) {}

			properties(0) = "CustomerAbstractRoleId"
			properties(1) = "OrganizationId"
			properties(2) = "OrganizationUnitId"
			properties(3) = "MasterCustomerId"
			properties(4) = "SubCustomerId"
			' StaffRoleCode comes sixth here, right after SubCustomerId, although it is declared
			' near the end of the class.
			properties(5) = "StaffRoleCode"
			properties(6) = "AdministratorFlag"
			properties(7) = "BeginDate"
			properties(8) = "EndDate"
			properties(9) = "ActiveFlag"
			properties(10) = "AddedOn"
			properties(11) = "AddedBy"
			properties(12) = "ChangedOn"
			properties(13) = "ChangedBy"
			properties(14) = "ConcurrencyId"
			properties(15) = "DefaultCallCode"
			' DefaultSubmissionTypeCode comes before DefaultAbstractSubmissionTypeCode here, the
			' reverse of their declaration order.
			properties(16) = "DefaultSubmissionTypeCode"
			properties(17) = "DefaultAbstractSubmissionTypeCode"

			' Requests only properties marked Bindable(True), which every property in this class
			' carries.
			attributes(0) = New BindableAttribute(True)

			' PropertyDescriptorCollection.Sort with a name array places the named descriptors
			' first, in array order, and any others after them sorted by name. The descriptors
			' come from the type that App.GetAPITypeForInterface returns for this class, not from
			' this class directly.
			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerAbstractStaffRole)), attributes).Sort(properties)


		End Function

	End Class

End Namespace
