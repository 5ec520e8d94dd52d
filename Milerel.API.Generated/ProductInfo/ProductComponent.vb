' Holds one product component entry: a ProductId, a ComponentProductId with its ComponentQuantity,
' plus priority, order line, rate, standing order and shipping settings. Values live in the
' BusinessObject base store and are read or written by name through Getter and Setter, each
' property casting the stored value to its declared type. ComponentProduct exposes the related
' Product object held under its own key, and ContainerType links the record to ProductComponents.
' PropertyDescriptors returns the bindable properties in a fixed order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace ProductInfo
	<Serializable>
	<Description("Product Component")>
	Public Class ProductComponent
		Inherits BusinessObject
		''' <summary>
		''' Shared by all instances and used only by the two serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	
		Public Sub New()     
		End Sub
	
		''' <summary>
		''' Same as the next overload with Nothing for the row.
		''' </summary>
		Public Sub New(Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub
	
		Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
			MyBase.New(Container, Row)
		End Sub
	
		Public Sub New(Schema As Schema)
				MyBase.New(Schema)
		End Sub
	
	
		''' <summary>
		''' Matches the runtime serializer constructor signature; restoring is entirely the base's
		''' job.
		''' </summary>
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	
		Public Overrides ReadOnly Property ContainerType() As type
			Get
				' ProductComponents is the collection type these entries belong with.
				Return GetType(ProductComponents)
			End Get
		End Property
	
		''' <summary>
		''' Adds a debug log only; the base does the work.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub
	
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub
	
	
					''' <summary>
					''' Reads as False when Getter returns Nothing, since CType maps Nothing to the
					''' Boolean default.
					''' </summary>
					<Bindable(True)> _
			Public Overridable Property ActiveFlag() As Boolean
				Get
					Return CType(Me.Getter("ActiveFlag"), Boolean)
				End Get
				Set(Value As Boolean)
	            Me.Setter("ActiveFlag", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable ReadOnly Property AddedBy() As String
				Get
					Return CType(Me.Getter("AddedBy"), String)
				End Get
			End Property
	
	
					<Bindable(True)> _
			Public Overridable ReadOnly Property AddedOn() As Date
				Get
					Return CType(Me.Getter("AddedOn"), Date)
				End Get
			End Property
	
	
					<Bindable(True)> _
			Public Overridable ReadOnly Property ChangedBy() As String
				Get
					Return CType(Me.Getter("ChangedBy"), String)
				End Get
			End Property
	
	
					<Bindable(True)> _
			Public Overridable ReadOnly Property ChangedOn() As Date
				Get
					Return CType(Me.Getter("ChangedOn"), Date)
				End Get
			End Property
	
	
					''' <summary>
					''' Stored under its own key, separate from the Product object that
					''' ComponentProduct returns.
					''' </summary>
					<Bindable(True)> _
			Public Overridable Property ComponentProductId() As Long
				Get
					Return CType(Me.Getter("ComponentProductId"), Long)
				End Get
				Set(Value As Long)
	            Me.Setter("ComponentProductId", Value)
				End Set
			End Property
	
	
					''' <summary>
					''' This and the other Long properties return 0 if Getter returns Nothing, so
					''' through these properties a zero value cannot be told apart from one never
					''' set.
					''' </summary>
					<Bindable(True)> _
			Public Overridable Property ComponentQuantity() As Long
				Get
					Return CType(Me.Getter("ComponentQuantity"), Long)
				End Get
				Set(Value As Long)
	            Me.Setter("ComponentQuantity", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable ReadOnly Property ConcurrencyId() As Long
				Get
					Return CType(Me.Getter("ConcurrencyId"), Long)
				End Get
			End Property
	
	
					''' <summary>
					''' Returned and stored as a plain Long; no range is enforced in this class.
					''' </summary>
					<Bindable(True)> _
			Public Overridable Property OrderLinesToBeCreated() As Long
				Get
					Return CType(Me.Getter("OrderLinesToBeCreated"), Long)
				End Get
				Set(Value As Long)
	            Me.Setter("OrderLinesToBeCreated", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property PrioritySeq() As Long
				Get
					Return CType(Me.Getter("PrioritySeq"), Long)
				End Get
				Set(Value As Long)
	            Me.Setter("PrioritySeq", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property ProductId() As Long
				Get
					Return CType(Me.Getter("ProductId"), Long)
				End Get
				Set(Value As Long)
	            Me.Setter("ProductId", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property RelatedProductComponentId() As Long
				Get
					Return CType(Me.Getter("RelatedProductComponentId"), Long)
				End Get
				Set(Value As Long)
	            Me.Setter("RelatedProductComponentId", Value)
				End Set
			End Property
	
	
					''' <summary>
					''' The only writable Date here; a Nothing from Getter converts to Date's
					''' default value rather than raising an error.
					''' </summary>
					<Bindable(True)> _
			Public Overridable Property StandingOrderShipDate() As Date
				Get
					Return CType(Me.Getter("StandingOrderShipDate"), Date)
				End Get
				Set(Value As Date)
	            Me.Setter("StandingOrderShipDate", Value)
				End Set
			End Property
	
	
					''' <summary>
					''' Like ActiveFlag, reads as False when Getter returns Nothing.
					''' </summary>
					<Bindable(True)> _
			Public Overridable Property WaiveShippingFlag() As Boolean
				Get
					Return CType(Me.Getter("WaiveShippingFlag"), Boolean)
				End Get
				Set(Value As Boolean)
	            Me.Setter("WaiveShippingFlag", Value)
				End Set
			End Property
	
	
					''' <summary>
					''' RateCode, RateMethodCode and RateStructure are plain strings passed to
					''' Setter as given, each under its own key.
					''' </summary>
					<Bindable(True)> _
			Public Overridable Property RateCode() As String
				Get
					Return CType(Me.Getter("RateCode"), String)
				End Get
				Set(Value As String)
	            Me.Setter("RateCode", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property RateMethodCode() As String
				Get
					Return CType(Me.Getter("RateMethodCode"), String)
				End Get
				Set(Value As String)
	            Me.Setter("RateMethodCode", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property RateStructure() As String
				Get
					Return CType(Me.Getter("RateStructure"), String)
				End Get
				Set(Value As String)
	            Me.Setter("RateStructure", Value)
				End Set
			End Property
	
	
					''' <summary>
					''' Returns Nothing when Getter does, not String.Empty.
					''' </summary>
					<Bindable(True)> _
			Public Overridable Property StandingOrderStatusCode() As String
				Get
					Return CType(Me.Getter("StandingOrderStatusCode"), String)
				End Get
				Set(Value As String)
	            Me.Setter("StandingOrderStatusCode", Value)
				End Set
			End Property
	
	
					''' <summary>
					''' Read-only; returns the object held under ComponentProduct cast to Product,
					''' and CType throws InvalidCastException if the store holds some other type. It
					''' is bindable but not on the PropertyDescriptors name list, so it sorts after
					''' the listed names if the lookup returns it.
					''' </summary>
					<Bindable(True)> _
			Public Overridable ReadOnly Property ComponentProduct() As Product
				Get
					Return CType(Me.Getter("ComponentProduct"), Product)
				End Get
			End Property
	
	
	''' <summary>
	''' Eighteen alphabetical names cover every property except ComponentProduct; Sort returns them
	''' in that order, ActiveFlag first and WaiveShippingFlag last, and a newly added property must
	''' be added here to get a fixed place.
	''' </summary>
	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim propertyNames() As String = New String() _
										{"ActiveFlag" _
										,"AddedBy" _
										,"AddedOn" _
										,"ChangedBy" _
										,"ChangedOn" _
										,"ComponentProductId" _
										,"ComponentQuantity" _
										,"ConcurrencyId" _
										,"OrderLinesToBeCreated" _
										,"PrioritySeq" _
										,"ProductId" _
										,"RateCode" _
										,"RateMethodCode" _
										,"RateStructure" _
										,"RelatedProductComponentId" _
										,"StandingOrderShipDate" _
										,"StandingOrderStatusCode" _
										,"WaiveShippingFlag" _
										,Nothing _
										}
		Dim attributes() As Attribute = New Attribute() _
										{ New BindableAttribute(True) _
										}
  		Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductComponent)), attributes).Sort(propertyNames)
	End Function
	
	End Class
	
End Namespace
