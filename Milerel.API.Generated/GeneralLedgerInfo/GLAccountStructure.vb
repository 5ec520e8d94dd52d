' Describes one segment of the general-ledger account layout for an organization: segment number,
' start position, length, description, segment type code and a company-segment flag, alongside
' read-only audit and concurrency fields. Each property maps by name to a value held by the base
' class through Getter and Setter, with CType converting on read. ContainerType ties instances to
' GLAccountStructures. PropertyDescriptors returns the bindable properties in alphabetical order.
Namespace GeneralLedgerInfo
<Serializable()> _
<System.ComponentModel.Description("GL Account Structure")> _
Public Class GLAccountStructure
    Inherits Milerel.API.Core.BusinessObject
    ''' <summary>
    ''' The logger is shared class-wide and is used only in the serialization overrides.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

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
			' Nothing reads as the default Date, and a value that cannot convert to Date throws
			' InvalidCastException.
			Return CType(Getter("ChangedOn"), Date)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property CompanySegmentFlag() As Boolean
		Get
			' A boxed numeric 0 reads as False, any other number as True, and Nothing as False.
			Return CType(Getter("CompanySegmentFlag"), Boolean)
		End Get
		Set (value As Boolean)
			Setter("CompanySegmentFlag", value)
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ConcurrencyId() As Long
		Get
			' There is no setter, so the value can only come from the base, for example from a row
			' or from deserialization.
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
	Public Overridable Property SegmentDescription() As String
		Get
			Return CType(Getter("SegmentDescription"), String)
		End Get
		Set (value As String)
			Setter("SegmentDescription", CType(value,String))
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property SegmentLength() As Long
		Get
			' A boxed Decimal 4.5 reads as 4 and 5.5 as 6, because VB rounds halves to even when
			' converting to Long.
			Return CType(Getter("SegmentLength"), Long)
		End Get
		Set (value As Long)
			' Any Long is stored as given; this class does not check that start position and
			' length fit together or are positive.
			Setter("SegmentLength", value)
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property SegmentNumber() As Long
		Get
			Return CType(Getter("SegmentNumber"), Long)
		End Get
		Set (value As Long)
			Setter("SegmentNumber", value)
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property SegmentStartPosition() As Long
		Get
			Return CType(Getter("SegmentStartPosition"), Long)
		End Get
		Set (value As Long)
			' The value goes straight to Setter with no conversion.
			Setter("SegmentStartPosition", value)
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property GLSegmentTypeCode() As String
		Get
			Return CType(Getter("GLSegmentTypeCode"), String)
		End Get
		Set (value As String)
			' The key GLSegmentTypeCode must stay identical in the getter and setter so that reads
			' and writes match.
			Setter("GLSegmentTypeCode", CType(value,String))
		End Set
	End Property

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        ' Leaves the row Nothing, so the object has no backing DataRow until the base provides
        ' one.
        MyBase.New(Container, Nothing)
    End Sub
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' The runtime calls this when deserializing the Serializable type.
        MyBase.New(info, context)
    End Sub
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Returns the type GLAccountStructures for the owning collection.
            Return GetType(Global.Milerel.API.Generated.GeneralLedgerInfo.GLAccountStructures)
        End Get
    End Property
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        ' Logs and then defers to the base, so no extra state is added.
        MyBase.AddTransientPropertiesForSerialization()
    End Sub
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        ' The base call must remain, because it restores what the matching serialize hook stored.
        MyBase.DeserializeTransientProperties()
    End Sub
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' GLSegmentTypeCode, declared last, sorts between ConcurrencyId and OrganizationId, and
        ' the Segment* names follow in alphabetical order.
        Dim sortOrder() As String = {"AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "CompanySegmentFlag", "ConcurrencyId", "GLSegmentTypeCode", "OrganizationId", "SegmentDescription", "SegmentLength", "SegmentNumber", "SegmentStartPosition", Nothing}
        Dim attributes() As Attribute = { new System.ComponentModel.BindableAttribute(True) }
        ' Gets the cached properties of the resolved API type that carry BindableAttribute(True),
        ' then applies sortOrder.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.GeneralLedgerInfo.GLAccountStructure)),attributes).Sort(sortOrder)
    End Function

End Class
End Namespace
