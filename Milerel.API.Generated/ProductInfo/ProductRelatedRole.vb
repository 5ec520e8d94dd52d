' Holds one product related role record as a BusinessObject, with every property reading and
' writing a named value through the base Getter and Setter. Besides the audit fields it carries
' ProductId, Description and RoleCode. ContainerType links it to ProductRelatedRoles, and
' PropertyDescriptors returns these properties in alphabetical order for binding.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract.TIMSS.Shared

Namespace ProductInfo

    <Serializable> _
    <System.ComponentModel.Description("Product Related Role")> _
    Public Class ProductRelatedRole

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
        ''' Reports ProductRelatedRoles as the collection type for this item.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(ProductRelatedRoles)
            End Get
        End Property

		
		''' <summary>
		''' Logs, then defers to the base; on neither side of serialization does this class add a
		''' transient value of its own.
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
        ''' The five audit properties are read-only here, and CStr of Nothing returns Nothing, so an
        ''' unset AddedBy reads as Nothing rather than as an empty string.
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
		
        ''' <summary>
        ''' Read through CLng, unlike ProductRelatedLink, which reads ConcurrencyId as a String; a
        ''' stored 7.5 would round half to even to 8.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Me.Getter("ConcurrencyId"))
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
        Public Overridable Property ProductId() As Long
            Get
                Return CLng(Me.Getter("ProductId"))
            End Get
            Set(value As Long)
                Me.Setter("ProductId", value)
            End Set
        End Property
		
        ''' <summary>
        ''' This class makes no check on RoleCode, and the value goes to Setter as given.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RoleCode() As String
            Get
                Return CStr(Me.Getter("RoleCode"))
            End Get
            Set(value As String)
                Me.Setter("RoleCode", value)
            End Set
        End Property
		
#End Region

#End Region

#Region "property descriptors"

        ''' <summary>
        ''' Eight names in alphabetical order give Sort its ordering, and atts holds the
        ''' Bindable(True) filter that every property above carries.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim _properties(8) As String
            _properties(0) = "AddedBy"
            _properties(1) = "AddedOn"
            _properties(2) = "ChangedBy"
            _properties(3) = "ChangedOn"
            _properties(4) = "ConcurrencyId"
            _properties(5) = "Description"
            _properties(6) = "ProductId"
            _properties(7) = "RoleCode"
            Dim atts(0) As Attribute
            atts(0) = New System.ComponentModel.BindableAttribute(True)

            ' GetAPITypeForInterface decides which type's properties are examined, so the result
            ' follows what App returns for ProductRelatedRole.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductRelatedRole)), atts).Sort(_properties)
        End Function

#End Region

    End Class

End Namespace
