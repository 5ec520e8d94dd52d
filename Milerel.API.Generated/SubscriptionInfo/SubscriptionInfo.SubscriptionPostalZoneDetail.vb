' Represents one subscription postal zone detail row as a serializable BusinessObject. Its typed
' properties read and write through the base class by field name. Each detail pairs destination
' data (country, state, and low and high postal bounds) with shipping data (ship country, location
' and via code), a zone id and a cost. Nothing in this class compares the postal bounds with each
' other. The constructors and serialization hooks only forward to BusinessObject, and
' PropertyDescriptors returns the bindable properties in a fixed alphabetical order.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace SubscriptionInfo
    <Serializable()> _
    <Description("Subscription Postal Zone Detail")> _
    Public Class SubscriptionPostalZoneDetail
    Inherits BusinessObject
		''' <summary>
		''' A single logger is shared by every instance and is used only by the serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	#Region " Constructors "

		Public Sub New()

		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub

		''' <summary>
		''' Passes the owning collection and a DataRow to the base without adding any handling of
		''' its own.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub


		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' This is the constructor shape .NET serialization uses to rebuild an object; both
		''' arguments go to the base unchanged.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Names SubscriptionPostalZoneDetails as the collection type that holds these objects.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(SubscriptionPostalZoneDetails)
			End Get
		End Property

	#End Region

	#Region " BusinessObjectBase functions "

		''' <summary>
		''' Logs and then defers to the base, because this class adds no transient properties of its
		''' own.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			'Add any property that you do not want serialized here
			MyBase.AddTransientPropertiesForSerialization()
			Exit Sub
		End Sub

		''' <summary>
		''' Runs after deserialization; the base restores its transient defaults, and this class
		''' adds no defaults of its own.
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
       '''AddedBy
       '''</summary>
			<Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return MyBase.Getter("AddedBy")
            End Get
        End Property

        '''<summary>
       '''AddedOn
       '''</summary>
			<Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return MyBase.Getter("AddedOn")
            End Get
        End Property

        '''<summary>
       '''ChangedBy
       '''</summary>
			<Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                ' ChangedBy, ChangedOn and ConcurrencyId are read-only here, like AddedBy and
                ' AddedOn, so they cannot be set through this class.
                Return MyBase.Getter("ChangedBy")
            End Get
        End Property

        '''<summary>
       '''ChangedOn
       '''</summary>
			<Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return MyBase.Getter("ChangedOn")
            End Get
        End Property

        '''<summary>
       '''ConcurrencyId
       '''</summary>
			<Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return MyBase.Getter("ConcurrencyId")
            End Get
        End Property

        '''<summary>
       '''Cost
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property Cost() As System.Decimal
            Get
                ' Cost is Decimal, so currency values keep exact base-ten digits.
                Return MyBase.Getter("Cost")
            End Get
            Set(ByVal value As System.Decimal)
                 MyBase.setter("Cost", value)
            End Set
        End Property

        '''<summary>
       '''DestPostalHigh
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property DestPostalHigh() As String
            Get
                ' DestPostalHigh and DestPostalLow are Strings, so any comparison of them is
                ' textual. In an ordinal comparison, for example, "9" sorts after "10000".
                Return MyBase.Getter("DestPostalHigh")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("DestPostalHigh", value)
            End Set
        End Property

        '''<summary>
       '''DestPostalLow
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property DestPostalLow() As String
            Get
                Return MyBase.Getter("DestPostalLow")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("DestPostalLow", value)
            End Set
        End Property

        '''<summary>
       '''SubPostalZoneDetailId
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property SubPostalZoneDetailId() As Long
            Get
                Return MyBase.Getter("SubPostalZoneDetailId")
            End Get
            Set(ByVal value As Long)
                 MyBase.setter("SubPostalZoneDetailId", value)
            End Set
        End Property

        '''<summary>
       '''ZoneId
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property ZoneId() As String
            Get
                Return MyBase.Getter("ZoneId")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("ZoneId", value)
            End Set
        End Property

        '''<summary>
       '''DestCountryCode
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property DestCountryCode() As String
            Get
                ' DestCountryCode is declared after ZoneId, but binding order comes from the
                ' filter, where it is entry 6.
                Return MyBase.Getter("DestCountryCode")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("DestCountryCode", value)
            End Set
        End Property

        '''<summary>
       '''Ship Country Code
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property ShipCountryCode() As String
            Get
                Return MyBase.Getter("ShipCountryCode")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("ShipCountryCode", value)
            End Set
        End Property

        '''<summary>
       '''Ship Location Code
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
       '''Ship Via Code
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

        '''<summary>
       '''State/Province
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property StateCode() As String
            Get
                Return MyBase.Getter("StateCode")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("StateCode", value)
            End Set
        End Property


	#End Region

	#Region "Property Descriptors"

		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection


			' With upper bound 15, indices run from 0 through 15, and entries 0 to 14 hold the 15
			' property names.
			Dim filter(15) As String
			Dim attributes(0) As Attribute

			filter(0) = "AddedBy"
			filter(1) = "AddedOn"
			filter(2) = "ChangedBy"
			filter(3) = "ChangedOn"
			filter(4) = "ConcurrencyId"
			filter(5) = "Cost"
			filter(6) = "DestCountryCode"
			filter(7) = "DestPostalHigh"
			filter(8) = "DestPostalLow"
			filter(9) = "ShipCountryCode"
			filter(10) = "ShipLocationCode"
			filter(11) = "ShipViaCode"
			filter(12) = "StateCode"
			filter(13) = "SubPostalZoneDetailId"
			filter(14) = "ZoneId"

			' Only properties marked Bindable(True) are included, and every accessor declared in
			' this class has that mark.
			attributes(0) = New BindableAttribute(True)

			' Descriptors are taken for the type that App.GetAPITypeForInterface returns for this
			' class, not for GetType directly.
			Dim properties As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(SubscriptionPostalZoneDetail)), attributes)

			' Puts the named properties first in the filter's order, so AddedBy leads and ZoneId
			' comes last among the named ones.
			Return properties.Sort(filter)
		End Function

	#End Region


    End Class
End Namespace
