' Represents one region master record as a bindable business object holding an agency code, a
' region code, a region break code, a description and a sort order in the BusinessObject base,
' each read or written by field name. The constructors add nothing of their own and pass every
' argument on to the base. ContainerType names SubscriptionAuditRegionMasters as the matching
' collection, and PropertyDescriptors hands data binding the Bindable properties in alphabetical
' order, whatever order they are declared in.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports System.Runtime.Serialization
Namespace SubscriptionInfo
<System.Serializable()> _
<System.ComponentModel.Description("Subscription Audit Region Master")> _
Public Class SubscriptionAuditRegionMaster
	Inherits Milerel.API.Core.BusinessObject

	''' <summary>
	''' One logger per class, shared by all instances and created when the type is first used.
	''' </summary>
	Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

	Public Sub New()
	End Sub

	''' <summary>
	''' With Nothing as the row, the new record belongs to Container but has no DataRow yet.
	''' </summary>
	Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
		MyBase.New(Container, Nothing)
	End Sub

	Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
		MyBase.New(Container, Row)
	End Sub


	Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
		MyBase.New(Schema)
	End Sub

	''' <summary>
	''' Called during deserialization; info and context go to the base to restore the stored state.
	''' </summary>
	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		MyBase.New(info, context)
	End Sub

	''' <summary>
	''' Overridden so the base can find the collection class that holds this record type.
	''' </summary>
	Public Overrides ReadOnly Property ContainerType() As System.Type
		Get
			Return GetType(SubscriptionAuditRegionMasters)
		End Get
	End Property

	''' <summary>
	''' Only writes a debug entry before the base adds the transient properties to the serialized
	''' data.
	''' </summary>
	Protected Overrides Sub AddTransientPropertiesForSerialization()
    	_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		MyBase.AddTransientPropertiesForSerialization()
	End Sub

	Protected Overrides Sub DeserializeTransientProperties()
    	_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
   		MyBase.DeserializeTransientProperties()
	End Sub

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

	''' <summary>
	''' AuditRegionBreakCode is read and written under its own field name, separate from
	''' AuditRegionCode.
	''' </summary>
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property AuditRegionBreakCode() As String
		Get
			Return Getter("AuditRegionBreakCode")
		End Get
		Set(value As String)
			Setter("AuditRegionBreakCode", value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property AuditRegionCode() As String
		Get
			Return Getter("AuditRegionCode")
		End Get
		Set(value As String)
			Setter("AuditRegionCode", value)
		End Set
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
	''' ConcurrencyId has a getter only, so it cannot be changed through this class.
	''' </summary>
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ConcurrencyId() As Long
		Get
			Return Getter("ConcurrencyId")
		End Get
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property Description() As String
		Get
			Return Getter("Description")
		End Get
		Set(value As String)
			Setter("Description", value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property SortOrder() As Integer
		Get
			Return Getter("SortOrder")
		End Get
		Set(value As Integer)
			Setter("SortOrder", value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property AuditAgencyCode() As String
		Get
			Return Getter("AuditAgencyCode")
		End Get
		Set(value As String)
			Setter("AuditAgencyCode", value)
		End Set
	End Property

	''' <summary>
	''' Returns the descriptors used for data binding, filtered to properties marked Bindable(True).
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim descriptors As System.ComponentModel.PropertyDescriptorCollection
		Dim props(10) As String
		Dim attributes(0) As System.Attribute
		props(0) = "AddedBy"
		props(1) = "AddedOn"
		props(2) = "AuditAgencyCode"
		props(3) = "AuditRegionBreakCode"
		props(4) = "AuditRegionCode"
		props(5) = "ChangedBy"
		props(6) = "ChangedOn"
		props(7) = "ConcurrencyId"
		props(8) = "Description"
		props(9) = "SortOrder"
		attributes(0) = New System.ComponentModel.BindableAttribute(True)
		descriptors = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(SubscriptionAuditRegionMaster)), attributes)
		' Sort follows props, so AuditRegionBreakCode falls between AuditAgencyCode and
		' AuditRegionCode, and SortOrder comes last.
		Return descriptors.Sort(props)
	End Function

End Class
End Namespace
