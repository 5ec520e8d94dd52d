' Carries, side by side, an AR account and a PPL account together with each account's description,
' class description and company number, plus organization, unit, purpose, subsystem and account
' class code. Only ActiveFlag has a setter; every other property is a getter over the inherited
' Getter, keyed by its own name. ContainerType names GLARPplAccountViewList as the holding
' collection. PropertyDescriptors returns the bindable properties in a fixed order, and the
' serialization hooks only log and defer to the base.
Namespace GeneralLedgerInfo
<Serializable()> _
<System.ComponentModel.Description("GL AR Ppl Account View")> _
Public Class GLARPplAccountView
    Inherits Milerel.API.Core.BusinessObject
    ''' <summary>
    ''' A single logger is shared by all instances and is used here only by the serialization hooks.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property ActiveFlag() As Boolean
		Get
			' A boxed Integer converts by VB rules, so 0 reads as False and any other number as
			' True; Nothing also reads as False.
			Return CType(Getter("ActiveFlag"), Boolean)
		End Get
		Set (value As Boolean)
			' The Boolean is passed straight to Setter with no cast, unlike the string setters in
			' the sibling classes.
			Setter("ActiveFlag", value)
		End Set
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ARAccount() As String
		Get
			' This property is read-only here, whereas GLARAccountPair exposes an ARAccount with a
			' setter.
			Return CType(Getter("ARAccount"), String)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ARAccountClassDescription() As String
		Get
			Return CType(Getter("ARAccountClassDescription"), String)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ARAccountDescription() As String
		Get
			Return CType(Getter("ARAccountDescription"), String)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ARCompanyNumber() As String
		Get
			' The AR and PPL sides each have their own company-number key, ARCompanyNumber and
			' PplCompanyNumber, and these are read independently of each other.
			Return CType(Getter("ARCompanyNumber"), String)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property OrganizationId() As String
		Get
			Return CType(Getter("OrganizationId"), String)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property OrganizationUnitId() As String
		Get
			Return CType(Getter("OrganizationUnitId"), String)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property PplAccount() As String
		Get
			' The key is spelled PplAccount, which differs in case from the PPLAccount key in
			' GLARAccountPair; each string is passed to Getter unchanged, so keep it as written.
			Return CType(Getter("PplAccount"), String)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property PplAccountClass() As String
		Get
			Return CType(Getter("PplAccountClass"), String)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property PplAccountClassDescription() As String
		Get
			Return CType(Getter("PplAccountClassDescription"), String)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property PplAccountDescription() As String
		Get
			Return CType(Getter("PplAccountDescription"), String)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property PplCompanyNumber() As String
		Get
			Return CType(Getter("PplCompanyNumber"), String)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property Purpose() As String
		Get
			Return CType(Getter("Purpose"), String)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property Subsystem() As String
		Get
			Return CType(Getter("Subsystem"), String)
		End Get
	End Property
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property AccountClassCode() As String
		Get
			' This property is declared last but is listed first in sortOrder below.
			Return CType(Getter("AccountClassCode"), String)
		End Get
	End Property

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        ' This constructor attaches the object to a container with no DataRow behind it.
        MyBase.New(Container, Nothing)
    End Sub
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        ' Wraps an existing DataRow, so property reads reflect that row through the base class.
        MyBase.New(Container, Row)
    End Sub
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Names the list type that holds these view records, GLARPplAccountViewList.
            Return GetType(Global.Milerel.API.Generated.GeneralLedgerInfo.GLARPplAccountViewList)
        End Get
    End Property
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Adds nothing beyond a debug line, so the serialized transient state matches the base
        ' class.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub
    Protected Overrides Sub DeserializeTransientProperties()
        ' Keep the base call, since it is the only place the transient properties are restored.
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Alphabetical order puts AccountClassCode before ActiveFlag, because "Acc" sorts ahead of
        ' "Act".
        Dim sortOrder() As String = {"AccountClassCode", "ActiveFlag", "ARAccount", "ARAccountClassDescription", "ARAccountDescription", "ARCompanyNumber", "OrganizationId", "OrganizationUnitId", "PplAccount", "PplAccountClass", "PplAccountClassDescription", "PplAccountDescription", "PplCompanyNumber", "Purpose", "Subsystem", Nothing}
        Dim attributes() As Attribute = { new System.ComponentModel.BindableAttribute(True) }
        ' Filters the cached properties of the resolved API type on BindableAttribute(True), then
        ' reorders them by the list above.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.GeneralLedgerInfo.GLARPplAccountView)),attributes).Sort(sortOrder)
    End Function

End Class
End Namespace
