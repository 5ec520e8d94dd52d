' Holds the OrderConfirmationText for a Subsystem and ProductClassCode pair alongside audit
' fields, with every value kept in the BusinessObject base store and read or written by name
' through Getter and Setter. Construction and serialization defer entirely to the base,
' ContainerType links the record to ProductClassTextList, and PropertyDescriptors returns the
' bindable properties in a set order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace ProductInfo
	<Serializable>
	<Description("Product Class Text")>
	Public Class ProductClassText
		Inherits BusinessObject
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	
		Public Sub New()     
		End Sub
	
		''' <summary>
		''' Same as the two-argument overload with no DataRow.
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
		''' Runtime serializer constructor signature; the base does all restoring.
		''' </summary>
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	
		Public Overrides ReadOnly Property ContainerType() As type
			Get
				Return GetType(ProductClassTextList)
			End Get
		End Property
	
		''' <summary>
		''' Only logs; the work is done by the base.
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
					''' If Getter returns Nothing, this returns Nothing rather than String.Empty, so
					''' callers must allow for both.
					''' </summary>
					<Bindable(True)> _
			Public Overridable Property OrderConfirmationText() As String
				Get
					Return CType(Me.Getter("OrderConfirmationText"), String)
				End Get
				Set(Value As String)
	            Me.Setter("OrderConfirmationText", Value)
				End Set
			End Property
	
	
					''' <summary>
					''' The audit fields and ConcurrencyId have no setter here.
					''' </summary>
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
	
	
					<Bindable(True)> _
			Public Overridable ReadOnly Property ConcurrencyId() As Long
				Get
					Return CType(Me.Getter("ConcurrencyId"), Long)
				End Get
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property Subsystem() As String
				Get
					Return CType(Me.Getter("Subsystem"), String)
				End Get
				Set(Value As String)
	            Me.Setter("Subsystem", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property ProductClassCode() As String
				Get
					Return CType(Me.Getter("ProductClassCode"), String)
				End Get
				Set(Value As String)
	            Me.Setter("ProductClassCode", Value)
				End Set
			End Property
	
	
	''' <summary>
	''' Unlike the sibling classes this list is not alphabetical: Sort puts Subsystem,
	''' ProductClassCode and OrderConfirmationText first, then AddedBy, AddedOn, ChangedBy,
	''' ChangedOn and ConcurrencyId exactly as listed. All eight properties appear, so reordering
	''' this array changes the order of the returned collection.
	''' </summary>
	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim propertyNames() As String = New String() _
										{"Subsystem" _
										,"ProductClassCode" _
										,"OrderConfirmationText" _
										,"AddedBy" _
										,"AddedOn" _
										,"ChangedBy" _
										,"ChangedOn" _
										,"ConcurrencyId" _
										,Nothing _
										}
		Dim attributes() As Attribute = New Attribute() _
										{ New BindableAttribute(True) _
										}
  		Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductClassText)), attributes).Sort(propertyNames)
	End Function
	
	End Class
	
End Namespace
