' Exposes a reporting application record as a bindable business object. Most of its values live in
' the base class's named-value store, and each accessor reads or writes them through Getter and
' Setter under a key equal to the property name, then casts to the property's type. Four Friend
' fields hold values that have no setter here, so only code in this assembly can assign them.
' Related records such as files, parameters, run dates, user setups and security info come back
' from the same store as typed objects. PropertyDescriptors supplies the ordered list of bindable
' properties, and the four operation methods at the end throw until a subclass overrides them.
Imports Milerel.API.Core
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace ReportingInfo
	<Serializable()> _
	<Description("Reporting Application")> _
	Public Class ReportingApplication
		Inherits BusinessObject

		''' <summary>
		''' These four values are held directly on the instance, not in the named-value store, so
		''' Getter and Setter never touch them; being Friend with no setters, they are assigned only
		''' from within this assembly.
		''' </summary>
		Friend _CanReportParameterBeRefreshed As Boolean
		Friend _HasRunPermission As Boolean
		Friend _HasViewPermission As Boolean
		Friend _UserSetups As ICodeItemList

        'define a Logger
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region " Constructors / Deserializers "

		''' <summary>
		''' Every constructor only forwards to BusinessObject and adds no state of its own.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			' Nothing is passed as the row, so an object built from a container alone starts
			' without a backing DataRow.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Deserialization constructor with the signature .NET serialization uses for ISerializable
		''' types; restoring state is left entirely to the base.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
        End Sub
#End Region

#Region "Miscellaneous Overrides"

		''' <summary>
		''' Reports the collection type that holds these objects; it must stay in step with
		''' ReportingApplications.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(ReportingApplications)
			End Get
		End Property

#End Region

#Region " Serialization methods "

		''' <summary>
		''' Serialization hook that only logs at debug level and then lets the base add its
		''' transient values; this class adds none of its own.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
             _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' Deserialization counterpart of the hook above, with the same log-then-delegate shape.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
             _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

#End Region

#Region " Business Methods & Properties "

		''' <summary>
		''' Returns the Friend field; Bindable(True) exposes it to data binding even though it
		''' cannot be set through this property.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property CanReportParameterBeRefreshed() As Boolean
			Get
				Return _CanReportParameterBeRefreshed
			End Get
		End Property
        <Bindable(True)> _
        Public Overridable ReadOnly Property HasRunPermission() As Boolean
            Get
                Return _HasRunPermission
            End Get
        End Property
        <Bindable(True)> _
        Public Overridable ReadOnly Property HasViewPermission() As Boolean
            Get
                Return _HasViewPermission
            End Get
        End Property
        ''' <summary>
        ''' Returns the Friend field as-is, so it reads as Nothing until code in this assembly
        ''' assigns it.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property UserSetups() As ICodeItemList
            Get
                Return _UserSetups
            End Get
        End Property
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
		Public Overridable Property ProgramName() As String
			Get
				Return CStr(Me.Getter("ProgramName"))
			End Get
			Set(ByVal value As String)
				Me.Setter("ProgramName", value)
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

		''' <summary>
		''' CDec turns a Nothing from Getter into 0, so an unset priority cannot be told apart from
		''' a stored zero.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property JobPriority() As Decimal
			Get
				Return CDec(Me.Getter("JobPriority"))
			End Get
			Set(ByVal value As Decimal)
				Me.Setter("JobPriority", value)
			End Set
		End Property

		''' <summary>
		''' CBool maps Nothing to False, so an unset flag reads as False.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property AllowKillFlag() As Boolean
			Get
				Return CBool(Me.Getter("AllowKillFlag"))
			End Get
			Set(ByVal value As Boolean)
				Me.Setter("AllowKillFlag", value)
			End Set
		End Property

		''' <summary>
		''' The audit values AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no Setter
		''' call here, so this class gives no way to change them.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CStr(Me.Getter("AddedBy"))
			End Get
		End Property

		''' <summary>
		''' CDate yields DateTime.MinValue when Getter returns Nothing.
		''' </summary>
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
		''' CLng gives 0 for Nothing.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(Me.Getter("ConcurrencyId"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable Property AllowConcurrentRunsFlag() As Boolean
			Get
				Return CBool(Me.Getter("AllowConcurrentRunsFlag"))
			End Get
			Set(ByVal value As Boolean)
				Me.Setter("AllowConcurrentRunsFlag", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property IsOrganizationLevelReportFlag() As Boolean
			Get
				Return CBool(Me.Getter("IsOrganizationLevelReportFlag"))
			End Get
			Set(ByVal value As Boolean)
				Me.Setter("IsOrganizationLevelReportFlag", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property ApplicationTypeCode() As String
			Get
				Return CStr(Me.Getter("ApplicationTypeCode"))
			End Get
			Set(ByVal value As String)
				Me.Setter("ApplicationTypeCode", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property SubmitTypeCode() As String
			Get
				Return CStr(Me.Getter("SubmitTypeCode"))
			End Get
			Set(ByVal value As String)
				Me.Setter("SubmitTypeCode", value)
			End Set
		End Property

		''' <summary>
		''' Child collections and linked objects come from the same store; CType passes Nothing
		''' through and throws InvalidCastException if the stored object is of another type.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ApplicationFiles() As ReportingApplicationFiles
			Get
				Return CType(Me.Getter("ApplicationFiles"), ReportingApplicationFiles)
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ApplicationParameters() As ReportingApplicationParameters
			Get
				Return CType(Me.Getter("ApplicationParameters"), ReportingApplicationParameters)
			End Get
		End Property

		''' <summary>
		''' Fully qualified because the type lives in the PersonaSecurityInfo namespace, which this
		''' file does not import.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property OnlineReportInfo() As Milerel.API.Generated.PersonaSecurityInfo.PersonaSecurityOnlineReport
			Get
				Return CType(Me.Getter("OnlineReportInfo"), Milerel.API.Generated.PersonaSecurityInfo.PersonaSecurityOnlineReport)
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property PSMApplicationInfo() As Milerel.API.Generated.PersonaSecurityInfo.PersonaSecurityApplication
			Get
				Return CType(Me.Getter("PSMApplicationInfo"), Milerel.API.Generated.PersonaSecurityInfo.PersonaSecurityApplication)
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property RunDates() As ReportingRunDates
			Get
				Return CType(Me.Getter("RunDates"), ReportingRunDates)
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property UserSetupBases() As ReportingUserSetupBases
			Get
				Return CType(Me.Getter("UserSetupBases"), ReportingUserSetupBases)
			End Get
		End Property

		<Bindable(True)> _
        Public Overridable ReadOnly Property UserSetupList() As ReportingUserSetupList
            Get
                Return CType(Me.Getter("UserSetupList"), ReportingUserSetupList)
            End Get
        End Property
        ''' <summary>
        ''' Builds the bindable property list in display order: the names listed here come first in
        ''' this sequence, then the collection's default alphabetical sort places any other bindable
        ''' property, such as HasRunPermission or UserSetups.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim props As PropertyDescriptorCollection = Nothing
            Dim propsNames(14) As String
            Dim attrs(0) As Attribute

            propsNames(0) = "Application"
            propsNames(1) = "ApplicationTypeCode"
            propsNames(2) = "ProgramName"
            propsNames(3) = "HelpText"
            propsNames(4) = "JobPriority"
            propsNames(5) = "AllowKillFlag"
            propsNames(6) = "SubmitTypeCode"
            propsNames(7) = "AddedBy"
            propsNames(8) = "AddedOn"
            propsNames(9) = "ChangedBy"
            propsNames(10) = "ChangedOn"
            propsNames(11) = "ConcurrencyId"
            propsNames(12) = "AllowConcurrentRunsFlag"
            propsNames(13) = "IsOrganizationLevelReportFlag"

            ' The single-attribute array limits the lookup to properties marked Bindable(True).
            attrs(0) = New BindableAttribute(True)

            ' Reads properties from the type that GetAPITypeForInterface returns for this class
            ' rather than from ReportingApplication directly.
            props = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ReportingApplication)), attrs)
            ' Example: UserSetups is bindable but not named above, so it comes after the named
            ' entries, while Application, ApplicationTypeCode and ProgramName lead in that order.
            Return props.Sort(propsNames)
        End Function


#End Region
#Region " BusinessObject Extensions "
#End Region
		''' <summary>
		''' Throws NotImplementedException whenever called on this class, as do the three methods
		''' below; a working version exists only where a subclass overrides it, as the exception
		''' message directs.
		''' </summary>
		Public Overridable Function DeleteUserSetUpRecords(Application As String, Setup_Code As String) As String
			Throw New System.NotImplementedException(" DeleteUserSetUpRecords is not implemeted in the generated layer.  Please use the base layer method.")
		End Function
		Public Overridable Function IsTRSJobsExistsForUserSetup(Application As String, Setup_Code As String) As Boolean
			Throw New System.NotImplementedException(" IsTRSJobsExistsForUserSetup is not implemeted in the generated layer.  Please use the base layer method.")
		End Function
		Public Overridable Function IsTRSProcessRunning(Application As String, Setup_Code As String) As Boolean
			Throw New System.NotImplementedException(" IsTRSProcessRunning is not implemeted in the generated layer.  Please use the base layer method.")
		End Function
		Public Overridable Function RefreshReportParameters() As String
			Throw New System.NotImplementedException(" RefreshReportParameters is not implemeted in the generated layer.  Please use the base layer method.")
		End Function
	End Class


End Namespace
