' Stores one competitor-advertisement record for a customer as a business object whose field
' values all live in the BusinessObject base and are reached by string key through Getter and
' Setter. The constructors only forward to the base, whether the object starts empty, from a
' collection with or without a DataRow, from a Schema, or from serialized data. The two
' transient-serialization overrides log a debug line and then hand over to the base. The shared
' PropertyDescriptors function gives data-binding callers the bindable properties in a fixed
' display order.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace AdvertisingInfo

	''' <summary>
	''' Business object class for Advertising Customer Competitor Ad (VB)
	''' </summary> 
	<Serializable(),
	 System.ComponentModel.Description("Advertising Customer Competitor Ad")>
	Public Class AdvertisingCustomerCompetitorAd
		Inherits BusinessObject

		''' <summary>
		''' One logger is shared by every instance; in this class only the two serialization
		''' overrides write to it.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


#Region " Constructors "

		''' <summary>
		''' Initializes a new instance of the <see cref="AdvertisingCustomerCompetitorAd" /> class.
		''' </summary> 
		Public Sub New()
			MyBase.New()
		End Sub
		''' <summary>
		''' Initializes a new instance of the <see cref="AdvertisingCustomerCompetitorAd" /> class for a BusinessObjectCollection.
		''' </summary> 
		Public Sub New(ByVal Container As BusinessObjectCollection)
			' Passing Nothing as the row makes this the same base call as the two-argument
			' overload, with no row supplied.
			MyBase.New(Container, Nothing)
		End Sub
		''' <summary>
		''' Initializes a new instance of the <see cref="AdvertisingCustomerCompetitorAd" /> class.
		''' </summary> 
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		''' <summary>
		''' Initializes a new instance of the <see cref="AdvertisingCustomerCompetitorAd" /> class for a Schema.
		''' </summary> 
		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

	  ''' <summary>
	 ''' Initializes a new instance of the <see cref="AdvertisingCustomerCompetitorAd" /> class.
	 ''' </summary> 
	 ''' <param name="info">The info.</param>
	 ''' <param name="context">The context.</param>
	 Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
	  ' Serialization calls this constructor to rebuild an object of this Serializable class, so
	  ' it must keep this signature.
	  MyBase.New(info, context)
	 End Sub

#End Region


#Region " Business Object Overrides "

		''' <summary>
		''' Gets the type of the container.
		''' </summary>
		''' <value><see cref="AdvertisingCustomerCompetitorAds" />.</value> 
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				' Tells the base which collection class holds objects of this type.
				Return GetType(AdvertisingCustomerCompetitorAds)
			End Get
		End Property


		''' <summary>
		''' Adds the transient properties for serialization.
		''' </summary> 
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' The log line is all this override adds, so the base call must stay or the base's
			' transient-property handling is skipped.
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' Deserializes the transient properties.
		''' </summary> 
		Protected Overrides Sub DeserializeTransientProperties()
			' As with the serialize side, the base call does the work and the log line only
			' records it.
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

#End Region


#Region "Property methods and accessors"


		''' <summary>
		''' PropertyDescriptors keeps only properties carrying BindableAttribute(True), so dropping
		''' this attribute removes the property from bound views.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable Property AdvertisingCustomerCompetitorAdId() As Long
			Get
				' The key string must match the name the base stores the value under; CType turns
				' a Nothing result into 0 for Long.
				Return CType(Me.Getter("AdvertisingCustomerCompetitorAdId"), Long)
			End Get
			Set(ByVal value As long)
				' The value is boxed and handed to the base under the same key the getter reads.
				Me.Setter("AdvertisingCustomerCompetitorAdId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property MasterCustomerId() As String
			Get
				Return CType(Me.Getter("MasterCustomerId"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("MasterCustomerId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property SubCustomerId() As Integer
			Get
				' CType converts a Nothing result to 0 for Integer as well.
				Return CType(Me.Getter("SubCustomerId"), Integer)
			End Get
			Set(ByVal value As integer)
				Me.Setter("SubCustomerId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property CompetitorJournalCode() As String
			Get
				Return CType(Me.Getter("CompetitorJournalCode"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("CompetitorJournalCode", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property JournalIssueDate() As Date
			Get
				' A Nothing result becomes Date's default value, midnight of 1 January year 1.
				Return CType(Me.Getter("JournalIssueDate"), Date)
			End Get
			Set(ByVal value As date)
				Me.Setter("JournalIssueDate", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property AdTypeSizeDescription() As String
			Get
				Return CType(Me.Getter("AdTypeSizeDescription"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("AdTypeSizeDescription", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property PremiumPositionDescription() As String
			Get
				Return CType(Me.Getter("PremiumPositionDescription"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("PremiumPositionDescription", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property AdPage() As String
			Get
				Return CType(Me.Getter("AdPage"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("AdPage", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property Comments() As String
			Get
				Return CType(Me.Getter("Comments"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("Comments", value)
			End Set
		End Property

		''' <summary>
		''' The audit and concurrency properties from here on have no setter, so this class never
		''' assigns them.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CType(Me.Getter("AddedBy"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CType(Me.Getter("AddedOn"), Date)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CType(Me.Getter("ChangedBy"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CType(Me.Getter("ChangedOn"), Date)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CType(Me.Getter("ConcurrencyId"), Long)
			End Get
		End Property



		''' <summary>
		''' Returns the property descriptor collection for this type.
		''' </summary>
		''' <returns>System.ComponentModel.PropertyDescriptorCollection</returns>
		Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

			Dim attrs(0) As Attribute
			' A Visual Basic array bound is the highest index, so this array has 15 slots while
			' the names below fill indexes 0 through 13.
			Dim order(14) As String
			order(0) = "AdvertisingCustomerCompetitorAdId"
			order(1) = "MasterCustomerId"
			order(2) = "SubCustomerId"
			order(3) = "CompetitorJournalCode"
			order(4) = "JournalIssueDate"
			order(5) = "AdTypeSizeDescription"
			order(6) = "PremiumPositionDescription"
			order(7) = "AdPage"
			order(8) = "Comments"
			order(9) = "AddedBy"
			order(10) = "AddedOn"
			order(11) = "ChangedBy"
			order(12) = "ChangedOn"
			order(13) = "ConcurrencyId"
			' This single attribute is the filter, so only properties marked Bindable(True) come
			' back.
			attrs(0) = New System.ComponentModel.BindableAttribute(True)

			' Descriptors are read for the type that GetAPITypeForInterface maps this class to,
			' then sorted so the named properties come first in array order:
			' AdvertisingCustomerCompetitorAdId first and ConcurrencyId fourteenth, with any
			' unnamed properties after them alphabetically.
			Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(AdvertisingCustomerCompetitorAd)), attrs).Sort(order)

		End Function


#End Region


	End Class

End Namespace
