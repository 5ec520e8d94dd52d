' Wraps one order detail commission detail record as a BusinessObject. Its typed properties read
' and write named fields through the base class Getter and Setter, so storage stays in the base
' class. Properties without a setter (the added/changed audit fields and ConcurrencyId) can only
' be read through this type. Every public property carries Bindable(True), and PropertyDescriptors
' uses that attribute as its filter to build the ordered descriptor list. The constructors only
' forward to the base, and the serialization hooks log and then delegate, so the class holds no
' state of its own beyond the shared logger.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Namespace OrderInfo
''' <summary>
''' Serializable, together with the SerializationInfo constructor below, lets the runtime rebuild
''' instances, and the Description text is metadata that TypeDescriptor can read.
''' </summary>
<Serializable(), Description("Order Detail Commission Detail")> _
Public Class OrderDetailCommissionDetail
    Inherits BusinessObject

	 ''' <summary>
	 ''' One logger for the class, shared by all instances and created once when the class is first
	 ''' used; only the two serialization hooks write to it.
	 ''' </summary>
	 Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

	Public Sub New()
        MyBase.New
	End Sub 

	''' <summary>
	''' Passes Nothing as the row, so the base class gets a container but no DataRow.
	''' </summary>
	Public Sub New(Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
	End Sub 

	Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
        MyBase.New(Container, Row)
	End Sub 

	Public Sub New(Schema As Schema)
        MyBase.New(Schema)
	End Sub

	''' <summary>
	''' Deserialization constructor for the Serializable pattern; all restoring of values is left to
	''' the base class.
	''' </summary>
	Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)

	End Sub

	''' <summary>
	''' Gives OrderDetailCommissionDetails as the collection type for this object; keep it matched
	''' to that collection class if either is renamed.
	''' </summary>
	Public Overrides ReadOnly Property ContainerType As Type 
		Get
			Return GetType(OrderDetailCommissionDetails)
		End Get 
	End Property

	''' <summary>
	''' Logs at debug level before handing off to the base, so the entry is written even if the base
	''' call throws.
	''' </summary>
	Protected Overrides Sub AddTransientPropertiesForSerialization()
		_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		MyBase.AddTransientPropertiesForSerialization()
	End Sub 

	''' <summary>
	''' Same pattern as the hook above: the log entry comes first and the base does all the
	''' restoring, so this override adds nothing beyond the log line.
	''' </summary>
	Protected Overrides Sub DeserializeTransientProperties()
		_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
		MyBase.DeserializeTransientProperties()
	End Sub 

    ''' <summary>
    ''' Read-only because no Setter call exists for this field, so the value can only come from the
    ''' underlying data; CType passes a stored Nothing through as Nothing for a String.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy As String
        Get
	        Return CType(Getter("AddedBy"), String)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn As DateTime
        Get
	        ' For a value type such as DateTime, CType(Nothing, DateTime) yields DateTime's
	        ' default value instead of throwing, so a field that holds Nothing reads as that
	        ' default rather than as an empty value.
	        Return CType(Getter("AddedOn"), DateTime)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable Property AdjustmentReasonCode As String
        Get
	        Return CType(Getter("AdjustmentReasonCode"), String)
        End Get 
        Set(ByVal Value As String) 
	        Setter("AdjustmentReasonCode", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property BaseCommissionableAmount As Decimal
        Get
	        Return CType(Getter("BaseCommissionableAmount"), Decimal)
        End Get 
        Set(ByVal Value As Decimal) 
	        ' The field name is a plain string, so the compiler does not check it; it must match
	        ' the Getter key exactly or reads and writes go to different fields.
	        Setter("BaseCommissionableAmount", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property BaseCommissionAmount As Decimal
        Get
	        Return CType(Getter("BaseCommissionAmount"), Decimal)
        End Get 
        Set(ByVal Value As Decimal) 
	        Setter("BaseCommissionAmount", Value)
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
    Public Overridable Property CommissionActivityCode As String
        Get
	        Return CType(Getter("CommissionActivityCode"), String)
        End Get 
        Set(ByVal Value As String) 
	        Setter("CommissionActivityCode", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property CommissionActivityDate As DateTime
        Get
	        Return CType(Getter("CommissionActivityDate"), DateTime)
        End Get 
        Set(ByVal Value As DateTime) 
	        Setter("CommissionActivityDate", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property CommissionActivityStatusCode As String
        Get
	        Return CType(Getter("CommissionActivityStatusCode"), String)
        End Get 
        Set(ByVal Value As String) 
	        Setter("CommissionActivityStatusCode", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property CommissionActivityStatusDate As DateTime
        Get
	        Return CType(Getter("CommissionActivityStatusDate"), DateTime)
        End Get 
        Set(ByVal Value As DateTime) 
	        Setter("CommissionActivityStatusDate", Value)
        End Set 
    End Property

	''' <summary>
	''' CType to Long widens other integral values, so a stored boxed Integer 42 reads back as 42L.
	''' </summary>
	<Bindable(True)> _
    Public Overridable Property CommissionPaymentId As Long
        Get
	        Return CType(Getter("CommissionPaymentId"), Long)
        End Get 
        Set(ByVal Value As Long) 
	        Setter("CommissionPaymentId", Value)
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
    Public Overridable Property CommissionPercent As Decimal
        Get
	        Return CType(Getter("CommissionPercent"), Decimal)
        End Get 
        Set(ByVal Value As Decimal) 
	        Setter("CommissionPercent", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property CommissionPriceSourceCode As String
        Get
	        Return CType(Getter("CommissionPriceSourceCode"), String)
        End Get 
        Set(ByVal Value As String) 
	        Setter("CommissionPriceSourceCode", Value)
        End Set 
    End Property

	''' <summary>
	''' There is no setter, so callers of this type cannot change the ConcurrencyId value the base
	''' class holds.
	''' </summary>
	<Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId As Long
        Get
	        Return CType(Getter("ConcurrencyId"), Long)
        End Get 
    End Property

	<Bindable(True)> _
    Public Overridable Property ManualUpdateFlag As Boolean
        Get
	        ' CType to Boolean maps a nonzero number to True and zero to False, so a stored 1
	        ' reads as True.
	        Return CType(Getter("ManualUpdateFlag"), Boolean)
        End Get 
        Set(ByVal Value As Boolean) 
	        Setter("ManualUpdateFlag", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property OrderDetailCommissionDetailId As Long
        Get
	        Return CType(Getter("OrderDetailCommissionDetailId"), Long)
        End Get 
        Set(ByVal Value As Long) 
	        Setter("OrderDetailCommissionDetailId", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property OrderDetailCommissionId As Long
        Get
	        Return CType(Getter("OrderDetailCommissionId"), Long)
        End Get 
        Set(ByVal Value As Long) 
	        Setter("OrderDetailCommissionId", Value)
        End Set 
    End Property

	<Bindable(True)> _
    Public Overridable Property OverrideFlag As Boolean
        Get
	        Return CType(Getter("OverrideFlag"), Boolean)
        End Get 
        Set(ByVal Value As Boolean) 
	        Setter("OverrideFlag", Value)
        End Set 
    End Property

    ''' <summary>
    ''' Returns the descriptors used for binding: only the Bindable(True) properties of the type the
    ''' application resolves for this class, in a fixed order.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
	    ' GetAPITypeForInterface maps this class to the type the application registers for it. The
	    ' descriptors therefore describe that resolved type, which need not be this class itself.
	    Dim _pdc As PropertyDescriptorCollection =  [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderDetailCommissionDetail)), New Attribute() {New BindableAttribute(True)})
	    ' The names are in alphabetical order and match every Bindable property above. A new
	    ' bindable property should be added here to fix its position.
	    Dim _sortArray As String() = {"AddedBy",
"AddedOn",
"AdjustmentReasonCode",
"BaseCommissionableAmount",
"BaseCommissionAmount",
"ChangedBy",
"ChangedOn",
"Comments",
"CommissionActivityCode",
"CommissionActivityDate",
"CommissionActivityStatusCode",
"CommissionActivityStatusDate",
"CommissionPaymentId",
"CommissionPaymentStatusCode",
"CommissionPercent",
"CommissionPriceSourceCode",
"ConcurrencyId",
"ManualUpdateFlag",
"OrderDetailCommissionDetailId",
"OrderDetailCommissionId",
"OverrideFlag"}
	    ' PropertyDescriptorCollection.Sort(String()) returns a new collection with the named
	    ' descriptors first, in array order, and any others after them in the default order.
	    Return _pdc.Sort(_sortArray)
    End Function

End Class
End Namespace
