' Holds one online-report entry: a report id, an Application string, a category code, an active
' flag and read-only audit columns. Every property reads and writes through the base Getter and
' Setter under its own name and casts the result to its declared type.
' PersonaSecurityOnlineReports is the collection type. PropertyDescriptors reorders the Bindable
' properties so that the category code sits with the identifying fields instead of after the audit
' block.
Option Strict On
Option Explicit On

Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Logger = Milerel.Logging.Logger
Imports LogManager = Milerel.Logging.LogManager

Namespace PersonaSecurityInfo
	<Serializable()> _
	<System.ComponentModel.Description("Persona Security Online Report")> _
	Public Class PersonaSecurityOnlineReport
		Inherits BusinessObject

		''' <summary>
		''' Shared logger whose only use is tracing the two transient-serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		' Default constructor.
		Public Sub New
			MyBase.New
		End Sub
      
		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New (Container)
		End Sub

		''' <summary>
		''' Row-backed construction: the base receives both the collection and the DataRow.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New (Container, Row)
		End Sub
      
		Public Sub New(ByVal Schema As Schema)
			MyBase.New (Schema)
		End Sub
      
		''' <summary>
		''' Deserialization constructor; restoring state belongs to the base.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New (info, context)
		End Sub 'New
      
		''' <summary>
		''' Links this record to PersonaSecurityOnlineReports as its holding collection.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(PersonaSecurityOnlineReports)
			End Get
		End Property
      
		''' <summary>
		''' No transient state of its own: it logs and calls the base, and the read-side hook below
		''' does the same.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization
		End Sub
    
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties
		End Sub
       
		''' <summary>
		''' The key passed to Getter and Setter must match the property name, or the value goes to
		''' another key.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [ReportId]() As String
			Get
				Return CType(MyBase.Getter("ReportId"),String)
			End Get
			Set
				MyBase.Setter("ReportId", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [Application]() As String
			Get
				Return CType(MyBase.Getter("Application"),String)
			End Get
			Set
				MyBase.Setter("Application", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [ActiveFlag]() As Boolean
			Get
				' Nothing from Getter becomes False under the Boolean conversion.
				Return CType(MyBase.Getter("ActiveFlag"),Boolean)
			End Get
			Set
				MyBase.Setter("ActiveFlag", value)
			End Set
		End Property
	
		''' <summary>
		''' The five audit properties from here on have no setter, so callers cannot assign them
		''' through this class.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property [AddedBy]() As String
			Get
				Return CType(MyBase.Getter("AddedBy"),String)
			End Get
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property [AddedOn]() As Date
			Get
				Return CType(MyBase.Getter("AddedOn"),Date)
			End Get
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property [ChangedBy]() As String
			Get
				Return CType(MyBase.Getter("ChangedBy"),String)
			End Get
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property [ChangedOn]() As Date
			Get
				Return CType(MyBase.Getter("ChangedOn"),Date)
			End Get
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property [ConcurrencyId]() As Long
			Get
				Return CType(MyBase.Getter("ConcurrencyId"),Long)
			End Get
		End Property
	
		''' <summary>
		''' Declared after the audit block, but PropertyDescriptors places this property third.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [ReportCategoryCode]() As String
			Get
				Return CType(MyBase.Getter("ReportCategoryCode"),String)
			End Get
			Set
				MyBase.Setter("ReportCategoryCode", value)
			End Set
		End Property
	
		Public Shared Overloads Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim sortList(9) As String
			Dim attributes(0) As System.Attribute
			' Worked order: ReportId, Application, ReportCategoryCode, ActiveFlag, then the five
			' audit columns. Unlisted Bindable properties would follow after these.
			sortList(0) = "ReportId"
			sortList(1) = "Application"
			sortList(2) = "ReportCategoryCode"
			sortList(3) = "ActiveFlag"
			sortList(4) = "AddedBy"
			sortList(5) = "AddedOn"
			sortList(6) = "ChangedBy"
			sortList(7) = "ChangedOn"
			sortList(8) = "ConcurrencyId"
			attributes(0) = New System.ComponentModel.BindableAttribute(true)
			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(PersonaSecurityOnlineReport)), attributes).Sort(sortList)
		End Function
	End Class
End Namespace
