' Represents one accounts-receivable batch record as a bindable business object. Most properties
' read and write named columns through the base class Getter and Setter. A block of Friend fields
' holds totals and permission flags that only code in the same assembly can assign. Two collection
' properties reach the batch's receipts and detail lines through the same Getter.
' PropertyDescriptors gives data-binding a fixed property order. The workflow methods at the end
' throw unless a subclass overrides them, as their exception message directs, so opening, closing,
' posting or re-dating a batch needs an instance of such a subclass.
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
''' Serializable lets the serialization constructor and the transient-property hooks below take part
''' in runtime serialization, and Description gives component-model consumers the display name.
''' </summary>
<Serializable(),Description("AR Batch")> _
Public Class ARBatch
    Inherits Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' One logger is shared by all instances, and only the two serialization hooks use it, to trace
    ''' their calls against the current business context.
    ''' </summary>
    Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
    
		'private local variables
	Friend _HasPermissionToOpenAndCloseBatch As Boolean
	''' <summary>
	''' These Friend fields, from the one above down to _TotalPendingReceipts, are not read through
	''' Getter and have no setters in this class, so they hold False or 0 until code in the same
	''' assembly assigns them.
	''' </summary>
	Friend _HasPermissionToPostBatch As Boolean
	Friend _IsDirectPostingBatch As Boolean
	''' <summary>
	''' Amount totals are Decimal so that currency sums stay exact, while the count totals further
	''' down are Long.
	''' </summary>
	Friend _TotalActualAmountDifference As Decimal
	Friend _TotalActualCalculatedAmount As Decimal
	Friend _TotalActualControlAmount As Decimal
	Friend _TotalActualDeferredAmount As Decimal
	Friend _TotalBaseCalculatedAmount As Decimal
	Friend _TotalBaseControlAmount As Decimal
	Friend _TotalBaseDeferredAmount As Decimal
	Friend _TotalBaseDifferenceAmount As Decimal
	Friend _TotalCalculatedCount As Long
	Friend _TotalControlCount As Long
	Friend _TotalDepositAmount As Decimal
	Friend _TotalDifferenceCount As Long
	Friend _TotalPendingReceipts As Long

  #Region "Constructors"
      
    ''' <summary>
    ''' Creates an instance with no container and no data row attached.
    ''' </summary>
    Public Sub New()
      'default constructor
      MyBase.New()
    End Sub

    Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection)
      ' Passes Nothing as the row to the two-argument base constructor, so the object is linked to
      ' a collection but starts with no existing row of its own.
      MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Wraps an existing DataRow, so every column-backed property below reads and writes that row's
    ''' values.
    ''' </summary>
    Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection, Row As DataRow)
      'constructor used by BusinessObjectCollection
      MyBase.New(Container, Row)
    End Sub
    
    ''' <summary>
    ''' Builds the object from a schema description instead of a container and row.
    ''' </summary>
    Public Sub New(Schema As Milerel.API.Core.Schema)
      'constructor used by BusinessObjectCollection
      MyBase.new(Schema)
    End Sub
    
    Public Sub New(info As SerializationInfo, context As StreamingContext)
      ' The serialization constructor lets the base class restore its state from info when an
      ' ARBatch is deserialized.
      MyBase.New(info, context)
    
    End Sub
		
  #End Region


#Region "Container"

    Public Overrides ReadOnly Property ContainerType() As System.Type
      Get
        ' Tells the base class that ARBatches is the collection type holding ARBatch instances, so
        ' changing this changes which collection the framework pairs with a batch.
        Return GetType(ARBatches)
      End Get
    End Property

#End Region

#Region "Serialization"

    Protected Overrides Sub AddTransientPropertiesForSerialization()
      ' Logs the call at debug level, then defers to the base; no field of this class is added
      ' here, so the Friend totals and flags are not written by this override.
      _logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

    
      MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
      _logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")
      
      ' Mirrors the hook above and restores nothing extra, so after deserialization the transient
      ' totals stay at their defaults unless the base restores them.
      MyBase.DeserializeTransientProperties()
    End Sub

#End Region


	
	'transient properties
	<Bindable(True)>  _
	Public Overridable ReadOnly Property HasPermissionToOpenAndCloseBatch() As Boolean
		Get
			' Returns the stored flag only; no permission check runs at read time, so the value is
			' whatever was last assigned to the field.
			Return _HasPermissionToOpenAndCloseBatch
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property HasPermissionToPostBatch() As Boolean
		Get
			Return _HasPermissionToPostBatch
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property IsDirectPostingBatch() As Boolean
		Get
			Return _IsDirectPostingBatch
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property TotalActualAmountDifference() As Decimal
		Get
			Return _TotalActualAmountDifference
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property TotalActualCalculatedAmount() As Decimal
		Get
			Return _TotalActualCalculatedAmount
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property TotalActualControlAmount() As Decimal
		Get
			Return _TotalActualControlAmount
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property TotalActualDeferredAmount() As Decimal
		Get
			Return _TotalActualDeferredAmount
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property TotalBaseCalculatedAmount() As Decimal
		Get
			Return _TotalBaseCalculatedAmount
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property TotalBaseControlAmount() As Decimal
		Get
			Return _TotalBaseControlAmount
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property TotalBaseDeferredAmount() As Decimal
		Get
			Return _TotalBaseDeferredAmount
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property TotalBaseDifferenceAmount() As Decimal
		Get
			Return _TotalBaseDifferenceAmount
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property TotalCalculatedCount() As Long
		Get
			Return _TotalCalculatedCount
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property TotalControlCount() As Long
		Get
			Return _TotalControlCount
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property TotalDepositAmount() As Decimal
		Get
			Return _TotalDepositAmount
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property TotalDifferenceCount() As Long
		Get
			Return _TotalDifferenceCount
		End Get
	End Property

	<Bindable(True)>  _
	Public Overridable ReadOnly Property TotalPendingReceipts() As Long
		Get
			Return _TotalPendingReceipts
		End Get
	End Property


    'properties
    <Bindable(True)>  _
	Public Overridable ReadOnly Property AddedBy() As String
		Get
			' Read-only column properties such as this one have no setter, so AddedBy can change
			' only through the row the base class holds; CStr converts the Object that Getter
			' returns, as Option Strict requires.
			Return CStr(MyBase.Getter("AddedBy"))
		End Get
	End Property

    <Bindable(True)>  _
	Public Overridable ReadOnly Property AddedOn() As Date
		Get
			' CDate converts the stored value and throws InvalidCastException if that value cannot
			' be turned into a Date.
			Return CDate(MyBase.Getter("AddedOn"))
		End Get
	End Property

    <Bindable(True)>  _
	Public Overridable Property Batch() As String
		Get
			Return CStr(MyBase.Getter("Batch"))
		End Get
		Set (value As String)
			' Setter stores the value under the literal column name, so the string must match the
			' column exactly, and renaming the property does not rename the column.
			MyBase.Setter("Batch", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property BatchDate() As Date
		Get
			Return CDate(MyBase.Getter("BatchDate"))
		End Get
		Set (value As Date)
			MyBase.Setter("BatchDate", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property CCSettledFlag() As Boolean
		Get
			' CBool follows VB rules: a numeric stored value of 0 gives False and any other number
			' gives True.
			Return CBool(MyBase.Getter("CCSettledFlag"))
		End Get
		Set (value As Boolean)
			MyBase.Setter("CCSettledFlag", value)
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
	Public Overridable Property Comments() As String
		Get
			Return CStr(MyBase.Getter("Comments"))
		End Get
		Set (value As String)
			MyBase.Setter("Comments", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable ReadOnly Property ConcurrencyId() As Long
		Get
			Return CLng(MyBase.Getter("ConcurrencyId"))
		End Get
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
	Public Overridable Property PosFlag() As Boolean
		Get
			Return CBool(MyBase.Getter("PosFlag"))
		End Get
		Set (value As Boolean)
			MyBase.Setter("PosFlag", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property PosPostalCode() As String
		Get
			Return CStr(MyBase.Getter("PosPostalCode"))
		End Get
		Set (value As String)
			MyBase.Setter("PosPostalCode", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property PostDate() As Date
		Get
			Return CDate(MyBase.Getter("PostDate"))
		End Get
		Set (value As Date)
			MyBase.Setter("PostDate", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property PosCounty() As String
		Get
			Return CStr(MyBase.Getter("PosCounty"))
		End Get
		Set (value As String)
			MyBase.Setter("PosCounty", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property PosCity() As String
		Get
			Return CStr(MyBase.Getter("PosCity"))
		End Get
		Set (value As String)
			MyBase.Setter("PosCity", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property BatchStatusCode() As String
		Get
			Return CStr(MyBase.Getter("BatchStatusCode"))
		End Get
		Set (value As String)
			MyBase.Setter("BatchStatusCode", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property BatchTypeCode() As String
		Get
			Return CStr(MyBase.Getter("BatchTypeCode"))
		End Get
		Set (value As String)
			MyBase.Setter("BatchTypeCode", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property CurrentEditingOperator() As String
		Get
			Return CStr(MyBase.Getter("CurrentEditingOperator"))
		End Get
		Set (value As String)
			MyBase.Setter("CurrentEditingOperator", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property EditingOperator() As String
		Get
			Return CStr(MyBase.Getter("EditingOperator"))
		End Get
		Set (value As String)
			MyBase.Setter("EditingOperator", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property EditingUserGroup() As String
		Get
			Return CStr(MyBase.Getter("EditingUserGroup"))
		End Get
		Set (value As String)
			MyBase.Setter("EditingUserGroup", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property PosState() As String
		Get
			Return CStr(MyBase.Getter("PosState"))
		End Get
		Set (value As String)
			MyBase.Setter("PosState", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property PosCountryCode() As String
		Get
			Return CStr(MyBase.Getter("PosCountryCode"))
		End Get
		Set (value As String)
			MyBase.Setter("PosCountryCode", value)
		End Set
	End Property

    <Bindable(True)>  _
	Public Overridable Property PosWarehouseId() As String
		Get
			Return CStr(MyBase.Getter("PosWarehouseId"))
		End Get
		Set (value As String)
			MyBase.Setter("PosWarehouseId", value)
		End Set
	End Property
    
    
    'sub collections	
		
    <Bindable(True)>  _
	Public Overridable ReadOnly Property BatchReceipts() as ARReceipts
		Get
			' DirectCast requires the object that Getter returns to be an ARReceipts or a derived
			' type, and anything else throws InvalidCastException; a Nothing value passes through
			' as Nothing.
			Return DirectCast(MyBase.Getter("BatchReceipts"), ARReceipts)
        End Get
	End Property
	
    <Bindable(True)>  _
	Public Overridable ReadOnly Property Details() as ARBatchDetails
		Get
			' The same cast rule applies to the detail lines, and each ARBatchDetail points back
			' to its batch through its BatchInfo property.
			Return DirectCast(MyBase.Getter("Details"), ARBatchDetails)
        End Get
	End Property
	
	
    
    ''' <summary>
    ''' Shared Shadows hides the base class's PropertyDescriptors instead of overriding it, so which
    ''' version runs depends on the type named at the call site.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        
        ' This array lists the column-backed property names in the order data-binding should show
        ' them, and Sort consumes it at the end.
        Dim propertyNames() As String = New String(24){}
        Dim attributes() as Attribute = New Attribute(0){}
            
        
        
        propertyNames(0) = "AddedBy"
        propertyNames(1) = "AddedOn"
        propertyNames(2) = "Batch"
        propertyNames(3) = "BatchDate"
        propertyNames(4) = "BatchStatusCode"
        propertyNames(5) = "BatchTypeCode"
        propertyNames(6) = "CCSettledFlag"
        propertyNames(7) = "ChangedBy"
        propertyNames(8) = "ChangedOn"
        propertyNames(9) = "Comments"
        propertyNames(10) = "ConcurrencyId"
        propertyNames(11) = "CurrentEditingOperator"
        propertyNames(12) = "EditingOperator"
        propertyNames(13) = "EditingUserGroup"
        propertyNames(14) = "OrganizationId"
        propertyNames(15) = "OrganizationUnitId"
        propertyNames(16) = "PosFlag"
        propertyNames(17) = "PosPostalCode"
        ' From here on the Pos names are not alphabetical: PosCountryCode (20), PosCounty (22) and
        ' PosCity (23) come after PostDate (19), so a grid shows them last among the named
        ' columns.
        propertyNames(18) = "PosState"
        propertyNames(19) = "PostDate"
        propertyNames(20) = "PosCountryCode"
        propertyNames(21) = "PosWarehouseId"
        propertyNames(22) = "PosCounty"
        propertyNames(23) = "PosCity"
        
        ' Filtering on BindableAttribute(True) keeps every property this class marks Bindable,
        ' including the transient totals and the two collections that the name list leaves out.
        attributes(0) = New BindableAttribute(True)
        
        
        ' Descriptors come from the type that App.GetAPITypeForInterface returns for ARBatch, not
        ' necessarily ARBatch itself, so a subclass mapped there contributes its own properties.
        Dim result As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ARBatch)), attributes)
        
        ' PropertyDescriptorCollection.Sort(String()) puts the named properties first in array
        ' order and sorts the rest alphabetically after them; for example AddedBy comes first, and
        ' after PosCity come BatchReceipts, Details, HasPermissionToOpenAndCloseBatch, and so on.
        Return result.Sort(propertyNames)

    End Function
    
    
	''' <summary>
	''' This and every method below only throw NotImplementedException, so each declared return
	''' value is never produced here; an override replaces the throw entirely.
	''' </summary>
	Public Overridable Function AvailableActions() as Object
        
        throw new NotImplementedException(" AvailableActions is not implemeted in the generated layer.  Please use the base layer method.")
        
    End Function
    Public Overridable Function CloseEditingBatch() as Boolean
        
        throw new NotImplementedException(" CloseEditingBatch is not implemeted in the generated layer.  Please use the base layer method.")
        
    End Function
    ''' <summary>
    ''' The Mark argument is ignored before the throw, and only an override decides between marking
    ''' and unmarking.
    ''' </summary>
    Public Overridable Function MarkUnmarkDeferredBatchForPosting(Mark As Boolean) as Boolean
        
        throw new NotImplementedException(" MarkUnmarkDeferredBatchForPosting is not implemeted in the generated layer.  Please use the base layer method.")
        
    End Function
    Public Overridable Function OpenBatchForEdit() as Boolean
        
        throw new NotImplementedException(" OpenBatchForEdit is not implemeted in the generated layer.  Please use the base layer method.")
        
    End Function
    Public Overridable Function PostBatch() as Boolean
        
        throw new NotImplementedException(" PostBatch is not implemeted in the generated layer.  Please use the base layer method.")
        
    End Function
    ''' <summary>
    ''' The batchDate argument is not stored; without an override, the BatchDate property setter is
    ''' the path that writes the column.
    ''' </summary>
    Public Overridable Function SetBatchDate(batchDate As Date) as Boolean
        
        throw new NotImplementedException(" SetBatchDate is not implemeted in the generated layer.  Please use the base layer method.")
        
    End Function
    Public Overridable Function SetBatchStatusCode(batchStausCode As String) as Boolean
        
        throw new NotImplementedException(" SetBatchStatusCode is not implemeted in the generated layer.  Please use the base layer method.")
        
    End Function
    Public Overridable Function SetBatchTypeCode(batchTypeCode As String) as Boolean
        
        throw new NotImplementedException(" SetBatchTypeCode is not implemeted in the generated layer.  Please use the base layer method.")
        
    End Function
    ''' <summary>
    ''' Unlike the other workflow methods this is a Sub, so an override of it has no success flag to
    ''' return.
    ''' </summary>
    Public Overridable Sub SetCurrentEditingOperator(editingOperator As String)
        
        throw new NotImplementedException(" SetCurrentEditingOperator is not implemeted in the generated layer.  Please use the base layer method.")
        
    End Sub
    

End Class

End Namespace

'ARBATCH
