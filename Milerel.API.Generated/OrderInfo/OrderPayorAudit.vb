' Represents one audit record of a change of payor on an order, holding the original and new payor
' customer ids and a receipt number as a business object. Its values sit in the BusinessObject
' base storage and are read and written through string-keyed Getter and Setter calls. Constructors
' only forward to the base, and ContainerType links the object to the OrderPayorAudits collection
' type. The shared PropertyDescriptors function returns the bindable properties sorted by a fixed
' name list, which must match the accessor keys.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.ApplicationFramework
Imports Milerel.ApplicationFramework.Interfaces
Imports Milerel.Contract
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace OrderInfo

    '''<summary>Order Payor Audit</summary>
    <Serializable, Description("Order Payor Audit")>
    Public Class OrderPayorAudit
        Inherits BusinessObject

		''' <summary>
		''' One logger is shared by every instance, used only for the Debug traces in the
		''' serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
		
        #Region "Constructors"

        ' Do not add code to this region.
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Passes Nothing as the row, so the object joins the collection without an existing
            ' DataRow.
            MyBase.New(Container, Nothing)
        End Sub
		
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub
		
        Public Sub New(ByVal Schema As API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ' Deserializing constructor.
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' The signature the runtime uses when it rebuilds a serialized object; all restoring
            ' is left to the base.
            MyBase.New(info, context)
        End Sub

        #End Region
        
		#Region "Public Properties"
		
        Public Overrides ReadOnly Property ContainerType() as Type
            Get
                ' Names the collection type for this object, not an instance of it.
                Return GetType(OrderPayorAudits)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
           ' Adds nothing of its own. Keeping the MyBase call after the Debug trace is what lets
           ' the base's transient handling run.
           _logger.Debug(BusinessContext,"Executing AddTransientPropertiesForSerialization()") 
		   MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
           _logger.Debug(BusinessContext,"Executing DeserializeTransientProperties()") 
		   MyBase.DeserializeTransientProperties()
        End Sub

        <Bindable(true)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return MyBase.Getter("AddedBy")
            End Get
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                Return MyBase.Getter("AddedOn")
            End Get
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property ConcurrencyId() As String
            Get
                ' Typed String here, while OrderPaymentSchedule exposes its ConcurrencyId as Long.
                Return MyBase.Getter("ConcurrencyId")
            End Get
        End Property

        <Bindable(true)> _
        Public Overridable Property NewPayorMasterCustomerId() As String
            Get
                Return MyBase.Getter("NewPayorMasterCustomerId")
            End Get
            Set
                ' The New and Original payor ids come in master and sub pairs. Each pair is set
                ' independently through Setter, and nothing here checks that the two halves of a
                ' pair agree.
                MyBase.Setter("NewPayorMasterCustomerId", value)
            End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property NewPayorSubCustomerId() As String
            Get
                Return MyBase.Getter("NewPayorSubCustomerId")
            End Get
            Set
                MyBase.Setter("NewPayorSubCustomerId", value)
            End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property OrderPayorAuditId() As Long
            Get
                ' Unlike the audit fields above, this id has a setter, so callers can assign it
                ' directly.
                Return MyBase.Getter("OrderPayorAuditId")
            End Get
            Set
                MyBase.Setter("OrderPayorAuditId", value)
            End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property OriginalPayorMasterCustomerId() As String
            Get
                Return MyBase.Getter("OriginalPayorMasterCustomerId")
            End Get
            Set
                MyBase.Setter("OriginalPayorMasterCustomerId", value)
            End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property OriginalPayorSubCustomerId() As String
            Get
                Return MyBase.Getter("OriginalPayorSubCustomerId")
            End Get
            Set
                MyBase.Setter("OriginalPayorSubCustomerId", value)
            End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property ReceiptNumber() As String
            Get
                Return MyBase.Getter("ReceiptNumber")
            End Get
            Set
                MyBase.Setter("ReceiptNumber", value)
            End Set
        End Property

		#End Region
		
		#Region "Property Descriptors"
		
        ''' <summary>
        ''' Retrieves the property descriptors for the members exposed by this class.
        ''' </summary>
        ''' <returns>A collection of PropertyDescriptor derived classes describing the exposed members.</returns>
		Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim Properties As PropertyDescriptorCollection
			' Upper bound 9 gives 10 slots. The nine names are kept in alphabetical order,
			' matching the declared properties.
			Dim BOPropertyList(9) as string
			Dim ListOfAttributes(0) as Attribute
			
			BOPropertyList(0 ) = "AddedBy"
			BOPropertyList(1 ) = "AddedOn"
			BOPropertyList(2 ) = "ConcurrencyId"
			BOPropertyList(3 ) = "NewPayorMasterCustomerId"
			BOPropertyList(4 ) = "NewPayorSubCustomerId"
			BOPropertyList(5 ) = "OrderPayorAuditId"
			BOPropertyList(6 ) = "OriginalPayorMasterCustomerId"
			BOPropertyList(7 ) = "OriginalPayorSubCustomerId"
			BOPropertyList(8 ) = "ReceiptNumber"
			
			ListOfAttributes(0) = New BindableAttribute(True)
			
			' Only properties carrying Bindable(true) are requested, looked up on the type App
			' maps from OrderPayorAudit.
			Properties = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderPayorAudit)),ListOfAttributes)
			
			' Sort(String()) places the listed names first in array order, so AddedBy comes first
			' and ReceiptNumber comes ninth. Any other bindable descriptor follows in the
			' collection's default order.
			Return Properties.Sort(BOPropertyList)
		End Function
		
		#End Region
    End Class

End Namespace
