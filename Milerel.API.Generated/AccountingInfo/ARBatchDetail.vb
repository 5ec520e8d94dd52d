' Represents one detail line of an accounts-receivable batch. Its column-backed properties hold
' Actual and Base calculated, control and deferred amounts, counts, Xrate and XrateDate, and
' receipt-type and account codes. Reads and writes go by column name through the base Getter and
' Setter, while Friend fields carry difference figures, receipt-type text and receipt-kind flags
' assigned by code in the same assembly. BatchInfo links back to the owning ARBatch, whose Details
' property returns the ARBatchDetails collection named as this class's container.
' PropertyDescriptors fixes the binding order, and the two Set methods throw unless a subclass
' overrides them.
Option Strict On
Option Explicit On

Imports System
Imports System.Data

Imports Milerel.Core
Imports Milerel.Core.BusinessObject

Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel.DataAccess.Interface
Imports IBusinessContext = Milerel.Core.IBusinessContext
Imports Milerel.Shared.Enumerations


Namespace AccountingInfo

''' <summary>
''' Description gives component-model consumers the display name, and Serializable lets the
''' serialization constructor below take part in runtime serialization.
''' </summary>
<Serializable(),Description("AR Batch Detail")> _
Public Class ARBatchDetail
    Inherits Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' Only the two serialization hooks use this per-class logger, to trace their calls against the
    ''' business context.
    ''' </summary>
    Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
    
		'private local variables
	Friend _ActualDifferenceAmount As Decimal
	''' <summary>
	''' These Friend fields, from the one above through _Vendor, are not read through Getter and
	''' have no setters here, so numeric ones stay 0 and flags stay False until assigned within the
	''' assembly.
	''' </summary>
	Friend _BaseDifferenceAmount As Decimal
	Friend _DifferenceCount As Long
	Friend _IsCreditCardReceipt As Boolean
	Friend _IsEcheckReceipt As Boolean
	Friend _ReceiptTypeActualAmountDifference As Decimal
	Friend _ReceiptTypeBaseAmountDifference As Decimal
	Friend _ReceiptTypeCountDifference As Long
	Friend _ReceiptTypeDepositAmount As Decimal
	''' <summary>
	''' The two String fields start as String.Empty, so ReceiptTypeDescription and Vendor return an
	''' empty string rather than Nothing until they are assigned.
	''' </summary>
	Friend _ReceiptTypeDescription As String = string.Empty
	Friend _Vendor As String = string.Empty

  #Region "Constructors"
      
    Public Sub New()
      'default constructor
      MyBase.New()
    End Sub

    Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection)
      ' Passes Nothing as the row, so the detail is linked to a collection but starts with no
      ' existing row.
      MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Wraps an existing DataRow, so the column-backed properties below read and write that row.
    ''' </summary>
    Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection, Row As DataRow)
      'constructor used by BusinessObjectCollection
      MyBase.New(Container, Row)
    End Sub
    
    Public Sub New(Schema As Milerel.API.Core.Schema)
      'constructor used by BusinessObjectCollection
      MyBase.new(Schema)
    End Sub
    
    Public Sub New(info As SerializationInfo, context As StreamingContext)
      ' The serialization constructor lets the base restore its state from info on
      ' deserialization.
      MyBase.New(info, context)
    
    End Sub
		
  #End Region


#Region "Container"

    Public Overrides ReadOnly Property ContainerType() As System.Type
      Get
        ' ARBatchDetails is the same collection type that ARBatch.Details returns, which ties
        ' detail lines to that collection.
        Return GetType(ARBatchDetails)
      End Get
    End Property

#End Region

#Region "Serialization"

    Protected Overrides Sub AddTransientPropertiesForSerialization()
      ' Logs the call and defers to the base without adding any field of this class, so the Friend
      ' difference values are not written here.
      _logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

    
      MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
      _logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")
      
      ' Restores nothing beyond what the base does, so the transient fields keep their defaults
      ' after deserialization unless the base sets them.
      MyBase.DeserializeTransientProperties()
    End Sub

#End Region


	
	'transient properties
	<Bindable(True)>  _
	Public Overridable ReadOnly Property ActualDifferenceAmount() As Decimal
		Get
			' The difference is only cached here; nothing in this class derives it from
			' ActualCalculatedAmount and ActualControlAmount, so it reads 0 until assigned.
			Return _ActualDifferenceAmount
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property BaseDifferenceAmount() As Decimal
		Get
			Return _BaseDifferenceAmount
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property DifferenceCount() As Long
		Get
			Return _DifferenceCount
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property IsCreditCardReceipt() As Boolean
		Get
			Return _IsCreditCardReceipt
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property IsEcheckReceipt() As Boolean
		Get
			Return _IsEcheckReceipt
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property ReceiptTypeActualAmountDifference() As Decimal
		Get
			Return _ReceiptTypeActualAmountDifference
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property ReceiptTypeBaseAmountDifference() As Decimal
		Get
			Return _ReceiptTypeBaseAmountDifference
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property ReceiptTypeCountDifference() As Long
		Get
			Return _ReceiptTypeCountDifference
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property ReceiptTypeDepositAmount() As Decimal
		Get
			Return _ReceiptTypeDepositAmount
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property ReceiptTypeDescription() As String
		Get
			Return _ReceiptTypeDescription
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property Vendor() As String
		Get
			Return _Vendor
		End Get
	End Property


    'properties
    <Bindable(True)>  _
	Public Overridable Property ActualCalculatedAmount() As Decimal
		Get
			' CDec converts the stored Object to Decimal, and a value that cannot be converted
			' throws InvalidCastException.
			Return CDec(MyBase.Getter("ActualCalculatedAmount"))
		End Get
		Set (value As Decimal)
			' The value is written under the literal column name, so the string must match the
			' column exactly.
			MyBase.Setter("ActualCalculatedAmount", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property ActualControlAmount() As Decimal
		Get
			Return CDec(MyBase.Getter("ActualControlAmount"))
		End Get
		Set (value As Decimal)
			MyBase.Setter("ActualControlAmount", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property ActualDeferredAmount() As Decimal
		Get
			Return CDec(MyBase.Getter("ActualDeferredAmount"))
		End Get
		Set (value As Decimal)
			MyBase.Setter("ActualDeferredAmount", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable ReadOnly Property AddedBy() As String
		Get
			Return CStr(MyBase.Getter("AddedBy"))
		End Get
	End Property

    <Bindable(True)>  _
	Public Overridable ReadOnly Property AddedOn() As Date
		Get
			Return CDate(MyBase.Getter("AddedOn"))
		End Get
	End Property

    <Bindable(True)>  _
	Public Overridable Property BaseCalculatedAmount() As Decimal
		Get
			Return CDec(MyBase.Getter("BaseCalculatedAmount"))
		End Get
		Set (value As Decimal)
			MyBase.Setter("BaseCalculatedAmount", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property BaseControlAmount() As Decimal
		Get
			Return CDec(MyBase.Getter("BaseControlAmount"))
		End Get
		Set (value As Decimal)
			MyBase.Setter("BaseControlAmount", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property BaseCurrencyAdjustmentAmount() As Decimal
		Get
			Return CDec(MyBase.Getter("BaseCurrencyAdjustmentAmount"))
		End Get
		Set (value As Decimal)
			MyBase.Setter("BaseCurrencyAdjustmentAmount", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property BaseDeferredAmount() As Decimal
		Get
			Return CDec(MyBase.Getter("BaseDeferredAmount"))
		End Get
		Set (value As Decimal)
			MyBase.Setter("BaseDeferredAmount", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property Batch() As String
		Get
			Return CStr(MyBase.Getter("Batch"))
		End Get
		Set (value As String)
			MyBase.Setter("Batch", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property CalculatedCount() As Long
		Get
			' CLng rounds a fractional stored value to the nearest even whole number at a
			' midpoint, so 2.5 becomes 2 and 3.5 becomes 4.
			Return CLng(MyBase.Getter("CalculatedCount"))
		End Get
		Set (value As Long)
			MyBase.Setter("CalculatedCount", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable ReadOnly Property ChangedBy() As String
		Get
			Return CStr(MyBase.Getter("ChangedBy"))
		End Get
	End Property

    <Bindable(True)>  _
	Public Overridable ReadOnly Property ChangedOn() As Date
		Get
			Return CDate(MyBase.Getter("ChangedOn"))
		End Get
	End Property

    <Bindable(True)>  _
	Public Overridable ReadOnly Property ConcurrencyId() As Long
		Get
			Return CLng(MyBase.Getter("ConcurrencyId"))
		End Get
	End Property

    <Bindable(True)>  _
	Public Overridable Property ControlCount() As Long
		Get
			Return CLng(MyBase.Getter("ControlCount"))
		End Get
		Set (value As Long)
			MyBase.Setter("ControlCount", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property DebitAccount() As String
		Get
			Return CStr(MyBase.Getter("DebitAccount"))
		End Get
		Set (value As String)
			MyBase.Setter("DebitAccount", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property MerchantId() As String
		Get
			Return CStr(MyBase.Getter("MerchantId"))
		End Get
		Set (value As String)
			MyBase.Setter("MerchantId", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property OrganizationId() As String
		Get
			Return CStr(MyBase.Getter("OrganizationId"))
		End Get
		Set (value As String)
			MyBase.Setter("OrganizationId", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property OrganizationUnitId() As String
		Get
			Return CStr(MyBase.Getter("OrganizationUnitId"))
		End Get
		Set (value As String)
			MyBase.Setter("OrganizationUnitId", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property Xrate() As Decimal
		Get
			' Xrate is kept as Decimal like the amounts, so no floating-point rounding enters
			' values combined with it.
			Return CDec(MyBase.Getter("Xrate"))
		End Get
		Set (value As Decimal)
			MyBase.Setter("Xrate", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property XrateDate() As Date
		Get
			Return CDate(MyBase.Getter("XrateDate"))
		End Get
		Set (value As Date)
			MyBase.Setter("XrateDate", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property CurrencyCode() As String
		Get
			Return CStr(MyBase.Getter("CurrencyCode"))
		End Get
		Set (value As String)
			MyBase.Setter("CurrencyCode", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property PaymentHandler() As String
		Get
			Return CStr(MyBase.Getter("PaymentHandler"))
		End Get
		Set (value As String)
			MyBase.Setter("PaymentHandler", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property ReceiptTypeCode() As String
		Get
			Return CStr(MyBase.Getter("ReceiptTypeCode"))
		End Get
		Set (value As String)
			MyBase.Setter("ReceiptTypeCode", value)
		End Set
	End Property
    
    
    'sub collections	
		
    <Bindable(True)>  _
	Public Overridable ReadOnly Property BatchInfo() as ARBatch
		Get
			' Although it sits under the sub-collections heading, BatchInfo is a single ARBatch;
			' DirectCast throws if Getter returns another type and passes Nothing through.
			Return DirectCast(MyBase.Getter("BatchInfo"), ARBatch)
        End Get
	End Property
	
    <Bindable(True)>  _
	Public Overridable ReadOnly Property Receipts() as ARReceipts
		Get
			Return DirectCast(MyBase.Getter("Receipts"), ARReceipts)
        End Get
	End Property
	
    <Bindable(True)>  _
	Public Overridable ReadOnly Property ReceiptTypeInfo() as ARReceiptType
		Get
			' ReceiptTypeInfo is also a single object, an ARReceiptType, with the same cast rule.
			Return DirectCast(MyBase.Getter("ReceiptTypeInfo"), ARReceiptType)
        End Get
	End Property
	
	
    
    ''' <summary>
    ''' Shared Shadows hides the base PropertyDescriptors, so callers must name ARBatchDetail to get
    ''' this ordering.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        
        ' Unlike the batch list, these names are in plain alphabetical order, from
        ' ActualCalculatedAmount to XrateDate.
        Dim propertyNames() As String = New String(24){}
        Dim attributes() as Attribute = New Attribute(0){}
            
        
        
        propertyNames(0) = "ActualCalculatedAmount"
        propertyNames(1) = "ActualControlAmount"
        propertyNames(2) = "ActualDeferredAmount"
        propertyNames(3) = "AddedBy"
        propertyNames(4) = "AddedOn"
        propertyNames(5) = "BaseCalculatedAmount"
        propertyNames(6) = "BaseControlAmount"
        propertyNames(7) = "BaseCurrencyAdjustmentAmount"
        propertyNames(8) = "BaseDeferredAmount"
        propertyNames(9) = "Batch"
        propertyNames(10) = "CalculatedCount"
        propertyNames(11) = "ChangedBy"
        propertyNames(12) = "ChangedOn"
        propertyNames(13) = "ConcurrencyId"
        propertyNames(14) = "ControlCount"
        propertyNames(15) = "CurrencyCode"
        propertyNames(16) = "DebitAccount"
        propertyNames(17) = "MerchantId"
        propertyNames(18) = "OrganizationId"
        propertyNames(19) = "OrganizationUnitId"
        propertyNames(20) = "PaymentHandler"
        propertyNames(21) = "ReceiptTypeCode"
        propertyNames(22) = "Xrate"
        propertyNames(23) = "XrateDate"
        
        ' Filtering on BindableAttribute(True) also returns the transient fields and the link
        ' properties, which the name list leaves out.
        attributes(0) = New BindableAttribute(True)
        
        
        ' Descriptors come from the type that App.GetAPITypeForInterface returns for
        ' ARBatchDetail, so a subclass mapped there adds its own properties.
        Dim result As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ARBatchDetail)), attributes)
        
        ' Named properties come first in array order and the rest follow alphabetically, so
        ' XrateDate is followed by ActualDifferenceAmount, BaseDifferenceAmount, BatchInfo, and so
        ' on.
        Return result.Sort(propertyNames)

    End Function
    
    
	Public Overridable Function SetDebitAccount(pDebitAccount As String) as Boolean
        
        ' pDebitAccount is ignored before the throw; without an override, the DebitAccount
        ' property setter writes the column directly.
        throw new NotImplementedException(" SetDebitAccount is not implemeted in the generated layer.  Please use the base layer method.")
        
    End Function
    Public Overridable Function SetReceiptTypeCode(pReceiptType As String) as Boolean
        
        ' Only an override acts on pReceiptType, while the ReceiptTypeCode setter changes the
        ' column without any further handling.
        throw new NotImplementedException(" SetReceiptTypeCode is not implemeted in the generated layer.  Please use the base layer method.")
        
    End Function
    

End Class

End Namespace

'ARBATCHDETAIL
