' Defines a serializable business object for one file record that carries an AdvertisementId
' value, a received date, a type code, a file name and a description, plus read-only audit fields.
' Each property goes through the base Getter and Setter, keyed by its own name. The constructors
' forward unchanged to BusinessObject, ContainerType points at AdvertisementFiles, and
' PropertyDescriptors lists the bindable properties in a set order.
Namespace AdvertisingInfo

	<System.Serializable(), System.ComponentModel.Description("Advertisement File")> _
	Public Class AdvertisementFile
		Inherits Milerel.API.Core.BusinessObject

		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub
		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub
		Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
			MyBase.New(Schema)
		End Sub
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' AdvertisementFiles is the collection type for this object, so renaming either one
		''' requires updating the other.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType As System.Type
			Get
				Return GetType(AdvertisementFiles)
			End Get
		End Property

		''' <summary>
		''' Logs and defers to the base only, so serialization saves exactly the base's set of
		''' transient values.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

			MyBase.DeserializeTransientProperties()
		End Sub

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AdvertisementFileId() As Long
			Get
				Return Getter("AdvertisementFileId")
			End Get
			Set(ByVal value As Long)
				Setter("AdvertisementFileId", value)
			End Set
		End Property
		''' <summary>
		''' Stores any Long it is given. This class does not compare the value with an existing
		''' advertisement.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AdvertisementId() As Long
			Get
				Return Getter("AdvertisementId")
			End Get
			Set(ByVal value As Long)
				Setter("AdvertisementId", value)
			End Set
		End Property
		''' <summary>
		''' If Getter yields Nothing, VB turns it into the default Date, so an unset received date
		''' cannot be told apart from that value here.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ReceivedDate() As Date
			Get
				Return Getter("ReceivedDate")
			End Get
			Set(ByVal value As Date)
				Setter("ReceivedDate", value)
			End Set
		End Property
		''' <summary>
		''' FileName is kept as plain text, and this class does not check its form or whether such a
		''' file exists.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property FileName() As String
			Get
				Return Getter("FileName")
			End Get
			Set(ByVal value As String)
				Setter("FileName", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property FileDescription() As String
			Get
				Return Getter("FileDescription")
			End Get
			Set(ByVal value As String)
				Setter("FileDescription", value)
			End Set
		End Property
		''' <summary>
		''' These audit and concurrency values are read-only: no setter exists here, but
		''' Bindable(True) still lists them in PropertyDescriptors.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return Getter("AddedBy")
			End Get
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return Getter("AddedOn")
			End Get
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return Getter("ChangedBy")
			End Get
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return Getter("ChangedOn")
			End Get
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return Getter("ConcurrencyId")
			End Get
		End Property
		''' <summary>
		''' FileTypeCode is declared last, yet the sort list puts it fourth, after ReceivedDate.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property FileTypeCode() As String
			Get
				Return Getter("FileTypeCode")
			End Get
			Set(ByVal value As String)
				Setter("FileTypeCode", value)
			End Set
		End Property
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim props As System.ComponentModel.PropertyDescriptorCollection
			Dim attrArray As System.Attribute() = {New System.ComponentModel.BindableAttribute(True)}
			props = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.AdvertisingInfo.AdvertisementFile)), attrArray)
			' Bindable properties come back as AdvertisementFileId, AdvertisementId, ReceivedDate,
			' FileTypeCode, FileName and so on, because Sort follows this array. Any property not
			' listed is placed after the listed ones.
			Dim sortOrder As String() = {"AdvertisementFileId", "AdvertisementId", "ReceivedDate", "FileTypeCode", "FileName", "FileDescription", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", Nothing}
			Return props.Sort(sortOrder)
		End Function
	End Class
End Namespace
