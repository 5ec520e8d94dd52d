' Defines a serializable business object for one product keyword row, with each column exposed as
' a property that reads and writes through the inherited Getter and Setter by column name. The
' audit and concurrency columns are read-only here, while Keyword, ProductId and ProductKeywordId
' can be set. The shared PropertyDescriptors function returns the bindable properties in a fixed
' order for data binding. The serialization overrides only log a debug line before deferring to
' the base class.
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
	<Description("Product Keyword")>
	Public Class ProductKeyword
			 Inherits Milerel.API.Core.BusinessObject

		''' <summary>
		''' One logger is shared by every instance of the class, and each debug call passes the
		''' instance's BusinessContext along with its message.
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
		''' This is the deserialization constructor with the signature the .NET serializer calls
		''' when it restores an ISerializable object, so it must stay for the Serializable type to
		''' be read back.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
    End Sub
    Public overrides ReadOnly property ContainerType() As Type
      Get
        ' Names the collection type paired with this object, which matches the
        ' BusinessObjectCollection that the constructors accept as a container.
        Return GetType(ProductKeywords)
      End Get
    End Property
    #Region "Transient Property Serialization"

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

		<Bindable(True) > Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				' Option Strict requires an explicit conversion of the Object that Getter returns.
				' If Getter yields Nothing, CType gives 0, and a value that cannot convert, such
				' as DBNull, throws InvalidCastException.
				Return CType(MyBase.Getter("ConcurrencyId"),  Long)
			End Get
		End Property

		<Bindable(True) > Public Overridable Property Keyword() As String
			Get
				Return CType(MyBase.Getter("Keyword"),  String)
			End Get
      Set(value As String)
        MyBase.Setter("Keyword", value)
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

		<Bindable(True) > Public Overridable Property ProductKeywordId() As Long
			Get
				Return CType(MyBase.Getter("ProductKeywordId"),  Long)
			End Get
      Set(value As Long)
        MyBase.Setter("ProductKeywordId", value)
      End Set
		End Property
    #End Region    
		#Region " Property Descriptors "
		''' <summary>
		''' Gathers the descriptors marked Bindable(True) for the API type mapped from this class,
		''' then orders them by the name list. Listed names come first in list order, and any other
		''' descriptors follow in the collection's default order.
		''' </summary>
		Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			
			Dim _Properties() As String = New String() {"AddedBy",
"AddedOn",
"ChangedBy",
"ChangedOn",
"ConcurrencyId",
"Keyword",
"ProductId",
"ProductKeywordId",
Nothing}

      Dim atts(0) as Attribute
      atts(0) = new BindableAttribute(True)
      Dim c As PropertyDescriptorCollection =  App.TypeCache.GetProperties(App.GetAPITypeForInterface(Gettype(ProductKeyword)), atts)

      Return c.Sort(_Properties)

    End Function
		#End Region
  End Class
#End Region 

End Namespace
