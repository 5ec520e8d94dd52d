' Wraps one favorite entry that ties a persona security user id to a product id, as a serializable
' business object. The ids, sort position, favorite type and audit values go through the inherited
' Getter and Setter under their property names. Product is a read-only object fetched the same
' way. ParentProduct, ProductCode, ProductLongName and Subsystem are plain Friend strings that
' start empty and can be filled only from within the assembly. The serialization hooks log and
' defer to BusinessObject, and PropertyDescriptors returns the Bindable properties with the key
' fields first.
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports Milerel.Logging.LogManager
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace PersonaSecurityInfo
<Serializable()>
<System.ComponentModel.Description("Persona Security User Favorite")>
Public Class PersonaSecurityUserFavorite
	Inherits BusinessObject

	''' <summary>
	''' One logger is shared by every instance and receives each instance's BusinessContext with its
	''' Debug messages.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    Public Sub New()
		MyBase.New()
	End Sub

    Public Sub New(Container As BusinessObjectCollection)
		MyBase.New(Container)
	End Sub

    Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
		MyBase.New(Container, Row)
	End Sub

	Public Sub New(Schema As Schema)
		MyBase.New(Schema)
	End Sub

    ' *****************************************************************
	''' <summary>
	''' constructor for serlialize, 
	''' </summary>
	''' <remarks>exist mostly for serialization, but some UI/report may need it when no context avaiable </remarks>
    ' *****************************************************************
	Public Sub New(info As SerializationInfo, context As StreamingContext)
		' Field initializers run after this base call, so the four Friend string fields are
		' String.Empty after deserialization. Nothing in this class puts them back.
		MyBase.New(info, context)
	End Sub

    ' *****************************************************************
	''' <summary>
	''' Tell FW, what collection type used to cobntain this object, so FW can "put back" to correct collection after object
	''' be deserialized by FW
	''' </summary>
    ' *****************************************************************
    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            ' Fixed type, so every favorite reports PersonaSecurityUserFavorites as its container.
            Return GetType(PersonaSecurityUserFavorites)
        End Get
    End Property

    ' *****************************************************************
    ''' <summary>
    ''' Put back the transient properites that removed by GetObjectData()  when en-serialized
    ''' </summary>
    ' *****************************************************************
    Protected Overrides Sub AddTransientPropertiesForSerialization()
		' Log, then the base step. No transient values are added here, so the MyBase call carries
		' all the work.
		_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        'currently none, for future consideration
		MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ' *****************************************************************
    ''' <summary>
    ''' Copy de-serialized properites to its properties.
    ''' </summary>
    ' *****************************************************************
    Protected Overrides Sub DeserializeTransientProperties()
		' Restore side of the same pattern; nothing beyond the base restore happens here.
		_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        'currently none
		MyBase.DeserializeTransientProperties()
    End Sub


#Region "Helper Methods for concrete property"

    '' need to duplicate get/set method for bindable attributes to be place on
	<System.ComponentModel.Bindable(True)>
	Public Overridable ReadOnly Property ParentProduct as String
		Get
			' Returns the stored field rather than a value looked up through Product. It stays
			' String.Empty until assembly code sets _ParentProduct, even when Product is
			' available; the same holds for ProductCode, ProductLongName and Subsystem.
			Return _ParentProduct
		End Get
	End Property
    Friend _ParentProduct as String = String.Empty

    '' need to duplicate get/set method for bindable attributes to be place on
	<System.ComponentModel.Bindable(True)>
	Public Overridable ReadOnly Property ProductCode as String
		Get
			Return _ProductCode
		End Get
	End Property
    Friend _ProductCode as String = String.Empty

    '' need to duplicate get/set method for bindable attributes to be place on
	<System.ComponentModel.Bindable(True)>
	Public Overridable ReadOnly Property ProductLongName as String
		Get
			Return _ProductLongName
		End Get
	End Property
    Friend _ProductLongName as String = String.Empty

    '' need to duplicate get/set method for bindable attributes to be place on
	<System.ComponentModel.Bindable(True)>
	Public Overridable ReadOnly Property Subsystem as String
		Get
			Return _Subsystem
		End Get
	End Property
    Friend _Subsystem as String = String.Empty


	<System.ComponentModel.Bindable(True)>
	Public Overridable Property PersonaSecurityUserId() As System.String
		Get
			' The key "PersonaSecurityUserId" must match the base store and the first entry in
			' Names; the compiler does not check either.
			Return CType(Getter("PersonaSecurityUserId"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("PersonaSecurityUserId", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property ProductId() As System.Int64
		Get
			' Int64 conversion, so a Nothing from Getter reads as 0 rather than raising.
			Return CType(Getter("ProductId"),System.Int64)
		End Get
		Set(Value As System.Int64) 
			Setter("ProductId", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable ReadOnly Property AddedBy() As System.String
		Get
			Return CType(Getter("AddedBy"),System.String)
		End Get
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable ReadOnly Property AddedOn() As System.DateTime
		Get
			Return CType(Getter("AddedOn"),System.DateTime)
		End Get
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable ReadOnly Property ChangedBy() As System.String
		Get
			Return CType(Getter("ChangedBy"),System.String)
		End Get
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable ReadOnly Property ChangedOn() As System.DateTime
		Get
			Return CType(Getter("ChangedOn"),System.DateTime)
		End Get
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable ReadOnly Property ConcurrencyId() As System.Int64
		Get
			Return CType(Getter("ConcurrencyId"),System.Int64)
		End Get
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property SortOrder() As System.Int32
		Get
			' SortOrder is stored as given. Nothing here keeps the values unique or gapless across
			' a user's favorites.
			Return CType(Getter("SortOrder"),System.Int32)
		End Get
		Set(Value As System.Int32) 
			Setter("SortOrder", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property FavoriteTypeCode() As System.String
		Get
			Return CType(Getter("FavoriteTypeCode"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("FavoriteTypeCode", Value)
		End Set
	End Property
	<System.ComponentModel.Bindable(True)>
	Public Overridable ReadOnly Property Product() As Milerel.API.Generated.ProductInfo.Product
		Get
			' CType to the Product type passes Nothing through as Nothing. It raises
			' InvalidCastException if Getter returns an object of another type. There is no
			' setter, so the product cannot be assigned through this class.
			Return CType(Getter("Product"),Milerel.API.Generated.ProductInfo.Product)
		End Get
	End Property
#End Region

    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection 
	    Dim descriptors as System.ComponentModel.PropertyDescriptorCollection
		' Example of the result: PersonaSecurityUserId, ProductId, FavoriteTypeCode, AddedBy,
		' AddedOn, ChangedBy, ChangedOn, ConcurrencyId, SortOrder. Then come the unlisted Bindable
		' ones by name: ParentProduct, Product, ProductCode, ProductLongName, Subsystem.
		' FavoriteTypeCode moves ahead of the audit fields, and SortOrder moves behind them,
		' relative to declaration order.
		Dim Names() As String = {"PersonaSecurityUserId", "ProductId", "FavoriteTypeCode", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "SortOrder", Nothing}
		Dim attrs() As Attribute = {New System.ComponentModel.BindableAttribute(True)}
		descriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(PersonaSecurityUserFavorite)), attrs)
        ' Sort returns a new collection, so descriptors itself keeps the order the cache gave it.
        Return descriptors.Sort(Names)
    End Function

End Class
End Namespace
