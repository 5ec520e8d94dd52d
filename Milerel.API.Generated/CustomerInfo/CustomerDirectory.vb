' Wraps one customer directory record as a business object with a customer identifier pair, a
' description and read-only audit values. All of these are kept by the base and accessed by name
' through Getter and Setter. The constructors forward to the base, the transient-property
' overrides only log and defer to it, and PropertyDescriptors returns the Bindable properties in
' the order of its name list.
Imports System.ComponentModel
Imports Milerel.Logging
Imports System.Runtime.Serialization

Namespace CustomerInfo
<Serializable(), Description("Customer Directory")>  _
Public Class CustomerDirectory
	Inherits Milerel.API.Core.BusinessObject

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New ()
		MyBase.New
	End Sub
	
    Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection) 
		MyBase.New(Container, Nothing)
	End Sub 

    Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection,Row As System.Data.DataRow) 
		MyBase.New(Container, Row)
	End Sub

	Public Sub New(Schema As Milerel.API.Core.Schema)
		MyBase.New(Schema)
	End Sub

	Public Sub New(info As SerializationInfo, context As StreamingContext)
		MyBase.New(info, context)
	End Sub

	Public Overrides ReadOnly Property ContainerType() As Type
		Get
			' Returns the collection type for these objects; the name must match the
			' CustomerDirectories class exactly.
			Return GetType(CustomerDirectories)
		End Get
	End Property

    ''' <summary>
    ''' No values live outside the base store here, so nothing is added to the transient list.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()

        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()

        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()
    End Sub

	<Bindable(True)>
	Public Overridable Property MasterCustomerId() As String
		Get
			Return CType(Me.Getter("MasterCustomerId"), String)
		End Get
		Set

			Me.Setter("MasterCustomerId", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property SubCustomerId() As Integer
		Get
			' If Getter returns Nothing, CType gives 0 for this Integer.
			Return CType(Me.Getter("SubCustomerId"), Integer)
		End Get
		Set

			Me.Setter("SubCustomerId", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property DirectoryDescription() As String
		Get
			Return CType(Me.Getter("DirectoryDescription"), String)
		End Get
		Set

			Me.Setter("DirectoryDescription", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable ReadOnly Property AddedBy() As String
		Get
			Return CType(Me.Getter("AddedBy"), String)
		End Get
	End Property
	<Bindable(True)>
	Public Overridable ReadOnly Property AddedOn() As DateTime
		Get
			Return CType(Me.Getter("AddedOn"), DateTime)
		End Get
	End Property
	<Bindable(True)>
	Public Overridable ReadOnly Property ChangedBy() As String
		Get
			Return CType(Me.Getter("ChangedBy"), String)
		End Get
	End Property
	<Bindable(True)>
	Public Overridable ReadOnly Property ChangedOn() As DateTime
		Get
			Return CType(Me.Getter("ChangedOn"), DateTime)
		End Get
	End Property
	''' <summary>
	''' Read-only, with no Setter, so only the base can change it. It is read as Long, and a stored
	''' value that cannot convert to Long makes CType throw.
	''' </summary>
	<Bindable(True)>
	Public Overridable ReadOnly Property ConcurrencyId() As Long
		Get
			Return CType(Me.Getter("ConcurrencyId"), Long)
		End Get
	End Property
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' Upper bound 8 gives 9 slots; indices 0 to 7 are filled and slot 8 stays Nothing.
        Dim Unsorted(8) As String
        Dim sorted As PropertyDescriptorCollection
        Dim Attributes(0) As Attribute

        Unsorted(0) = "MasterCustomerId"
        Unsorted(1) = "SubCustomerId"
        Unsorted(2) = "DirectoryDescription"
        Unsorted(3) = "AddedBy"
        Unsorted(4) = "AddedOn"
        Unsorted(5) = "ChangedBy"
        Unsorted(6) = "ChangedOn"
        Unsorted(7) = "ConcurrencyId"
        Attributes(0) = New BindableAttribute(True) 'Adds the Bindable Attribute to the Property - so it can be mapped via the Designer.
        sorted = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerDirectory)), Attributes)  'Gathers all of the Properties marked as Bindable for this API Object.

        ' Returns the Bindable descriptors with MasterCustomerId first and ConcurrencyId eighth;
        ' any Bindable property not named in the list would follow in default order.
        Return sorted.Sort(unsorted)

    End Function
End Class
End Namespace
