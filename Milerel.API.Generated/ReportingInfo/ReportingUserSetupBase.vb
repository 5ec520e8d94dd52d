' Exposes a reporting user setup record as a bindable business object with fewer properties than
' ReportingUserSetup: it has no organization ids, no OnFailureAllowNextJobFlag and no
' ApplicationInfo. Each typed property reads and writes a named value through the inherited Getter
' and Setter, and the constructors forward to BusinessObject. ContainerType names
' ReportingUserSetupBases as its collection type. PropertyDescriptors returns the bindable
' properties in a fixed order that differs from their declaration order.
Option Strict Off

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace ReportingInfo
 
	<Serializable(),Description("Reporting User Setup Base")> _
	Public Class ReportingUserSetupBase
		Inherits BusinessObject

         ''' <summary>
         ''' One shared logger serves the whole class, and only the two serialization hooks use it.
         ''' </summary>
         Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

         Public Sub New()
         End Sub

         Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Attaches the object to the given collection while passing Nothing in place of a
            ' DataRow.
            MyBase.new(Container, Nothing)
         End Sub

         Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.new(Container, Row)
         End Sub

         Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
         End Sub

         Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Serialization constructor that simply forwards info and context to the base.
            MyBase.New(info, context)
         End Sub

         Public Overrides ReadOnly Property ContainerType() As Type
            Get
               ' The collection type is ReportingUserSetupBases, not ReportingUserSetupList, so
               ' objects of the two classes belong to different collection types.
               Return GetType(ReportingUserSetupBases)
            End Get
         End Property

         Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs and then defers to the base, and removing the base call would skip the base's
            ' own handling of transient properties.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
         End Sub

         Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            ' Mirrors the hook above for the deserialization side: it logs, then calls the base.
            MyBase.DeserializeTransientProperties()
         End Sub

		'Application
		<Bindable(TRUE)> Public Overridable Property Application() As String
   			Get
				' Each property's string key must be identical in its Getter and Setter calls, and
				' nothing in the code enforces that match.
				Return CType(Getter("Application"),String)
			End Get
			Set(ByVal Value As String)
			    Setter("Application", Value )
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
				' A Nothing result becomes 0 through CType here, and the Boolean flags below turn
				' it into False.
				Return CType(Getter("JobPriority"),Decimal)
			End Get
			Set(ByVal Value As Decimal)
			    Setter("JobPriority", Value )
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
				Return CType(Getter("AddedBy"),String)
			End Get
		End Property

		'AddedOn
		<Bindable(TRUE)> Public Overridable ReadOnly Property AddedOn() As DateTime
   			Get
				' AddedOn, like ChangedOn, has only a getter, and CType turns a Nothing result
				' into DateTime.MinValue.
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
				' ConcurrencyId has no setter, so it cannot be changed through this class.
				Return CType(Getter("ConcurrencyId"),Long)
			End Get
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

		'JobQueue
		<Bindable(TRUE)> Public Overridable Property JobQueue() As String
   			Get
				Return CType(Getter("JobQueue"),String)
			End Get
			Set(ByVal Value As String)
			    Setter("JobQueue", Value )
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

        Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim props As PropertyDescriptorCollection
            Dim first(18) As String
            Dim atts(0) As Attribute

            ' The display order runs Application, SetupCode and PrinterName first, then the
            ' descriptive fields, parent keys and flags, with the audit fields last. For example,
            ' SetupCode is declared after ConcurrencyId but is shown second.
            first(0) = "Application"
            first(1) = "SetupCode"
            first(2) = "PrinterName"
            first(3) = "Description"
            first(4) = "HelpText"
            first(5) = "JobPriority"
            first(6) = "JobQueue"
            first(7) = "ParentApplication"
            first(8) = "ParentSetupCode"
            first(9) = "LinkActiveFlag"
            first(10) = "PublicFlag"
            first(11) = "PurgeJobFlag"
            first(12) = "DefaultFlag"
            first(13) = "AddedBy"
            first(14) = "AddedOn"
            first(15) = "ChangedBy"
            first(16) = "ChangedOn"
            first(17) = "ConcurrencyId"

            ' Bindable(True) is the one attribute passed alongside the type when the descriptors
            ' are fetched.
            atts(0) = New BindableAttribute(True)

            ' Fetches descriptors for the type that App.GetAPITypeForInterface maps this class to,
            ' through App.TypeCache.
            props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ReportingUserSetupBase)), atts)

            ' Sort puts the listed names first in array order, and any property not in the array
            ' follows alphabetically.
            Return props.Sort(first)
        End Function

     End Class

End Namespace
