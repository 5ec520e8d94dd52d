Option Explicit On
Option Infer Off
Option Strict On

Imports System
Imports System.Reflection

Imports System.ComponentModel

Imports Milerel.API.Core

Imports Milerel.Logging


Namespace ProductInfo
	''' <summary>
	''' One continuing-education credit entry for a product. ContainerType ties it to
	''' ProductEducationCEs, the same type that ProductEducation.EducationCEs returns.
	''' </summary>
	<Serializable()> _
	<System.ComponentModel.Description("Product Education CE")> _
	Public Class ProductEducationCE
		Inherits BusinessObject

		''' <summary>
		''' Shared by all instances and used only by the two serialization hooks below, which pass
		''' the instance's BusinessContext with each message.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Each constructor only forwards its arguments to the matching BusinessObject constructor
		''' and adds no state of its own.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Core.Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Deserialization constructor, located by this parameter list.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(ProductEducationCEs)
			End Get
		End Property

		''' <summary>
		''' Logs first, then delegates. The base call must stay, or whatever BusinessObject adds
		''' before serialization would be skipped.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()

			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' Read-side counterpart of the hook above. Removing the base call would skip whatever
		''' BusinessObject does when restoring transient properties.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()

			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

			MyBase.DeserializeTransientProperties()
		End Sub

		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				  ' Getter returns an Object, so Option Strict On needs an explicit conversion. A
				  ' Nothing result stays Nothing for String properties.
				  Return CType(Getter("AddedBy"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As DateTime
			Get
				  ' When Getter yields Nothing, CType gives DateTime.MinValue instead of throwing.
				  ' ConcurrencyId and ProductId follow the same rule and read 0.
				  Return CType(Getter("AddedOn"), DateTime)
			End Get
		End Property

		''' <summary>
		''' Decimal keeps fractional credits such as 1.5 exact. An unset value reads as 0 when
		''' Getter yields Nothing.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property CECredits() As Decimal
			Get
				  Return CType(Getter("CECredits"), Decimal)
			End Get
			Set
				Setter("CECredits", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				  Return CType(Getter("ChangedBy"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As DateTime
			Get
				  Return CType(Getter("ChangedOn"), DateTime)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				  Return CType(Getter("ConcurrencyId"), Long)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ProductId() As Long
			Get
				  Return CType(Getter("ProductId"), Long)
			End Get
			Set
				' Setter must use the same column name string that the getter reads, or writes and
				' reads would go to different fields.
				Setter("ProductId", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property CECreditTypeCode() As String
			Get
				  Return CType(Getter("CECreditTypeCode"), String)
			End Get
			Set
				Setter("CECreditTypeCode", Value)
			End Set
		End Property


		''' <summary>
		''' Returns the properties marked Bindable(True) on the type that App.GetAPITypeForInterface
		''' resolves for this class, in a fixed display order.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

			Dim attrs(0) As System.Attribute

			' This is the filter attribute. ContainerType does not carry it, so it is left out of
			' the result.
			attrs(0) = New BindableAttribute(True)
			Dim props As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Milerel.API.Generated.ProductInfo.ProductEducationCE)), attrs)

			' Starts as an empty array. The ReDim Preserve grows it before the names are filled
			' in.
			Dim names(-1) As String
			ReDim Preserve names(9 - 1)
			names(0) = "AddedBy"
			names(1) = "AddedOn"
			names(2) = "CECredits"
			' CECredits precedes CECreditTypeCode because "s" sorts before "T" when case is
			' ignored. An ordinal comparison would swap them.
			names(3) = "CECreditTypeCode"
			names(4) = "ChangedBy"
			names(5) = "ChangedOn"
			names(6) = "ConcurrencyId"
			names(7) = "ProductId"
			' Listed names first, in array order, then any others alphabetically.
			Return props.Sort(names)
		End Function
	End Class
End Namespace
