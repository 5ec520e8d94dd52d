' Represents one purchasing group detail entry as a bindable business object that links a
' customer, by MasterCustomerId and SubCustomerId, to a purchasing group over an effective date
' range. Typed properties read named fields through the base Getter and, where writable, store
' them through Setter. ActiveFlag, LastFirstName, the audit fields and ConcurrencyId have no
' setters. PurchasingGroupInfo returns a related OrderPurchasingGroup object through the same
' Getter. ContainerType and PropertyDescriptors tie the class to its collection type and to data
' binding.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.API
Imports Milerel.Logging

Namespace OrderInfo
	' <summary>
	''' OrderPurchasingGroupDetail
	''' Order Purchasing Group Detail
	''' Order Purchasing Group Detail.
	''' 
	''' </summary>
	<System.Serializable()> _
	<Global.System.ComponentModel.Description("Order Purchasing Group Detail")> _
	Public Class OrderPurchasingGroupDetail
		Inherits BusinessObject
				
		''' <summary>
		''' A single logger shared by all instances, used only by the two serialization overrides.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		''' <summary>
		''' All five constructors forward their arguments to the matching BusinessObject constructor
		''' and add no state of their own.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub
				
		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub
				
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container,Row)
		End Sub
				
		Public Sub New(ByVal Schema as Schema)
			MyBase.New(Schema)
		End Sub
				
		''' <summary>
		''' This matches the signature the .NET serialization runtime calls when rebuilding
		''' ISerializable objects; all restoration is left to the base.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
						
		#Region "Public Override Properties"
		Public Overrides ReadOnly Property ContainerType() as Type
			Get
				' Identifies OrderPurchasingGroupDetails as the collection type for these objects
				' and must be renamed together with it.
				Return GetType(OrderPurchasingGroupDetails)
			End Get
		End Property
		#End Region
				

		
		#Region "BestPractice Methods"
		''' <summary>
		''' Only a debug trace is added, and the MyBase call must remain so the base still writes
		''' its transient state.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
		_logger.Debug(businessContext, "Executing AddTransientPropertiesForSerialization()")			
			MyBase.AddTransientPropertiesForSerialization()
		End Sub
		''' <summary>
		''' The deserialization counterpart, which logs and then runs the base logic.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
		_logger.Debug(businessContext, "Executing DeserializeTransientProperties()")			
			MyBase.DeserializeTransientProperties()
		End Sub
		#End Region
				
		#Region "OrderPurchasingGroupDetail.ActiveFlag"
		''' <summary>
		''' ActiveFlag Property
		''' ActiveFlag
		''' Active Flag
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ActiveFlag() As Boolean
			Get
				' Read-only with no setter, so whether an entry is active cannot be set through
				' this class.
				Return CBool(Getter("ActiveFlag"))
			End Get
		End Property
		#End Region
				
		#Region "OrderPurchasingGroupDetail.AddedBy"
		''' <summary>
		''' AddedBy Property
		''' AddedBy
		''' Added By
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CStr(Getter("AddedBy"))
			End Get
		End Property
		#End Region
				
		#Region "OrderPurchasingGroupDetail.AddedOn"
		''' <summary>
		''' AddedOn Property
		''' AddedOn
		''' Added On
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As DateTime
			Get
				Return CDate(Getter("AddedOn"))
			End Get
		End Property
		#End Region
				
		#Region "OrderPurchasingGroupDetail.ChangedBy"
		''' <summary>
		''' ChangedBy Property
		''' ChangedBy
		''' Changed By
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CStr(Getter("ChangedBy"))
			End Get
		End Property
		#End Region
				
		#Region "OrderPurchasingGroupDetail.ChangedOn"
		''' <summary>
		''' ChangedOn Property
		''' ChangedOn
		''' Changed On
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As DateTime
			Get
				Return CDate(Getter("ChangedOn"))
			End Get
		End Property
		#End Region
				
		#Region "OrderPurchasingGroupDetail.ConcurrencyId"
		''' <summary>
		''' ConcurrencyId Property
		''' ConcurrencyId
		''' Concurrency Id
		''' </summary>
		<Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(Getter("ConcurrencyId"))
			End Get
		End Property
		#End Region
				
		#Region "OrderPurchasingGroupDetail.EffectiveBeginDate"
		''' <summary>
		''' EffectiveBeginDate Property
		''' EffectiveBeginDate
		''' Effective From
		''' </summary>
		<Bindable(True)> Public Overridable Property EffectiveBeginDate() As DateTime
			Get
				' CDate throws InvalidCastException if the stored value cannot be converted to a
				' DateTime.
				Return CDate(Getter("EffectiveBeginDate"))
			End Get
			Set
				' The value is stored as given, and this setter makes no comparison with
				' EffectiveEndDate.
				Setter("EffectiveBeginDate",value)
			End Set
		End Property
		#End Region
				
		#Region "OrderPurchasingGroupDetail.EffectiveEndDate"
		''' <summary>
		''' EffectiveEndDate Property
		''' EffectiveEndDate
		''' Effective To
		''' </summary>
		<Bindable(True)> Public Overridable Property EffectiveEndDate() As DateTime
			Get
				Return CDate(Getter("EffectiveEndDate"))
			End Get
			Set
				Setter("EffectiveEndDate",value)
			End Set
		End Property
		#End Region
				
		#Region "OrderPurchasingGroupDetail.LastFirstName"
		''' <summary>
		''' LastFirstName Property
		''' LastFirstName
		''' Last, First
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property LastFirstName() As String
			Get
				' Read-only name field, read with CStr from the same field store.
				Return CStr(Getter("LastFirstName"))
			End Get
		End Property
		#End Region
				
		#Region "OrderPurchasingGroupDetail.MasterCustomerId"
		''' <summary>
		''' MasterCustomerId Property
		''' MasterCustomerId
		''' Master Customer Id
		''' </summary>
		<Bindable(True)> Public Overridable Property MasterCustomerId() As String
			Get
				Return CStr(Getter("MasterCustomerId"))
			End Get
			Set
				Setter("MasterCustomerId",value)
			End Set
		End Property
		#End Region
				
		#Region "OrderPurchasingGroupDetail.OrganizationId"
		''' <summary>
		''' OrganizationId Property
		''' OrganizationId
		''' Organization Id
		''' </summary>
		<Bindable(True)> Public Overridable Property OrganizationId() As String
			Get
				Return CStr(Getter("OrganizationId"))
			End Get
			Set
				Setter("OrganizationId",value)
			End Set
		End Property
		#End Region
				
		#Region "OrderPurchasingGroupDetail.OrganizationUnitId"
		''' <summary>
		''' OrganizationUnitId Property
		''' OrganizationUnitId
		''' Organization Id
		''' </summary>
		<Bindable(True)> Public Overridable Property OrganizationUnitId() As String
			Get
				Return CStr(Getter("OrganizationUnitId"))
			End Get
			Set
				Setter("OrganizationUnitId",value)
			End Set
		End Property
		#End Region
				
		#Region "OrderPurchasingGroupDetail.PurchasingGroup"
		''' <summary>
		''' PurchasingGroup Property
		''' PurchasingGroup
		''' Purchasing Group
		''' </summary>
		<Bindable(True)> Public Overridable Property PurchasingGroup() As String
			Get
				Return CStr(Getter("PurchasingGroup"))
			End Get
			Set
				Setter("PurchasingGroup",value)
			End Set
		End Property
		#End Region
				
		#Region "OrderPurchasingGroupDetail.SubCustomerId"
		''' <summary>
		''' SubCustomerId Property
		''' SubCustomerId
		''' Sub-Customer Id
		''' </summary>
		<Bindable(True)> Public Overridable Property SubCustomerId() As Integer
			Get
				' CInt throws OverflowException if the stored number lies outside the Int32 range.
				Return CInt(Getter("SubCustomerId"))
			End Get
			Set
				Setter("SubCustomerId",value)
			End Set
		End Property
		#End Region
				
				
		#Region "OrderPurchasingGroupDetail.PurchasingGroupInfo"
		'''<summary>
		'''Purchasing Group Info
		'''</summary>
		<Bindable(True)> Public Overridable ReadOnly Property PurchasingGroupInfo As OrderPurchasingGroup
			Get
				' CType returns Nothing when Getter yields Nothing and throws InvalidCastException
				' when the value is not an OrderPurchasingGroup.
				Return CType(Getter("PurchasingGroupInfo"), OrderPurchasingGroup)
			End Get
		End Property
		#End Region
		
				
				
		''' <summary>
		''' Gets the property descriptors for the properties of this object sorted and filtered by Bindable
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim propertyDescriptorCollection as PropertyDescriptorCollection
		' VB bounds are upper indexes, so this array has 15 slots; names fill 0 to 13 and slot 14
		' stays Nothing.
		Dim propertyNames(14) as String
		Dim bindableFilter(0) as Attribute
			' The fourteen names are alphabetical and leave out PurchasingGroupInfo even though
			' that property is marked Bindable(True).
			propertyNames(0) = "ActiveFlag"
			propertyNames(1) = "AddedBy"
			propertyNames(2) = "AddedOn"
			propertyNames(3) = "ChangedBy"
			propertyNames(4) = "ChangedOn"
			propertyNames(5) = "ConcurrencyId"
			propertyNames(6) = "EffectiveBeginDate"
			propertyNames(7) = "EffectiveEndDate"
			propertyNames(8) = "LastFirstName"
			propertyNames(9) = "MasterCustomerId"
			propertyNames(10) = "OrganizationId"
			propertyNames(11) = "OrganizationUnitId"
			propertyNames(12) = "PurchasingGroup"
			propertyNames(13) = "SubCustomerId"
			' The filter asks the cache only for properties whose BindableAttribute is True.
			bindableFilter(0) = new BindableAttribute(true)
			' The descriptors are taken from the type GetAPITypeForInterface returns for this
			' class, not directly from GetType.
			propertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderPurchasingGroupDetail)), bindableFilter)
			' Sort puts the listed names first in array order, so a PurchasingGroupInfo
			' descriptor, if the cache returns one, comes after them, with any other unlisted
			' names in alphabetical order.
			Return propertyDescriptorCollection.Sort(propertyNames)
		End Function
	End Class 'OrderPurchasingGroupDetail
End Namespace
