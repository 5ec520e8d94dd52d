' Wraps one rate structure default rate record as a business object whose values live in the base
' class and are read and written by column name through Getter and Setter. Each typed property
' casts what Getter returns with CType, so a stored value that can't convert to the declared type
' fails at run time. The audit and concurrency columns have only getters, while the rate,
' organization and subsystem columns can be set. PropertyDescriptors exposes the bindable
' properties in a fixed order for data binding.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports TIMSS.Shared

Namespace ProductInfo

<Serializable>
<Description("Rate Structure Default Rate")>
Public Class RateStructureDefaultRate
	Inherits BusinessObject
	''' <summary>
	''' Shared by every instance; used only to trace the serialization hooks.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	Public Sub New()
		MyBase.New()
	End Sub
	
	''' <summary>
	''' Passes Nothing as the row, so the object joins the collection without a backing DataRow from
	''' this call.
	''' </summary>
	Public Sub New(ByVal Container As BusinessObjectCollection)
		MyBase.New(Container, Nothing)
	End Sub
	
	Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
		MyBase.New(Container, Row)
	End Sub

	Public Sub New(ByVal Schema As Schema)
		MyBase.New(Schema)
	End Sub
	
	''' <summary>
	''' Serialization constructor; the base class restores state from info, and
	''' DeserializeTransientProperties is its hook.
	''' </summary>
	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
              MyBase.New(info, context)
    End Sub
	
	''' <summary>
	''' Names the collection type, RateStructureDefaultRates, that holds objects of this class.
	''' </summary>
	Public Overrides ReadOnly Property ContainerType() As Type
		Get
			Return GetType(RateStructureDefaultRates)
		End Get
	End Property
	
	''' <summary>
	''' Logs and then defers to the base class. An override that adds transient values should keep
	''' the base call so the base state is still written.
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
				''' Has no setter, so callers can't assign this audit value through this class.
				''' </summary>
				<Bindable(True)>
	Public Overridable ReadOnly Property AddedBy() As String
		Get
			Return CType(Getter("AddedBy"), String)
		End Get
	End Property
				
    				<Bindable(True)>
	Public Overridable ReadOnly Property AddedOn() As Date
		Get
			Return CType(Getter("AddedOn"), Date)
		End Get
	End Property
				
    				<Bindable(True)>
	Public Overridable ReadOnly Property ChangedBy() As String
		Get
			Return CType(Getter("ChangedBy"), String)
		End Get
	End Property
				
    				<Bindable(True)>
	Public Overridable ReadOnly Property ChangedOn() As Date
		Get
			Return CType(Getter("ChangedOn"), Date)
		End Get
	End Property
				
    				<Bindable(True)>
	Public Overridable ReadOnly Property ConcurrencyId() As Long
		Get
			Return CType(Getter("ConcurrencyId"), Long)
		End Get
	End Property
				
    				''' <summary>
    				''' The key string must match the name used in PropertyDescriptors; otherwise
    				''' the two lists disagree.
    				''' </summary>
    				<Bindable(True)>
	Public Overridable Property DefaultRateStuctureRateFlag() As Boolean
		Get
			Return CType(Getter("DefaultRateStuctureRateFlag"), Boolean)
		End Get
		Set (value As Boolean)
            Setter("DefaultRateStuctureRateFlag", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property OrganizationId() As String
		Get
			Return CType(Getter("OrganizationId"), String)
		End Get
		Set (value As String)
            Setter("OrganizationId", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property OrganizationUnitId() As String
		Get
			Return CType(Getter("OrganizationUnitId"), String)
		End Get
		Set (value As String)
            Setter("OrganizationUnitId", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property DefaultRateCode() As String
		Get
			Return CType(Getter("DefaultRateCode"), String)
		End Get
		Set (value As String)
            Setter("DefaultRateCode", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property RateStructure() As String
		Get
			Return CType(Getter("RateStructure"), String)
		End Get
		Set (value As String)
            Setter("RateStructure", value)
		End Set
	End Property
				
    				<Bindable(True)>
	Public Overridable Property Subsystem() As String
		Get
			Return CType(Getter("Subsystem"), String)
		End Get
		Set (value As String)
            Setter("Subsystem", value)
		End Set
	End Property
				

    ''' <summary>
    ''' Shadows hides the base member of the same name. The type lookup resolves this class through
    ''' GetAPITypeForInterface before the properties are fetched.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() as PropertyDescriptorCollection
        Dim properties as PropertyDescriptorCollection
        Dim saProperties(11) as string
        Dim attributes (0) As System.Attribute

        saProperties(0) = "AddedBy"
        saProperties(1) = "AddedOn"
        saProperties(2) = "ChangedBy"
        saProperties(3) = "ChangedOn"
        saProperties(4) = "ConcurrencyId"
        saProperties(5) = "DefaultRateCode"
        saProperties(6) = "DefaultRateStuctureRateFlag"
        saProperties(7) = "OrganizationId"
        saProperties(8) = "OrganizationUnitId"
        saProperties(9) = "RateStructure"
        saProperties(10) = "Subsystem"
        ' The attribute array is handed to TypeCache.GetProperties as a Bindable(True) filter.
        attributes(0) = new System.ComponentModel.BindableAttribute(True)
        properties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(getType(RateStructureDefaultRate)), attributes)
        ' Sort with a name array returns a new collection with the named properties first, in
        ' array order. For example, DefaultRateCode comes before DefaultRateStuctureRateFlag.
        Return properties.Sort(saProperties)
    End Function
End Class
End Namespace
