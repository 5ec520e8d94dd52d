' Exposes one reporting user setup record as a bindable business object whose typed properties
' read and write named values through the inherited Getter and Setter, so the string key in each
' accessor is what ties a property to its stored value. Constructors forward to BusinessObject,
' optionally attaching the object to a collection and a DataRow or a Schema, or rebuilding it from
' serialization data. ContainerType names ReportingUserSetupList as the collection type for these
' records. The shared PropertyDescriptors function returns the bindable properties in a fixed
' display order rather than declaration order.
Option Strict Off

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace ReportingInfo
 
	<Serializable(),Description("Reporting User Setup")> _
	Public Class ReportingUserSetup
		Inherits BusinessObject

         ''' <summary>
         ''' Shared by every instance, so the two serialization hooks all log through a single
         ''' logger for the class.
         ''' </summary>
         Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

         ''' <summary>
         ''' Does no work of its own and leaves initialization to the implicit call to the
         ''' BusinessObject parameterless constructor.
         ''' </summary>
         Public Sub New()
         End Sub

         Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Passing Nothing for the row attaches the object to the collection without supplying
            ' a DataRow.
            MyBase.new(Container, Nothing)
         End Sub

         Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.new(Container, Row)
         End Sub

         Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
         End Sub

         Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Serialization constructor that hands info and context straight to the base and adds
            ' nothing of its own.
            MyBase.New(info, context)
         End Sub

         Public Overrides ReadOnly Property ContainerType() As Type
            Get
               ' Tells the base class which collection type holds these objects, so it must stay
               ' in step with the list class.
               Return GetType(ReportingUserSetupList)
            End Get
         End Property

         Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logging is the only extra work here, and the base call below must remain so the
            ' base's own handling still runs.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
         End Sub

         Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            ' Follows the same pattern as the hook above: it logs, then defers entirely to the
            ' base implementation.
            MyBase.DeserializeTransientProperties()
         End Sub

		'Application
		<Bindable(TRUE)> Public Overridable Property Application() As String
   			Get
				' The key passed to Getter must match the key used by Setter in the same property,
				' or the two accessors would work on different values.
				Return CType(Getter("Application"),String)
			End Get
			Set(ByVal Value As String)
			    Setter("Application", Value )
			End Set
		End Property

		'OrganizationId
		<Bindable(TRUE)> Public Overridable Property OrganizationId() As String
   			Get
				Return CType(Getter("OrganizationId"),String)
			End Get
			Set(ByVal Value As String)
			    Setter("OrganizationId", Value )
			End Set
		End Property

		'OrganizationUnitId
		<Bindable(TRUE)> Public Overridable Property OrganizationUnitId() As String
   			Get
				Return CType(Getter("OrganizationUnitId"),String)
			End Get
			Set(ByVal Value As String)
			    Setter("OrganizationUnitId", Value )
			End Set
		End Property

		'SetupCode
		<Bindable(TRUE)> Public Overridable Property SetupCode() As String
   			Get
				Return CType(Getter("SetupCode"),String)
			End Get
			Set(ByVal Value As String)
			    Setter("SetupCode", Value )
			End Set
		End Property

		'Description
		<Bindable(TRUE)> Public Overridable Property Description() As String
   			Get
				Return CType(Getter("Description"),String)
			End Get
			Set(ByVal Value As String)
			    Setter("Description", Value )
			End Set
		End Property

		'HelpText
		<Bindable(TRUE)> Public Overridable Property HelpText() As String
   			Get
				Return CType(Getter("HelpText"),String)
			End Get
			Set(ByVal Value As String)
			    Setter("HelpText", Value )
			End Set
		End Property

		'JobPriority
		<Bindable(TRUE)> Public Overridable Property JobPriority() As Decimal
   			Get
				' CType turns a Nothing result into 0 for Decimal. It likewise gives False for the
				' Boolean flags, DateTime.MinValue for the dates and 0 for Long, so an unset value
				' looks the same as a real default.
				Return CType(Getter("JobPriority"),Decimal)
			End Get
			Set(ByVal Value As Decimal)
			    Setter("JobPriority", Value )
			End Set
		End Property

		'LinkActiveFlag
		<Bindable(TRUE)> Public Overridable Property LinkActiveFlag() As Boolean
   			Get
				Return CType(Getter("LinkActiveFlag"),Boolean)
			End Get
			Set(ByVal Value As Boolean)
			    Setter("LinkActiveFlag", Value )
			End Set
		End Property

		'PublicFlag
		<Bindable(TRUE)> Public Overridable Property PublicFlag() As Boolean
   			Get
				Return CType(Getter("PublicFlag"),Boolean)
			End Get
			Set(ByVal Value As Boolean)
			    Setter("PublicFlag", Value )
			End Set
		End Property

		'PurgeJobFlag
		<Bindable(TRUE)> Public Overridable Property PurgeJobFlag() As Boolean
   			Get
				Return CType(Getter("PurgeJobFlag"),Boolean)
			End Get
			Set(ByVal Value As Boolean)
			    Setter("PurgeJobFlag", Value )
			End Set
		End Property

		'DefaultFlag
		<Bindable(TRUE)> Public Overridable Property DefaultFlag() As Boolean
   			Get
				Return CType(Getter("DefaultFlag"),Boolean)
			End Get
			Set(ByVal Value As Boolean)
			    Setter("DefaultFlag", Value )
			End Set
		End Property

		'AddedBy
		<Bindable(TRUE)> Public Overridable ReadOnly Property AddedBy() As String
   			Get
				' Audit values such as this one expose only a getter, so callers cannot assign
				' them through this class.
				Return CType(Getter("AddedBy"),String)
			End Get
		End Property

		'AddedOn
		<Bindable(TRUE)> Public Overridable ReadOnly Property AddedOn() As DateTime
   			Get
				Return CType(Getter("AddedOn"),DateTime)
			End Get
		End Property

		'ChangedBy
		<Bindable(TRUE)> Public Overridable ReadOnly Property ChangedBy() As String
   			Get
				Return CType(Getter("ChangedBy"),String)
			End Get
		End Property

		'ChangedOn
		<Bindable(TRUE)> Public Overridable ReadOnly Property ChangedOn() As DateTime
   			Get
				Return CType(Getter("ChangedOn"),DateTime)
			End Get
		End Property

		'ConcurrencyId
		<Bindable(TRUE)> Public Overridable ReadOnly Property ConcurrencyId() As Long
   			Get
				' ConcurrencyId is read-only here as well, and no code in this class changes it.
				Return CType(Getter("ConcurrencyId"),Long)
			End Get
		End Property

		'OnFailureAllowNextJobFlag
		<Bindable(TRUE)> Public Overridable Property OnFailureAllowNextJobFlag() As Boolean
   			Get
				Return CType(Getter("OnFailureAllowNextJobFlag"),Boolean)
			End Get
			Set(ByVal Value As Boolean)
			    Setter("OnFailureAllowNextJobFlag", Value )
			End Set
		End Property

		'PrinterName
		<Bindable(TRUE)> Public Overridable Property PrinterName() As String
   			Get
				Return CType(Getter("PrinterName"),String)
			End Get
			Set(ByVal Value As String)
			    Setter("PrinterName", Value )
			End Set
		End Property

		'JobQueue
		<Bindable(TRUE)> Public Overridable Property JobQueue() As String
   			Get
				Return CType(Getter("JobQueue"),String)
			End Get
			Set(ByVal Value As String)
			    Setter("JobQueue", Value )
			End Set
		End Property

		'ParentApplication
		<Bindable(TRUE)> Public Overridable Property ParentApplication() As String
   			Get
				Return CType(Getter("ParentApplication"),String)
			End Get
			Set(ByVal Value As String)
			    Setter("ParentApplication", Value )
			End Set
		End Property

		'ParentSetupCode
		<Bindable(TRUE)> Public Overridable Property ParentSetupCode() As String
   			Get
				Return CType(Getter("ParentSetupCode"),String)
			End Get
			Set(ByVal Value As String)
			    Setter("ParentSetupCode", Value )
			End Set
		End Property

		<Bindable(TRUE)> Public Overridable ReadOnly Property ApplicationInfo() As ReportingApplication
   			Get
				' Unlike the other properties, this one reads an object of type
				' ReportingApplication from the same Getter. It is absent from the ordering array
				' in PropertyDescriptors, so it sorts after all the named properties.
				Return CType(Getter("ApplicationInfo"),ReportingApplication)
			End Get
		End Property

        Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim props As PropertyDescriptorCollection
            Dim first(21) As String
            Dim atts(0) As Attribute

            ' The array sets the display order, and the names listed here come first in this
            ' sequence. For example, PrinterName at index 4 appears right after SetupCode even
            ' though it is declared near the end of the class.
            first(0) = "Application"
            first(1) = "OrganizationId"
            first(2) = "OrganizationUnitId"
            first(3) = "SetupCode"
            first(4) = "PrinterName"
            first(5) = "Description"
            first(6) = "HelpText"
            first(7) = "JobPriority"
            first(8) = "JobQueue"
            first(9) = "ParentApplication"
            first(10) = "ParentSetupCode"
            first(11) = "LinkActiveFlag"
            first(12) = "PublicFlag"
            first(13) = "PurgeJobFlag"
            first(14) = "DefaultFlag"
            first(15) = "AddedBy"
            first(16) = "AddedOn"
            first(17) = "ChangedBy"
            first(18) = "ChangedOn"
            first(19) = "ConcurrencyId"
            first(20) = "OnFailureAllowNextJobFlag"

            ' The single Bindable(True) attribute is passed along with the type, and it matches
            ' the attribute every property above carries.
            atts(0) = New BindableAttribute(True)

            ' The descriptors come from the type that App.GetAPITypeForInterface maps this class
            ' to, and they are fetched through App.TypeCache.
            props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ReportingUserSetup)), atts)

            ' PropertyDescriptorCollection.Sort with a name array returns a new collection in
            ' which the listed names lead in array order. Any remaining property, such as
            ' ApplicationInfo, follows in alphabetical order.
            Return props.Sort(first)
        End Function

     End Class

End Namespace
