' Presents a customer shared membership row as typed properties over the BusinessObject base. Each
' getter casts what Getter returns for the property's name, and each setter passes the value to
' Setter under that name. The constructors and the two serialization hooks only forward to the
' base. PropertyDescriptors returns the Bindable properties in a fixed order. Unlike the record
' classes beside it, it has no audit fields or ConcurrencyId, and every property has a setter.
Imports System.ComponentModel

Imports Milerel.API.Core
Imports Milerel.Contract.Core
Imports Milerel.Contract.Entities

Imports Milerel.Logging

Namespace CommunityInfo

	<Serializable> _
	<Description("Cmt Y Customer Shared Membership Info View")> _
	Public Class DRATATIXCustomerSharedMembershipInfoView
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
		''' Ties this class to its list type, so keep the two in step if either is renamed.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(DRATATIXCustomerSharedMembershipInfoViewList)
			End Get
		End Property

#End Region

#Region "Transient Property Serialization Procs"
		''' <summary>
		''' Only logs and then runs the base version; since this override replaces the base method,
		''' the base call is what does the work.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()

			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			MyBase.AddTransientPropertiesForSerialization()

		End Sub

		''' <summary>
		''' Same shape as the write hook; any transient property added there would need matching
		''' restore code here.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()

			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

			MyBase.DeserializeTransientProperties()

		End Sub
#End Region

#Region "Delegating Property Getters/Setters"
		<Bindable(True)> _
		Public Overridable Property OrderNumber() As String 
			Get
				Return CType(Getter("OrderNumber"),String)
			End Get
			Set (value As String)
				Setter("OrderNumber",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property OrderLineNumber() As Decimal 
			Get
				' OrderLineNumber is a Decimal, so CType turns a Nothing from Getter into 0 and an
				' absent line number reads as 0.
				Return CType(Getter("OrderLineNumber"),Decimal)
			End Get
			Set (value As Decimal)
				Setter("OrderLineNumber",value)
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
		Public Overridable Property AssociateStatusDate() As Date 
			Get
				' Both Date properties in this class read Date.MinValue when Getter returns
				' Nothing, since that is what CType gives for a Date.
				Return CType(Getter("AssociateStatusDate"),Date)
			End Get
			Set (value As Date)
				Setter("AssociateStatusDate",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DRATATIXCycleEndDate() As Date 
			Get
				Return CType(Getter("DRATATIXCycleEndDate"),Date)
			End Get
			Set (value As Date)
				Setter("DRATATIXCycleEndDate",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property LastFirstName() As String 
			Get
				Return CType(Getter("LastFirstName"),String)
			End Get
			Set (value As String)
				Setter("LastFirstName",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property RecordType() As String 
			Get
				Return CType(Getter("RecordType"),String)
			End Get
			Set (value As String)
				Setter("RecordType",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property AssociateClassDescription() As String 
			Get
				Return CType(Getter("AssociateClassDescription"),String)
			End Get
			Set (value As String)
				Setter("AssociateClassDescription",value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property AssociateStatusDescription() As String 
			Get
				Return CType(Getter("AssociateStatusDescription"),String)
			End Get
			Set (value As String)
				Setter("AssociateStatusDescription",value)
			End Set
		End Property

#End Region

#Region "Property Descriptors"
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim pdc As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXCustomerSharedMembershipInfoView)), New Attribute() {New BindableAttribute(True)})
			' Puts OrderNumber and OrderLineNumber first, then the customer keys, the dates and
			' the descriptions, matching declaration order. Any Bindable property missing from
			' this array is placed after AssociateStatusDescription.
			Return pdc.Sort(New String(){"OrderNumber","OrderLineNumber","MasterCustomerId","SubCustomerId","AssociateStatusDate","DRATATIXCycleEndDate","LastFirstName","RecordType","AssociateClassDescription","AssociateStatusDescription",Nothing})
		End Function
#End Region

	End Class

End Namespace
