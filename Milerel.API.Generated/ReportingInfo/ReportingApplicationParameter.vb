' Describes one parameter of a reporting application — caption, display order, default value,
' length, data type, control type and several flags — as a bindable business object. Every value
' sits in the base class's named-value store and passes through Getter or Setter under a key equal
' to the property name, converted with CStr, CInt or CBool. There are no child collections or
' custom methods. PropertyDescriptors fixes the order in which data binding presents the columns,
' and that order differs from the declaration order below.
Imports Milerel.API.Core
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace ReportingInfo
	<Serializable()> _
	<Description("Reporting Application Parameter")> _
	Public Class ReportingApplicationParameter
		Inherits BusinessObject

        'define a Logger
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region " Constructors / Deserializers "

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			' Nothing is passed as the row, so the object starts without a backing DataRow.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			' Deserialization constructor in the ISerializable pattern; restoration is left to the
			' base.
			MyBase.New(info, context)
		End Sub

#End Region

#Region "Miscellaneous Overrides"

		''' <summary>
		''' Names ReportingApplicationParameters as the collection type that holds these objects.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(ReportingApplicationParameters)
			End Get
		End Property

#End Region

#Region " Serialization methods "

		''' <summary>
		''' Both serialization hooks only log at debug level and then call the base.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
             _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
             _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

#End Region

#Region " Business Methods & Properties "

		<Bindable(True)> _
		Public Overridable Property Application() As String
			Get
				Return CStr(Me.Getter("Application"))
			End Get
			Set(ByVal value As String)
				Me.Setter("Application", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property ParameterName() As String
			Get
				Return CStr(Me.Getter("ParameterName"))
			End Get
			Set(ByVal value As String)
				Me.Setter("ParameterName", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property ParamCaption() As String
			Get
				Return CStr(Me.Getter("ParamCaption"))
			End Get
			Set(ByVal value As String)
				Me.Setter("ParamCaption", value)
			End Set
		End Property

		''' <summary>
		''' CInt applies banker's rounding to a fractional stored value, so 1.5 and 2.5 both read as
		''' 2.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DisplayOrder() As Integer
			Get
				Return CInt(Me.Getter("DisplayOrder"))
			End Get
			Set(ByVal value As Integer)
				Me.Setter("DisplayOrder", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property HelpText() As String
			Get
				Return CStr(Me.Getter("HelpText"))
			End Get
			Set(ByVal value As String)
				Me.Setter("HelpText", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DefaultValue() As String
			Get
				Return CStr(Me.Getter("DefaultValue"))
			End Get
			Set(ByVal value As String)
				Me.Setter("DefaultValue", value)
			End Set
		End Property

		''' <summary>
		''' A Nothing from Getter reads as 0, the same as a stored zero length.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ParamLength() As Integer
			Get
				Return CInt(Me.Getter("ParamLength"))
			End Get
			Set(ByVal value As Integer)
				Me.Setter("ParamLength", value)
			End Set
		End Property

		''' <summary>
		''' CBool turns Nothing into False and any nonzero number into True; a string must be True,
		''' False or numeric, or the conversion throws InvalidCastException.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property RequiredFlag() As Boolean
			Get
				Return CBool(Me.Getter("RequiredFlag"))
			End Get
			Set(ByVal value As Boolean)
				Me.Setter("RequiredFlag", value)
			End Set
		End Property

		''' <summary>
		''' The text is stored and returned unchanged; this class neither checks nor runs it.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ListSql() As String
			Get
				Return CStr(Me.Getter("ListSql"))
			End Get
			Set(ByVal value As String)
				Me.Setter("ListSql", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property AdvancedParamFlag() As Boolean
			Get
				Return CBool(Me.Getter("AdvancedParamFlag"))
			End Get
			Set(ByVal value As Boolean)
				Me.Setter("AdvancedParamFlag", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property SpellCheckFlag() As Boolean
			Get
				Return CBool(Me.Getter("SpellCheckFlag"))
			End Get
			Set(ByVal value As Boolean)
				Me.Setter("SpellCheckFlag", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property MultiSelectFlag() As Boolean
			Get
				Return CBool(Me.Getter("MultiSelectFlag"))
			End Get
			Set(ByVal value As Boolean)
				Me.Setter("MultiSelectFlag", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property ReadOnlyFlag() As Boolean
			Get
				Return CBool(Me.Getter("ReadOnlyFlag"))
			End Get
			Set(ByVal value As Boolean)
				Me.Setter("ReadOnlyFlag", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DatafieldName() As String
			Get
				Return CStr(Me.Getter("DatafieldName"))
			End Get
			Set(ByVal value As String)
				Me.Setter("DatafieldName", value)
			End Set
		End Property

		''' <summary>
		''' Audit columns have no setters here, so this class gives no way to change them.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CStr(Me.Getter("AddedBy"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As DateTime
			Get
				Return CDate(Me.Getter("AddedOn"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CStr(Me.Getter("ChangedBy"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As DateTime
			Get
				Return CDate(Me.Getter("ChangedOn"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(Me.Getter("ConcurrencyId"))
			End Get
		End Property

		''' <summary>
		''' Declared after the audit fields, and PropertyDescriptors also places it after them at
		''' index 23.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ApiPropertyName() As String
			Get
				Return CStr(Me.Getter("ApiPropertyName"))
			End Get
			Set(ByVal value As String)
				Me.Setter("ApiPropertyName", value)
			End Set
		End Property

		''' <summary>
		''' Declared near the end but listed at index 6 in PropertyDescriptors, right after
		''' DefaultValue, so declaration order does not drive display order.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DatatypeCode() As String
			Get
				Return CStr(Me.Getter("DatatypeCode"))
			End Get
			Set(ByVal value As String)
				Me.Setter("DatatypeCode", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property ParamSizeCode() As String
			Get
				Return CStr(Me.Getter("ParamSizeCode"))
			End Get
			Set(ByVal value As String)
				Me.Setter("ParamSizeCode", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property ControltypeCode() As String
			Get
				Return CStr(Me.Getter("ControltypeCode"))
			End Get
			Set(ByVal value As String)
				Me.Setter("ControltypeCode", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property ConvertCaseCode() As String
			Get
				Return CStr(Me.Getter("ConvertCaseCode"))
			End Get
			Set(ByVal value As String)
				Me.Setter("ConvertCaseCode", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property WebclientControltypeCode() As String
			Get
				Return CStr(Me.Getter("WebclientControltypeCode"))
			End Get
			Set(ByVal value As String)
				Me.Setter("WebclientControltypeCode", value)
			End Set
		End Property
        ''' <summary>
        ''' Builds the display order for data binding: the 25 named columns come first in the order
        ''' given, and the collection's default alphabetical sort places any other bindable property
        ''' after them.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim props As PropertyDescriptorCollection = Nothing
            Dim propsNames(25) As String
            Dim attrs(0) As Attribute

            propsNames(0) = "Application"
            propsNames(1) = "ParameterName"
            propsNames(2) = "ParamCaption"
            propsNames(3) = "DisplayOrder"
            propsNames(4) = "HelpText"
            propsNames(5) = "DefaultValue"
            propsNames(6) = "DatatypeCode"
            propsNames(7) = "ParamSizeCode"
            propsNames(8) = "ParamLength"
            propsNames(9) = "RequiredFlag"
            propsNames(10) = "ControltypeCode"
            propsNames(11) = "ConvertCaseCode"
            propsNames(12) = "ListSql"
            propsNames(13) = "AdvancedParamFlag"
            propsNames(14) = "SpellCheckFlag"
            propsNames(15) = "MultiSelectFlag"
            propsNames(16) = "ReadOnlyFlag"
            propsNames(17) = "DatafieldName"
            propsNames(18) = "AddedBy"
            propsNames(19) = "AddedOn"
            propsNames(20) = "ChangedBy"
            propsNames(21) = "ChangedOn"
            propsNames(22) = "ConcurrencyId"
            propsNames(23) = "ApiPropertyName"
            propsNames(24) = "WebclientControltypeCode"

            ' Only properties marked Bindable(True) are requested.
            attrs(0) = New BindableAttribute(True)

            ' Reads properties from the type mapped for this class, not from
            ' ReportingApplicationParameter directly.
            props = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ReportingApplicationParameter)), attrs)
            ' Example: descriptors Application, DatatypeCode and ParamCaption come back as
            ' Application, ParamCaption, DatatypeCode, following indices 0, 2 and 6 rather than
            ' alphabetical order.
            Return props.Sort(propsNames)
        End Function

#End Region
#Region " BusinessObject Extensions "
#End Region

	End Class


End Namespace
