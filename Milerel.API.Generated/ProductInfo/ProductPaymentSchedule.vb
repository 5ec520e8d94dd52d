' Models one payment schedule entry for a product as a serializable business object: a due date, a
' percentage due and a minimum amount keyed by ProductId, beside read-only audit and concurrency
' columns. Each property reads or writes its column through the inherited Getter and Setter by
' name. PropertyDescriptors gives data binding the bindable properties in the order of its name
' list. The transient serialization hooks log a debug line before deferring to the base class.
#Region " Option Statements "

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region " Imports "

Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel
Imports System.Runtime.Serialization

#End Region

Namespace ProductInfo
#Region " Component/Group "
	<Serializable()>
	<Description("Product Payment Schedule")>
	Public Class ProductPaymentSchedule
			 Inherits Milerel.API.Core.BusinessObject

		''' <summary>
		''' One logger is shared across instances, and each debug message is tagged with the
		''' instance's BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
    End Sub
		Public Sub New(Container As BusinessObjectCollection)
			MyBase.New( Container)
    End Sub
		Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
			MyBase.New(Container, Row)
    End Sub
		Public Sub New(Schema As Schema)
			MyBase.New(Schema)
    End Sub
		''' <summary>
		''' The .NET serializer calls this constructor by its signature to restore a Serializable
		''' instance from SerializationInfo.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
    End Sub
    Public overrides ReadOnly property ContainerType() As Type
      Get
        Return GetType(ProductPaymentSchedules)
      End Get
    End Property
    #Region "Transient Property Serialization"

    ''' <summary>
    ''' Adds no transient values of its own, and it logs before the base call, so the trace appears
    ''' even if that call throws.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
      _logger.Debug( Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
      MyBase.AddTransientPropertiesForSerialization()      
    End Sub
    Protected Overrides Sub DeserializeTransientProperties()
      _logger.Debug( Me.BusinessContext, "Executing DeserializeTransientProperties()")
      MyBase.DeserializeTransientProperties()      
    End Sub
    #End Region    


    
    #Region "Property Definitions"
		<Bindable(True) > Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CType(MyBase.Getter("AddedBy"),  String)
			End Get
		End Property

		<Bindable(True) > Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CType(MyBase.Getter("AddedOn"),  Date)
			End Get
		End Property

		<Bindable(True) > Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CType(MyBase.Getter("ChangedBy"),  String)
			End Get
		End Property

		<Bindable(True) > Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CType(MyBase.Getter("ChangedOn"),  Date)
			End Get
		End Property

		''' <summary>
		''' Decimal keeps the amount exact. If Getter yields Nothing, CType returns 0, and a value
		''' that cannot convert throws InvalidCastException.
		''' </summary>
		<Bindable(True) > Public Overridable Property DRATATIXMinimumAmount() As Decimal
			Get
				Return CType(MyBase.Getter("DRATATIXMinimumAmount"),  Decimal)
			End Get
      Set(value As Decimal)
        MyBase.Setter("DRATATIXMinimumAmount", value)
      End Set
		End Property

		<Bindable(True) > Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CType(MyBase.Getter("ConcurrencyId"),  Long)
			End Get
		End Property

		''' <summary>
		''' If Getter yields Nothing, CType returns the default Date of #1/1/0001#, so an unset due
		''' date reads back as that value rather than as Nothing.
		''' </summary>
		<Bindable(True) > Public Overridable Property DueDate() As Date
			Get
				Return CType(MyBase.Getter("DueDate"),  Date)
			End Get
      Set(value As Date)
        MyBase.Setter("DueDate", value)
      End Set
		End Property

		''' <summary>
		''' The setter passes any Decimal straight to Setter, and nothing here limits its range or
		''' relates it to DRATATIXMinimumAmount.
		''' </summary>
		<Bindable(True) > Public Overridable Property PercentageDue() As Decimal
			Get
				Return CType(MyBase.Getter("PercentageDue"),  Decimal)
			End Get
      Set(value As Decimal)
        MyBase.Setter("PercentageDue", value)
      End Set
		End Property

		<Bindable(True) > Public Overridable Property ProductId() As Long
			Get
				Return CType(MyBase.Getter("ProductId"),  Long)
			End Get
      Set(value As Long)
        MyBase.Setter("ProductId", value)
      End Set
		End Property
    #End Region    

		#Region " Property Descriptors "
		Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			
			' The list is in ordinal order: "DRATATIXMinimumAmount" precedes "ConcurrencyId" because
			' uppercase 'M' sorts before lowercase 'o'.
			Dim _Properties() As String = New String() {"AddedBy",
"AddedOn",
"ChangedBy",
"ChangedOn",
"DRATATIXMinimumAmount",
"ConcurrencyId",
"DueDate",
"PercentageDue",
"ProductId",
Nothing}

      Dim atts(0) as Attribute
      atts(0) = new BindableAttribute(True)
      ' Only properties marked Bindable(True) are requested from the type cache for the API type
      ' mapped from ProductPaymentSchedule.
      Dim c As PropertyDescriptorCollection =  App.TypeCache.GetProperties(App.GetAPITypeForInterface(Gettype(ProductPaymentSchedule)), atts)

      Return c.Sort(_Properties)

    End Function
		#End Region
  End Class
#End Region 

End Namespace
