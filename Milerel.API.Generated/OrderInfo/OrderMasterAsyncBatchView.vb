' Exposes one record of 10 read-only typed fields as a bindable business object built on
' BusinessObject. Each property reads through the base Getter under a key equal to its own name
' and converts it with CType. No property has a setter, so this class never writes values.
' PropertyDescriptors returns the Bindable(true) descriptors in the order of its filter list. The
' constructors and serialization hooks only forward to the base, and the hooks log first.
Imports System.Data
Imports Milerel.API.Core

Namespace OrderInfo

    ''' <summary>
    ''' Serializable pairs with the (info, context) constructor for runtime serialization. The
    ''' Description text labels the type for component-model tools.
    ''' </summary>
    <Serializable(), System.ComponentModel.Description("Order Master Async Batch View")> _
    Public Class OrderMasterAsyncBatchView
        Inherits BusinessObject

        ''' <summary>
        ''' One logger is shared across instances and is used only in the two serialization hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' Wraps an existing DataRow within a collection. Every property below then reads through
        ''' the base.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, Byval Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' This is the constructor signature that runtime serialization calls to rebuild the object
        ''' from stored data.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Returns the paired collection type, OrderMasterAsyncBatchViewList.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() as Type
            Get
                Return GetType(OrderMasterAsyncBatchViewList)
            End Get
        End Property

        ''' <summary>
        ''' Logs, then defers to the base. This class adds no transient state of its own.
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
		''' Every property in this class is ReadOnly, so the key strings appear only in the getters
		''' and in filter.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property Batch As String
          Get
            Return CType(Me.Getter("Batch"), string)
          End Get
        End Property

		''' <summary>
		''' A Nothing value from Getter converts to DateTime.MinValue under VB CType rules.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property BatchDate As DateTime
          Get
            Return CType(Me.Getter("BatchDate"), DateTime)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property BatchStatusCode As String
          Get
            Return CType(Me.Getter("BatchStatusCode"), string)
          End Get
        End Property

		''' <summary>
		''' CType to Boolean maps a Nothing value to False.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property CCSettledFlag As Boolean
          Get
            Return CType(Me.Getter("CCSettledFlag"), Boolean)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property Comments As String
          Get
            Return CType(Me.Getter("Comments"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property EditingOperator As String
          Get
            Return CType(Me.Getter("EditingOperator"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property EditingUserGroup As String
          Get
            Return CType(Me.Getter("EditingUserGroup"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property OrganizationId As String
          Get
            Return CType(Me.Getter("OrganizationId"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property OrganizationUnitId As String
          Get
            Return CType(Me.Getter("OrganizationUnitId"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property PostDate As DateTime
          Get
            Return CType(Me.Getter("PostDate"), DateTime)
          End Get
        End Property


        ''' <summary>
        ''' Shared lookup of the Bindable(true) descriptors for the API type that
        ''' GetAPITypeForInterface maps this class to, returned sorted by the filter names.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' The filter order fixes the descriptor order: "Batch" at index 0 through "PostDate" at
        ' index 9, one entry per property.
        Dim filter(10) As String
        Dim attrs() as System.Attribute = { _
          new System.ComponentModel.BindableAttribute(true)
        }

        filter(0) = "Batch"
        filter(1) = "BatchDate"
        filter(2) = "BatchStatusCode"
        filter(3) = "CCSettledFlag"
        filter(4) = "Comments"
        filter(5) = "EditingOperator"
        filter(6) = "EditingUserGroup"
        filter(7) = "OrganizationId"
        filter(8) = "OrganizationUnitId"
        filter(9) = "PostDate"
        
      ' The same attrs criterion and Sort by filter as the other row types, so these ten names
      ' come back in the order listed.
      Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.OrderInfo.OrderMasterAsyncBatchView)), attrs).Sort(filter)
        End Function
      
    End Class

End Namespace
