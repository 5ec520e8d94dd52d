' Exposes one order distribution summary row as a read-only BusinessObject with five values
' (account, amount, company number, description, order number), each read by key through the
' inherited Getter, so storage and state handling stay in the base class. Every constructor only
' forwards its arguments to BusinessObject, and the two serialization hooks add nothing beyond
' logging. PropertyDescriptors gives data-binding code the bindable properties in a fixed name
' order.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace OrderInfo
	<Serializable(),DescriptionAttribute("Order Distribution Summary View")>  _
	Public Class  OrderDistributionSummaryView
		Inherits BusinessObject
		
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		
        #Region  "Constructors"
		Public Sub New()
			MyBase.New()
		End Sub
		
		
		Public Sub New(ByVal Container AS BusinessObjectCollection)
			' Same as the two-argument form with no DataRow supplied, so the base receives Nothing
			' as the row.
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
			MyBase.New(info, context)
		End Sub
        #End Region
        
        #Region  "Code"
        
        #Region  "Collection Type"
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				' Names OrderDistributionSummaryViewList as the collection type for this item;
				' keep it in step if that list type is renamed.
				Return GetType(OrderDistributionSummaryViewList)
			End Get
		End Property
        #End Region
        
        #Region "Transient Properties"
        
        Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' The base call keeps the base class's own transient values; nothing is added here
            ' because this view declares no non-persistent properties.
            MyBase.AddTransientPropertiesForSerialization()
            
            'List any non-persistent Properties here that should be serialized.
        End Sub
        
        Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
            'List any non-persistent Properties here that should be deserialized.
        End Sub
        #End Region
        #End Region
        
		#Region  "Properties"
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property Account() As String
			Get
				Return Getter("Account")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property Amount() As Decimal
			Get
				' With Option Strict Off, whatever Getter returns is converted to Decimal at run
				' time, so a stored value that cannot become a Decimal fails on this read rather
				' than at compile time.
				Return Getter("Amount")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property CompanyNumber() As String
			Get
				Return Getter("CompanyNumber")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property Description() As String
			Get
				Return Getter("Description")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property OrderNumber() As String
			Get
				Return Getter("OrderNumber")
			End Get
		End Property
		#End Region

        #Region "Property Descriptors"

        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim ReturnValue As PropertyDescriptorCollection

            ' VB array sizes are upper bounds, so props(5) has six slots, 0 to 5; five names fill
            ' 0 to 4 and the last slot stays Nothing.
            Dim props(5) As String
            Dim attributes(0) As Attribute

            props(0) = "Account"
            props(1) = "Amount"
            props(2) = "CompanyNumber"
            props(3) = "Description"
            props(4) = "OrderNumber"

            attributes(0) = New BindableAttribute(True)

            ' Descriptors come from the type that App.GetAPITypeForInterface returns for this
            ' class rather than from GetType directly, with a single Bindable(True) attribute
            ' passed as the filter argument.
            ReturnValue = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderDistributionSummaryView)), attributes)


            ' PropertyDescriptorCollection.Sort returns a new collection with the named properties
            ' first, in this array's order, and any others after them in the default order, so a
            ' new property needs its name added here to get a fixed place.
            Return ReturnValue.Sort(props)

        End Function

        #End Region

	End Class
	
End Namespace
