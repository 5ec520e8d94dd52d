' Wraps one product related link record as a BusinessObject, and the class keeps no field values
' of its own: every property reads and writes a named value through the base Getter and Setter.
' Each getter converts the stored value with a VB conversion function, so the type callers see is
' decided here and not by the store. The constructors only forward to BusinessObject, and
' ContainerType ties the item to ProductRelatedLinks. The shared PropertyDescriptors builds the
' ordered list of Bindable properties that data binding works with.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract.TIMSS.Shared

Namespace ProductInfo

    <Serializable> _
    <System.ComponentModel.Description("Product Related Link")> _
    Public Class ProductRelatedLink

        Inherits BusinessObject

#Region "Constructors"
        ''' <summary>
        ''' Shared by all instances and used only by the two transient serialization hooks below,
        ''' each of which logs against the instance's BusinessContext.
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
        ''' This is the signature runtime serialization calls when it rebuilds an ISerializable
        ''' object; restoring the state is left entirely to BusinessObject.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "methods"

        ''' <summary>
        ''' Names ProductRelatedLinks as the collection type that holds this item, so it must stay
        ''' in step if that collection class is renamed.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(ProductRelatedLinks)
            End Get
        End Property

		
		''' <summary>
		''' Logs before it delegates, so the Debug entry appears even if the base step throws; this
		''' class adds no transient value of its own.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub
		
		''' <summary>
		''' Reading-side counterpart of the hook above; past the Debug log it adds nothing, so any
		''' transient state comes from the base.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

#End Region

#Region "Attributes, Dimensions and Roles"

#Region "Attributes"

        ''' <summary>
        ''' CBool reads a numeric 0 as False and any other number, such as 1 or -1, as True; a
        ''' Nothing value also reads as False.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ActiveFlag() As Boolean
            Get
                Return CBool(Me.Getter("ActiveFlag"))
            End Get
            Set(value As Boolean)
                Me.Setter("ActiveFlag", value)
            End Set
        End Property
		
        ''' <summary>
        ''' AddedBy through ConcurrencyId have no setter, so callers cannot change them through this
        ''' class, and their values come from whatever filled the base store.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property
		
        ''' <summary>
        ''' CDate of Nothing gives the default Date, midnight on 1 January of year 1, so an unset
        ''' value cannot be told apart from that date here.
        ''' </summary>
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
		
        ''' <summary>
        ''' Read as String in this class, while the other ProductInfo classes read ConcurrencyId
        ''' through CLng as Long, so shared code cannot assume one type.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As String
            Get
                Return CStr(Me.Getter("ConcurrencyId"))
            End Get
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Description() As String
            Get
                Return CStr(Me.Getter("Description"))
            End Get
            Set(value As String)
                Me.Setter("Description", value)
            End Set
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DisplayLabel() As String
            Get
                Return CStr(Me.Getter("DisplayLabel"))
            End Get
            Set(value As String)
                Me.Setter("DisplayLabel", value)
            End Set
        End Property
		
        ''' <summary>
        ''' CLng rounds a fractional value half to even, so a stored 2.5 reads back as 2 and 3.5 as
        ''' 4.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return CLng(Me.Getter("ProductId"))
            End Get
            Set(value As Long)
                Me.Setter("ProductId", value)
            End Set
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductRelatedLinkId() As Long
            Get
                Return CLng(Me.Getter("ProductRelatedLinkId"))
            End Get
            Set(value As Long)
                Me.Setter("ProductRelatedLinkId", value)
            End Set
        End Property
		
        ''' <summary>
        ''' CInt follows the same half-to-even rounding, and a value outside Integer range raises
        ''' OverflowException instead of wrapping.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SortOrder() As Integer
            Get
                Return CInt(Me.Getter("SortOrder"))
            End Get
            Set(value As Integer)
                Me.Setter("SortOrder", value)
            End Set
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property UrlPath() As String
            Get
                Return CStr(Me.Getter("UrlPath"))
            End Get
            Set(value As String)
                Me.Setter("UrlPath", value)
            End Set
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property WebEnabledFlag() As Boolean
            Get
                Return CBool(Me.Getter("WebEnabledFlag"))
            End Get
            Set(value As Boolean)
                Me.Setter("WebEnabledFlag", value)
            End Set
        End Property
		
        ''' <summary>
        ''' Declared after WebEnabledFlag but listed alphabetically in PropertyDescriptors, so the
        ''' order of declaration has no effect on the order binding sees.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PlacementCode() As String
            Get
                Return CStr(Me.Getter("PlacementCode"))
            End Get
            Set(value As String)
                Me.Setter("PlacementCode", value)
            End Set
        End Property
		
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property UrlType() As String
            Get
                Return CStr(Me.Getter("UrlType"))
            End Get
            Set(value As String)
                Me.Setter("UrlType", value)
            End Set
        End Property
		
#End Region

#End Region

#Region "property descriptors"

        ''' <summary>
        ''' The name array fixes the order handed to Sort, and the single Bindable(True) attribute
        ''' is the filter passed to GetProperties, matching the marker on every property above. A
        ''' new property therefore needs both the attribute and an entry here, with the array bound
        ''' raised to fit.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim _properties(15) As String
            _properties(0) = "ActiveFlag"
            _properties(1) = "AddedBy"
            _properties(2) = "AddedOn"
            _properties(3) = "ChangedBy"
            _properties(4) = "ChangedOn"
            _properties(5) = "ConcurrencyId"
            _properties(6) = "Description"
            _properties(7) = "DisplayLabel"
            _properties(8) = "PlacementCode"
            _properties(9) = "ProductId"
            _properties(10) = "ProductRelatedLinkId"
            _properties(11) = "SortOrder"
            _properties(12) = "UrlPath"
            _properties(13) = "UrlType"
            _properties(14) = "WebEnabledFlag"
            Dim atts(0) As Attribute
            atts(0) = New System.ComponentModel.BindableAttribute(True)

            ' Descriptors are looked up for the type App returns for this class rather than for
            ' GetType(ProductRelatedLink) directly, so that call decides which properties are
            ' found.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductRelatedLink)), atts).Sort(_properties)
        End Function

#End Region

    End Class

End Namespace
