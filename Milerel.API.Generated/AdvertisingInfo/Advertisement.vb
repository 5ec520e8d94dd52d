' Defines a serializable business object for one advertisement record. Every public property reads
' and writes its value through the base class's Getter and Setter, keyed by the property's own
' name as a string. The constructors only forward to BusinessObject, so loading from a DataRow,
' attaching to a collection, building from a Schema and deserializing are all handled by the base.
' ContainerType ties the object to its collection type, and the shared PropertyDescriptors call
' lists the bindable properties in a fixed display order. The two serialization hooks add only a
' debug log before deferring to the base.
Namespace AdvertisingInfo

	''' <summary>
	''' The Description text gives the readable name for the type. Serializable is needed alongside
	''' the SerializationInfo constructor so the runtime can serialize this object.
	''' </summary>
	<System.Serializable(), System.ComponentModel.Description("Advertisement")> _
	Public Class Advertisement
		Inherits Milerel.API.Core.BusinessObject

		''' <summary>
		''' One logger is shared by every Advertisement instance. Only the two serialization hooks
		''' below use it, and each passes the current BusinessContext with its message.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		''' <summary>
		''' The parameterless form leaves all setup to the BusinessObject default constructor.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub
		''' <summary>
		''' Attaches the object to a collection with no backing row by passing Nothing as the row,
		''' so the base decides what an absent row means.
		''' </summary>
		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub
		''' <summary>
		''' Supplies both the owning collection and the DataRow that backs this object in one call.
		''' </summary>
		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub
		''' <summary>
		''' Builds the object from a Schema alone, with no container or row given here.
		''' </summary>
		Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
			MyBase.New(Schema)
		End Sub
		''' <summary>
		''' This is the deserialization constructor. Together with the Serializable attribute it
		''' lets the runtime rebuild the object from SerializationInfo, and all restoring of state
		''' is left to the base.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Reports Advertisements as the collection type that holds this kind of object. If the
		''' collection class is renamed, this return value has to change with it.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType As System.Type
			Get
				Return GetType(Advertisements)
			End Get
		End Property

		''' <summary>
		''' Adds no transient values of its own. After logging it defers entirely to the base, so
		''' the base's set of transient values is what gets saved.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' This is the reading-side counterpart of the hook above. It likewise only logs and
		''' defers, so the two stay symmetric.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

			MyBase.DeserializeTransientProperties()
		End Sub

		''' <summary>
		''' Each accessor passes its own name as a string key to Getter and Setter, so the key must
		''' be edited together with the property name. If they differ, the property reads and writes
		''' a different key than its name suggests. Bindable(True) is what makes the property appear
		''' in PropertyDescriptors.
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
		''' OrganizationId and OrganizationUnitId are strings, unlike the Long AdvertisementId, so
		''' they are handed to Setter as text with no numeric check here.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property OrganizationId() As String
			Get
				Return Getter("OrganizationId")
			End Get
			Set(ByVal value As String)
				Setter("OrganizationId", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return Getter("OrganizationUnitId")
			End Get
			Set(ByVal value As String)
				Setter("OrganizationUnitId", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property CustomerAdKeyId() As String
			Get
				Return Getter("CustomerAdKeyId")
			End Get
			Set(ByVal value As String)
				Setter("CustomerAdKeyId", value)
			End Set
		End Property
		''' <summary>
		''' For the Boolean flags, if Getter yields Nothing, VB converts it to False, so an unset
		''' flag reads the same as an explicit False.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ActiveFlag() As Boolean
			Get
				Return Getter("ActiveFlag")
			End Get
			Set(ByVal value As Boolean)
				Setter("ActiveFlag", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property HouseAdFlag() As Boolean
			Get
				Return Getter("HouseAdFlag")
			End Get
			Set(ByVal value As Boolean)
				Setter("HouseAdFlag", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property PsaAdFlag() As Boolean
			Get
				Return Getter("PsaAdFlag")
			End Get
			Set(ByVal value As Boolean)
				Setter("PsaAdFlag", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AdvertiserMasterCustomerId() As String
			Get
				Return Getter("AdvertiserMasterCustomerId")
			End Get
			Set(ByVal value As String)
				Setter("AdvertiserMasterCustomerId", value)
			End Set
		End Property
		''' <summary>
		''' AdvertiserSubCustomerId is an Integer while AdvertiserMasterCustomerId is a String, so
		''' the two parts of the pair are typed separately; the agency pair below follows the same
		''' pattern.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AdvertiserSubCustomerId() As Integer
			Get
				Return Getter("AdvertiserSubCustomerId")
			End Get
			Set(ByVal value As Integer)
				Setter("AdvertiserSubCustomerId", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AgencyMasterCustomerId() As String
			Get
				Return Getter("AgencyMasterCustomerId")
			End Get
			Set(ByVal value As String)
				Setter("AgencyMasterCustomerId", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AgencySubCustomerId() As Integer
			Get
				Return Getter("AgencySubCustomerId")
			End Get
			Set(ByVal value As Integer)
				Setter("AgencySubCustomerId", value)
			End Set
		End Property
		''' <summary>
		''' For the Date properties, if Getter yields Nothing, VB converts it to the default Date
		''' (midnight, 1 January of year 1). Callers then cannot tell an unset date from that value.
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
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property FirstUsedDate() As Date
			Get
				Return Getter("FirstUsedDate")
			End Get
			Set(ByVal value As Date)
				Setter("FirstUsedDate", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property LastUsedDate() As Date
			Get
				Return Getter("LastUsedDate")
			End Get
			Set(ByVal value As Date)
				Setter("LastUsedDate", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property DoNotDisposeRequestDate() As Date
			Get
				Return Getter("DoNotDisposeRequestDate")
			End Get
			Set(ByVal value As Date)
				Setter("DoNotDisposeRequestDate", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property MaterialDisposalDate() As Date
			Get
				Return Getter("MaterialDisposalDate")
			End Get
			Set(ByVal value As Date)
				Setter("MaterialDisposalDate", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AdSearchKeyword() As String
			Get
				Return Getter("AdSearchKeyword")
			End Get
			Set(ByVal value As String)
				Setter("AdSearchKeyword", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AdSubject() As String
			Get
				Return Getter("AdSubject")
			End Get
			Set(ByVal value As String)
				Setter("AdSubject", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AdCaption() As String
			Get
				Return Getter("AdCaption")
			End Get
			Set(ByVal value As String)
				Setter("AdCaption", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AdTagLine() As String
			Get
				Return Getter("AdTagLine")
			End Get
			Set(ByVal value As String)
				Setter("AdTagLine", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property CameraReadyFlag() As Boolean
			Get
				Return Getter("CameraReadyFlag")
			End Get
			Set(ByVal value As Boolean)
				Setter("CameraReadyFlag", value)
			End Set
		End Property
		''' <summary>
		''' FileSize and ImageSize are strings, not numbers, so whatever a caller sets is stored as
		''' text and is never parsed or range-checked in this class.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property FileSize() As String
			Get
				Return Getter("FileSize")
			End Get
			Set(ByVal value As String)
				Setter("FileSize", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ImageSize() As String
			Get
				Return Getter("ImageSize")
			End Get
			Set(ByVal value As String)
				Setter("ImageSize", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property DimensionsDescription() As String
			Get
				Return Getter("DimensionsDescription")
			End Get
			Set(ByVal value As String)
				Setter("DimensionsDescription", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property Fonts() As String
			Get
				Return Getter("Fonts")
			End Get
			Set(ByVal value As String)
				Setter("Fonts", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property BleedInstructions() As String
			Get
				Return Getter("BleedInstructions")
			End Get
			Set(ByVal value As String)
				Setter("BleedInstructions", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AdvertisingUrl() As String
			Get
				Return Getter("AdvertisingUrl")
			End Get
			Set(ByVal value As String)
				Setter("AdvertisingUrl", value)
			End Set
		End Property
		''' <summary>
		''' UnitQuantity is a Long. If Getter yields Nothing, the caller sees 0, which looks the
		''' same as a stored zero.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property UnitQuantity() As Long
			Get
				Return Getter("UnitQuantity")
			End Get
			Set(ByVal value As Long)
				Setter("UnitQuantity", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property RequiresBlindBoxFlag() As Boolean
			Get
				Return Getter("RequiresBlindBoxFlag")
			End Get
			Set(ByVal value As Boolean)
				Setter("RequiresBlindBoxFlag", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property RequiresVoiceMailFlag() As Boolean
			Get
				Return Getter("RequiresVoiceMailFlag")
			End Get
			Set(ByVal value As Boolean)
				Setter("RequiresVoiceMailFlag", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property WebRichMediaDescription() As String
			Get
				Return Getter("WebRichMediaDescription")
			End Get
			Set(ByVal value As String)
				Setter("WebRichMediaDescription", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property WebAnimationCycles() As String
			Get
				Return Getter("WebAnimationCycles")
			End Get
			Set(ByVal value As String)
				Setter("WebAnimationCycles", value)
			End Set
		End Property
		''' <summary>
		''' The audit and concurrency properties from here through ConcurrencyId have only a Get, so
		''' callers cannot assign them through this class. They still carry Bindable(True), so
		''' PropertyDescriptors still returns them.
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
		''' <summary>
		''' No code in this class writes ConcurrencyId; it is exposed for reading only.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return Getter("ConcurrencyId")
			End Get
		End Property
		''' <summary>
		''' The properties from AdCampaign onward are declared after the audit fields.
		''' PropertyDescriptors places them according to its own name list, not by declaration
		''' order.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AdCampaign() As String
			Get
				Return Getter("AdCampaign")
			End Get
			Set(ByVal value As String)
				Setter("AdCampaign", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ColorKeyComments() As String
			Get
				Return Getter("ColorKeyComments")
			End Get
			Set(ByVal value As String)
				Setter("ColorKeyComments", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property Description() As String
			Get
				Return Getter("Description")
			End Get
			Set(ByVal value As String)
				Setter("Description", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property DigitalFileReceivedDate() As Date
			Get
				Return Getter("DigitalFileReceivedDate")
			End Get
			Set(ByVal value As Date)
				Setter("DigitalFileReceivedDate", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ArtReceivedDate() As Date
			Get
				Return Getter("ArtReceivedDate")
			End Get
			Set(ByVal value As Date)
				Setter("ArtReceivedDate", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property CopyReceivedDate() As Date
			Get
				Return Getter("CopyReceivedDate")
			End Get
			Set(ByVal value As Date)
				Setter("CopyReceivedDate", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property CameraReadyReceivedDate() As Date
			Get
				Return Getter("CameraReadyReceivedDate")
			End Get
			Set(ByVal value As Date)
				Setter("CameraReadyReceivedDate", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AdvertisementTypeCode() As String
			Get
				Return Getter("AdvertisementTypeCode")
			End Get
			Set(ByVal value As String)
				Setter("AdvertisementTypeCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AdCategoryCode() As String
			Get
				Return Getter("AdCategoryCode")
			End Get
			Set(ByVal value As String)
				Setter("AdCategoryCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property MaterialTypeCode() As String
			Get
				Return Getter("MaterialTypeCode")
			End Get
			Set(ByVal value As String)
				Setter("MaterialTypeCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property PcMacCode() As String
			Get
				Return Getter("PcMacCode")
			End Get
			Set(ByVal value As String)
				Setter("PcMacCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ApplicationTypeCode() As String
			Get
				Return Getter("ApplicationTypeCode")
			End Get
			Set(ByVal value As String)
				Setter("ApplicationTypeCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property FileTypeCode() As String
			Get
				Return Getter("FileTypeCode")
			End Get
			Set(ByVal value As String)
				Setter("FileTypeCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ColorKeyCode() As String
			Get
				Return Getter("ColorKeyCode")
			End Get
			Set(ByVal value As String)
				Setter("ColorKeyCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property UnitCode() As String
			Get
				Return Getter("UnitCode")
			End Get
			Set(ByVal value As String)
				Setter("UnitCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property MediaSectionCode() As String
			Get
				Return Getter("MediaSectionCode")
			End Get
			Set(ByVal value As String)
				Setter("MediaSectionCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property PageOrientationCode() As String
			Get
				Return Getter("PageOrientationCode")
			End Get
			Set(ByVal value As String)
				Setter("PageOrientationCode", value)
			End Set
		End Property
		''' <summary>
		''' Returns the bindable property descriptors in a fixed order. It asks the type cache for
		''' the properties of the type that GetAPITypeForInterface maps this class to, keeps those
		''' marked Bindable(True), then orders them by the name list.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim props As System.ComponentModel.PropertyDescriptorCollection
			' Only properties marked Bindable(True) match this filter, so a new property added
			' without that attribute is left out of the result.
			Dim attrArray As System.Attribute() = {New System.ComponentModel.BindableAttribute(True)}
			' The lookup is made on the mapped API type rather than directly on this class, so the
			' result reflects whatever type that mapping returns.
			props = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.AdvertisingInfo.Advertisement)), attrArray)
			' Names in this list come first, in this order, and PropertyDescriptorCollection.Sort
			' places any property missing from the list after them. For example,
			' AdvertisementTypeCode is declared near the end of the class but is listed fifth
			' here, so it comes right after CustomerAdKeyId. A new property needs its name added
			' here to get a fixed position.
			Dim sortOrder As String() = {"AdvertisementId", "OrganizationId", "OrganizationUnitId", "CustomerAdKeyId", "AdvertisementTypeCode", "ActiveFlag", "HouseAdFlag", "PsaAdFlag", "AdvertiserMasterCustomerId", "AdvertiserSubCustomerId", "AgencyMasterCustomerId", "AgencySubCustomerId", "ReceivedDate", "FirstUsedDate", "LastUsedDate", "DoNotDisposeRequestDate", "MaterialDisposalDate", "AdCategoryCode", "AdSearchKeyword", "AdSubject", "AdCaption", "AdTagLine", "MaterialTypeCode", "PcMacCode", "CameraReadyFlag", "ApplicationTypeCode", "FileTypeCode", "FileSize", "ImageSize", "DimensionsDescription", "Fonts", "BleedInstructions", "ColorKeyCode", "AdvertisingUrl", "UnitCode", "UnitQuantity", "RequiresBlindBoxFlag", "RequiresVoiceMailFlag", "WebRichMediaDescription", "WebAnimationCycles", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "AdCampaign", "MediaSectionCode", "PageOrientationCode", "ColorKeyComments", "Description", "DigitalFileReceivedDate", "ArtReceivedDate", "CopyReceivedDate", "CameraReadyReceivedDate", Nothing}
			' Sort returns a new ordered collection instead of reordering props in place, which is
			' why its result is what this method returns.
			Return props.Sort(sortOrder)
		End Function
	End Class
End Namespace
