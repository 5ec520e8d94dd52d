' Wraps one schema definition row as a bindable business object. Every property reads or writes a
' row column by name through the base Getter and Setter, with a fixed conversion on each read. The
' class has no field-backed values, so its serialization hooks only log and defer to the base.
' PropertyDescriptors returns the Bindable properties in the order listed in f.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace ApplicationInfo
	<Serializable()>
    <Description("Application Schema Definition")>
    public class ApplicationSchemaDefinition
		Inherits Milerel.API.Core.BusinessObject

		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		
		Public Sub New()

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

		Public Overrides ReadOnly Property ContainerType() As System.Type
    Get
      ' Pairs this class with ApplicationSchemaDefinitions as its collection type.
      Return GetType(Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinitions)
    End Get
    End Property

		'Supports Property Transient Behavior (SERIALIZATION SUPPORT ONLY)
		Protected Overrides Sub AddTransientPropertiesForSerialization()
		  _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")  
			' The class holds no transient values of its own, so only the base list is built. Any
			' new field-backed property would need an entry here and a matching read in
			' DeserializeTransientProperties, as in ApplicationResource.
			MyBase.AddTransientPropertiesForSerialization()

		End Sub

		'Supports Property Transient Behavior (SERIALIZATION SUPPORT ONLY)
		Protected Overrides Sub DeserializeTransientProperties()
		  _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")  
			' Nothing is read back beyond what the base restores, mirroring the empty
			' serialization hook above.
			MyBase.DeserializeTransientProperties()

		End Sub

		''' <summary>
		''' AddedBy through ConcurrencyId are read-only; only the six properties from CustomFlag to
		''' UsedByModules have setters.
		''' </summary>
		<Bindable(true)>
    Public Overridable ReadOnly Property AddedBy() As String
      Get
        Return CStr(Me.Getter("AddedBy"))
      End Get
    End Property


		<Bindable(true)>
    Public Overridable ReadOnly Property AddedOn() As Date
      Get
        Return CDate(Me.Getter("AddedOn"))
      End Get
    End Property


		<Bindable(true)>
    Public Overridable ReadOnly Property ChangedBy() As String
      Get
        Return CStr(Me.Getter("ChangedBy"))
      End Get
    End Property


		<Bindable(true)>
    Public Overridable ReadOnly Property ChangedOn() As Date
      Get
        Return CDate(Me.Getter("ChangedOn"))
      End Get
    End Property


		<Bindable(true)>
    Public Overridable ReadOnly Property ConcurrencyId() As Long
      Get
        ' CLng throws InvalidCastException when the stored value cannot be converted to a Long,
        ' such as a non-numeric string.
        Return CLng(Me.Getter("ConcurrencyId"))
      End Get
    End Property


		<Bindable(true)>
    Public Overridable Property CustomFlag() As Boolean
      Get
        ' CBool accepts either a numeric value, where any nonzero number gives True, or a
        ' "True"/"False" string.
        Return CBool(Me.Getter("CustomFlag"))
      End Get
      Set(value As Boolean)
        Setter("CustomFlag", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property ObjectDescription() As String
      Get
        Return CStr(Me.Getter("ObjectDescription"))
      End Get
      Set(value As String)
        Setter("ObjectDescription", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property ObjectName() As String
      Get
        Return CStr(Me.Getter("ObjectName"))
      End Get
      Set(value As String)
        Setter("ObjectName", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property ObjectType() As String
      Get
        Return CStr(Me.Getter("ObjectType"))
      End Get
      Set(value As String)
        Setter("ObjectType", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property Purpose() As String
      Get
        Return CStr(Me.Getter("Purpose"))
      End Get
      Set(value As String)
        Setter("Purpose", Value)
      End Set
    End Property


		<Bindable(true)>
    Public Overridable Property UsedByModules() As String
      Get
        Return CStr(Me.Getter("UsedByModules"))
      End Get
      Set(value As String)
        Setter("UsedByModules", Value)
      End Set
    End Property


    ''' <summary>
    ''' Uses the same scheme as the other classes: Bindable(True) filtering through TypeCache, then
    ''' Sort(f) for the order.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
      Dim c As PropertyDescriptorCollection
      Dim f(11) As String
      Dim o(0) As Attribute
      ' The eleven names in f cover every Bindable property declared in this class, so no unlisted
      ' property trails after them.
      f(0) = "AddedBy"
      f(1) = "AddedOn"
      f(2) = "ChangedBy"
      f(3) = "ChangedOn"
      f(4) = "ConcurrencyId"
      f(5) = "CustomFlag"
      f(6) = "ObjectDescription"
      f(7) = "ObjectName"
      f(8) = "ObjectType"
      f(9) = "Purpose"
      f(10) = "UsedByModules"
      o(0) = New BindableAttribute(True)
      c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationSchemaDefinition)), o)
      Return c.Sort(f)
    End Function

	End Class

End Namespace
