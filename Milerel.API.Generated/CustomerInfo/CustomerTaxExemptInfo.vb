' Defines a serializable business object for a customer's tax-exemption record, built on
' BusinessObject. The record covers a date range, an exemption id, a country and state, and an
' active flag. Values are stored and retrieved by property name through the base Getter and
' Setter, and the audit fields are read-only. PropertyDescriptors returns the Bindable properties
' in a chosen order for bound views, and the transient-serialization overrides log before calling
' the base.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Contract.Common.Misc
Imports Milerel.Logging

Namespace CustomerInfo
   ''' <summary>
   ''' "Customer Tax Exempt Info" is the description that component-model tooling can show for this
   ''' type.
   ''' </summary>
   <Serializable()> <DescriptionAttribute("Customer Tax Exempt Info")> Public Class CustomerTaxExemptInfo
      Inherits BusinessObject

      #Region "LoggerDefinition"
      ''' <summary>
      ''' Created once for the class and shared across instances; only the serialization overrides
      ''' use it.
      ''' </summary>
      Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
      #End Region

      Public Sub New()
         MyBase.New()
      End Sub

      Public Sub New(Container As BusinessObjectCollection)
         ' No row is supplied, so Nothing stands in for the base constructor's row argument.
         MyBase.New(Container, Nothing)
      End Sub

      Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
         MyBase.New(Container, Row)
      End Sub

      Public Sub New(Schema As Schema)
         MyBase.New(Schema)
      End Sub

      ''' <summary>
      ''' This signature is what .NET serialization calls to restore a self-serializing type; the
      ''' work itself is in BusinessObject.
      ''' </summary>
      Public Sub New(info As SerializationInfo, context As StreamingContext)
         MyBase.New(info, context)
      End Sub



      Public Overrides ReadOnly Property ContainerType As System.Type
         Get
            ' The collection class paired with this item type is CustomerTaxExemptInfoList.
            Return GetType(CustomerTaxExemptInfoList)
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
      Public Overridable Property SubCustomerId As String
         Get
            ' SubCustomerId is typed String here, whereas the other classes in this namespace
            ' declare it Integer; callers must pass text.
            Return Getter("SubCustomerId")
         End Get

         Set(value As String)
            Setter("SubCustomerId", value)
         End Set
      End Property

      <Bindable(True)> _
      Public Overridable Property BeginDate As DateTime
         Get
            Return Getter("BeginDate")
         End Get

         Set(value As DateTime)
            Setter("BeginDate", value)
         End Set
      End Property

      ''' <summary>
      ''' BeginDate and EndDate are set independently, each going straight to Setter.
      ''' </summary>
      <Bindable(True)> _
      Public Overridable Property EndDate As DateTime
         Get
            Return Getter("EndDate")
         End Get

         Set(value As DateTime)
            Setter("EndDate", value)
         End Set
      End Property

      <Bindable(True)> _
      Public Overridable Property TaxExemptId As String
         Get
            Return Getter("TaxExemptId")
         End Get

         Set(value As String)
            Setter("TaxExemptId", value)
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
      Public Overridable ReadOnly Property ConcurrencyId As String
         Get
            ' ConcurrencyId is read-only and typed String in this class, while its siblings expose
            ' it as Long.
            Return Getter("ConcurrencyId")
         End Get

      End Property

      <Bindable(True)> _
      Public Overridable Property CustomerTaxExemptId As String
         Get
            Return Getter("CustomerTaxExemptId")
         End Get

         Set(value As String)
            Setter("CustomerTaxExemptId", value)
         End Set
      End Property

      <Bindable(True)> _
      Public Overridable Property ActiveFlag As Boolean
         Get
            ' The flag is settable and stored under the key "ActiveFlag" like any other property.
            Return Getter("ActiveFlag")
         End Get

         Set(value As Boolean)
            Setter("ActiveFlag", value)
         End Set
      End Property

      <Bindable(True)> _
      Public Overridable Property CountryCode As String
         Get
            Return Getter("CountryCode")
         End Get

         Set(value As String)
            Setter("CountryCode", value)
         End Set
      End Property

      <Bindable(True)> _
      Public Overridable Property State As String
         Get
            Return Getter("State")
         End Get

         Set(value As String)
            Setter("State", value)
         End Set
      End Property

      #End Region

      ''' <summary>
      ''' Builds the display order from f. The fifteen listed names lead in that order, and any
      ''' other descriptors follow in the default order.
      ''' </summary>
      Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
         Dim c As PropertyDescriptorCollection
         Dim f(15) As String
         Dim o(0) As Attribute
         f(0) = "MasterCustomerId"
         f(1) = "SubCustomerId"
         f(2) = "BeginDate"
         f(3) = "EndDate"
         f(4) = "TaxExemptId"
         ' CountryCode and State are declared last in the class but placed at positions 5 and 6,
         ' just after TaxExemptId. CustomerTaxExemptId and ActiveFlag stay at the end, at
         ' positions 13 and 14.
         f(5) = "CountryCode"
         f(6) = "State"
         f(7) = "Comments"
         f(8) = "AddedBy"
         f(9) = "AddedOn"
         f(10) = "ChangedBy"
         f(11) = "ChangedOn"
         f(12) = "ConcurrencyId"
         f(13) = "CustomerTaxExemptId"
         f(14) = "ActiveFlag"
         o(0) = New BindableAttribute(True)
         ' Descriptors come from the type GetAPITypeForInterface maps this class to, matched using
         ' the Bindable(True) attribute placed in o.
         c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerTaxExemptInfo)), o)
         Return c.Sort(f)
      End Function

      Protected Overrides Sub AddTransientPropertiesForSerialization()
         ' Logging before the base call means the entry is written even if serialization in the
         ' base throws.
         _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
         MyBase.AddTransientPropertiesForSerialization()
      End Sub

      Protected Overrides Sub DeserializeTransientProperties()
         ' Restoring follows the same order as saving: a debug line, then the base implementation.
         _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
         MyBase.DeserializeTransientProperties()
      End Sub

   End Class

End Namespace
