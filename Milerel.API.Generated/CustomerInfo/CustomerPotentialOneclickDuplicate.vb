' Holds one pairing of a customer key (MasterCustomerId, SubCustomerId) with a suspected
' duplicate's key, as a bindable business object. Every value passes through the inherited Getter
' or Setter under a string that matches the property name. The duplicate's full Customer record is
' read-only through PotentialDuplicateCustomerInfo. PropertyDescriptors sets the order in which
' binding shows the fields.
Imports System
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.Logging

Namespace CustomerInfo
	<Serializable()>
	<Description("Customer Potential Oneclick Duplicate")>
	Partial Public Class CustomerPotentialOneclickDuplicate
		Inherits BusinessObject

		''' <summary>
		''' Shared by the whole class; here only the serialization hooks use it.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			' Passes Nothing for the row argument of the two-argument base constructor.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub
		
		''' <summary>
		''' This is the constructor shape .NET serialization uses when it restores an instance; it
		''' hands both arguments to the base.
		''' </summary>
		Public Sub New(info as SerializationInfo, context as StreamingContext)
				Call MyBase.New(info, context)
		End Sub
		
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				' Pairs this record with CustomerPotentialOneclickDuplicates as its collection
				' type.
				Return GetType(CustomerPotentialOneclickDuplicates)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()
        	_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub
		
		Protected Overrides Sub DeserializeTransientProperties()
        	' Writes a debug entry, then lets the base restore transient state; the class adds
        	' none of its own.
        	_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub
	
		<Bindable(True)> _
		Public Overridable Property MasterCustomerId() As String
			Get
				Return Getter("MasterCustomerId")
			End Get
			Set 
				Setter("MasterCustomerId", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property SubCustomerId() As Integer
			Get
				Return Getter("SubCustomerId")
			End Get
			Set 
				Setter("SubCustomerId", value)
			End Set
		End Property

		''' <summary>
		''' This is the key of the other customer in the pair. It mirrors MasterCustomerId, so the
		''' two literals must not be swapped.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DuplicateMasterCustomerId() As String
			Get
				Return Getter("DuplicateMasterCustomerId")
			End Get
			Set 
				Setter("DuplicateMasterCustomerId", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DuplicateSubCustomerId() As Integer
			Get
				Return Getter("DuplicateSubCustomerId")
			End Get
			Set 
				Setter("DuplicateSubCustomerId", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return Getter("AddedBy")
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As DateTime
			Get
				Return Getter("AddedOn")
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return Getter("ChangedBy")
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As DateTime
			Get
				Return Getter("ChangedOn")
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return Getter("ConcurrencyId")
			End Get
		End Property

		''' <summary>
		''' Typed as Customer but read from the same name-keyed Getter; with no setter, it cannot be
		''' assigned through this class.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property PotentialDuplicateCustomerInfo() As Milerel.API.Generated.CustomerInfo.Customer
			Get
				Return Getter("PotentialDuplicateCustomerInfo")
			End Get
		End Property

		''' <summary>
		''' Returns the Bindable(True) properties ordered by the names array through
		''' PropertyDescriptorCollection.Sort. PotentialDuplicateCustomerInfo is not in the array,
		''' so if GetProperties returns it, it follows the nine named ones in default order.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim props as PropertyDescriptorCollection
			Dim names as String()
			Dim attribs as Attribute()
			ReDim names(9)
			ReDim attribs(0)
			names(0) = "MasterCustomerId"
			names(1) = "SubCustomerId"
			names(2) = "DuplicateMasterCustomerId"
			names(3) = "DuplicateSubCustomerId"
			names(4) = "AddedBy"
			names(5) = "AddedOn"
			names(6) = "ChangedBy"
			names(7) = "ChangedOn"
			names(8) = "ConcurrencyId"

			' This single attribute is the filter that GetProperties applies.
			attribs(0) = New BindableAttribute(True)
			props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerPotentialOneclickDuplicate)), attribs)
			Return props.Sort(names)
		End Function

	End Class
End Namespace
