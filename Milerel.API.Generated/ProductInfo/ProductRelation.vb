' Represents one relation between two products, ProductId and RelatedProductId, with a StartDate,
' an ExpirationDate, a TextId, and a RelationTypeCode placed in the Roles region. All values live
' in the BusinessObject store and pass through Getter and Setter by name, with each getter
' converting the value through a VB function. ContainerType ties items to ProductRelations, and
' PropertyDescriptors merges the attribute and role properties into one alphabetical list for
' binding.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract.TIMSS.Shared

Namespace ProductInfo

    <Serializable> _
    <System.ComponentModel.Description("Product Relation")> _
    Public Class ProductRelation

        Inherits BusinessObject

#Region "Constructors"
        ''' <summary>
        ''' Used only by the two serialization hooks, which log against BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Same as the two-argument constructor with Row set to Nothing.
        ''' </summary>
        Public Sub New(Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Deserialization constructor; BusinessObject restores all of the state.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "methods"

        ''' <summary>
        ''' Reports ProductRelations as the collection type for this item.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(ProductRelations)
            End Get
        End Property

		
		''' <summary>
		''' Only logs and defers to the base; no value specific to a relation is treated as
		''' transient here.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub
		
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

#End Region

#Region "Attributes, Dimensions and Roles"

#Region "Attributes"

		
        ''' <summary>
        ''' AddedBy through ConcurrencyId are read-only here, so their values can come only from the
        ''' base store.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property
		
        ''' <summary>
        ''' This class does not tie ExpirationDate to StartDate, so Setter receives any Date; CDate
        ''' of Nothing reads back as the default Date, midnight on 1 January of year 1.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ExpirationDate() As Date
            Get
                Return CDate(Me.Getter("ExpirationDate"))
            End Get
            Set(value As Date)
                Me.Setter("ExpirationDate", value)
            End Set
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return CLng(Me.Getter("ProductId"))
            End Get
            Set(value As Long)
                Me.Setter("ProductId", value)
            End Set
        End Property
		
        ''' <summary>
        ''' Nothing here stops RelatedProductId from equalling ProductId, since both are plain Long
        ''' values handed to Setter.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RelatedProductId() As Long
            Get
                Return CLng(Me.Getter("RelatedProductId"))
            End Get
            Set(value As Long)
                Me.Setter("RelatedProductId", value)
            End Set
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property StartDate() As Date
            Get
                Return CDate(Me.Getter("StartDate"))
            End Get
            Set(value As Date)
                Me.Setter("StartDate", value)
            End Set
        End Property
		
        ''' <summary>
        ''' CLng rounds half to even, so a stored 4.5 reads as 4 and 5.5 as 6.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property TextId() As Long
            Get
                Return CLng(Me.Getter("TextId"))
            End Get
            Set(value As Long)
                Me.Setter("TextId", value)
            End Set
        End Property
		
		
#End Region

#Region "Roles"

        ''' <summary>
        ''' Sits in the Roles region but works like the attribute properties, as a string stored by
        ''' name; alphabetical order puts it between RelatedProductId and StartDate in
        ''' PropertyDescriptors.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RelationTypeCode() As String
            Get
                Return CStr(Me.Getter("RelationTypeCode"))
            End Get
            Set(value As String)
                Me.Setter("RelationTypeCode", value)
            End Set
        End Property
		
#End Region

#End Region

#Region "property descriptors"

        ''' <summary>
        ''' Eleven names fix the order passed to Sort, and the Bindable(True) attribute in atts is
        ''' the filter. A new property needs that attribute, a name here, and a larger array bound.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim _properties(11) As String
            _properties(0) = "AddedBy"
            _properties(1) = "AddedOn"
            _properties(2) = "ChangedBy"
            _properties(3) = "ChangedOn"
            _properties(4) = "ConcurrencyId"
            _properties(5) = "ExpirationDate"
            _properties(6) = "ProductId"
            _properties(7) = "RelatedProductId"
            _properties(8) = "RelationTypeCode"
            _properties(9) = "StartDate"
            _properties(10) = "TextId"
            Dim atts(0) As Attribute
            atts(0) = New System.ComponentModel.BindableAttribute(True)

            ' App maps ProductRelation to the type whose properties are read, so the descriptors
            ' follow whatever that call returns.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductRelation)), atts).Sort(_properties)
        End Function

#End Region

    End Class

End Namespace
