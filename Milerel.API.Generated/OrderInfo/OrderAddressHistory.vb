' Wraps one order address history record as a business object whose typed properties read and
' write named fields through the base class Getter and Setter, casting each stored value to the
' declared type. The constructors only forward to the base class. They let an item be built empty,
' inside a collection with or without a data row, from a schema, or during deserialization.
' ContainerType links the item to the OrderAddressHistories collection type. The shared
' PropertyDescriptors function returns the bindable properties in a fixed order for data binding.
Namespace OrderInfo
<Serializable>
<System.ComponentModel.Description("Order Address History")> _
Public Class OrderAddressHistory
    Inherits Milerel.API.Core.BusinessObject 

    ''' <summary>
    ''' One logger is shared by all instances; only the two serialization hooks below write to it.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger
    
    Public Sub New() 
        MyBase.New
    End Sub
    
	Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        ' Behaves like the two-argument overload below, with Nothing passed as the row.
        MyBase.New(Container, Nothing)
    End Sub
    
	Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub
    
	Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub
    
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Reports OrderAddressHistories as the collection type for this item, so both type names must
    ''' change together.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As Type
        Get
            Return GetType(Milerel.API.Generated.OrderInfo.OrderAddressHistories)
        End Get
    End Property
    
	''' <summary>
	''' Logs the call and then defers to the base class, adding no transient properties of its own.
	''' </summary>
	Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub
    
	''' <summary>
	''' Logs the call and then defers to the base class, restoring no extra state.
	''' </summary>
	Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub
    
	#Region " Property Accessors "
    
    ''' <summary>
    ''' AddedBy, AddedOn and ConcurrencyId have no Setter, so callers can only read them as stored.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property AddedBy As String
        Get 
            Return CType(Getter("AddedBy"),String)
        End Get
    End Property
    
    <System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property AddedOn As System.DateTime
        Get 
            ' If Getter returns Nothing, CType yields DateTime.MinValue rather than failing.
            Return CType(Getter("AddedOn"),System.DateTime)
        End Get
    End Property
    
    <System.ComponentModel.Bindable(True)> _
	Public Overridable Property AddressLabel As String
        Get 
            Return CType(Getter("AddressLabel"),String)
        End Get
        Set
            Setter("AddressLabel",Value)
        End Set
    End Property
    
    <System.ComponentModel.Bindable(True)> _
	Public Overridable Property AddressTypeCode As String
        Get 
            Return CType(Getter("AddressTypeCode"),String)
        End Get
        Set
            Setter("AddressTypeCode",Value)
        End Set
    End Property
    
    <System.ComponentModel.Bindable(True)> _
	Public Overridable Property AddressUseCode As String
        Get 
            Return CType(Getter("AddressUseCode"),String)
        End Get
        Set
            Setter("AddressUseCode",Value)
        End Set
    End Property
    
    <System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ConcurrencyId As Long
        Get 
            ' CType to Long turns a Nothing value into 0.
            Return CType(Getter("ConcurrencyId"),Long)
        End Get
    End Property
    
    <System.ComponentModel.Bindable(True)> _
	Public Overridable Property CustomerAddressId As Long
        Get 
            Return CType(Getter("CustomerAddressId"),Long)
        End Get
        Set
            Setter("CustomerAddressId",Value)
        End Set
    End Property
    
    <System.ComponentModel.Bindable(True)> _
	Public Overridable Property MasterCustomerId As String
        Get 
            Return CType(Getter("MasterCustomerId"),String)
        End Get
        Set
            Setter("MasterCustomerId",Value)
        End Set
    End Property
    
    <System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrderAddressHistoryId As Long
        Get 
            Return CType(Getter("OrderAddressHistoryId"),Long)
        End Get
        Set
            Setter("OrderAddressHistoryId",Value)
        End Set
    End Property
    
    <System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrderLineNumber As Integer
        Get 
            Return CType(Getter("OrderLineNumber"),Integer)
        End Get
        Set
            Setter("OrderLineNumber",Value)
        End Set
    End Property
    
    <System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrderNumber As String
        Get 
            Return CType(Getter("OrderNumber"),String)
        End Get
        Set
            Setter("OrderNumber",Value)
        End Set
    End Property
    
    <System.ComponentModel.Bindable(True)> _
	Public Overridable Property SubCustomerId As Integer
        Get 
            Return CType(Getter("SubCustomerId"),Integer)
        End Get
        Set
            Setter("SubCustomerId",Value)
        End Set
    End Property
    
    <System.ComponentModel.Bindable(True)> _
	Public Overridable Property UseDate As System.DateTime
        Get 
            Return CType(Getter("UseDate"),System.DateTime)
        End Get
        Set
            Setter("UseDate",Value)
        End Set
    End Property
    
    #End Region
    
	''' <summary>
	''' Shadows hides the base class version, so a call made through this class type gets this
	''' ordered list.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection		
        
		' PropertyDescriptorCollection.Sort places the named properties first, in this order, so
		' binding shows AddedBy first and UseDate last.
		Dim propList() As String = {
		"AddedBy", _
		"AddedOn", _
		"AddressLabel", _
		"AddressTypeCode", _
		"AddressUseCode", _
		"ConcurrencyId", _
		"CustomerAddressId", _
		"MasterCustomerId", _
		"OrderAddressHistoryId", _
		"OrderLineNumber", _
		"OrderNumber", _
		"SubCustomerId", _
		"UseDate", _
		Nothing
		}
		
		' Only properties marked Bindable(True) are returned, and every accessor in this class
		' carries that attribute.
		Dim attrs() As System.Attribute = { _
			new System.ComponentModel.BindableAttribute(true)
		}
		' Reads the properties from the API type mapped to this class, through the shared type
		' cache, filtered by the attribute above.
		Dim pdc As System.ComponentModel.PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.OrderInfo.OrderAddressHistory)),attrs)
		Return pdc.Sort(propList)

    End Function
	
End Class


End Namespace
