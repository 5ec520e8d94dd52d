' Describes one general-ledger account master record: the account code and its description, class
' and function codes, company number, organization, an active flag, and read-only audit and
' concurrency fields. Values are held by the base class and reached through Getter and Setter
' under keys equal to the property names. ContainerType links instances to GLAccountMasters, and
' PropertyDescriptors returns the bindable properties sorted by a fixed name list. The two
' serialization overrides log and then defer entirely to the base.
Namespace GeneralLedgerInfo
<Serializable()> _
<System.ComponentModel.Description("GL Account Master")> _
Public Class GLAccountMaster
    Inherits Milerel.API.Core.BusinessObject
    ''' <summary>
    ''' This logger is static, so every instance writes to the same class logger.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property Account() As String
		Get
			' CType on a stored String returns it unchanged; a stored Nothing reads as Nothing,
			' not as an empty string.
			Return CType(Getter("Account"), String)
		End Get
		Set (value As String)
			Setter("Account", CType(value,String))
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property ActiveFlag() As Boolean
		Get
			Return CType(Getter("ActiveFlag"), Boolean)
		End Get
		Set (value As Boolean)
			' The Boolean is passed without a cast, so True or False is stored as given.
			Setter("ActiveFlag", value)
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property AddedBy() As String
		Get
			Return CType(Getter("AddedBy"), String)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property AddedOn() As Date
		Get
			Return CType(Getter("AddedOn"), Date)
		End Get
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
			' A boxed Integer widens to Long; Nothing reads as 0.
			Return CType(Getter("ConcurrencyId"), Long)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property Description() As String
		Get
			' This property reads the key "Description", which is separate from the class-level
			' Description attribute text "GL Account Master".
			Return CType(Getter("Description"), String)
		End Get
		Set (value As String)
			Setter("Description", CType(value,String))
		End Set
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
	Public Overridable Property AccountClassCode() As String
		Get
			Return CType(Getter("AccountClassCode"), String)
		End Get
		Set (value As String)
			' The setter writes the same key its getter reads, so a value set here reads back
			' under AccountClassCode.
			Setter("AccountClassCode", CType(value,String))
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property AccountFunctionCode() As String
		Get
			Return CType(Getter("AccountFunctionCode"), String)
		End Get
		Set (value As String)
			Setter("AccountFunctionCode", CType(value,String))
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

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        ' Passing Nothing as the row creates an entry in the container that is not yet tied to
        ' data.
        MyBase.New(Container, Nothing)
    End Sub
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        ' Used when a DataRow already exists for the record.
        MyBase.New(Container, Row)
    End Sub
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' This serialization constructor is required for the Serializable type to be rebuilt; the
        ' base restores state from info.
        MyBase.New(info, context)
    End Sub
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Identifies GLAccountMasters as the collection type for these records.
            Return GetType(Global.Milerel.API.Generated.GeneralLedgerInfo.GLAccountMasters)
        End Get
    End Property
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        ' Adds no properties of its own, so the serialized transient state is set entirely by the
        ' base.
        MyBase.AddTransientPropertiesForSerialization()
    End Sub
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        ' The base call is what restores the transient state; this override adds only logging.
        MyBase.DeserializeTransientProperties()
    End Sub
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Ordered by name, so CompanyNumber, declared near the end, sorts between ChangedOn and
        ' ConcurrencyId, and Account sorts first.
        Dim sortOrder() As String = {"Account", "AccountClassCode", "AccountFunctionCode", "ActiveFlag", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "CompanyNumber", "ConcurrencyId", "Description", "OrganizationId", Nothing}
        Dim attributes() As Attribute = { new System.ComponentModel.BindableAttribute(True) }
        ' Resolves the type through App, filters its properties on BindableAttribute(True), and
        ' applies the sort above.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.GeneralLedgerInfo.GLAccountMaster)),attributes).Sort(sortOrder)
    End Function

End Class
End Namespace
