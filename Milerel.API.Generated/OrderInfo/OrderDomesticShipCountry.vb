' Holds one domestic ship-country record, keyed by country code, organization and organization
' unit, as a BusinessObject whose values live in the inherited store: Getter reads them by key and
' Setter writes them. The audit fields (added and changed by and on) and ConcurrencyId are
' read-only here, while CountryCode, OrganizationId and OrganizationUnitId can be set by callers.
' The constructors only forward to the base, ContainerType names the OrderDomesticShipCountries
' collection, and PropertyDescriptors lists the eight bindable properties in a fixed order for
' data binding.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace OrderInfo
	<Serializable(),DescriptionAttribute("Order Domestic Ship Country")>  _
	Public Class  OrderDomesticShipCountry
		Inherits BusinessObject
		
		''' <summary>
		''' One logger shared by every instance of the class; here it only writes the debug trace
		''' lines in the two serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		
        #Region  "Constructors"
		Public Sub New()
			MyBase.New()
		End Sub
		
		
		Public Sub New(ByVal Container AS BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub
		
		
		Public Sub New(ByVal Container AS BusinessObjectCollection, ByVal Row AS System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub
		
		
		Public Sub New(ByVal Schema AS SCHEMA)
			MyBase.New(Schema)
		End Sub
		
		'Add this constructor to support serialization
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			' The serialized state goes to the base constructor unchanged; this class has no
			' fields of its own to restore.
			MyBase.New(info, context)
		End Sub
        #End Region
        
        #Region  "Code"
        
        #Region  "Collection Type"
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(OrderDomesticShipCountries)
			End Get
		End Property
        #End Region
        
        #Region "Transient Properties"
        
        Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
            
            'List any non-persistent Properties here that should be serialized.
        End Sub
        
        Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            ' The base restores its own transient values; nothing extra is read because this class
            ' declares no non-persistent properties, so any property added to the serialize hook
            ' must also be read back here.
            MyBase.DeserializeTransientProperties()
            'List any non-persistent Properties here that should be deserialized.
        End Sub
        #End Region
        #End Region
        
		#Region  "Properties"
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return Getter("AddedBy")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				' With Option Strict Off, the value from Getter is converted to Date at run time;
				' a stored value that cannot convert makes this read throw.
				Return Getter("AddedOn")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return Getter("ChangedBy")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return Getter("ChangedOn")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				' Read-only like the audit fields above, so callers of this class cannot assign
				' ConcurrencyId through it.
				Return Getter("ConcurrencyId")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property CountryCode() As String
        	Get
                Return Getter("CountryCode")
			End Get
			Set
                ' The key string must match the one in the getter exactly, or the property would
                ' write an entry it never reads back.
                Setter("CountryCode", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property OrganizationId() As String
        	Get
                Return Getter("OrganizationId")
			End Get
			Set
                Setter("OrganizationId", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property OrganizationUnitId() As String
        	Get
                Return Getter("OrganizationUnitId")
			End Get
			Set
                Setter("OrganizationUnitId", Value)
			End Set
		End Property
		#End Region

        #Region "Property Descriptors"

        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim ReturnValue As PropertyDescriptorCollection

            ' props(8) has nine slots, 0 to 8; eight names fill 0 to 7 and the last slot stays
            ' Nothing.
            Dim props(8) As String
            Dim attributes(0) As Attribute

            props(0) = "AddedBy"
            props(1) = "AddedOn"
            props(2) = "ChangedBy"
            props(3) = "ChangedOn"
            props(4) = "ConcurrencyId"
            props(5) = "CountryCode"
            props(6) = "OrganizationId"
            props(7) = "OrganizationUnitId"

            attributes(0) = New BindableAttribute(True)

            ReturnValue = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderDomesticShipCountry)), attributes)


            ' Sort puts the listed names first in array order; because they are already
            ' alphabetical, the result also matches the default ordering.
            Return ReturnValue.Sort(props)

        End Function

        #End Region

	End Class
	
End Namespace
