' Exposes a record pairing ProductId with RelatedProductId as bindable properties, plus several
' code and name strings and a free Text value; it has no audit or concurrency fields. Values live
' in the base BusinessObject and are reached through Getter and Setter, keyed by each property's
' name. The constructors and transient-serialization overrides only forward to the base,
' ContainerType reports DRATATIXProductRelations, and PropertyDescriptors fixes the binding order
' to match the declarations.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Namespace CommunityInfo

	''' <summary>
	''' DRATATIX Product Relation
	''' </summary>
	<Serializable()> _
	<Description("DRATATIX Product Relation")> _
	Public Class DRATATIXProductRelation : Inherits Milerel.API.Core.BusinessObject

		Private Shared ReadOnly _logger As Milerel.Logging.Logger = LogManager.GetCurrentClassLogger()


		''' <summary>
		''' Forwards to the base with no extra setup, like the other three constructors and the
		''' serialization one below.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub


		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub


		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub


		Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
			MyBase.New(Schema)
		End Sub

#Region "Required for Serialization"

		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.new(info, context)
		End Sub
#End Region

		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(DRATATIXProductRelations)
			End Get
		End Property


		''' <summary>
		''' Logs at debug level and defers to the base, so this class adds no transient properties.
		''' DeserializeTransientProperties mirrors it.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub


		''' <summary>
		''' Product
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ProductId() As Long
			Get
				' CLng yields 0 for Nothing and throws InvalidCastException for DBNull. A missing
				' id therefore reads as 0 only in the first case.
				Return CLng(Me.Getter("ProductId"))
			End Get
			Set
				Me.Setter("ProductId", value)
			End Set
		End Property


		''' <summary>
		''' Related Product
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property RelatedProductId() As Long
			Get
				' Nothing in this class ties RelatedProductId to ProductId, so equal values,
				' meaning a product linked to itself, are stored as given.
				Return CLng(Me.Getter("RelatedProductId"))
			End Get
			Set
				Me.Setter("RelatedProductId", value)
			End Set
		End Property


		''' <summary>
		''' Short Name
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ShortName() As String
			Get
				Return CStr(Me.Getter("ShortName"))
			End Get
			Set
				Me.Setter("ShortName", value)
			End Set
		End Property


		''' <summary>
		''' Branch
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DRATATIXBranch() As String
			Get
				Return CStr(Me.Getter("DRATATIXBranch"))
			End Get
			Set
				Me.Setter("DRATATIXBranch", value)
			End Set
		End Property


		''' <summary>
		''' Product Code
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ProductCode() As String
			Get
				Return CStr(Me.Getter("ProductCode"))
			End Get
			Set
				Me.Setter("ProductCode", value)
			End Set
		End Property


		''' <summary>
		''' Series
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ParentProduct() As String
			Get
				' Unlike the two ids, ParentProduct is a String, so it is not converted to a
				' number when read.
				Return CStr(Me.Getter("ParentProduct"))
			End Get
			Set
				Me.Setter("ParentProduct", value)
			End Set
		End Property


		''' <summary>
		''' Relationship
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property RelationTypeCode() As String
			Get
				Return CStr(Me.Getter("RelationTypeCode"))
			End Get
			Set
				Me.Setter("RelationTypeCode", value)
			End Set
		End Property


		''' <summary>
		''' Product Type
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ProductTypeCode() As String
			Get
				Return CStr(Me.Getter("ProductTypeCode"))
			End Get
			Set
				Me.Setter("ProductTypeCode", value)
			End Set
		End Property


		''' <summary>
		''' Text
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property Text() As String
			Get
				Return CStr(Me.Getter("Text"))
			End Get
			Set
				Me.Setter("Text", value)
			End Set
		End Property


		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim descriptions As String()
			Dim attributes(0) As System.Attribute
			' An upper bound of 9 in VB means indices 0 through 9. The names fill them from index
			' 0 in declaration order.
			Dim propertyDescriptions(9) As String
			Dim retVal As PropertyDescriptorCollection

			propertyDescriptions(0) = "ProductId"
			propertyDescriptions(1) = "RelatedProductId"
			propertyDescriptions(2) = "ShortName"
			propertyDescriptions(3) = "DRATATIXBranch"
			propertyDescriptions(4) = "ProductCode"
			propertyDescriptions(5) = "ParentProduct"
			propertyDescriptions(6) = "RelationTypeCode"
			propertyDescriptions(7) = "ProductTypeCode"
			propertyDescriptions(8) = "Text"

			attributes(0) = New BindableAttribute(True)

			' Bindable(True) is the filter handed to App.TypeCache, and each of the nine
			' properties carries it. The type queried is whatever App.GetAPITypeForInterface
			' returns for this class.
			retVal = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(DRATATIXProductRelation)), attributes)
			descriptions = propertyDescriptions
			' Sort returns a reordered copy, so the result must be reassigned. Listed names come
			' first, and any property not listed follows in the default, usually alphabetical,
			' order.
			retVal = retVal.Sort(descriptions)
			Return retVal
		End Function

	End Class

End Namespace
