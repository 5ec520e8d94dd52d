' Exposes one order detail credit card view row as a read-only BusinessObject. Every property is a
' getter that fetches a named field through the base class Getter and converts it with CType, and
' none has a setter. PropertyDescriptors gathers these Bindable(True) properties from the type the
' application resolves for this class and orders them by the name list. The constructors and
' serialization hooks only forward to the base class, the hooks logging at debug level first.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Namespace OrderInfo
<Serializable(), Description("Order Detail Credit Card View")> _
Public Class OrderDetailCreditCardView
    Inherits BusinessObject

	 ''' <summary>
	 ''' Shared, read-only logger created once for the class and used only in the serialization
	 ''' hooks.
	 ''' </summary>
	 Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

	Public Sub New()
        MyBase.New
	End Sub 

	Public Sub New(Container As BusinessObjectCollection)
        ' Passes Nothing as the row, so the base has no DataRow for this object.
        MyBase.New(Container, Nothing)
	End Sub 

	Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
        MyBase.New(Container, Row)
	End Sub 

	Public Sub New(Schema As Schema)
        MyBase.New(Schema)
	End Sub

	Public Sub New(info As SerializationInfo, context As StreamingContext)
        ' Deserialization constructor for the Serializable attribute; the base class does all the
        ' restoring.
        MyBase.New(info, context)

	End Sub

	Public Overrides ReadOnly Property ContainerType As Type 
		Get
			' The collection type paired with this object is OrderDetailCreditCardViewList.
			Return GetType(OrderDetailCreditCardViewList)
		End Get 
	End Property

	Protected Overrides Sub AddTransientPropertiesForSerialization()
		' Logs before calling the base, so the entry is written whether or not the base call
		' succeeds.
		_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		MyBase.AddTransientPropertiesForSerialization()
	End Sub 

	Protected Overrides Sub DeserializeTransientProperties()
		' Adds only the debug entry; restoring is left entirely to the base class.
		_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
		MyBase.DeserializeTransientProperties()
	End Sub 

    <Bindable(True)> _
    Public Overridable ReadOnly Property CCReference As String
        Get
	        ' All properties here are getters only, so values come solely from the underlying data
	        ' and cannot be assigned through this type.
	        Return CType(Getter("CCReference"), String)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property Description As String
        Get
	        Return CType(Getter("Description"), String)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property LineStatus As String
        Get
	        Return CType(Getter("LineStatus"), String)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property LineStatusCode As String
        Get
	        Return CType(Getter("LineStatusCode"), String)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property MasterCustomerId As String
        Get
	        Return CType(Getter("MasterCustomerId"), String)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property NextPaymentDate As DateTime
        Get
	        ' A field holding Nothing reads as DateTime's default value, because CType to a value
	        ' type never returns Nothing.
	        Return CType(Getter("NextPaymentDate"), DateTime)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property OrderDate As DateTime
        Get
	        Return CType(Getter("OrderDate"), DateTime)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property OrderLineNumber As Integer
        Get
	        ' CType to Integer rounds a fractional value to the nearest even integer, so a stored
	        ' 2.5 would read as 2.
	        Return CType(Getter("OrderLineNumber"), Integer)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property OrderNumber As String
        Get
	        Return CType(Getter("OrderNumber"), String)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property OrganizationId As String
        Get
	        Return CType(Getter("OrganizationId"), String)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property OrganizationUnitId As String
        Get
	        Return CType(Getter("OrganizationUnitId"), String)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property PaymentScheduledFlag As Boolean
        Get
	        ' CType to Boolean gives True for any nonzero number, so a stored 1 reads True and 0
	        ' reads False.
	        Return CType(Getter("PaymentScheduledFlag"), Boolean)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property RenewalToCCFlag As Boolean
        Get
	        Return CType(Getter("RenewalToCCFlag"), Boolean)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property SubCustomerId As String
        Get
	        Return CType(Getter("SubCustomerId"), String)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property Subsystem As String
        Get
	        Return CType(Getter("Subsystem"), String)
        End Get 
    End Property

    ''' <summary>
    ''' Lists the Bindable(True) descriptors of the resolved API type, ordered by the names below.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
	    Dim _pdc As PropertyDescriptorCollection =  [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderDetailCreditCardView)), New Attribute() {New BindableAttribute(True)})
	    ' The names are alphabetical and cover every property above; a new property added to the
	    ' class should be added here too to fix its place.
	    Dim _sortArray As String() = {"CCReference",
"Description",
"LineStatus",
"LineStatusCode",
"MasterCustomerId",
"NextPaymentDate",
"OrderDate",
"OrderLineNumber",
"OrderNumber",
"OrganizationId",
"OrganizationUnitId",
"PaymentScheduledFlag",
"RenewalToCCFlag",
"SubCustomerId",
"Subsystem"}
	    ' Sort places the listed names first in array order and any others after them in default
	    ' order, returning a new collection.
	    Return _pdc.Sort(_sortArray)
    End Function

End Class
End Namespace
