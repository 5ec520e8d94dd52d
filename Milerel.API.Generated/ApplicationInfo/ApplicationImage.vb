' Holds one stored application image as a business object: an image id, the bitmap as a String,
' and read-only creation values, all kept in the base class by column name. The constructors
' forward to BusinessObject, and ContainerType names ApplicationImages. PropertyDescriptors
' returns the bindable properties in the order AddedBy, AddedOn, BitmapImage, ImageId.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace ApplicationInfo

	<Serializable()> _
	<Description("Application Image")> _
	Public Class ApplicationImage
		Inherits BusinessObject

		''' <summary>
		''' One logger for all instances, used by the serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

		Public Sub New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub

		''' <summary>
		''' Wraps an existing data row inside the given collection; the base class holds both.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

#End Region

		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(ApplicationImages)
			End Get
		End Property

		''' <summary>
		''' Logs, then defers to the base; no transient fields are added here.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CStr(Me.Getter("AddedBy"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CDate(Me.Getter("AddedOn"))
			End Get
		End Property

		''' <summary>
		''' The bitmap is typed String, and this class does no decoding or encoding of it.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property BitmapImage() As String
			Get
				Return CStr(Me.Getter("BitmapImage"))
			End Get
			Set(ByVal value As String)
				Me.Setter("BitmapImage", value)
			End Set
		End Property

		''' <summary>
		''' Unlike the creation values, ImageId has a setter; CLng converts the stored value on each
		''' read.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ImageId() As Long
			Get
				Return CLng(Me.Getter("ImageId"))
			End Get
			Set(ByVal value As Long)
				Me.Setter("ImageId", value)
			End Set
		End Property

		''' <summary>
		''' Filters with Bindable(True), then orders the descriptors by the four names below.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim props As PropertyDescriptorCollection = Nothing
			Dim sort(4) As String
			Dim attrs(0) As Attribute

			sort(0) = "AddedBy"
			sort(1) = "AddedOn"
			sort(2) = "BitmapImage"
			sort(3) = "ImageId"
			attrs(0) = New BindableAttribute(True)
			props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationImage)), attrs)

			Return props.Sort(sort)
		End Function
	End Class
End Namespace
