' Holds a customer skill record as typed properties whose values live in the BusinessObject base.
' Getters cast what Getter returns for the property name, and setters pass values to Setter under
' that name. It holds a Long id, the customer keys, a skill code, a level code, a recorded date
' and a product id, followed by read-only audit fields. PropertyDescriptors fixes the order in
' which the Bindable properties are returned, and that order differs from declaration order.
Imports System.ComponentModel

Imports Milerel.API.Core
Imports Milerel.Contract.Core
Imports Milerel.Contract.Entities

Imports Milerel.Logging

Namespace CommunityInfo

	<Serializable> _
	<Description("Cmt Y Customer Skill")> _
	Public Class DRATATIXCustomerSkill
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
		''' Ties this class to its DRATATIXCustomerSkills list type, so keep the two in step when
		''' renaming.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(DRATATIXCustomerSkills)
			End Get
		End Property

#End Region

#Region "Transient Property Serialization Procs"
		''' <summary>
		''' Logs and then runs the base hook, which carries all the work since this override
		''' replaces it.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()

			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			MyBase.AddTransientPropertiesForSerialization()

		End Sub

		''' <summary>
		''' Any transient property added to the write hook above would need matching restore code
		''' here.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()

			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

			MyBase.DeserializeTransientProperties()

		End Sub
#End Region

#Region "Delegating Property Getters/Setters"
		''' <summary>
		''' Writable like the other data fields; CType turns a Nothing from Getter into 0, so an id
		''' that was never set reads as 0.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXCustomerSkillId() As Long 
			Get
				Return CType(Getter("DRATATIXCustomerSkillId"),Long)
			End Get
			Set (value As Long)
				Setter("DRATATIXCustomerSkillId",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property MasterCustomerId() As String 
			Get
				Return CType(Getter("MasterCustomerId"),String)
			End Get
			Set (value As String)
				Setter("MasterCustomerId",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property SubCustomerId() As Integer 
			Get
				Return CType(Getter("SubCustomerId"),Integer)
			End Get
			Set (value As Integer)
				Setter("SubCustomerId",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXRecordedDate() As Date 
			Get
				' Reads Date.MinValue when Getter returns Nothing, since that is what CType gives
				' for a Date.
				Return CType(Getter("DRATATIXRecordedDate"),Date)
			End Get
			Set (value As Date)
				Setter("DRATATIXRecordedDate",value)
			End Set
		End Property

		''' <summary>
		''' Also a Long, so it reads 0 when Getter returns Nothing, the same as a real 0.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXProductId() As Long 
			Get
				Return CType(Getter("DRATATIXProductId"),Long)
			End Get
			Set (value As Long)
				Setter("DRATATIXProductId",value)
			End Set
		End Property

		''' <summary>
		''' AddedOn, AddedBy, ChangedBy, ChangedOn and ConcurrencyId have no setters, so they can
		''' only be read through this class.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As Date 
			Get
				Return CType(Getter("AddedOn"),Date)
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String 
			Get
				Return CType(Getter("AddedBy"),String)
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
		''' Declared after the audit fields but listed before DRATATIXRecordedDate in
		''' PropertyDescriptors. Display order comes from that list, not from declaration order.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXSkillCode() As String 
			Get
				Return CType(Getter("DRATATIXSkillCode"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSkillCode",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXSkillLevelCode() As String 
			Get
				Return CType(Getter("DRATATIXSkillLevelCode"),String)
			End Get
			Set (value As String)
				Setter("DRATATIXSkillLevelCode",value)
			End Set
		End Property

#End Region

#Region "Property Descriptors"
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim pdc As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXCustomerSkill)), New Attribute() {New BindableAttribute(True)})
			' The order is the id, then the customer keys, then the two code properties ahead of
			' DRATATIXRecordedDate and DRATATIXProductId, then the audit fields with ChangedBy
			' before ChangedOn. Sort returns a new collection with these names first, and any
			' Bindable property not named follows after ConcurrencyId.
			Return pdc.Sort(New String(){"DRATATIXCustomerSkillId","MasterCustomerId","SubCustomerId","DRATATIXSkillCode","DRATATIXSkillLevelCode","DRATATIXRecordedDate","DRATATIXProductId","AddedOn","AddedBy","ChangedBy","ChangedOn","ConcurrencyId",Nothing})
		End Function
#End Region

	End Class

End Namespace
