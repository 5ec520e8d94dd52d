' ExhibitionBoothRequest is a business object for one exhibition booth request. Each property
' reads and writes a named field through the base class's Getter and Setter, keyed by a fixed
' string that matches the property name. The audit fields (AddedBy, AddedOn, ChangedBy, ChangedOn)
' and ConcurrencyId have only getters, so callers cannot assign them through this class.
' ContainerType links the object to its ExhibitionBoothRequests collection. The shared
' PropertyDescriptors function collects the bindable properties and returns them in a fixed name
' order for data binding.
Imports System.Runtime.Serialization
Imports System.ComponentModel

Imports Milerel.Logging

Imports Milerel.API.Core


Namespace ExhibitionInfo
	<Serializable(), _
	 Description("Exhibition Booth Request")> _
	Public Class ExhibitionBoothRequest
		Inherits BusinessObject 
	
		''' <summary>
		''' Shared, so every instance writes to one logger; Shadows hides any base member with the
		''' same name.
		''' </summary>
		Private Shared Shadows ReadOnly _logger As Logger = LogManager.getCurrentClassLogger()
		Public Sub New()
			MyBase.New()
			
		End Sub
		''' <summary>
		''' Nothing is passed for the data row, so this overload is the same as the (Container, Row)
		''' overload called without a row.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub
		Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
			MyBase.New(Schema)
		End Sub
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
		''' <summary>
		''' Tells the base class which collection type holds objects of this kind.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(ExhibitionBoothRequests)
			End Get
		End Property
		''' <summary>
		''' Only logs and defers to the base; a subclass can override it to add extra transient
		''' values before serialization.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub
		''' <summary>
		''' Only logs and defers to the base, mirroring AddTransientPropertiesForSerialization on
		''' the way back in.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub
		<Bindable(true)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				' The property has no setter, so this field can change only through base-class
				' code and not through this class.
				Return Getter("AddedBy")
			End Get
		End Property
		<Bindable(true)> _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return Getter("AddedOn")
			End Get
		End Property
		<Bindable(true)> _
		Public Overridable Property BoothNumber() As String
			Get
				Return Getter("BoothNumber")
			End Get
			Set(ByVal Value As String)
				' The key passed to Setter must stay identical to the one used by Getter, or reads
				' and writes would use different fields.
				Setter("BoothNumber", Value)
			End Set
		End Property
		<Bindable(true)> _
		Public Overridable Property BoothSize() As String
			Get
				Return Getter("BoothSize")
			End Get
			Set(ByVal Value As String)
				Setter("BoothSize", Value)
			End Set
		End Property
		<Bindable(true)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return Getter("ChangedBy")
			End Get
		End Property
		<Bindable(true)> _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return Getter("ChangedOn")
			End Get
		End Property
		<Bindable(true)> _
		Public Overridable Property Comments() As String
			Get
				Return Getter("Comments")
			End Get
			Set(ByVal Value As String)
				Setter("Comments", Value)
			End Set
		End Property
		<Bindable(true)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				' The property is read-only here, like the audit fields, so the concurrency value
				' cannot be assigned through this class.
				Return Getter("ConcurrencyId")
			End Get
		End Property
		<Bindable(true)> _
		Public Overridable Property ExhibitionBoothRequestId() As Long
			Get
				Return Getter("ExhibitionBoothRequestId")
			End Get
			Set(ByVal Value As Long)
				Setter("ExhibitionBoothRequestId", value)
			End Set
		End Property
		<Bindable(true)> _
		Public Overridable Property [Length]() As Decimal
			Get
				' The brackets only escape the identifier; the field key itself is the plain
				' string "Length".
				Return Getter("Length")
			End Get
			Set(ByVal Value As Decimal)
				Setter("Length", value)
			End Set
		End Property
		<Bindable(true)> _
		Public Overridable Property MasterCustomerId() As String
			Get
				Return Getter("MasterCustomerId")
			End Get
			Set(ByVal Value As String)
				Setter("MasterCustomerId", Value)
			End Set
		End Property
		<Bindable(true)> _
		Public Overridable Property Priority() As Integer
			Get
				Return Getter("Priority")
			End Get
			Set(ByVal Value As Integer)
				Setter("Priority", value)
			End Set
		End Property
		<Bindable(true)> _
		Public Overridable Property ProductId() As Long
			Get
				Return Getter("ProductId")
			End Get
			Set(ByVal Value As Long)
				Setter("ProductId", value)
			End Set
		End Property
		<Bindable(true)> _
		Public Overridable Property RequestDate() As Date
			Get
				Return Getter("RequestDate")
			End Get
			Set(ByVal Value As Date)
				Setter("RequestDate", value)
			End Set
		End Property
		<Bindable(true)> _
		Public Overridable Property SubCustomerId() As Integer
			Get
				Return Getter("SubCustomerId")
			End Get
			Set(ByVal Value As Integer)
				Setter("SubCustomerId", value)
			End Set
		End Property
		<Bindable(true)> _
		Public Overridable Property Width() As Decimal
			Get
				Return Getter("Width")
			End Get
			Set(ByVal Value As Decimal)
				Setter("Width", value)
			End Set
		End Property
		<Bindable(true)> _
		Public Overridable Property BoothTypeCode() As String
			Get
				Return Getter("BoothTypeCode")
			End Get
			Set(ByVal Value As String)
				Setter("BoothTypeCode", Value)
			End Set
		End Property
		<Bindable(true)> _
		Public Overridable Property Location() As String
			Get
				Return Getter("Location")
			End Get
			Set(ByVal Value As String)
				Setter("Location", Value)
			End Set
		End Property
		''' <summary>
		''' Return the property descriptors for the data dictionary properties
		''' </summary>
		Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim propertyNames(18) As String
			Dim attributeArray(0) As Attribute
			' The names are in alphabetical order, not declaration order. Sort lays the
			' descriptors out in this sequence, so BoothTypeCode comes fifth, between BoothSize
			' and ChangedBy, even though it is declared near the end of the class.
			propertyNames(0) = "AddedBy"
			propertyNames(1) = "AddedOn"
			propertyNames(2) = "BoothNumber"
			propertyNames(3) = "BoothSize"
			propertyNames(4) = "BoothTypeCode"
			propertyNames(5) = "ChangedBy"
			propertyNames(6) = "ChangedOn"
			propertyNames(7) = "Comments"
			propertyNames(8) = "ConcurrencyId"
			propertyNames(9) = "ExhibitionBoothRequestId"
			propertyNames(10) = "Length"
			propertyNames(11) = "Location"
			propertyNames(12) = "MasterCustomerId"
			propertyNames(13) = "Priority"
			propertyNames(14) = "ProductId"
			propertyNames(15) = "RequestDate"
			propertyNames(16) = "SubCustomerId"
			propertyNames(17) = "Width"
			' The filter holds the single attribute BindableAttribute(True), which matches the
			' Bindable(true) mark on each property above.
			attributeArray(0) = New BindableAttribute(True)
			' Descriptors are read from the type that App.GetAPITypeForInterface returns for this
			' class, not from GetType(ExhibitionBoothRequest) directly.
			Dim boPropertyDescriptors As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ExhibitionBoothRequest)), attributeArray)
			' PropertyDescriptorCollection.Sort with a name array returns a new collection ordered
			' by those names first; any remaining properties follow in default sort order.
			Return boPropertyDescriptors.Sort(propertyNames)
		End Function
		
	End Class
	

End Namespace
