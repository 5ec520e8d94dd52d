' Wraps one product's mobile display settings as a serializable business object: an active flag, a
' begin and end date, short and long text and a URL, plus read-only audit and concurrency columns.
' Every column property goes through the inherited Getter and Setter keyed by its name, and
' Product exposes the related product as a read-only component that is fetched the same way.
' PropertyDescriptors supplies the bindable properties in a fixed order for data binding, and the
' transient serialization hooks log a debug line before deferring to the base class.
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
	<Description("Product Mobile Control")>
	Public Class ProductMobileControl
			 Inherits Milerel.API.Core.BusinessObject

		''' <summary>
		''' One shared logger serves the class, and its messages carry the BusinessContext of the
		''' instance that logs.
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
		''' This constructor is the signature the .NET serializer looks for when restoring the
		''' Serializable object, and it hands the SerializationInfo straight to the base class.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
    End Sub
    Public overrides ReadOnly property ContainerType() As Type
      Get
        Return GetType(ProductMobileControls)
      End Get
    End Property
    #Region "Transient Property Serialization"

    ''' <summary>
    ''' Adds no transient state of its own, and the log runs first so the trace appears even if the
    ''' base call throws. The base call must stay so that the inherited behaviour still runs.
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
		''' <summary>
		''' The flag is held as text rather than Boolean and has no setter, so it cannot be changed
		''' through this class.
		''' </summary>
		<Bindable(True) > Public Overridable ReadOnly Property ActiveFlag() As String
			Get
				Return CType(MyBase.Getter("ActiveFlag"),  String)
			End Get
		End Property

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

		<Bindable(True) > Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CType(MyBase.Getter("ConcurrencyId"),  Long)
			End Get
		End Property

		''' <summary>
		''' The begin and end dates are set independently, and nothing here checks that
		''' MobileBeginDate comes before MobileEndDate. If Getter yields Nothing, CType returns the
		''' default Date of #1/1/0001#.
		''' </summary>
		<Bindable(True) > Public Overridable Property MobileBeginDate() As Date
			Get
				Return CType(MyBase.Getter("MobileBeginDate"),  Date)
			End Get
      Set(value As Date)
        MyBase.Setter("MobileBeginDate", value)
      End Set
		End Property

		<Bindable(True) > Public Overridable Property MobileEndDate() As Date
			Get
				Return CType(MyBase.Getter("MobileEndDate"),  Date)
			End Get
      Set(value As Date)
        MyBase.Setter("MobileEndDate", value)
      End Set
		End Property

		<Bindable(True) > Public Overridable Property MobileLongText() As String
			Get
				Return CType(MyBase.Getter("MobileLongText"),  String)
			End Get
      Set(value As String)
        MyBase.Setter("MobileLongText", value)
      End Set
		End Property

		<Bindable(True) > Public Overridable Property MobileShortText() As String
			Get
				Return CType(MyBase.Getter("MobileShortText"),  String)
			End Get
      Set(value As String)
        MyBase.Setter("MobileShortText", value)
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

		<Bindable(True) > Public Overridable Property ProductUrl() As String
			Get
				Return CType(MyBase.Getter("ProductUrl"),  String)
			End Get
      Set(value As String)
        MyBase.Setter("ProductUrl", value)
      End Set
		End Property
    #End Region    

    
    #Region "Relationship Definitions"
    #Region "1-1 Components"
		''' <summary>
		''' This read-only component is fetched under the name Product, separately from ProductId.
		''' It is absent from the name list in PropertyDescriptors, so Sort leaves it after the
		''' listed names.
		''' </summary>
		<Bindable(True)> Public Overridable ReadOnly Property Product() As Product
			Get
				Return CType(MyBase.Getter("Product"), Product)
			End Get
		End Property
    #End Region

    #End Region 
		#Region " Property Descriptors "
		Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			
			' The names run in ordinal order. For example, MobileLongText precedes MobileShortText
			' because 'L' sorts before 'S', and ProductId precedes ProductUrl because 'I' sorts
			' before 'U'.
			Dim _Properties() As String = New String() {"ActiveFlag",
"AddedBy",
"AddedOn",
"ChangedBy",
"ChangedOn",
"ConcurrencyId",
"MobileBeginDate",
"MobileEndDate",
"MobileLongText",
"MobileShortText",
"ProductId",
"ProductUrl",
Nothing}

      Dim atts(0) as Attribute
      atts(0) = new BindableAttribute(True)
      ' Only properties carrying BindableAttribute(True) are requested. Sort then places the
      ' twelve listed names first in array order, and anything else follows.
      Dim c As PropertyDescriptorCollection =  App.TypeCache.GetProperties(App.GetAPITypeForInterface(Gettype(ProductMobileControl)), atts)

      Return c.Sort(_Properties)

    End Function
		#End Region
  End Class
#End Region 

End Namespace
