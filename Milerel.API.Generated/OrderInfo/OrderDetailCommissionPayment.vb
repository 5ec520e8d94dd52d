' Wraps one order detail commission payment record as a BusinessObject. Each typed property reads
' or writes a named field through the base class Getter and Setter and casts the result with
' CType. The audit fields and ConcurrencyId have getters only, and the rest can be set.
' Bindable(True) on every property is what PropertyDescriptors filters on, and its name array sets
' the order binding consumers see. The constructors and serialization hooks forward to the base,
' and the hooks add a debug log entry before doing so.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Namespace OrderInfo
<Serializable(), Description("Order Detail Commission Payment")> _
Public Class OrderDetailCommissionPayment
    Inherits BusinessObject

	 ''' <summary>
	 ''' One logger shared by all instances of the class, created once and used only by the
	 ''' serialization hooks.
	 ''' </summary>
	 Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

	Public Sub New()
        MyBase.New
	End Sub 

	Public Sub New(Container As BusinessObjectCollection)
        ' Nothing is passed for the row, so the object starts with a container and no DataRow.
        MyBase.New(Container, Nothing)
	End Sub 

	Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
        MyBase.New(Container, Row)
	End Sub 

	Public Sub New(Schema As Schema)
        MyBase.New(Schema)
	End Sub

	''' <summary>
	''' Used by the runtime when deserializing, because the class is marked Serializable; the base
	''' class restores every field.
	''' </summary>
	Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)

	End Sub

	Public Overrides ReadOnly Property ContainerType As Type 
		Get
			' OrderDetailCommissionPayments is reported as the collection that holds these
			' objects, so the two class names must stay in step.
			Return GetType(OrderDetailCommissionPayments)
		End Get 
	End Property

	Protected Overrides Sub AddTransientPropertiesForSerialization()
		' The log entry is written before the base call, so it appears even when the base throws.
		_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		MyBase.AddTransientPropertiesForSerialization()
	End Sub 

	Protected Overrides Sub DeserializeTransientProperties()
		' Only adds a debug entry; the base class performs all restoring of transient values.
		_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
		MyBase.DeserializeTransientProperties()
	End Sub 

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy As String
        Get
	        ' Getter-only, so this audit value cannot be changed through this type.
	        Return CType(Getter("AddedBy"), String)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn As DateTime
        Get
	        Return CType(Getter("AddedOn"), DateTime)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable Property BaseCommissionPaymentAmount As Decimal
        Get
	        ' Decimal values pass through CType exactly, and a stored Nothing reads as 0.
	        Return CType(Getter("BaseCommissionPaymentAmount"), Decimal)
        End Get 
        Set(ByVal Value As Decimal) 
	        Setter("BaseCommissionPaymentAmount", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy As String
        Get
	        Return CType(Getter("ChangedBy"), String)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn As DateTime
        Get
	        Return CType(Getter("ChangedOn"), DateTime)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable Property Comments As String
        Get
	        Return CType(Getter("Comments"), String)
        End Get 
        Set(ByVal Value As String) 
	        Setter("Comments", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property CommissionCustomerMasterCustomerId As String
        Get
	        Return CType(Getter("CommissionCustomerMasterCustomerId"), String)
        End Get 
        Set(ByVal Value As String) 
	        Setter("CommissionCustomerMasterCustomerId", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property CommissionCustomerSubCustomerId As Integer
        Get
	        ' CType to Integer rounds a fractional number to the nearest even integer, so a stored
	        ' Decimal 2.5 would read as 2 and 3.5 as 4.
	        Return CType(Getter("CommissionCustomerSubCustomerId"), Integer)
        End Get 
        Set(ByVal Value As Integer) 
	        Setter("CommissionCustomerSubCustomerId", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property CommissionPaymentCheckNumber As String
        Get
	        Return CType(Getter("CommissionPaymentCheckNumber"), String)
        End Get 
        Set(ByVal Value As String) 
	        Setter("CommissionPaymentCheckNumber", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property CommissionPaymentDate As DateTime
        Get
	        Return CType(Getter("CommissionPaymentDate"), DateTime)
        End Get 
        Set(ByVal Value As DateTime) 
	        Setter("CommissionPaymentDate", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property CommissionPaymentId As Long
        Get
	        ' A stored boxed Integer 7 reads back as 7L, because CType widens it to Long.
	        Return CType(Getter("CommissionPaymentId"), Long)
        End Get 
        Set(ByVal Value As Long) 
	        Setter("CommissionPaymentId", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property CommissionPaymentMethodCode As String
        Get
	        Return CType(Getter("CommissionPaymentMethodCode"), String)
        End Get 
        Set(ByVal Value As String) 
	        Setter("CommissionPaymentMethodCode", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property CommissionPaymentStatusCode As String
        Get
	        Return CType(Getter("CommissionPaymentStatusCode"), String)
        End Get 
        Set(ByVal Value As String) 
	        Setter("CommissionPaymentStatusCode", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property CommissionPaymentStatusDate As DateTime
        Get
	        ' A field holding Nothing reads as DateTime's default value, not as an error, because
	        ' DateTime is a value type.
	        Return CType(Getter("CommissionPaymentStatusDate"), DateTime)
        End Get 
        Set(ByVal Value As DateTime) 
	        Setter("CommissionPaymentStatusDate", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId As Long
        Get
	        ' No setter exists, so the ConcurrencyId value can only come from the underlying data.
	        Return CType(Getter("ConcurrencyId"), Long)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable Property ORD640Operator As String
        Get
	        ' The property name and the field key are the same string; renaming the property
	        ' without changing both Getter and Setter keys would break the link to the stored
	        ' field.
	        Return CType(Getter("ORD640Operator"), String)
        End Get 
        Set(ByVal Value As String) 
	        Setter("ORD640Operator", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property PaymentStatusReasonCode As String
        Get
	        Return CType(Getter("PaymentStatusReasonCode"), String)
        End Get 
        Set(ByVal Value As String) 
	        Setter("PaymentStatusReasonCode", Value)
        End Set 
    End Property

    ''' <summary>
    ''' Returns the Bindable(True) descriptors of the API type the application resolves for this
    ''' class, reordered by the name array below.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
	    Dim _pdc As PropertyDescriptorCollection =  [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderDetailCommissionPayment)), New Attribute() {New BindableAttribute(True)})
	    ' Alphabetical list of all bindable properties above. Names left out of it still appear,
	    ' placed after the listed ones.
	    Dim _sortArray As String() = {"AddedBy",
"AddedOn",
"BaseCommissionPaymentAmount",
"ChangedBy",
"ChangedOn",
"Comments",
"CommissionCustomerMasterCustomerId",
"CommissionCustomerSubCustomerId",
"CommissionPaymentCheckNumber",
"CommissionPaymentDate",
"CommissionPaymentId",
"CommissionPaymentMethodCode",
"CommissionPaymentStatusCode",
"CommissionPaymentStatusDate",
"ConcurrencyId",
"ORD640Operator",
"PaymentStatusReasonCode"}
	    ' Sort returns a new ordered collection; _pdc itself is left in its original order.
	    Return _pdc.Sort(_sortArray)
    End Function

End Class
End Namespace
