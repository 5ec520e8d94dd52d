' Defines a serializable business object for one customer social score record, built on
' BusinessObject. Each bindable property reads and writes through the base Getter and Setter,
' keyed by the property's own name, so that string is the only link to the stored field.
' PropertyDescriptors gives bound views the Bindable properties in a fixed display order. The two
' transient-serialization overrides only log, then hand off to the base class. ContainerType ties
' the item to its CustomerSocialScores collection.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Contract.Common.Misc
Imports Milerel.Logging

Namespace CustomerInfo
   ''' <summary>
   ''' DescriptionAttribute supplies the readable label "Customer Social Score" that component-model
   ''' tooling can show for the type.
   ''' </summary>
   <Serializable()> <DescriptionAttribute("Customer Social Score")> Public Class CustomerSocialScore
      Inherits BusinessObject

      #Region "LoggerDefinition"
      ''' <summary>
      ''' Created once for the class and shared by every instance; the serialization overrides write
      ''' to it along with the instance's BusinessContext.
      ''' </summary>
      Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
      #End Region

      Public Sub New()
         MyBase.New()
      End Sub

      Public Sub New(Container As BusinessObjectCollection)
         ' Only the owning collection is known here, so Nothing is passed for the row; the next
         ' overload supplies a DataRow.
         MyBase.New(Container, Nothing)
      End Sub

      Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
         MyBase.New(Container, Row)
      End Sub

      Public Sub New(Schema As Schema)
         MyBase.New(Schema)
      End Sub

      ''' <summary>
      ''' .NET serialization calls this signature to rebuild a type that controls its own
      ''' serialization; all restoring work is left to BusinessObject.
      ''' </summary>
      Public Sub New(info As SerializationInfo, context As StreamingContext)
         MyBase.New(info, context)
      End Sub



      Public Overrides ReadOnly Property ContainerType As System.Type
         Get
            ' Names the collection class paired with this item type, matching the
            ' BusinessObjectCollection the constructors accept.
            Return GetType(CustomerSocialScores)
         End Get
      End Property

      #Region "Persistance Property Members"

      <Bindable(True)> _
      Public Overridable Property CustomerSocialScoreId As Long
         Get
            ' The key string must match the property name exactly, because the same name is listed
            ' in PropertyDescriptors below.
            Return Getter("CustomerSocialScoreId")
         End Get

         Set(value As Long)
            Setter("CustomerSocialScoreId", value)
         End Set
      End Property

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
      Public Overridable Property SocialScoreDescription As String
         Get
            Return Getter("SocialScoreDescription")
         End Get

         Set(value As String)
            Setter("SocialScoreDescription", value)
         End Set
      End Property

      <Bindable(True)> _
      Public Overridable Property SocialScore As Decimal
         Get
            Return Getter("SocialScore")
         End Get

         Set(value As Decimal)
            Setter("SocialScore", value)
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
            ' From here through EmployerSubCustomerId the properties have no setter, so callers
            ' can only read them and their values come solely from what Getter returns.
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
      Public Overridable ReadOnly Property EmployerMasterCustomerId As String
         Get
            Return Getter("EmployerMasterCustomerId")
         End Get

      End Property

      <Bindable(True)> _
      Public Overridable ReadOnly Property EmployerSubCustomerId As Integer
         Get
            Return Getter("EmployerSubCustomerId")
         End Get

      End Property

      <Bindable(True)> _
      Public Overridable Property SocialScoreTypeCode As String
         Get
            Return Getter("SocialScoreTypeCode")
         End Get

         Set(value As String)
            Setter("SocialScoreTypeCode", value)
         End Set
      End Property

      <Bindable(True)> _
      Public Overridable Property SocialScoreTypeSubcode As String
         Get
            Return Getter("SocialScoreTypeSubcode")
         End Get

         Set(value As String)
            Setter("SocialScoreTypeSubcode", value)
         End Set
      End Property

      #End Region

      ''' <summary>
      ''' Builds the display order from f. Those names come first, in array order, and any remaining
      ''' descriptors follow in the collection's default, usually alphabetical, order.
      ''' </summary>
      Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
         Dim c As PropertyDescriptorCollection
         Dim f(15) As String
         Dim o(0) As Attribute
         f(0) = "CustomerSocialScoreId"
         f(1) = "MasterCustomerId"
         f(2) = "SubCustomerId"
         ' SocialScoreTypeCode and SocialScoreTypeSubcode are declared last in the class but sit
         ' at positions 3 and 4, so they are listed right after SubCustomerId.
         f(3) = "SocialScoreTypeCode"
         f(4) = "SocialScoreTypeSubcode"
         f(5) = "SocialScoreDescription"
         f(6) = "SocialScore"
         f(7) = "Comments"
         f(8) = "AddedBy"
         f(9) = "AddedOn"
         f(10) = "ChangedBy"
         f(11) = "ChangedOn"
         f(12) = "ConcurrencyId"
         f(13) = "EmployerMasterCustomerId"
         f(14) = "EmployerSubCustomerId"
         ' Every persisted property here carries Bindable(True), and this attribute is passed to
         ' GetProperties together with the type so the lookup can match on that marking.
         o(0) = New BindableAttribute(True)
         ' Descriptors are read from the type GetAPITypeForInterface returns for this class rather
         ' than from GetType(CustomerSocialScore) directly.
         c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerSocialScore)), o)
         Return c.Sort(f)
      End Function

      Protected Overrides Sub AddTransientPropertiesForSerialization()
         ' The message is written before the base call, so it appears even if the base step
         ' throws.
         _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
         MyBase.AddTransientPropertiesForSerialization()
      End Sub

      Protected Overrides Sub DeserializeTransientProperties()
         ' Same pattern on the restoring side: log first, then let BusinessObject do the work.
         _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
         MyBase.DeserializeTransientProperties()
      End Sub

   End Class

End Namespace
