' Represents a link between a product and an option product as a serializable business object,
' carrying two pairs of option code and subcode plus an identifier. ProductId and OptionProductId
' hold the two keys. The read-only ProductInfo and OptionProductInfo components return the related
' Product objects through the same inherited Getter that every column property uses.
' PropertyDescriptors orders the bindable properties for data binding, and the transient
' serialization hooks log a debug line before deferring to the base class.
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
	<Description("Product Option")>
	Public Class ProductOption
			 Inherits Milerel.API.Core.BusinessObject

		''' <summary>
		''' The logger is shared by the class, and each message passes along the calling instance's
		''' BusinessContext.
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
		''' This is the serialization constructor that the .NET runtime invokes by signature to
		''' rebuild the object from SerializationInfo.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
    End Sub
    Public overrides ReadOnly property ContainerType() As Type
      Get
        ' Names the collection type that holds this object, matching the BusinessObjectCollection
        ' parameter of the constructors.
        Return GetType(ProductOptions)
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
				Return CType(MyBase.Getter("ConcurrencyId"),  Long)
			End Get
		End Property

		''' <summary>
		''' Holds the key of the product offered as the option. It is set independently of
		''' ProductId, and nothing here stops the two from holding the same value.
		''' </summary>
		<Bindable(True) > Public Overridable Property OptionProductId() As Long
			Get
				Return CType(MyBase.Getter("OptionProductId"),  Long)
			End Get
      Set(value As Long)
        MyBase.Setter("OptionProductId", value)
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

		''' <summary>
		''' This identifier is typed Decimal, while the other keys are Long. If Getter yields
		''' Nothing, CType gives 0, and an unconvertible stored value throws InvalidCastException.
		''' </summary>
		<Bindable(True) > Public Overridable Property ProductOptionId() As Decimal
			Get
				Return CType(MyBase.Getter("ProductOptionId"),  Decimal)
			End Get
      Set(value As Decimal)
        MyBase.Setter("ProductOptionId", value)
      End Set
		End Property

		''' <summary>
		''' The codes and subcodes come in two numbered pairs that are set separately, and nothing
		''' here requires a subcode to have a matching code.
		''' </summary>
		<Bindable(True) > Public Overridable Property ProductOption1Code() As String
			Get
				Return CType(MyBase.Getter("ProductOption1Code"),  String)
			End Get
      Set(value As String)
        MyBase.Setter("ProductOption1Code", value)
      End Set
		End Property

		<Bindable(True) > Public Overridable Property ProductOption1Subcode() As String
			Get
				Return CType(MyBase.Getter("ProductOption1Subcode"),  String)
			End Get
      Set(value As String)
        MyBase.Setter("ProductOption1Subcode", value)
      End Set
		End Property

		<Bindable(True) > Public Overridable Property ProductOption2Code() As String
			Get
				Return CType(MyBase.Getter("ProductOption2Code"),  String)
			End Get
      Set(value As String)
        MyBase.Setter("ProductOption2Code", value)
      End Set
		End Property

		<Bindable(True) > Public Overridable Property ProductOption2Subcode() As String
			Get
				Return CType(MyBase.Getter("ProductOption2Subcode"),  String)
			End Get
      Set(value As String)
        MyBase.Setter("ProductOption2Subcode", value)
      End Set
		End Property
    #End Region    

    
    #Region "Relationship Definitions"
    #Region "1-1 Components"
		''' <summary>
		''' This component is fetched under the name OptionProductInfo, separately from ProductInfo
		''' below. Neither name appears in the descriptor list, so Sort places both after the twelve
		''' listed names.
		''' </summary>
		<Bindable(True)> Public Overridable ReadOnly Property OptionProductInfo() As Product
			Get
				Return CType(MyBase.Getter("OptionProductInfo"), Product)
			End Get
		End Property
    #End Region

    #Region "1-1 Components"
		<Bindable(True)> Public Overridable ReadOnly Property ProductInfo() As Product
			Get
				Return CType(MyBase.Getter("ProductInfo"), Product)
			End Get
		End Property
    #End Region

    #End Region 
		#Region " Property Descriptors "
		Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			
			' Ordinal order puts ProductOptionId last, unlike its place among the declarations.
			' Comparing ProductOption1Code with ProductOptionId, the character '1' (0x31) sorts
			' before 'I' (0x49), and '2' does the same.
			Dim _Properties() As String = New String() {"AddedBy",
"AddedOn",
"ChangedBy",
"ChangedOn",
"ConcurrencyId",
"OptionProductId",
"ProductId",
"ProductOption1Code",
"ProductOption1Subcode",
"ProductOption2Code",
"ProductOption2Subcode",
"ProductOptionId",
Nothing}

      Dim atts(0) as Attribute
      atts(0) = new BindableAttribute(True)
      ' Only descriptors marked Bindable(True) come back, so the two Product components are
      ' included only because they also carry that attribute.
      Dim c As PropertyDescriptorCollection =  App.TypeCache.GetProperties(App.GetAPITypeForInterface(Gettype(ProductOption)), atts)

      Return c.Sort(_Properties)

    End Function
		#End Region
  End Class
#End Region 

End Namespace
