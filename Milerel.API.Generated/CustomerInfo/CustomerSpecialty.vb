' Defines a serializable business object for one customer specialty record, derived from
' BusinessObject. Each property passes its own name to the base Getter or Setter to reach the
' stored value. The audit fields have getters only. PropertyDescriptors exposes the Bindable
' properties in a fixed order, and the transient-serialization overrides log and then defer to the
' base.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Contract.Common.Misc
Imports Milerel.Logging

Namespace CustomerInfo
   ''' <summary>
   ''' "Customer Specialty" is the description that component-model tooling can display for this
   ''' type.
   ''' </summary>
   <Serializable()> <DescriptionAttribute("Customer Specialty")> Public Class CustomerSpecialty
      Inherits BusinessObject

      #Region "LoggerDefinition"
      ''' <summary>
      ''' Shared by every instance of the class and written to only from the serialization
      ''' overrides.
      ''' </summary>
      Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
      #End Region

      Public Sub New()
         MyBase.New()
      End Sub

      Public Sub New(Container As BusinessObjectCollection)
         ' The row is not known at this point, so Nothing is forwarded in its place.
         MyBase.New(Container, Nothing)
      End Sub

      Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
         MyBase.New(Container, Row)
      End Sub

      Public Sub New(Schema As Schema)
         MyBase.New(Schema)
      End Sub

      ''' <summary>
      ''' .NET serialization looks for this signature when rebuilding a type that handles its own
      ''' serialization; BusinessObject performs the restore.
      ''' </summary>
      Public Sub New(info As SerializationInfo, context As StreamingContext)
         MyBase.New(info, context)
      End Sub



      Public Overrides ReadOnly Property ContainerType As System.Type
         Get
            ' Pairs this item type with the CustomerSpecialties collection class.
            Return GetType(CustomerSpecialties)
         End Get
      End Property

      #Region "Persistance Property Members"

      <Bindable(True)> _
      Public Overridable Property MasterCustomerId As String
         Get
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
      Public Overridable Property RecordedDate As DateTime
         Get
            ' RecordedDate can be set by callers, unlike AddedOn and ChangedOn further down, which
            ' are read-only.
            Return Getter("RecordedDate")
         End Get

         Set(value As DateTime)
            Setter("RecordedDate", value)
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
            ' The properties from AddedBy to ConcurrencyId have no setter and only report what
            ' Getter returns.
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
      Public Overridable Property CustomerSpecialtyCode As String
         Get
            Return Getter("CustomerSpecialtyCode")
         End Get

         Set(value As String)
            Setter("CustomerSpecialtyCode", value)
         End Set
      End Property

      <Bindable(True)> _
      Public Overridable Property SpecialtyStatusCode As String
         Get
            Return Getter("SpecialtyStatusCode")
         End Get

         Set(value As String)
            Setter("SpecialtyStatusCode", value)
         End Set
      End Property

      #End Region

      ''' <summary>
      ''' Orders the Bindable descriptors by the names in f, with any unlisted ones following in the
      ''' collection's default order.
      ''' </summary>
      Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
         Dim c As PropertyDescriptorCollection
         Dim f(11) As String
         Dim o(0) As Attribute
         f(0) = "MasterCustomerId"
         f(1) = "SubCustomerId"
         ' CustomerSpecialtyCode and SpecialtyStatusCode come last in the class but are listed at
         ' positions 2 and 3, ahead of RecordedDate.
         f(2) = "CustomerSpecialtyCode"
         f(3) = "SpecialtyStatusCode"
         f(4) = "RecordedDate"
         f(5) = "Comments"
         f(6) = "AddedBy"
         f(7) = "AddedOn"
         f(8) = "ChangedBy"
         f(9) = "ChangedOn"
         f(10) = "ConcurrencyId"
         o(0) = New BindableAttribute(True)
         ' Lookup runs on the type GetAPITypeForInterface returns for CustomerSpecialty and passes
         ' the Bindable(True) attribute that every persisted property here carries.
         c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerSpecialty)), o)
         Return c.Sort(f)
      End Function

      Protected Overrides Sub AddTransientPropertiesForSerialization()
         ' Because it is logged before the base call, the entry survives a failure in the base
         ' step.
         _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
         MyBase.AddTransientPropertiesForSerialization()
      End Sub

      Protected Overrides Sub DeserializeTransientProperties()
         ' On the restoring side the pattern is the same: log, then defer to the base.
         _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
         MyBase.DeserializeTransientProperties()
      End Sub

   End Class

End Namespace
