' Represents one contact attached to an order number, an order line and a customer as an editable
' BusinessObject. The contact data covers code, name, phone, fax, email and type. Values live in
' the inherited store, read by key through Getter and written through Setter. The audit fields and
' ConcurrencyId are read-only, while the eleven contact, customer, identifier and order fields can
' all be set. The constructors only forward to the base, ContainerType names
' OrderExhibitionBoothContacts, and PropertyDescriptors returns the sixteen bindable properties in
' a fixed order.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace OrderInfo
	<Serializable(),DescriptionAttribute("Order Exhibition Booth Contact")>  _
	Public Class  OrderExhibitionBoothContact
		Inherits BusinessObject
		
		''' <summary>
		''' One logger shared by every instance; used here only by the debug lines in the
		''' serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		
        #Region  "Constructors"
		Public Sub New()
			MyBase.New()
		End Sub
		
		
		Public Sub New(ByVal Container AS BusinessObjectCollection)
			' Forwards with Nothing as the row, so no DataRow values are supplied at construction.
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
			' The serialized state is passed to the base unchanged; no fields of this class are
			' restored separately.
			MyBase.New(info, context)
		End Sub
        #End Region
        
        #Region  "Code"
        
        #Region  "Collection Type"
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				' Names OrderExhibitionBoothContacts as the collection type for this item; keep it
				' in step if that collection is renamed.
				Return GetType(OrderExhibitionBoothContacts)
			End Get
		End Property
        #End Region
        
        #Region "Transient Properties"
        
        Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' Only the base's transient values are written, because this class declares no
            ' non-persistent properties.
            MyBase.AddTransientPropertiesForSerialization()
            
            'List any non-persistent Properties here that should be serialized.
        End Sub
        
        Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            ' Mirrors the serialize hook above: any property added there must also be read back
            ' here.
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
				' With Option Strict Off, Getter's result is converted to Date at run time; a
				' stored value that cannot convert throws on this read.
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
				' No setter, so callers of this class can read ConcurrencyId but not assign it.
				Return Getter("ConcurrencyId")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property ContactCode() As String
        	Get
                Return Getter("ContactCode")
			End Get
			Set
                ' The key string must match the getter's "ContactCode" exactly, or writes would go
                ' to an entry this property never reads.
                Setter("ContactCode", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property ContactEmail() As String
        	Get
                Return Getter("ContactEmail")
			End Get
			Set
                Setter("ContactEmail", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property ContactFax() As String
        	Get
                Return Getter("ContactFax")
			End Get
			Set
                Setter("ContactFax", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property ContactName() As String
        	Get
                Return Getter("ContactName")
			End Get
			Set
                Setter("ContactName", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property ContactPhone() As String
        	Get
                Return Getter("ContactPhone")
			End Get
			Set
                Setter("ContactPhone", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property ContactType() As String
        	Get
                Return Getter("ContactType")
			End Get
			Set
                Setter("ContactType", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property MasterCustomerId() As String
        	Get
                Return Getter("MasterCustomerId")
			End Get
			Set
                Setter("MasterCustomerId", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property OrderExhibitionBoothContactId() As Long
        	Get
                Return Getter("OrderExhibitionBoothContactId")
			End Get
			Set
                ' The record's own identifier is writable here, unlike ConcurrencyId; it is stored
                ' as a Long under the same key the getter reads.
                Setter("OrderExhibitionBoothContactId", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property OrderLineNumber() As Integer
        	Get
                ' Converted to Integer at run time, so a stored number above 2,147,483,647 cannot
                ' fit and the read raises an overflow.
                Return Getter("OrderLineNumber")
			End Get
			Set
                Setter("OrderLineNumber", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property OrderNumber() As String
        	Get
                Return Getter("OrderNumber")
			End Get
			Set
                Setter("OrderNumber", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property SubCustomerId() As Integer
        	Get
                ' Same Integer conversion and overflow limit as OrderLineNumber.
                Return Getter("SubCustomerId")
			End Get
			Set
                Setter("SubCustomerId", Value)
			End Set
		End Property
		#End Region

        #Region "Property Descriptors"

        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim ReturnValue As PropertyDescriptorCollection

            ' props(16) has seventeen slots, 0 to 16; sixteen names fill 0 to 15 and the last slot
            ' stays Nothing.
            Dim props(16) As String
            Dim attributes(0) As Attribute

            props(0) = "AddedBy"
            props(1) = "AddedOn"
            props(2) = "ChangedBy"
            props(3) = "ChangedOn"
            props(4) = "ConcurrencyId"
            props(5) = "ContactCode"
            props(6) = "ContactEmail"
            props(7) = "ContactFax"
            props(8) = "ContactName"
            props(9) = "ContactPhone"
            props(10) = "ContactType"
            props(11) = "MasterCustomerId"
            props(12) = "OrderExhibitionBoothContactId"
            props(13) = "OrderLineNumber"
            props(14) = "OrderNumber"
            props(15) = "SubCustomerId"

            attributes(0) = New BindableAttribute(True)

            ' Descriptors come from the type App.GetAPITypeForInterface returns for this class,
            ' with one Bindable(True) attribute passed as the filter argument.
            ReturnValue = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderExhibitionBoothContact)), attributes)


            ' Sort returns a new collection ordered by the names above, then any others in the
            ' default order; since the names are alphabetical, a new property's name belongs at
            ' its alphabetical place in the array.
            Return ReturnValue.Sort(props)

        End Function

        #End Region

	End Class
	
End Namespace
