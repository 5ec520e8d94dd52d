' Holds a product's large and small mobile images as a serializable business object, with the
' image columns typed as Object and the audit and concurrency columns read-only. Properties read
' and write through the inherited Getter and Setter by column name. PropertyDescriptors returns
' the bindable properties in a fixed order, and the transient serialization hooks add only a debug
' trace around the base behaviour. SetImagePath is overridable and throws when called on this
' class.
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
	<Description("Product Mobile Image")>
	Public Class ProductMobileImage
			 Inherits Milerel.API.Core.BusinessObject

		''' <summary>
		''' A single logger is shared by all instances, and each call tags its message with the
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
		''' The .NET serializer calls this constructor by its signature when it restores a
		''' Serializable instance, so removing it would break deserialization.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
    End Sub
    Public overrides ReadOnly property ContainerType() As Type
      Get
        Return GetType(ProductMobileImages)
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

		''' <summary>
		''' The value is returned as the raw Object from Getter with no cast, so callers must
		''' convert it themselves. The setter likewise passes any object on without checking its
		''' type.
		''' </summary>
		<Bindable(True) > Public Overridable Property BitmapLargeImage() As Object
			Get
				Return MyBase.Getter("BitmapLargeImage")
			End Get
      Set(value As Object)
        MyBase.Setter("BitmapLargeImage", value)
      End Set
		End Property

		<Bindable(True) > Public Overridable Property BitmapSmallImage() As Object
			Get
				Return MyBase.Getter("BitmapSmallImage")
			End Get
      Set(value As Object)
        MyBase.Setter("BitmapSmallImage", value)
      End Set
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
		''' If Getter yields Nothing, CType returns 0, while a stored value that cannot become a
		''' Long throws InvalidCastException.
		''' </summary>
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
			
			' The names are listed in ordinal order, so BitmapLargeImage and BitmapSmallImage sit
			' between AddedOn and ChangedBy, and Sort returns the descriptors in this same
			' sequence.
			Dim _Properties() As String = New String() {"AddedBy",
"AddedOn",
"BitmapLargeImage",
"BitmapSmallImage",
"ChangedBy",
"ChangedOn",
"ConcurrencyId",
"ProductId",
Nothing}

      Dim atts(0) as Attribute
      atts(0) = new BindableAttribute(True)
      ' The filter keeps only properties marked Bindable(True), and that attribute is on every
      ' property this class declares.
      Dim c As PropertyDescriptorCollection =  App.TypeCache.GetProperties(App.GetAPITypeForInterface(Gettype(ProductMobileImage)), atts)

      Return c.Sort(_Properties)

    End Function
		#End Region

    ''' <summary>
    ''' The method is Overridable so that a deriving class can supply the behaviour. Called on this
    ''' class as it stands, it always throws NotImplementedException, whatever path is passed.
    ''' </summary>
    Public Overridable Sub SetImagePath(FullLocalPath As String)
      Throw New NotImplementedException(" SetImagePath is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub
  End Class
#End Region 

End Namespace
