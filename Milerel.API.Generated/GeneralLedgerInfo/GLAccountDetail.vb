' Represents one segment value of a general-ledger account for an organization: the segment
' number, the value and its description, an active flag, and read-only audit and concurrency
' fields. Reads and writes go through the inherited Getter and Setter, keyed by the property name,
' with CType converting each stored value to the declared type. ContainerType ties instances to
' GLAccountDetails. PropertyDescriptors returns the bindable properties alphabetically.
Namespace GeneralLedgerInfo
<Serializable()> _
<System.ComponentModel.Description("GL Account Detail")> _
Public Class GLAccountDetail
    Inherits Milerel.API.Core.BusinessObject
    ''' <summary>
    ''' A per-class logger, shared by all instances.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property ActiveFlag() As Boolean
		Get
			' If Getter returns Nothing, this reads as False rather than throwing.
			Return CType(Getter("ActiveFlag"), Boolean)
		End Get
		Set (value As Boolean)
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
			' This value has no setter here, so it can only reach the object through the base, for
			' example from a DataRow or from deserialization.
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
	Public Overridable Property SegmentNumber() As Long
		Get
			' Converting a fractional value to Long uses VB rounding, where halves go to the even
			' number: a boxed Decimal 2.5 reads as 2 and 3.5 reads as 4.
			Return CType(Getter("SegmentNumber"), Long)
		End Get
		Set (value As Long)
			' The Long is handed to Setter as is, so no range check applies here.
			Setter("SegmentNumber", value)
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property SegmentValue() As String
		Get
			Return CType(Getter("SegmentValue"), String)
		End Get
		Set (value As String)
			Setter("SegmentValue", CType(value,String))
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property SegmentValueDescription() As String
		Get
			Return CType(Getter("SegmentValueDescription"), String)
		End Get
		Set (value As String)
			Setter("SegmentValueDescription", CType(value,String))
		End Set
	End Property

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        ' Creates an object in a container with no backing row yet.
        MyBase.New(Container, Nothing)
    End Sub
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' The runtime calls this when deserializing; it depends on the Serializable attribute on
        ' the class.
        MyBase.New(info, context)
    End Sub
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Returns the type GLAccountDetails, not an instance.
            Return GetType(Global.Milerel.API.Generated.GeneralLedgerInfo.GLAccountDetails)
        End Get
    End Property
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Only logs and then runs the base logic.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub
    Protected Overrides Sub DeserializeTransientProperties()
        ' Removing the base call would stop the base's transient properties from being read back.
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' SegmentValueDescription follows SegmentValue because the shorter name sorts first.
        Dim sortOrder() As String = {"ActiveFlag", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "OrganizationId", "SegmentNumber", "SegmentValue", "SegmentValueDescription", Nothing}
        Dim attributes() As Attribute = { new System.ComponentModel.BindableAttribute(True) }
        ' Only properties matching BindableAttribute(True) are returned, and all ten properties in
        ' this class carry it.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.GeneralLedgerInfo.GLAccountDetail)),attributes).Sort(sortOrder)
    End Function

End Class
End Namespace
