' Exposes one order detail distribution summary view row as a read-only BusinessObject. Each of
' its six properties fetches a named field through the base class Getter and converts it with
' CType, and none has a setter. PropertyDescriptors collects these Bindable(True) properties from
' the type the application resolves for this class and orders them by the name array. The
' constructors and serialization hooks forward to the base, and the hooks log at debug level
' first.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Namespace OrderInfo
<Serializable(), Description("Order Detail Distribution Summary View")> _
Public Class OrderDetailDistributionSummaryView
    Inherits BusinessObject

	 ''' <summary>
	 ''' One logger for the class, shared by all instances and used only in the serialization hooks.
	 ''' </summary>
	 Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

	Public Sub New()
        MyBase.New
	End Sub 

	Public Sub New(Container As BusinessObjectCollection)
        ' Nothing is passed for the row, so only the container reaches the base.
        MyBase.New(Container, Nothing)
	End Sub 

	Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
        MyBase.New(Container, Row)
	End Sub 

	Public Sub New(Schema As Schema)
        MyBase.New(Schema)
	End Sub

	Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)

	End Sub

	Public Overrides ReadOnly Property ContainerType As Type 
		Get
			' OrderDetailDistributionSummaryViewList is reported as the collection class for these
			' objects.
			Return GetType(OrderDetailDistributionSummaryViewList)
		End Get 
	End Property

	Protected Overrides Sub AddTransientPropertiesForSerialization()
		' Logs first, then the base does the work.
		_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		MyBase.AddTransientPropertiesForSerialization()
	End Sub 

	Protected Overrides Sub DeserializeTransientProperties()
		_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
		MyBase.DeserializeTransientProperties()
	End Sub 

    <Bindable(True)> _
    Public Overridable ReadOnly Property Account As String
        Get
	        Return CType(Getter("Account"), String)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property Amount As Decimal
        Get
	        Return CType(Getter("Amount"), Decimal)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property CompanyNumber As String
        Get
	        Return CType(Getter("CompanyNumber"), String)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property Description As String
        Get
	        Return CType(Getter("Description"), String)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property OrderLineNumber As Decimal
        Get
	        ' The value is cast to Decimal, so it keeps any fractional part; a stored Integer 3
	        ' reads as 3D.
	        Return CType(Getter("OrderLineNumber"), Decimal)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property OrderNumber As String
        Get
	        Return CType(Getter("OrderNumber"), String)
        End Get 
    End Property

    ''' <summary>
    ''' Builds the ordered list of bindable descriptors used for data binding.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
	    Dim _pdc As PropertyDescriptorCollection =  [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderDetailDistributionSummaryView)), New Attribute() {New BindableAttribute(True)})
	    Dim _sortArray As String() = {"Account",
"Amount",
"CompanyNumber",
"Description",
"OrderLineNumber",
"OrderNumber"}
	    ' Returns a new collection in the order given by _sortArray, with any unlisted descriptors
	    ' placed after the listed ones.
	    Return _pdc.Sort(_sortArray)
    End Function

End Class
End Namespace
