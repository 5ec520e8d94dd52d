' Represents one file entry belonging to a reporting application as a bindable business object.
' Its values are kept in the base class's named-value store and read or written by key through
' Getter and Setter, with a cast to each property's type. Editable columns have setters, audit
' columns are read-only, and ApplicationInfo returns the owning ReportingApplication from the same
' store. PropertyDescriptors gives data binding a fixed column order.
Imports Milerel.API.Core
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace ReportingInfo
	<Serializable()> _
	<Description("Reporting Application File")> _
	Public Class ReportingApplicationFile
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
		''' Deserialization constructor in the ISerializable pattern; all restoration happens in the
		''' base.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

#End Region

#Region "Miscellaneous Overrides"

		''' <summary>
		''' Tells the base that ReportingApplicationFiles is the collection type for these objects.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(ReportingApplicationFiles)
			End Get
		End Property

#End Region

#Region " Serialization methods "

		''' <summary>
		''' Only logs and delegates on both serialization hooks; this class adds no transient
		''' values.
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

		''' <summary>
		''' CInt rounds a fractional value to the nearest even integer on a tie, so a stored 2.5
		''' reads as 2 and 3.5 as 4; Nothing reads as 0.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property FileSeq() As Integer
			Get
				Return CInt(Me.Getter("FileSeq"))
			End Get
			Set(ByVal value As Integer)
				Me.Setter("FileSeq", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property FileName() As String
			Get
				Return CStr(Me.Getter("FileName"))
			End Get
			Set(ByVal value As String)
				Me.Setter("FileName", value)
			End Set
		End Property

		''' <summary>
		''' The audit columns have no setters here, so this class gives no way to change them.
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

		<Bindable(True)> _
		Public Overridable Property FileTypeCode() As String
			Get
				Return CStr(Me.Getter("FileTypeCode"))
			End Get
			Set(ByVal value As String)
				Me.Setter("FileTypeCode", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property PrintStyleCode() As String
			Get
				Return CStr(Me.Getter("PrintStyleCode"))
			End Get
			Set(ByVal value As String)
				Me.Setter("PrintStyleCode", value)
			End Set
		End Property

		''' <summary>
		''' Link back to the parent application; CType throws if the stored value is of another
		''' type.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ApplicationInfo() As ReportingApplication
			Get
				Return CType(Me.Getter("ApplicationInfo"), ReportingApplication)
			End Get
		End Property
        ''' <summary>
        ''' Lists the ten editable and audit columns in display order; any other bindable property
        ''' found, such as ApplicationInfo, is placed after them by the default alphabetical sort.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim props As PropertyDescriptorCollection = Nothing
            Dim propsNames(10) As String
            Dim attrs(0) As Attribute

            propsNames(0) = "Application"
            propsNames(1) = "FileSeq"
            propsNames(2) = "FileName"
            propsNames(3) = "FileTypeCode"
            propsNames(4) = "PrintStyleCode"
            propsNames(5) = "AddedBy"
            propsNames(6) = "AddedOn"
            propsNames(7) = "ChangedBy"
            propsNames(8) = "ChangedOn"
            propsNames(9) = "ConcurrencyId"

            attrs(0) = New BindableAttribute(True)

            ' Looks up properties on the type mapped for this class, filtered by the
            ' Bindable(True) attribute array.
            props = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ReportingApplicationFile)), attrs)
            Return props.Sort(propsNames)
        End Function

#End Region
#Region " BusinessObject Extensions "
#End Region

	End Class


End Namespace
