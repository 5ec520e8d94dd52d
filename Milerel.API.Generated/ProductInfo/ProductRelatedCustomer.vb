' Represents a bindable business object that ties a product to a customer, exposing both as
' related objects alongside identifiers, codes and flags. Every value is held by the
' BusinessObject base and reached by string key through Getter and Setter, with the result cast to
' the property's type. Unlike ProductRateCode, this class keeps no fields of its own beyond the
' logger. Its serialization overrides only log and defer to the base, and PropertyDescriptors
' returns the bindable properties in a fixed order.
Imports Milerel.API.Core
Imports Milerel.API.Generated.CustomerInfo
Imports Milerel.API.Generated.InvoiceInfo

Namespace ProductInfo
	<Serializable(),
	 System.ComponentModel.Description("Product Related Customer")>
	Partial Public Class ProductRelatedCustomer
		Inherits BusinessObject
#Region "Properties"
		''' <summary>
		''' One logger is shared by all instances and used only by the two serialization overrides.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
#End Region

#Region "Constructors"
		''' <summary>
		''' Constructors forward to the matching BusinessObject constructor. With no fields of its
		''' own, the class needs no further setup, including when rebuilt from SerializationInfo.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.new(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
#End Region


#Region "Methods"

		''' <summary>
		''' Reports ProductRelatedCustomers as the collection type that goes with this object.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(ProductRelatedCustomers)
			End Get
		End Property

		''' <summary>
		''' Adds no entries of its own. All values sit in the base store, so the base step covers
		''' them and this override contributes only the debug log.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' Mirrors the add step: there is nothing to restore here beyond what the base reads back.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		''' <summary>
		''' Each property passes its key to the base and casts the result. A stored DBNull makes
		''' CLng, CInt or CBool raise InvalidCastException, while Nothing becomes 0 or False.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable Property AbstractId() As Long
			Get
				Return CLng(MyBase.Getter("AbstractId"))
			End Get
			Set(ByVal value As Long)
				MyBase.Setter("AbstractId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property AbstractSubmissionAuthorId() As Long
			Get
				Return CLng(MyBase.Getter("AbstractSubmissionAuthorId"))
			End Get
			Set(ByVal value As Long)
				MyBase.Setter("AbstractSubmissionAuthorId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property AbstractSubmissionId() As Long
			Get
				Return CLng(MyBase.Getter("AbstractSubmissionId"))
			End Get
			Set(ByVal value As Long)
				MyBase.Setter("AbstractSubmissionId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property AbstractVersionCode() As String
			Get
				Return CStr(MyBase.Getter("AbstractVersionCode"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("AbstractVersionCode", value)
			End Set
		End Property

		''' <summary>
		''' AddedBy through ConcurrencyId are read-only here, so callers cannot assign them through
		''' this type.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CStr(MyBase.Getter("AddedBy"))
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property AddedOn() As DateTime
			Get
				Return CDate(MyBase.Getter("AddedOn"))
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CStr(MyBase.Getter("ChangedBy"))
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ChangedOn() As DateTime
			Get
				Return CDate(MyBase.Getter("ChangedOn"))
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(MyBase.Getter("ConcurrencyId"))
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property Duration() As Integer
			Get
				Return CInt(MyBase.Getter("Duration"))
			End Get
			Set(ByVal value As Integer)
				MyBase.Setter("Duration", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property Evaluation() As String
			Get
				Return CStr(MyBase.Getter("Evaluation"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("Evaluation", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property MasterCustomerId() As String
			Get
				Return CStr(MyBase.Getter("MasterCustomerId"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("MasterCustomerId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property PresentingAuthorFlag() As Boolean
			Get
				Return CBool(MyBase.Getter("PresentingAuthorFlag"))
			End Get
			Set(ByVal value As Boolean)
				MyBase.Setter("PresentingAuthorFlag", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property PresentingTitle() As String
			Get
				Return CStr(MyBase.Getter("PresentingTitle"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("PresentingTitle", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property ProductId() As Long
			Get
				Return CLng(MyBase.Getter("ProductId"))
			End Get
			Set(ByVal value As Long)
				MyBase.Setter("ProductId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property StartTimeOffset() As Integer
			Get
				Return CInt(MyBase.Getter("StartTimeOffset"))
			End Get
			Set(ByVal value As Integer)
				MyBase.Setter("StartTimeOffset", value)
			End Set
		End Property

		''' <summary>
		''' SubCustomerId is an Integer while MasterCustomerId is a String, and each is set on its
		''' own through separate keys.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable Property SubCustomerId() As Integer
			Get
				Return CInt(MyBase.Getter("SubCustomerId"))
			End Get
			Set(ByVal value As Integer)
				MyBase.Setter("SubCustomerId", value)
			End Set
		End Property

		''' <summary>
		''' Unlike ProductRateCode.Subsystem, this one is settable and kept in the base store.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable Property Subsystem() As String
			Get
				Return CStr(MyBase.Getter("Subsystem"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("Subsystem", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property WebEnabled() As Boolean
			Get
				Return CBool(MyBase.Getter("WebEnabled"))
			End Get
			Set(ByVal value As Boolean)
				MyBase.Setter("WebEnabled", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property CusRelationCategoryCode() As String
			Get
				Return CStr(MyBase.Getter("CusRelationCategoryCode"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("CusRelationCategoryCode", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property CusrelationCode() As String
			Get
				Return CStr(MyBase.Getter("CusrelationCode"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("CusrelationCode", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property GradeCode() As String
			Get
				Return CStr(MyBase.Getter("GradeCode"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("GradeCode", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property RelationStatusCode() As String
			Get
				Return CStr(MyBase.Getter("RelationStatusCode"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("RelationStatusCode", value)
			End Set
		End Property

		''' <summary>
		''' The type name is fully qualified because inside this class the simple name Customer
		''' binds to this property, not to the CustomerInfo type.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property Customer() As Milerel.API.Generated.CustomerInfo.Customer
			Get
				Return CType(MyBase.Getter("Customer"), Milerel.API.Generated.CustomerInfo.Customer)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property Product() As Product
			Get
				Return CType(MyBase.Getter("Product"), Product)
			End Get
		End Property

		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim c As System.ComponentModel.PropertyDescriptorCollection
			' Entries run in case-insensitive alphabetical order. For example,
			' CusRelationCategoryCode comes before CusrelationCode because, ignoring case, both
			' start with cusrelationc and a sorts before o. Customer and Product are not listed,
			' so they fall into the trailing group.
			Dim f(23) As String
			Dim o(0) As System.Attribute
			f(0) = "AbstractId"
			f(1) = "AbstractSubmissionAuthorId"
			f(2) = "AbstractSubmissionId"
			f(3) = "AbstractVersionCode"
			f(4) = "AddedBy"
			f(5) = "AddedOn"
			f(6) = "ChangedBy"
			f(7) = "ChangedOn"
			f(8) = "ConcurrencyId"
			f(9) = "CusRelationCategoryCode"
			f(10) = "CusrelationCode"
			f(11) = "Duration"
			f(12) = "Evaluation"
			f(13) = "GradeCode"
			f(14) = "MasterCustomerId"
			f(15) = "PresentingAuthorFlag"
			f(16) = "PresentingTitle"
			f(17) = "ProductId"
			f(18) = "RelationStatusCode"
			f(19) = "StartTimeOffset"
			f(20) = "SubCustomerId"
			f(21) = "Subsystem"
			f(22) = "WebEnabled"
			' o is the attribute filter for GetProperties. Every property in this class except
			' ContainerType carries Bindable(True).
			o(0) = New System.ComponentModel.BindableAttribute(True)
			' Descriptors come from the type GetAPITypeForInterface returns for
			' ProductRelatedCustomer, which need not be this class itself.
			c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ProductRelatedCustomer)), o)
			Return c.Sort(f)
		End Function


#End Region

    End Class
End Namespace
