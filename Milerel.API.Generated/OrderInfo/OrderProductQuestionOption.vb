' Represents one order product question option as a bindable business object whose typed
' properties read and write named fields through the base class's Getter and Setter. The audit
' fields and ConcurrencyId have no setters, while the option's own values can be changed.
' ContainerType links each instance to the OrderProductQuestionOptions collection type. The shared
' PropertyDescriptors function gives data binding a fixed property order, and the two
' serialization overrides add only debug logging around the base behaviour.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.API
Imports Milerel.Logging

Namespace OrderInfo
	' <summary>
	''' OrderProductQuestionOption
	''' Order Product Question Option
	''' Order Product Question Option.
	''' 
	''' </summary>
	<System.Serializable()> _
	<Global.System.ComponentModel.Description("Order Product Question Option")> _
	Public Class OrderProductQuestionOption
		Inherits BusinessObject
				
		''' <summary>
		''' One logger is shared by every instance of the class; the two serialization overrides
		''' below write to it at debug level, passing the base's businessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		''' <summary>
		''' None of the five constructors adds anything of its own; each passes its arguments to the
		''' matching BusinessObject constructor, so all initialisation happens there.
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
		''' This signature matches the one the .NET serialization runtime calls to rebuild
		''' ISerializable objects; it forwards the stored data unchanged to the base.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
						
		#Region "Public Override Properties"
		Public Overrides ReadOnly Property ContainerType() as Type
			Get
				' Names the collection class meant to hold these objects, so it must change
				' together with that class if either is renamed.
				Return GetType(OrderProductQuestionOptions)
			End Get
		End Property
		#End Region
				

		
		#Region "BestPractice Methods"
		''' <summary>
		''' Adds only a debug trace; the MyBase call must stay, because removing it would skip
		''' whatever transient state the base adds before serialization.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
		_logger.Debug(businessContext, "Executing AddTransientPropertiesForSerialization()")			
			MyBase.AddTransientPropertiesForSerialization()
		End Sub
		''' <summary>
		''' Runs on the rebuilding side as the counterpart of the method above, and again adds only
		''' logging before the base call.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
		_logger.Debug(businessContext, "Executing DeserializeTransientProperties()")			
			MyBase.DeserializeTransientProperties()
		End Sub
		#End Region
				
		#Region "OrderProductQuestionOption.AddedBy"
		''' <summary>
		''' AddedBy Property
		''' AddedBy
		''' Added By
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				' Has no setter, so callers cannot change the audit fields through this object.
				Return CStr(Getter("AddedBy"))
			End Get
		End Property
		#End Region
				
		#Region "OrderProductQuestionOption.AddedOn"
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
				
		#Region "OrderProductQuestionOption.AllowedTextLength"
		''' <summary>
		''' AllowedTextLength Property
		''' AllowedTextLength
		''' Allowed Text Length
		''' </summary>
		<Bindable(True)> Public Overridable Property AllowedTextLength() As Long
			Get
				' Each typed getter converts the untyped value from Getter with a VB conversion
				' function, which throws InvalidCastException if the stored value cannot be
				' converted to the target type.
				Return CLng(Getter("AllowedTextLength"))
			End Get
			Set
				' The setter passes the value to Setter under the same field name the getter
				' reads, so the two strings must stay identical.
				Setter("AllowedTextLength",value)
			End Set
		End Property
		#End Region
				
		#Region "OrderProductQuestionOption.ChangedBy"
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
				
		#Region "OrderProductQuestionOption.ChangedOn"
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
				
		#Region "OrderProductQuestionOption.ConcurrencyId"
		''' <summary>
		''' ConcurrencyId Property
		''' ConcurrencyId
		''' Concurrency Id
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(Getter("ConcurrencyId"))
			End Get
		End Property
		#End Region
				
		#Region "OrderProductQuestionOption.DefaultFlag"
		''' <summary>
		''' DefaultFlag Property
		''' DefaultFlag
		''' Default
		''' </summary>
		<Bindable(True)> Public Overridable Property DefaultFlag() As Boolean
			Get
				Return CBool(Getter("DefaultFlag"))
			End Get
			Set
				Setter("DefaultFlag",value)
			End Set
		End Property
		#End Region
				
		#Region "OrderProductQuestionOption.OrderProductQuestionId"
		''' <summary>
		''' OrderProductQuestionId Property
		''' OrderProductQuestionId
		''' Order Product Question Id
		''' </summary>
		<Bindable(True)> Public Overridable Property OrderProductQuestionId() As Long
			Get
				Return CLng(Getter("OrderProductQuestionId"))
			End Get
			Set
				Setter("OrderProductQuestionId",value)
			End Set
		End Property
		#End Region
				
		#Region "OrderProductQuestionOption.OrderProductQuestionOptionId"
		''' <summary>
		''' OrderProductQuestionOptionId Property
		''' OrderProductQuestionOptionId
		''' Order Product Question Option Id
		''' </summary>
		<Bindable(True)> Public Overridable Property OrderProductQuestionOptionId() As Long
			Get
				Return CLng(Getter("OrderProductQuestionOptionId"))
			End Get
			Set
				Setter("OrderProductQuestionOptionId",value)
			End Set
		End Property
		#End Region
				
		#Region "OrderProductQuestionOption.PrefixText"
		''' <summary>
		''' PrefixText Property
		''' PrefixText
		''' Prefix Text
		''' </summary>
		<Bindable(True)> Public Overridable Property PrefixText() As String
			Get
				Return CStr(Getter("PrefixText"))
			End Get
			Set
				Setter("PrefixText",value)
			End Set
		End Property
		#End Region
				
		#Region "OrderProductQuestionOption.ResponseValue"
		''' <summary>
		''' ResponseValue Property
		''' ResponseValue
		''' Response Value
		''' </summary>
		<Bindable(True)> Public Overridable Property ResponseValue() As String
			Get
				Return CStr(Getter("ResponseValue"))
			End Get
			Set
				Setter("ResponseValue",value)
			End Set
		End Property
		#End Region
				
		#Region "OrderProductQuestionOption.SortOrder"
		''' <summary>
		''' SortOrder Property
		''' SortOrder
		''' Sort Order
		''' </summary>
		<Bindable(True)> Public Overridable Property SortOrder() As Integer
			Get
				' CInt throws OverflowException if the stored number falls outside the Int32
				' range.
				Return CInt(Getter("SortOrder"))
			End Get
			Set
				Setter("SortOrder",value)
			End Set
		End Property
		#End Region
				
				
				
		''' <summary>
		''' Gets the property descriptors for the properties of this object sorted and filtered by Bindable
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		' Requests only the properties marked Bindable(True) and returns them in the order of the
		' names listed here.
		Dim propertyDescriptorCollection as PropertyDescriptorCollection
		' A VB array bound is the upper index, so this array has 13 slots; indexes 0 to 11 receive
		' names and slot 12 stays Nothing.
		Dim propertyNames(12) as String
		Dim bindableFilter(0) as Attribute
			' The names are alphabetical, so the sorted result matches plain alphabetical order; a
			' new Bindable property needs its exact name added here to take a fixed position.
			propertyNames(0) = "AddedBy"
			propertyNames(1) = "AddedOn"
			propertyNames(2) = "AllowedTextLength"
			propertyNames(3) = "ChangedBy"
			propertyNames(4) = "ChangedOn"
			propertyNames(5) = "ConcurrencyId"
			propertyNames(6) = "DefaultFlag"
			propertyNames(7) = "OrderProductQuestionId"
			propertyNames(8) = "OrderProductQuestionOptionId"
			propertyNames(9) = "PrefixText"
			propertyNames(10) = "ResponseValue"
			propertyNames(11) = "SortOrder"
			bindableFilter(0) = new BindableAttribute(true)
			' Reads the descriptors from the type that GetAPITypeForInterface returns for this
			' class, not directly from GetType, and filters them through the shared type cache.
			propertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderProductQuestionOption)), bindableFilter)
			' PropertyDescriptorCollection.Sort returns a new collection that puts the named
			' descriptors first in array order and any others after them alphabetically.
			Return propertyDescriptorCollection.Sort(propertyNames)
		End Function
	End Class 'OrderProductQuestionOption
End Namespace
