' Models one record that pairs an AR account with a PPL account, scoped by organization,
' organization unit, company number, purpose and subsystem. Each property reads and writes through
' the inherited Getter and Setter under a string key equal to its own name, so the base class
' holds the values and this class only casts them. The audit and concurrency fields have getters
' only. ContainerType names GLARAccountPairs as the holding collection, and the shared
' PropertyDescriptors returns the bindable properties in a fixed order.
Namespace GeneralLedgerInfo
<Serializable()> _
<System.ComponentModel.Description("GL AR Account Pair")> _
Public Class GLARAccountPair
    Inherits Milerel.API.Core.BusinessObject
    ''' <summary>
    ''' One logger is shared by every instance of this class, and in this class only the two
    ''' serialization hooks use it.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property AddedBy() As String
		Get
			' There is no setter, so who added the record cannot be changed through this class;
			' the value is whatever the base holds under the key AddedBy.
			Return CType(Getter("AddedBy"), String)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property AddedOn() As Date
		Get
			' Date is a value type, so if Getter returns Nothing, CType gives the default Date
			' instead of Nothing; a stored value that cannot convert to Date throws
			' InvalidCastException.
			Return CType(Getter("AddedOn"), Date)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property ARAccount() As String
		Get
			Return CType(Getter("ARAccount"), String)
		End Get
		Set (value As String)
			' The key must be spelled exactly as in the getter above, or a write would be stored
			' under one key and read back from another.
			Setter("ARAccount", CType(value,String))
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ChangedBy() As String
		Get
			Return CType(Getter("ChangedBy"), String)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ChangedOn() As Date
		Get
			Return CType(Getter("ChangedOn"), Date)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ConcurrencyId() As Long
		Get
			' If Getter returns a boxed Integer such as 7, CType widens it to 7L; Nothing reads as
			' 0.
			Return CType(Getter("ConcurrencyId"), Long)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrganizationId() As String
		Get
			Return CType(Getter("OrganizationId"), String)
		End Get
		Set (value As String)
			Setter("OrganizationId", CType(value,String))
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrganizationUnitId() As String
		Get
			Return CType(Getter("OrganizationUnitId"), String)
		End Get
		Set (value As String)
			Setter("OrganizationUnitId", CType(value,String))
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property PPLAccount() As String
		Get
			Return CType(Getter("PPLAccount"), String)
		End Get
		Set (value As String)
			Setter("PPLAccount", CType(value,String))
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property Purpose() As String
		Get
			Return CType(Getter("Purpose"), String)
		End Get
		Set (value As String)
			Setter("Purpose", CType(value,String))
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property CompanyNumber() As String
		Get
			Return CType(Getter("CompanyNumber"), String)
		End Get
		Set (value As String)
			Setter("CompanyNumber", CType(value,String))
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property Subsystem() As String
		Get
			Return CType(Getter("Subsystem"), String)
		End Get
		Set (value As String)
			Setter("Subsystem", CType(value,String))
		End Set
	End Property

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        ' Passes Nothing as the row, so the object is attached to a container without a DataRow;
        ' the next overload supplies one.
        MyBase.New(Container, Nothing)
    End Sub
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' This is the constructor the runtime calls when deserializing this Serializable type; the
        ' base rebuilds state from info.
        MyBase.New(info, context)
    End Sub
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            Return GetType(Global.Milerel.API.Generated.GeneralLedgerInfo.GLARAccountPairs)
        End Get
    End Property
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Logs first, then delegates; it adds no properties of its own, so what gets serialized is
        ' decided by the base.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub
    Protected Overrides Sub DeserializeTransientProperties()
        ' The base call must stay, because an override that skipped it would leave the base's
        ' transient properties unrestored.
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' The names are alphabetical, so CompanyNumber, declared after Purpose, sorts between
        ' ChangedOn and ConcurrencyId; Sort places any property not named here after the named
        ' ones.
        Dim sortOrder() As String = {"AddedBy", "AddedOn", "ARAccount", "ChangedBy", "ChangedOn", "CompanyNumber", "ConcurrencyId", "OrganizationId", "OrganizationUnitId", "PPLAccount", "Purpose", "Subsystem", Nothing}
        Dim attributes() As Attribute = { new System.ComponentModel.BindableAttribute(True) }
        ' Resolves the API type for this class, asks the type cache for its properties with
        ' BindableAttribute(True) as the filter (every property above carries it), then orders
        ' them by sortOrder.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.GeneralLedgerInfo.GLARAccountPair)),attributes).Sort(sortOrder)
    End Function

End Class
End Namespace
