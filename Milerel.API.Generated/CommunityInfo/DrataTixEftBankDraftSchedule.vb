' Represents one EftBankDraftSchedule row for an organization and organization unit, keeping every
' field in the BusinessObject base through Getter and Setter keyed by property name. It holds a
' draft date, a cut-off date and a Boolean flag alongside read-only audit fields. The constructors
' and serialization hooks forward to the base. PropertyDescriptors returns the Bindable properties
' in a fixed order that keeps the flag last.
Imports System.ComponentModel

Imports Milerel.API.Core
Imports Milerel.Contract.Core
Imports Milerel.Contract.Entities

Imports Milerel.Logging

Namespace CommunityInfo

	<Serializable> _
	<Description("Cmt Y Eft Bank Draft Schedule")> _
	Public Class DrataTixEftBankDraftSchedule
		Inherits BusinessObject

		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "CTor Suite"
		Public Sub New()
			MyBase.New
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
#End Region

#Region "Relationship to other objects"
		''' <summary>
		''' Ties this class to its DrataTixEftBankDraftSchedules list type, so keep the two in step
		''' when renaming.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(DrataTixEftBankDraftSchedules)
			End Get
		End Property

#End Region

#Region "Transient Property Serialization Procs"
		''' <summary>
		''' Logs and then calls the base hook, which does the work since this override replaces it.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()

			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			MyBase.AddTransientPropertiesForSerialization()

		End Sub

		Protected Overrides Sub DeserializeTransientProperties()

			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

			MyBase.DeserializeTransientProperties()

		End Sub
#End Region

#Region "Delegating Property Getters/Setters"
		<Bindable(True)> _
		Public Overridable Property OrganizationId() As String 
			Get
				Return CType(Getter("OrganizationId"),String)
			End Get
			Set (value As String)
				Setter("OrganizationId",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property OrganizationUnitId() As String 
			Get
				Return CType(Getter("OrganizationUnitId"),String)
			End Get
			Set (value As String)
				Setter("OrganizationUnitId",value)
			End Set
		End Property

		''' <summary>
		''' CmtDraftDate and CmtCutOffDate are separate Date fields, and nothing here checks how
		''' they relate. Each reads Date.MinValue when Getter returns Nothing.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property CmtDraftDate() As Date 
			Get
				Return CType(Getter("CmtDraftDate"),Date)
			End Get
			Set (value As Date)
				Setter("CmtDraftDate",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property CmtCutOffDate() As Date 
			Get
				Return CType(Getter("CmtCutOffDate"),Date)
			End Get
			Set (value As Date)
				Setter("CmtCutOffDate",value)
			End Set
		End Property

		''' <summary>
		''' The audit fields are read-only here, and AddedBy precedes AddedOn both in this class and
		''' in its sort list.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String 
			Get
				Return CType(Getter("AddedBy"),String)
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As Date 
			Get
				Return CType(Getter("AddedOn"),Date)
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String 
			Get
				Return CType(Getter("ChangedBy"),String)
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As Date 
			Get
				Return CType(Getter("ChangedOn"),Date)
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long 
			Get
				Return CType(Getter("ConcurrencyId"),Long)
			End Get
		End Property

		''' <summary>
		''' The only Boolean field; CType turns a Nothing from Getter into False, so an unset flag
		''' and an explicit False look the same.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property CmtUseWithPmtCalcFlag() As Boolean 
			Get
				Return CType(Getter("CmtUseWithPmtCalcFlag"),Boolean)
			End Get
			Set (value As Boolean)
				Setter("CmtUseWithPmtCalcFlag",value)
			End Set
		End Property

#End Region

#Region "Property Descriptors"
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim pdc As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DrataTixEftBankDraftSchedule)), New Attribute() {New BindableAttribute(True)})
			' Sort returns a new collection with these names first, in this order, which matches
			' declaration order, so CmtUseWithPmtCalcFlag comes after ConcurrencyId. Any Bindable
			' property not named follows after it.
			Return pdc.Sort(New String(){"OrganizationId","OrganizationUnitId","CmtDraftDate","CmtCutOffDate","AddedBy","AddedOn","ChangedBy","ChangedOn","ConcurrencyId","CmtUseWithPmtCalcFlag",Nothing})
		End Function
#End Region

	End Class

End Namespace
