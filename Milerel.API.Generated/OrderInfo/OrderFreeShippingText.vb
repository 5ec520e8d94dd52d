' Represents one free-shipping text record as a bindable business object whose properties all read
' and write their values by column name through the base class Getter and Setter. The constructors
' only forward to BusinessObject, so an instance can be created empty, attached to a collection,
' loaded from a DataRow, built from a Schema, or rebuilt from serialization data. ContainerType
' tells the base which list type holds these objects. The serialization hooks add nothing of their
' own; they log and defer to the base. PropertyDescriptors returns the bindable properties of the
' type the app maps this class to, in the order of the name list it builds.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Diagnostics


Imports Microsoft.VisualBasic

Imports Milerel.API.Core
Imports Milerel.Logging


Namespace OrderInfo
	    
	<Serializable()>		
	<Description("Order Free Shipping Text")>
	Public Class OrderFreeShippingText
		Inherits BusinessObject
		
		
		''' <summary>
		''' Shared by all instances; each log call passes the current object's BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors "

	    Public Sub New()
	        MyBase.New()
	    End Sub

	    Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.new(Container)
	    End Sub


	    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.new(Container,Row)
	    End Sub

	    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
			MyBase.New(Schema)
	    End Sub

		''' <summary>
		''' This is the constructor signature the runtime calls to deserialize a type with custom
		''' serialization; all state is restored by the base.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

			MyBase.New(info, context)
		End Sub


#End Region

	#Region "Container Property"

		Public Overrides ReadOnly Property ContainerType As Type
				Get
					' Names OrderFreeShippingTextList as the collection type the base uses for
					' this object.
					Return GetType(OrderFreeShippingTextList)
				End Get
		End Property


	#End Region

	#Region "Transient Properties"        

		''' <summary>
		''' Adds no transient properties of its own; the debug line is logged before the base adds
		''' its properties.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()" )
			
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' Mirrors the hook above: it logs, then leaves all transient property restoration to the
		''' base.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()" )
			MyBase.DeserializeTransientProperties()

		End Sub

	#End Region

	#Region "Entity Properties"
		''' <summary>
		''' Read-only: there is no Setter call, so this class gives callers no way to change the
		''' flag; the value comes only from the data the base holds.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property ActiveFlag As Boolean 
			Get
				Return CBool(Getter("ActiveFlag"))
			End Get
		End Property

		<Bindable(True)>
		Public Overridable	Property AddedBy As String 
			Get
				' Each property passes its own name as the column key, so renaming a property
				' without changing the string breaks the mapping.
				Return CStr(Getter("AddedBy"))
			End Get
			Set(Value As String)
				Setter( "AddedBy", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable	Property AddedOn As Date 
			Get
				Return CDate(Getter("AddedOn"))
			End Get
			Set(Value As Date)
				Setter( "AddedOn", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable	Property ChangedBy As String 
			Get
				Return CStr(Getter("ChangedBy"))
			End Get
			Set(Value As String)
				Setter( "ChangedBy", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable	Property ChangedOn As Date 
			Get
				Return CDate(Getter("ChangedOn"))
			End Get
			Set(Value As Date)
				Setter( "ChangedOn", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable	Property ConcurrencyId As Long 
			Get
				Return CLng(Getter("ConcurrencyId"))
			End Get
			Set(Value As Long)
				Setter( "ConcurrencyId", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable	Property FreeShippingTextId As Long 
			Get
				Return CLng(Getter("FreeShippingTextId"))
			End Get
			Set(Value As Long)
				Setter( "FreeShippingTextId", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable	Property MobileLine1Text As String 
			Get
				Return CStr(Getter("MobileLine1Text"))
			End Get
			Set(Value As String)
				Setter( "MobileLine1Text", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable	Property MobileLine2Text As String 
			Get
				Return CStr(Getter("MobileLine2Text"))
			End Get
			Set(Value As String)
				Setter( "MobileLine2Text", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable	Property MobileShippingDetailUrl As String 
			Get
				Return CStr(Getter("MobileShippingDetailUrl"))
			End Get
			Set(Value As String)
				Setter( "MobileShippingDetailUrl", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable	Property OrganizationId As String 
			Get
				Return CStr(Getter("OrganizationId"))
			End Get
			Set(Value As String)
				Setter( "OrganizationId", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable	Property OrganizationUnitId As String 
			Get
				Return CStr(Getter("OrganizationUnitId"))
			End Get
			Set(Value As String)
				Setter( "OrganizationUnitId", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable	Property WebDisplayBeginDate As Date 
			Get
				Return CDate(Getter("WebDisplayBeginDate"))
			End Get
			Set(Value As Date)
				Setter( "WebDisplayBeginDate", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable	Property WebDisplayEndDate As Date 
			Get
				Return CDate(Getter("WebDisplayEndDate"))
			End Get
			Set(Value As Date)
				Setter( "WebDisplayEndDate", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable	Property WebLine1Text As String 
			Get
				Return CStr(Getter("WebLine1Text"))
			End Get
			Set(Value As String)
				Setter( "WebLine1Text", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable	Property WebLine2Text As String 
			Get
				Return CStr(Getter("WebLine2Text"))
			End Get
			Set(Value As String)
				Setter( "WebLine2Text", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable	Property WebShippingDetailUrl As String 
			Get
				Return CStr(Getter("WebShippingDetailUrl"))
			End Get
			Set(Value As String)
				Setter( "WebShippingDetailUrl", Value)
			End Set
		End Property

	#End Region
		
	#Region "FK Getters, PropertyDescriptors "

		Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim list As PropertyDescriptorCollection
			' Holds the property names in the order the returned collection should follow; a new
			' bindable property needs its name added here to get a fixed position.
			Dim filterProperties(17) As String
			Dim attributes(0) As Attribute
			filterProperties(0) = "ActiveFlag"
			filterProperties(1) = "AddedBy"
			filterProperties(2) = "AddedOn"
			filterProperties(3) = "ChangedBy"
			filterProperties(4) = "ChangedOn"
			filterProperties(5) = "ConcurrencyId"
			filterProperties(6) = "FreeShippingTextId"
			filterProperties(7) = "MobileLine1Text"
			filterProperties(8) = "MobileLine2Text"
			filterProperties(9) = "MobileShippingDetailUrl"
			filterProperties(10) = "OrganizationId"
			filterProperties(11) = "OrganizationUnitId"
			filterProperties(12) = "WebDisplayBeginDate"
			filterProperties(13) = "WebDisplayEndDate"
			filterProperties(14) = "WebLine1Text"
			filterProperties(15) = "WebLine2Text"
			filterProperties(16) = "WebShippingDetailUrl"
			' Only properties carrying Bindable(True) are returned, and every entity property
			' above has that attribute.
			attributes(0) = New BindableAttribute(True)
			' The type is resolved through GetAPITypeForInterface rather than used directly, so
			' the descriptors describe whichever type the app maps to this class.
			list = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderFreeShippingText)), attributes)
			' PropertyDescriptorCollection.Sort with a name array puts the named descriptors first
			' in array order and any others after them alphabetically, returning a new collection.
			Return list.Sort(filterProperties)
		End Function


#End Region

	End Class
End Namespace
