' Wraps one cancel fee schedule record whose values are held in the BusinessObject base and read
' or written by name through Getter and Setter, with each property casting the stored value to its
' declared type. Each constructor passes its owning collection, DataRow, Schema or serialization
' data straight to the base. ContainerType ties the record to ProductCancelFeeSchedules, and the
' two serialization hooks only log and defer to the base. PropertyDescriptors builds the ordered
' set of bindable properties that describes the record.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace ProductInfo
	<Serializable>
	<Description("Product Cancel Fee Schedule")>
	Public Class ProductCancelFeeSchedule
		Inherits BusinessObject
		''' <summary>
		''' Shared by every instance; the serialization hooks write debug entries through it, tagged
		''' with the calling instance's BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	
		Public Sub New()     
		End Sub
	
		Public Sub New(Container As BusinessObjectCollection)
			' Same as the next overload with Nothing for the row, so no DataRow is supplied.
			MyBase.New(Container, Nothing)
		End Sub
	
		Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
			MyBase.New(Container, Row)
		End Sub
	
		Public Sub New(Schema As Schema)
				MyBase.New(Schema)
		End Sub
	
	
		''' <summary>
		''' Has the constructor signature the .NET runtime serializer calls to rebuild an
		''' ISerializable object; this class restores nothing of its own beyond what the base does.
		''' </summary>
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	
		Public Overrides ReadOnly Property ContainerType() As type
			Get
				' Names the collection type these schedule records belong with.
				Return GetType(ProductCancelFeeSchedules)
			End Get
		End Property
	
		''' <summary>
		''' Adds only a debug log before the base call, so removing the override would change
		''' logging and nothing else.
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
					''' If Getter returns Nothing, CType yields False; Setter stores under the same
					''' key string, which must match the getter's key and the entry in
					''' PropertyDescriptors.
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
	
	
					''' <summary>
					''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so
					''' callers can only read them through this class.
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
			Public Overridable Property Description() As String
				Get
					Return CType(Me.Getter("Description"), String)
				End Get
				Set(Value As String)
	            Me.Setter("Description", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property OrganizationId() As String
				Get
					Return CType(Me.Getter("OrganizationId"), String)
				End Get
				Set(Value As String)
	            Me.Setter("OrganizationId", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property OrganizationUnitId() As String
				Get
					Return CType(Me.Getter("OrganizationUnitId"), String)
				End Get
				Set(Value As String)
	            Me.Setter("OrganizationUnitId", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property ScheduleId() As String
				Get
					Return CType(Me.Getter("ScheduleId"), String)
				End Get
				Set(Value As String)
	            Me.Setter("ScheduleId", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property CancelFeeBasisCode() As String
				Get
					Return CType(Me.Getter("CancelFeeBasisCode"), String)
				End Get
				Set(Value As String)
	            Me.Setter("CancelFeeBasisCode", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property CancelFeeBasisUnitCode() As String
				Get
					Return CType(Me.Getter("CancelFeeBasisUnitCode"), String)
				End Get
				Set(Value As String)
	            Me.Setter("CancelFeeBasisUnitCode", Value)
				End Set
			End Property
	
	
					''' <summary>
					''' Returns the detail collection held under ScheduleDetail; it is not in the
					''' PropertyDescriptors name list, so it gets no fixed place in the sorted
					''' order.
					''' </summary>
					<Bindable(True)> _
			Public Overridable ReadOnly Property ScheduleDetail() As ProductCancelFeeScheduleDetails
				Get
					Return CType(Me.Getter("ScheduleDetail"), ProductCancelFeeScheduleDetails)
				End Get
			End Property
	
	
	''' <summary>
	''' Looks up properties for the type App.GetAPITypeForInterface returns for this class, with
	''' Bindable(True) as the attribute set, then applies PropertyDescriptorCollection.Sort: listed
	''' names come first in list order, here alphabetical, and anything unlisted follows in the
	''' collection's default order.
	''' </summary>
	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim propertyNames() As String = New String() _
										{"ActiveFlag" _
										,"AddedBy" _
										,"AddedOn" _
										,"CancelFeeBasisCode" _
										,"CancelFeeBasisUnitCode" _
										,"ChangedBy" _
										,"ChangedOn" _
										,"ConcurrencyId" _
										,"Description" _
										,"OrganizationId" _
										,"OrganizationUnitId" _
										,"ScheduleId" _
										,Nothing _
										}
		Dim attributes() As Attribute = New Attribute() _
										{ New BindableAttribute(True) _
										}
  		Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductCancelFeeSchedule)), attributes).Sort(propertyNames)
	End Function
	
	End Class
	
End Namespace
