' Represents an order purchasing group as a bindable business object whose typed properties map to
' named fields read through Getter and written through Setter. The audit fields and ConcurrencyId
' have no setters, while Description, the organization fields and PurchasingGroup can be set.
' ContainerType links instances to the OrderPurchasingGroups collection type, and
' PropertyDescriptors gives binding code a fixed property order.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.API
Imports Milerel.Logging

Namespace OrderInfo
	' <summary>
	''' OrderPurchasingGroup
	''' Order Purchasing Group.
	''' 
	''' </summary>
	<System.Serializable()> _
	<Global.System.ComponentModel.Description("Order Purchasing Group")> _
	Public Class OrderPurchasingGroup
		Inherits BusinessObject
				
		''' <summary>
		''' One shared logger serves all instances and receives the debug traces from the
		''' serialization overrides.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		''' <summary>
		''' Each constructor only forwards its arguments to the matching BusinessObject constructor.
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
		''' This is the signature the .NET serialization runtime uses to rebuild ISerializable
		''' objects; the restored state is handled entirely by the base.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
						
		#Region "Public Override Properties"
		Public Overrides ReadOnly Property ContainerType() as Type
			Get
				' Must stay in step with the OrderPurchasingGroups class name.
				Return GetType(OrderPurchasingGroups)
			End Get
		End Property
		#End Region
				

		
		#Region "BestPractice Methods"
		''' <summary>
		''' Logs, then defers to the base; keep the MyBase call so the base's transient
		''' serialization work still runs.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
		_logger.Debug(businessContext, "Executing AddTransientPropertiesForSerialization()")			
			MyBase.AddTransientPropertiesForSerialization()
		End Sub
		''' <summary>
		''' Mirror of the method above for the deserialization side.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
		_logger.Debug(businessContext, "Executing DeserializeTransientProperties()")			
			MyBase.DeserializeTransientProperties()
		End Sub
		#End Region
				
		#Region "OrderPurchasingGroup.AddedBy"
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
				
		#Region "OrderPurchasingGroup.AddedOn"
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
				
		#Region "OrderPurchasingGroup.ChangedBy"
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
				
		#Region "OrderPurchasingGroup.ChangedOn"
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
				
		#Region "OrderPurchasingGroup.ConcurrencyId"
		''' <summary>
		''' ConcurrencyId Property
		''' ConcurrencyId
		''' Concurrency Id
		''' </summary>
		<Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				' Read-only, so it cannot be changed through this class.
				Return CLng(Getter("ConcurrencyId"))
			End Get
		End Property
		#End Region
				
		#Region "OrderPurchasingGroup.Description"
		''' <summary>
		''' Description Property
		''' Description
		''' Description
		''' </summary>
		<Bindable(True)> Public Overridable Property Description() As String
			Get
				' The getter converts the value from Getter with CStr, and the setter stores the
				' value under the same field name string, which must match exactly.
				Return CStr(Getter("Description"))
			End Get
			Set
				Setter("Description",value)
			End Set
		End Property
		#End Region
				
		#Region "OrderPurchasingGroup.OrganizationId"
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
				
		#Region "OrderPurchasingGroup.OrganizationUnitId"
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
				
		#Region "OrderPurchasingGroup.PurchasingGroup"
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
				
				
				
		''' <summary>
		''' Gets the property descriptors for the properties of this object sorted and filtered by Bindable
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim propertyDescriptorCollection as PropertyDescriptorCollection
		' This array has 10 slots because VB bounds are upper indexes; names fill 0 to 8 and slot
		' 9 stays Nothing.
		Dim propertyNames(9) as String
		Dim bindableFilter(0) as Attribute
			' Names appear in alphabetical order, so the sort matches alphabetical order; add a
			' new Bindable property's exact name here to fix its position.
			propertyNames(0) = "AddedBy"
			propertyNames(1) = "AddedOn"
			propertyNames(2) = "ChangedBy"
			propertyNames(3) = "ChangedOn"
			propertyNames(4) = "ConcurrencyId"
			propertyNames(5) = "Description"
			propertyNames(6) = "OrganizationId"
			propertyNames(7) = "OrganizationUnitId"
			propertyNames(8) = "PurchasingGroup"
			' The filter keeps only properties whose BindableAttribute is True.
			bindableFilter(0) = new BindableAttribute(true)
			' The descriptors come from whatever type GetAPITypeForInterface returns for this
			' class, looked up through the shared type cache.
			propertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderPurchasingGroup)), bindableFilter)
			' Sort returns a new collection with the named descriptors first in array order and
			' any unnamed ones after them alphabetically.
			Return propertyDescriptorCollection.Sort(propertyNames)
		End Function
	End Class 'OrderPurchasingGroup
End Namespace
