' Records when a reporting application was last run for an organization and organization unit, as
' a bindable business object. Its values are held in the base class's named-value store and
' accessed by key through Getter and Setter, with a cast to each property's type. LastRunDate and
' the identifiers are editable while the audit values are read-only, and PropertyDescriptors gives
' data binding a fixed column order.
Imports Milerel.API.Core
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace ReportingInfo
	<Serializable()> _
	<Description("Reporting Run Date")> _
	Public Class ReportingRunDate
		Inherits BusinessObject

        'define a Logger
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region " Constructors / Deserializers "

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			' Nothing is passed as the row, leaving the object without a backing DataRow.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Deserialization constructor in the ISerializable pattern; the base restores all state.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

#End Region

#Region "Miscellaneous Overrides"

		''' <summary>
		''' Names ReportingRunDates as the collection type for these objects.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(ReportingRunDates)
			End Get
		End Property

#End Region

#Region " Serialization methods "

		''' <summary>
		''' Both serialization hooks only log and delegate to the base.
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
		Public Overridable Property OrganizationId() As String
			Get
				Return CStr(Me.Getter("OrganizationId"))
			End Get
			Set(ByVal value As String)
				Me.Setter("OrganizationId", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return CStr(Me.Getter("OrganizationUnitId"))
			End Get
			Set(ByVal value As String)
				Me.Setter("OrganizationUnitId", value)
			End Set
		End Property

		''' <summary>
		''' CDate turns Nothing into DateTime.MinValue and parses a string with the current culture,
		''' so the same stored text can yield different dates under different culture settings.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property LastRunDate() As DateTime
			Get
				Return CDate(Me.Getter("LastRunDate"))
			End Get
			Set(ByVal value As DateTime)
				Me.Setter("LastRunDate", value)
			End Set
		End Property

		''' <summary>
		''' Audit values have no setters here, so this class gives no way to change them.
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

		''' <summary>
		''' CLng gives 0 for Nothing and rounds a fractional stored value to even, so 4.5 reads as
		''' 4.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(Me.Getter("ConcurrencyId"))
			End Get
		End Property
        ''' <summary>
        ''' Lists nine columns in display order — Application, the two organization identifiers,
        ''' LastRunDate, then the audit values — built afresh on each call with no caching here.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim props As PropertyDescriptorCollection = Nothing
            Dim propsNames(9) As String
            Dim attrs(0) As Attribute

            propsNames(0) = "Application"
            propsNames(1) = "OrganizationId"
            propsNames(2) = "OrganizationUnitId"
            propsNames(3) = "LastRunDate"
            propsNames(4) = "AddedBy"
            propsNames(5) = "AddedOn"
            propsNames(6) = "ChangedBy"
            propsNames(7) = "ChangedOn"
            propsNames(8) = "ConcurrencyId"

            attrs(0) = New BindableAttribute(True)

            ' Properties come from the type mapped for this class, filtered to those marked
            ' Bindable(True).
            props = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ReportingRunDate)), attrs)
            Return props.Sort(propsNames)
        End Function

#End Region
#Region " BusinessObject Extensions "
#End Region

	End Class


End Namespace
