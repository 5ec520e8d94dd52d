' Represents one subscription postal zone master row as a serializable BusinessObject with eight
' bindable properties. Five are read-only audit and concurrency fields, and three are editable
' shipping codes, all stored through the base class by field name. The three editable names (ship
' country, ship location and ship via code) also appear on the detail class, but no code here
' links a master to any detail. The constructors and serialization hooks forward to
' BusinessObject, and PropertyDescriptors returns the descriptors in a fixed order.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace SubscriptionInfo
	<Serializable()> _
	<Description("Subscription Postal Zone Master")> _
	Public Class SubscriptionPostalZoneMaster
		Inherits BusinessObject
		''' <summary>
		''' A single logger is shared by all instances, and only the serialization hooks below use
		''' it.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	#Region " Constructors "

		Public Sub New()

		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub


		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Names SubscriptionPostalZoneMasters as the collection type for these objects.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(SubscriptionPostalZoneMasters)
			End Get
		End Property

	#End Region

	#Region " BusinessObjectBase functions "

		''' <summary>
		''' Logs and then calls the base; this class marks no properties as transient.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			'Add any property that you do not want serialized here
			MyBase.AddTransientPropertiesForSerialization()
			Exit Sub
		End Sub

		''' <summary>
		''' Logs and then lets the base restore its transient defaults after deserialization.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			'The transient properties' default values will be populated here
			MyBase.DeserializeTransientProperties()
			Exit Sub
		End Sub

	#End Region

	#Region " Strongly Typed Property Accessors "

	   '''<summary>
       '''Added By
       '''</summary>
			<Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' The first five accessors have no setter, so audit and concurrency values cannot
                ' be assigned through this class.
                Return MyBase.Getter("AddedBy")
            End Get
        End Property

        '''<summary>
       '''Added On
       '''</summary>
			<Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return MyBase.Getter("AddedOn")
            End Get
        End Property

        '''<summary>
       '''Changed By
       '''</summary>
			<Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return MyBase.Getter("ChangedBy")
            End Get
        End Property

        '''<summary>
       '''Changed On
       '''</summary>
			<Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return MyBase.Getter("ChangedOn")
            End Get
        End Property

        '''<summary>
       '''Concurrency ID
       '''</summary>
			<Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return MyBase.Getter("ConcurrencyId")
            End Get
        End Property

        '''<summary>
       '''Ship To Country
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property ShipCountryCode() As String
            Get
                ' ShipCountryCode, ShipLocationCode and ShipViaCode are the only writable fields,
                ' and their setters pass values on without any checks.
                Return MyBase.Getter("ShipCountryCode")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("ShipCountryCode", value)
            End Set
        End Property

        '''<summary>
       '''Ship Location
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property ShipLocationCode() As String
            Get
                Return MyBase.Getter("ShipLocationCode")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("ShipLocationCode", value)
            End Set
        End Property

        '''<summary>
       '''Shipping Method
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property ShipViaCode() As String
            Get
                Return MyBase.Getter("ShipViaCode")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("ShipViaCode", value)
            End Set
        End Property


	#End Region

	#Region "Property Descriptors"

		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection


			' With upper bound 8, the array has slots 0 through 8, and entries 0 to 7 hold the
			' eight names in alphabetical order.
			Dim filter(8) As String
			Dim attributes(0) As Attribute

			filter(0) = "AddedBy"
			filter(1) = "AddedOn"
			filter(2) = "ChangedBy"
			filter(3) = "ChangedOn"
			filter(4) = "ConcurrencyId"
			filter(5) = "ShipCountryCode"
			filter(6) = "ShipLocationCode"
			filter(7) = "ShipViaCode"

			attributes(0) = New BindableAttribute(True)

			' Keeps only the Bindable(True) properties of the type returned by
			' App.GetAPITypeForInterface; each of the eight accessors declared here is marked that
			' way.
			Dim properties As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(SubscriptionPostalZoneMaster)), attributes)

			' Returns the properties in filter order, starting with AddedBy and ending with
			' ShipViaCode among the named ones.
			Return properties.Sort(filter)
		End Function

	#End Region

	End Class

End Namespace
