' Holds one transcript-control record as a bindable business object. Its typed properties store
' nothing locally: each one reads a named value through the inherited Getter and writes it through
' Setter. Each constructor hands straight to BusinessObject, whether the object is built empty,
' inside a collection, over a DataRow, from a Schema or from serialized data. ContainerType links
' the object to TranscriptCustomerControls, and the shared PropertyDescriptors function gives data
' binding the Bindable properties in a fixed order.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.Runtime.Serialization


Namespace TranscriptInfo
    ''' <summary>
	''' Transcript Customer Control
	''' </summary>
   <Serializable()> _
   <Global.System.ComponentModel.Description("Transcript Customer Control")> _
   Public Class TranscriptCustomerControl
      Inherits BusinessObject

		''' <summary>
		''' Shared by all instances; only the two serialization hooks use it, to trace their calls
		''' against the object's BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.new
		End Sub

		Public Sub New(Container As BusinessObjectCollection)
			MyBase.new(Container)
		End Sub

		Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
			MyBase.new(Container, Row)
		End Sub

		Public Sub New(Schema As Schema)
			MyBase.new(Schema)
		End Sub

		''' <summary>
		''' Serialization constructor with the (SerializationInfo, StreamingContext) signature that
		''' the runtime looks for when it rebuilds a custom-serialized object; all restoring of
		''' state is left to the base.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub

      ''' <summary>
      ''' Tells the base class which collection type holds objects of this class; it returns the
      ''' plural TranscriptCustomerControls type rather than an instance.
      ''' </summary>
      Public Overrides ReadOnly Property ContainerType As System.Type
         Get
			Return GetType(TranscriptCustomerControls)
		End Get
	  End Property

	  ''' <summary>
	  ''' Adds only a debug trace before running the base behaviour, so the serialized output is
	  ''' exactly what BusinessObject produces.
	  ''' </summary>
	  Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
	  End Sub

	  ''' <summary>
	  ''' Like its counterpart above, it logs and then defers to the base, adding no transient state
	  ''' of its own.
	  ''' </summary>
	  Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
	  End Sub

		#Region "Constants"
	
		#End Region

		#Region "Enumerations"
	
		#End Region

		#Region "Fields"
	
		#End Region

		#Region "Keys"
	
		#End Region

		#Region "Relationships"
	
		#End Region

		#Region "Properties"
	
		''' <summary>
		''' The key string in each getter and setter matches the property name and its entry in
		''' PropertyDescriptors. Sort looks properties up by that name, so a rename made in only one
		''' place drops the property out of the ordered block.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property OrganizationId() As String
			Get
				Return CStr(Me.Getter("OrganizationId"))
			End Get
			Set(value As String)
				Me.Setter("OrganizationId", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return CStr(Me.Getter("OrganizationUnitId"))
			End Get
			Set(value As String)
				Me.Setter("OrganizationUnitId", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property MasterCustomerId() As String
			Get
				Return CStr(Me.Getter("MasterCustomerId"))
			End Get
			Set(value As String)
				Me.Setter("MasterCustomerId", value)
			End Set
		End Property

		''' <summary>
		''' If Getter returns Nothing, CInt yields 0, so an unset SubcustomerId reads as 0; a DBNull
		''' value would make the conversion throw instead.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property SubcustomerId() As Integer
			Get
				Return CInt(Me.Getter("SubcustomerId"))
			End Get
			Set(value As Integer)
				Me.Setter("SubcustomerId", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property OfficialTranscriptsPurchased() As Integer
			Get
				Return CInt(Me.Getter("OfficialTranscriptsPurchased"))
			End Get
			Set(value As Integer)
				Me.Setter("OfficialTranscriptsPurchased", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property OfficialTranscriptsPrinted() As Integer
			Get
				Return CInt(Me.Getter("OfficialTranscriptsPrinted"))
			End Get
			Set(value As Integer)
				Me.Setter("OfficialTranscriptsPrinted", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property TotalTranscriptsPrinted() As Integer
			Get
				Return CInt(Me.Getter("TotalTranscriptsPrinted"))
			End Get
			Set(value As Integer)
				Me.Setter("TotalTranscriptsPrinted", value)
			End Set
		End Property

		''' <summary>
		''' CDate turns Nothing into DateTime.MinValue, so an unset date reads as the minimum date
		''' rather than failing.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property SubscriptionServiceUntilDate() As System.DateTime
			Get
				Return CDate(Me.Getter("SubscriptionServiceUntilDate"))
			End Get
			Set(value As System.DateTime)
				Me.Setter("SubscriptionServiceUntilDate", value)
			End Set
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable Property LastPrintDate() As System.DateTime
			Get
				Return CDate(Me.Getter("LastPrintDate"))
			End Get
			Set(value As System.DateTime)
				Me.Setter("LastPrintDate", value)
			End Set
		End Property

		''' <summary>
		''' The audit values from here on have no setter, so this class never assigns them; they
		''' reach the object only through the base class's stored values.
		''' </summary>
		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CStr(Me.Getter("AddedBy"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As System.DateTime
			Get
				Return CDate(Me.Getter("AddedOn"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CStr(Me.Getter("ChangedBy"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As System.DateTime
			Get
				Return CDate(Me.Getter("ChangedOn"))
			End Get
		End Property

		<Global.System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				' CLng maps Nothing to 0, so an object whose concurrency value was never loaded
				' reports 0.
				Return CLng(Me.Getter("ConcurrencyId"))
			End Get
		End Property

        ''' <summary>
        ''' Builds the binding view of this class. It asks TypeCache for the properties of the type
        ''' that GetAPITypeForInterface returns for this class, passing a Bindable(True) attribute,
        ''' and then orders them by the names in f.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection
            Dim c As Global.System.ComponentModel.PropertyDescriptorCollection
            ' In VB, f(14) declares indices 0 to 14, which gives fifteen slots; the fourteen names
            ' below fill 0 to 13.
            Dim f(14) As String
            Dim o(0) As Global.System.Attribute
            f(0) = "OrganizationId"
            f(1) = "OrganizationUnitId"
            f(2) = "MasterCustomerId"
            f(3) = "SubcustomerId"
            f(4) = "OfficialTranscriptsPurchased"
            f(5) = "OfficialTranscriptsPrinted"
            f(6) = "TotalTranscriptsPrinted"
            f(7) = "SubscriptionServiceUntilDate"
            f(8) = "LastPrintDate"
            f(9) = "AddedBy"
            f(10) = "AddedOn"
            f(11) = "ChangedBy"
            f(12) = "ChangedOn"
            f(13) = "ConcurrencyId"
            o(0) = New Global.System.ComponentModel.BindableAttribute(True)
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(TranscriptCustomerControl)), o)
            ' Sort returns a new collection with the named properties first, in array order. For
            ' example, SubcustomerId comes fourth, just ahead of the three transcript counts.
            Return c.Sort(f)
        End Function
		#End Region

		#Region "Methods"
	
		#End Region


	End Class

End Namespace
