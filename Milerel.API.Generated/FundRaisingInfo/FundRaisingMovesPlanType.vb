Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace FundRaisingInfo
	''' <summary>
    ''' Class FundRaisingMovesPlanType.
	''' </summary>
	<Serializable>
	<Description("Fund Raising Moves Plan Type")>
	Public Class FundRaisingMovesPlanType
		Inherits BusinessObject
			
		''' <summary>
		''' One logger shared by all instances of this class, created once when the type is first
		''' used.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
	
		
		Public Sub New()
			MyBase.New()
		End Sub
		
		Public Sub New(Container As BusinessObjectCollection)
			' No data row is supplied, so the base receives Nothing for Row.
			MyBase.New(Container, Nothing)
		End Sub
		
		Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
			MyBase.New(Container, Row)
		End Sub
		
        Public Sub New(Schema As Schema)
			MyBase.New(Schema)
		End Sub
		
		''' <summary>
		''' For deserialization
		''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
			' The formatter calls this constructor to rebuild a serialized instance, so it needs
			' to keep this exact signature.
			MyBase.New(info, context)
		End Sub
		
		''' <summary>
		''' Need to return the type for a container of this BusinessObject
		''' </summary>
		Public Overrides ReadOnly Property ContainerType As Type
			Get
                ' Pairs each record with its collection type; if either class is renamed, this
                ' return value has to change with it.
                Return GetType(FundRaisingMovesPlanTypes)
			End Get
		End Property
		
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' Logs first, then calls the base so the base's serialization work still runs.
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub
		
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub
		
		''' <summary>
		''' Gets or sets a boolean indicating whether this record is active.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property ActiveFlag() As Boolean
			Get
				' CBool turns Nothing into False, but a DBNull value would raise
				' InvalidCastException.
				Return CBool(Getter("ActiveFlag"))
			End Get
			Set
				Setter("ActiveFlag", Value)
			End Set
		End Property
		
		''' <summary>
		''' Gets the login name of the user that added this record.
		''' </summary>
		<Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
			Get
				' The audit fields have no setter, so nothing can assign them through this class.
				Return CStr(Getter("AddedBy"))
			End Get
		End Property
		
		''' <summary>
		''' Gets the date and time when this record was originally added.
		''' </summary>
		<Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
			Get
                ' CDate turns Nothing into Date.MinValue rather than failing.
                Return CDate(Getter("AddedOn"))
			End Get
		End Property
		
		''' <summary>
		''' Gets the login name of the user that last modified this record.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CStr(Getter("ChangedBy"))
			End Get
		End Property
		
		''' <summary>
		''' Gets the date and time when this record was last modified.
		''' </summary>
		<Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As Date
			Get
                Return CDate(Getter("ChangedOn"))
			End Get
		End Property
		
		''' <summary>
		''' Gets a value used to implement optimistic concurrency.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property ConcurrencyId() As Int64
			Get
                ' CLng turns Nothing into 0.
                Return CLng(Getter("ConcurrencyId"))
			End Get
		End Property
		
		''' <summary>
		''' Gets or sets the value of MovesPlanType.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property MovesPlanType() As String
			Get
				Return CStr(Getter("MovesPlanType"))
			End Get
			Set
				Setter("MovesPlanType", Value)
			End Set
		End Property
		
		''' <summary>
		''' Gets or sets the value of MovesPlanTypeDescription.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property MovesPlanTypeDescription() As String
			Get
				Return CStr(Getter("MovesPlanTypeDescription"))
			End Get
			Set
				Setter("MovesPlanTypeDescription", Value)
			End Set
		End Property
		
		''' <summary>
		''' Gets or sets the value of OrganizationId.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property OrganizationId() As String
			Get
				Return CStr(Getter("OrganizationId"))
			End Get
			Set
				Setter("OrganizationId", Value)
			End Set
		End Property
		
		''' <summary>
		''' Gets or sets the value of OrganizationUnitId.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return CStr(Getter("OrganizationUnitId"))
			End Get
			Set
				Setter("OrganizationUnitId", Value)
			End Set
		End Property
		
		''' <summary>
		''' Gets the PropertyDescriptors for this object.  Primarily used for databinding.
		''' </summary>
		''' <returns>Returns the PropertyDescriptors for this object.</returns>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim properties As PropertyDescriptorCollection
			Dim fields(10) As String
			Dim attributes(0) As Attribute
			fields(0) = "ActiveFlag"
			fields(1) = "AddedBy"
			fields(2) = "AddedOn"
			fields(3) = "ChangedBy"
			fields(4) = "ChangedOn"
			fields(5) = "ConcurrencyId"
			fields(6) = "MovesPlanType"
			fields(7) = "MovesPlanTypeDescription"
			fields(8) = "OrganizationId"
			fields(9) = "OrganizationUnitId"
			attributes(0) = New BindableAttribute(True)
			' Asks only for properties marked Bindable(True), read from the type the app maps this
			' class to.
			properties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(FundRaisingMovesPlanType)), attributes)
			' Sort returns a new collection with the listed names first, in this order, and any
			' unlisted property after them alphabetically. The list is alphabetical, so bound
			' fields appear sorted by name.
			Return properties.Sort(fields)
		End Function
		
	End Class
End Namespace
