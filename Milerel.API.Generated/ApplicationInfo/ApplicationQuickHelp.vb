' Wraps one application quick help entry as a bindable business object whose properties all read
' and write the underlying record by column name through Getter and Setter, converting with CStr,
' CDate or CLng. It keeps no instance state beyond that record, so its serialization overrides
' only log and defer to the base. PropertyDescriptors lists the ten properties for binding in the
' order they are declared.
Imports System.Runtime.Serialization
Imports System.ComponentModel

Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace ApplicationInfo
	<Serializable(), Description("Application Quick Help")> _
	Public Class ApplicationQuickHelp
		Inherits BusinessObject
		
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		
		Public Sub New()
			MyBase.New()
		End Sub
		
		Public Sub New(Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub
		
		Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
			MyBase.New(Container, Row)
		End Sub
		
		Public Sub New(Schema As Schema)
			MyBase.New(Schema)
		End Sub

		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		''' <summary>
		''' Names ApplicationQuickHelpList as the collection type that holds this object.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(ApplicationQuickHelpList)
			End Get
		End Property
		
		''' <summary>
		''' Nothing is added beyond the base because every property here lives in the record. A
		''' field added to this class would need entries here and in DeserializeTransientProperties
		''' to survive serialization, as in ApplicationQuestionAnswer.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub
		
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub
		
		''' <summary>
		''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so this class
		''' never writes them to the record.
		''' </summary>
		<Bindable(True)> _
		Overridable ReadOnly Property AddedBy As String
			Get
			
				Return CStr(Me.Getter("AddedBy"))
			End Get
		End Property
		<Bindable(True)> _
		Overridable ReadOnly Property AddedOn As DateTime
			Get
			
				Return CDate(Me.Getter("AddedOn"))
			End Get
		End Property
		<Bindable(True)> _
		Overridable Property Application As String
			Get
			
				Return CStr(Me.Getter("Application"))
			End Get
			Set(Value As String)
			
				Me.Setter("Application", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable ReadOnly Property ChangedBy As String
			Get
			
				Return CStr(Me.Getter("ChangedBy"))
			End Get
		End Property
		<Bindable(True)> _
		Overridable ReadOnly Property ChangedOn As DateTime
			Get
			
				Return CDate(Me.Getter("ChangedOn"))
			End Get
		End Property
		''' <summary>
		''' ConcurrencyId is read as Long through CLng, unlike the String ConcurrencyId in
		''' ApplicationQuestionAnswer.
		''' </summary>
		<Bindable(True)> _
		Overridable ReadOnly Property ConcurrencyId As Long
			Get
			
				Return CLng(Me.Getter("ConcurrencyId"))
			End Get
		End Property
		<Bindable(True)> _
		Overridable Property HelpText As String
			Get
			
				Return CStr(Me.Getter("HelpText"))
			End Get
			Set(Value As String)
			
				Me.Setter("HelpText", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property Language As String
			Get
			
				Return CStr(Me.Getter("Language"))
			End Get
			Set(Value As String)
			
				Me.Setter("Language", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property RegionDescription As String
			Get
			
				Return CStr(Me.Getter("RegionDescription"))
			End Get
			Set(Value As String)
			
				Me.Setter("RegionDescription", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property RegionName As String
			Get
			
				Return CStr(Me.Getter("RegionName"))
			End Get
			Set(Value As String)
			
				Me.Setter("RegionName", Value)
			End Set
		End Property
		
		''' <summary>
		''' f fixes the bound order, which here matches both the declaration order and alphabetical
		''' order. o carries BindableAttribute(True) as the attribute passed to GetProperties with
		''' the resolved API type.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim c As PropertyDescriptorCollection
			Dim f(10) As String
			Dim o(0) As Attribute
			f(0) = "AddedBy"
			f(1) = "AddedOn"
			f(2) = "Application"
			f(3) = "ChangedBy"
			f(4) = "ChangedOn"
			f(5) = "ConcurrencyId"
			f(6) = "HelpText"
			f(7) = "Language"
			f(8) = "RegionDescription"
			f(9) = "RegionName"
			o(0) = New BindableAttribute(True)
			c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationQuickHelp)), o)
			Return c.Sort(f)
		End Function
		
	End Class
End Namespace
