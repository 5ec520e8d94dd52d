' Holds a product category entry with ProductId, ProductCategoryId, ResourceId and a Category
' string, with every value but one kept in the BusinessObject base store and accessed by name
' through Getter and Setter. ImageURL is the exception: it is backed by the Friend field
' _ImageURL, which code in the same assembly can assign directly. Constructors pass their
' arguments to the base, ContainerType points at ProductCategories, and PropertyDescriptors
' supplies the bindable properties in a fixed order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace ProductInfo
	<Serializable>
	<Description("Product Category")>
	Public Class ProductCategory
		Inherits BusinessObject
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	    ''' <summary>
	    ''' Kept outside the Getter/Setter store and starting as String.Empty, so ImageURL returns
	    ''' an empty string, not Nothing, until assembly code assigns it; the serialization
	    ''' overrides add nothing for it.
	    ''' </summary>
	    Friend _ImageURL As String = String.Empty
	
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
	
	
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	
		Public Overrides ReadOnly Property ContainerType() As type
			Get
				Return GetType(ProductCategories)
			End Get
		End Property
	
		''' <summary>
		''' Logs, then leaves all work to the base.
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
					''' Read-only to callers outside the assembly; it carries Bindable(True) but is
					''' left off the PropertyDescriptors name list, so Sort puts it after the listed
					''' names if the lookup returns it.
					''' </summary>
					<Bindable(True)> _
            Public Overridable ReadOnly Property ImageURL() As String 
				Get
					Return Me._ImageURL
				End Get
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
	
	
					<Bindable(True)> _
			Public Overridable ReadOnly Property ConcurrencyId() As Long
				Get
					Return CType(Me.Getter("ConcurrencyId"), Long)
				End Get
			End Property
	
	
					''' <summary>
					''' Long identifiers read as 0 when Getter returns Nothing, because CType
					''' converts Nothing to the value type's default.
					''' </summary>
					<Bindable(True)> _
			Public Overridable Property ProductCategoryId() As Long
				Get
					Return CType(Me.Getter("ProductCategoryId"), Long)
				End Get
				Set(Value As Long)
	            Me.Setter("ProductCategoryId", Value)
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
			Public Overridable Property ResourceId() As Long
				Get
					Return CType(Me.Getter("ResourceId"), Long)
				End Get
				Set(Value As Long)
	            Me.Setter("ResourceId", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property Category() As String
				Get
					Return CType(Me.Getter("Category"), String)
				End Get
				Set(Value As String)
	            Me.Setter("Category", Value)
				End Set
			End Property
	
	
	''' <summary>
	''' The nine listed names lead in list order, with Category falling alphabetically among the
	''' audit fields; ImageURL is the only bindable property of this class missing from the list.
	''' </summary>
	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim propertyNames() As String = New String() _
										{"AddedBy" _
										,"AddedOn" _
										,"Category" _
										,"ChangedBy" _
										,"ChangedOn" _
										,"ConcurrencyId" _
										,"ProductCategoryId" _
										,"ProductId" _
										,"ResourceId" _
										,Nothing _
										}
		Dim attributes() As Attribute = New Attribute() _
										{ New BindableAttribute(True) _
										}
  		Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductCategory)), attributes).Sort(propertyNames)
	End Function
	
	End Class
	
End Namespace
