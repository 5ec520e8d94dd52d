' Defines a serializable business object for one customer special-need record on top of
' BusinessObject. Its properties store and fetch values by name through the base Getter and
' Setter. The audit fields are exposed read-only. PropertyDescriptors returns the Bindable
' properties in a set order for bound displays. The transient-serialization hooks add only a debug
' log line before deferring to the base.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Contract.Common.Misc
Imports Milerel.Logging

Namespace CustomerInfo
   ''' <summary>
   ''' The "Customer Special Need" description is the label component-model tooling can show for
   ''' this type.
   ''' </summary>
   <Serializable()> <DescriptionAttribute("Customer Special Need")> Public Class CustomerSpecialNeed
      Inherits BusinessObject

      #Region "LoggerDefinition"
      ''' <summary>
      ''' One logger for the class, shared by all instances and used only by the two serialization
      ''' overrides.
      ''' </summary>
      Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
      #End Region

      Public Sub New()
         MyBase.New()
      End Sub

      Public Sub New(Container As BusinessObjectCollection)
         ' With no DataRow available, Nothing is passed for the row argument of the base
         ' constructor.
         MyBase.New(Container, Nothing)
      End Sub

      Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
         MyBase.New(Container, Row)
      End Sub

      Public Sub New(Schema As Schema)
         MyBase.New(Schema)
      End Sub

      ''' <summary>
      ''' This constructor signature is what .NET serialization invokes to restore a
      ''' self-serializing type; the base class does the restoring.
      ''' </summary>
      Public Sub New(info As SerializationInfo, context As StreamingContext)
         MyBase.New(info, context)
      End Sub



      Public Overrides ReadOnly Property ContainerType As System.Type
         Get
            ' Links this item type to its collection class, CustomerSpecialNeeds.
            Return GetType(CustomerSpecialNeeds)
         End Get
      End Property

      #Region "Persistance Property Members"

      <Bindable(True)> _
      Public Overridable Property MasterCustomerId As String
         Get
            ' The literal key has to equal the property name, since PropertyDescriptors refers to
            ' the same names.
            Return Getter("MasterCustomerId")
         End Get

         Set(value As String)
            Setter("MasterCustomerId", value)
         End Set
      End Property

      <Bindable(True)> _
      Public Overridable Property SubCustomerId As Integer
         Get
            Return Getter("SubCustomerId")
         End Get

         Set(value As Integer)
            Setter("SubCustomerId", value)
         End Set
      End Property

      <Bindable(True)> _
      Public Overridable Property Subsystem As String
         Get
            Return Getter("Subsystem")
         End Get

         Set(value As String)
            Setter("Subsystem", value)
         End Set
      End Property

      <Bindable(True)> _
      Public Overridable Property Description As String
         Get
            Return Getter("Description")
         End Get

         Set(value As String)
            Setter("Description", value)
         End Set
      End Property

      <Bindable(True)> _
      Public Overridable Property Comments As String
         Get
            Return Getter("Comments")
         End Get

         Set(value As String)
            Setter("Comments", value)
         End Set
      End Property

      <Bindable(True)> _
      Public Overridable ReadOnly Property AddedBy As String
         Get
            ' AddedBy through ConcurrencyId expose only a getter, so these values cannot be
            ' assigned through this class.
            Return Getter("AddedBy")
         End Get

      End Property

      <Bindable(True)> _
      Public Overridable ReadOnly Property AddedOn As DateTime
         Get
            Return Getter("AddedOn")
         End Get

      End Property

      <Bindable(True)> _
      Public Overridable ReadOnly Property ChangedBy As String
         Get
            Return Getter("ChangedBy")
         End Get

      End Property

      <Bindable(True)> _
      Public Overridable ReadOnly Property ChangedOn As DateTime
         Get
            Return Getter("ChangedOn")
         End Get

      End Property

      <Bindable(True)> _
      Public Overridable ReadOnly Property ConcurrencyId As Long
         Get
            Return Getter("ConcurrencyId")
         End Get

      End Property

      <Bindable(True)> _
      Public Overridable Property NeedCode As String
         Get
            Return Getter("NeedCode")
         End Get

         Set(value As String)
            Setter("NeedCode", value)
         End Set
      End Property

      <Bindable(True)> _
      Public Overridable Property NeedTypeCode As String
         Get
            Return Getter("NeedTypeCode")
         End Get

         Set(value As String)
            Setter("NeedTypeCode", value)
         End Set
      End Property

      #End Region

      ''' <summary>
      ''' Returns descriptors ordered by f. The twelve listed names lead in that order, and anything
      ''' else follows in the collection's default order.
      ''' </summary>
      Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
         Dim c As PropertyDescriptorCollection
         Dim f(12) As String
         Dim o(0) As Attribute
         f(0) = "MasterCustomerId"
         f(1) = "SubCustomerId"
         f(2) = "Subsystem"
         ' NeedCode and NeedTypeCode are declared at the end of the class yet placed at positions
         ' 3 and 4, directly after Subsystem.
         f(3) = "NeedCode"
         f(4) = "NeedTypeCode"
         f(5) = "Description"
         f(6) = "Comments"
         f(7) = "AddedBy"
         f(8) = "AddedOn"
         f(9) = "ChangedBy"
         f(10) = "ChangedOn"
         f(11) = "ConcurrencyId"
         ' All persisted properties here are marked Bindable(True), and this attribute goes to
         ' GetProperties alongside the type to match that marking.
         o(0) = New BindableAttribute(True)
         ' The type inspected is the one GetAPITypeForInterface maps CustomerSpecialNeed to, not
         ' necessarily this class itself.
         c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerSpecialNeed)), o)
         Return c.Sort(f)
      End Function

      Protected Overrides Sub AddTransientPropertiesForSerialization()
         ' The log entry precedes the base call, so it is recorded even when the base step fails.
         _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
         MyBase.AddTransientPropertiesForSerialization()
      End Sub

      Protected Overrides Sub DeserializeTransientProperties()
         ' Restoring mirrors saving: a debug line, then the base implementation.
         _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
         MyBase.DeserializeTransientProperties()
      End Sub

   End Class

End Namespace
