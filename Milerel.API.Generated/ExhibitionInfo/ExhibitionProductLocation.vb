' Defines a serializable business object for an exhibition product location, built on the same
' BusinessObject pattern: most properties read and write through the base Getter and Setter by key
' and cast with CType. FacilityName and IsBoothHistoryExisting differ because they are backed by
' Friend fields of this class rather than by the base field store. Child collections of booth
' requests and booths, and references to a customer and a product, are exposed read-only.
' PropertyDescriptors returns the Bindable properties in a fixed order, and SetPrimaryLocation
' throws unless a derived type overrides it.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ExhibitionInfo

	<Serializable(), Description("Exhibition Product Location")> _
	Public Class ExhibitionProductLocation
		Inherits BusinessObject

		''' <summary>
		''' Shared by all instances and used only for the debug lines in the two transient-property
		''' overrides.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		'****************************************************************************************
		' ----- Each object has its own constructor.  However, we have to be able to work with
		' ----- serialization which is supported by the BusinessObject base class.
		'****************************************************************************************
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Supplies Nothing for the row, so the object belongs to a collection but has no DataRow
		''' yet.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.new(Schema)
		End Sub

		''' <summary>
		''' Constructor with the signature .NET serialization calls when restoring an object that
		''' serializes itself; it forwards everything to the base.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(ExhibitionProductLocations)
			End Get
		End Property

		'****************************************************************************************
		' ----- This object implements both Serialization and Deserialization.  They handle the
		'		requirements for properties that are not saved to the database.
		'****************************************************************************************

		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' Only logs and defers to the base; FacilityName and IsBoothHistoryExisting are not
			' added here.
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			' ----- Must call for base object to process correctly.
			MyBase.AddTransientPropertiesForSerialization()

		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

			' ----- Must call base implementation.
			MyBase.DeserializeTransientProperties()

		End Sub

		'****************************************************************************************
		'	PROPERTIES
		'****************************************************************************************
		<Bindable(true)> _
		Public Overridable Overloads ReadOnly Property FacilityName() As String
			Get
				' Returns the Friend field directly, so only code in the same assembly can set it,
				' and it reads String.Empty until that code does.
				Return _FacilityName
			End Get
		End Property
		Friend _FacilityName As String = String.Empty

		<Bindable(true)> _
		Public Overridable Overloads ReadOnly Property IsBoothHistoryExisting() As Boolean
			Get
				Return _IsBoothHistoryExisting
			End Get
		End Property
		''' <summary>
		''' Defaults to False; like _FacilityName, it sits outside the Getter/Setter store, so
		''' Setter calls never change it.
		''' </summary>
		Friend _IsBoothHistoryExisting As Boolean

		<Bindable(true)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				' The audit and concurrency properties have getters only, so nothing that uses
				' this class can assign them.
				Return CType(Getter("AddedBy"), String)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CType(Getter("AddedOn"), Date)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CType(Getter("ChangedBy"), String)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CType(Getter("ChangedOn"), Date)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CType(Getter("ConcurrencyId"), Long)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable Property FacilityMasterCustomer() As String
			Get
				' FacilityMasterCustomer and FacilitySubCustomer pair a String with an Integer,
				' with the same types as MasterCustomerId and SubCustomerId on
				' ExhibitionProductBooth.
				Return CType(Getter("FacilityMasterCustomer"), String)
			End Get
			Set(ByVal Value As String)
				Setter("FacilityMasterCustomer", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property FacilitySubCustomer() As Integer
			Get
				Return CType(Getter("FacilitySubCustomer"), Integer)
			End Get
			Set(ByVal Value As Integer)
				Setter("FacilitySubCustomer", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property Location() As String
			Get
				Return CType(Getter("Location"), String)
			End Get
			Set(ByVal Value As String)
				Setter("Location", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property ProductId() As Long
			Get
				Return CType(Getter("ProductId"), Long)
			End Get
			Set(ByVal Value As Long)
				Setter("ProductId", Value)
			End Set
		End Property

		'****************************************************************************************
		' ----- Child Collections (1:M)
		'****************************************************************************************
		<Bindable(true)> _
		Public Overridable ReadOnly Property BoothRequests() As ExhibitionBoothRequests
			Get
				Return CType(Getter("BoothRequests"), ExhibitionBoothRequests)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable ReadOnly Property Booths() As ExhibitionProductBooths
			Get
				' Booths returns ExhibitionProductBooths, the same type that
				' ExhibitionProductBooth reports as its ContainerType.
				Return CType(Getter("Booths"), ExhibitionProductBooths)
			End Get
		End Property

		'****************************************************************************************
		' ----- 1:1 Reference Fields
		'****************************************************************************************

		<Bindable(true)> _
		Public Overridable ReadOnly Property CustomerInfo() As Milerel.API.Generated.CustomerInfo.Customer
			Get
				Return CType(Getter("CustomerInfo"), Milerel.API.Generated.CustomerInfo.Customer)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable ReadOnly Property ProductInfo() As Milerel.API.Generated.ProductInfo.Product
			Get
				Return CType(Getter("ProductInfo"), Milerel.API.Generated.ProductInfo.Product)
			End Get
		End Property

		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

			'****************************************************************************************
			' ----- Sorting the columns makes the column chooser look nicer, and doesn't hurt anything
			'****************************************************************************************
			Dim propInfoList As PropertyDescriptorCollection
			' Only the nine Getter-backed scalar properties are named here; FacilityName,
			' IsBoothHistoryExisting and the collection and reference properties are Bindable too,
			' so Sort places them after these nine in default order.
			Dim columnList(9) As String, attributes(0) As Attribute
			columnList(0) = "AddedBy"
			columnList(1) = "AddedOn"
			columnList(2) = "ChangedBy"
			columnList(3) = "ChangedOn"
			columnList(4) = "ConcurrencyId"
			columnList(5) = "FacilityMasterCustomer"
			columnList(6) = "FacilitySubCustomer"
			columnList(7) = "Location"
			columnList(8) = "ProductId"
			attributes(0) = New BindableAttribute(True)
			' The BindableAttribute(True) filter and the GetAPITypeForInterface lookup work as
			' they do for booths: descriptors come from whatever type is mapped to this class.
			propInfoList = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ExhibitionProductLocation)), attributes)
			Return propInfoList.Sort(columnList)
		End Function

		'****************************************************************************************
		'	METHOD STUBS
		'****************************************************************************************
		Public Overridable Function SetPrimaryLocation() As Boolean
			' Always throws NotImplementedException here; a derived type must override it before
			' it can be called.
			Throw New NotImplementedException(" SetPrimaryLocation is not implemeted in the generated layer.  Please use the base layer method.")
		End Function

	End Class
End Namespace
