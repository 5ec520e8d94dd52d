' Exposes one row of a persona membership view as a BusinessObject. Each row holds user,
' organization and unit identifiers together with persona code, description, a Selection value,
' DefaultFlag and ActiveFlag, all read and written by field name through Getter and Setter. The
' row lives in a PersonaSecurityPersonaMemberViewList collection. Construction and serialization
' are forwarded to the base with debug logging, and PropertyDescriptors publishes the bindable
' properties in a fixed order.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel

Namespace PersonaSecurityInfo

 ''' <summary>
 ''' Serializable with the SerializationInfo constructor, so a formatter can rebuild the row.
 ''' </summary>
 <Serializable()> _
 <Description("Persona Security Persona Member View")> _
Public Class PersonaSecurityPersonaMemberView
    Inherits BusinessObject

   Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

   Public Sub New()
      MyBase.New()
   End Sub

   Public Sub New(Container As BusinessObjectCollection)
      ' Nothing as the row attaches the object to its collection without row data.
      MyBase.New(Container,Nothing)
   End Sub

   Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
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
         Return GetType(PersonaSecurityPersonaMemberViewList)
      End Get
   End Property

   Protected Overrides Sub AddTransientPropertiesForSerialization()
      _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
      ' The base call after the log line is the only work this override does.
      MyBase.AddTransientPropertiesForSerialization()
   End Sub

   Protected Overrides Sub DeserializeTransientProperties()
      _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
      MyBase.DeserializeTransientProperties()
   End Sub

#Region "Public Properties"

     <Bindable(True)> _
   Public Overridable Property UserId() As String
       Get
           Return CStr(Getter("UserId"))
       End Get
       Set
           Setter("UserId", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property OrganizationId() As String
       Get
           Return CStr(Getter("OrganizationId"))
       End Get
       Set
           Setter("OrganizationId", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property OrganizationUnitId() As String
       Get
           Return CStr(Getter("OrganizationUnitId"))
       End Get
       Set
           Setter("OrganizationUnitId", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property PersonaCode() As String
       Get
           Return CStr(Getter("PersonaCode"))
       End Get
       Set
           Setter("PersonaCode", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property PersonaDescription() As String
       Get
           Return CStr(Getter("PersonaDescription"))
       End Get
       Set
           Setter("PersonaDescription", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property Selection() As String
       Get
           ' Selection is held and returned as text; CStr leaves Nothing unchanged.
           Return CStr(Getter("Selection"))
       End Get
       Set
           Setter("Selection", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property DefaultFlag() As String
       Get
           ' DefaultFlag is a String here, unlike the Boolean DefaultFlag of
           ' PersonaSecurityPersonaMember, so callers compare text; if the stored value is a
           ' Boolean, CStr turns it into "True" or "False".
           Return CStr(Getter("DefaultFlag"))
       End Get
       Set
           Setter("DefaultFlag", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property ActiveFlag() As Boolean
       Get
           ' CBool turns Nothing into False, so an unset ActiveFlag reads as inactive.
           Return CBool(Getter("ActiveFlag"))
       End Get
       Set
           Setter("ActiveFlag", Value)
       End Set
   End Property

#End Region

   Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
      Dim c As PropertyDescriptorCollection
      Dim f(8) As String
      Dim o(0) As System.Attribute
      f(0) = "UserId"
      f(1) = "OrganizationId"
      f(2) = "OrganizationUnitId"
      f(3) = "PersonaCode"
      f(4) = "PersonaDescription"
      f(5) = "Selection"
      f(6) = "DefaultFlag"
      f(7) = "ActiveFlag"
      ' Filter for the type-cache lookup; all eight properties here carry Bindable(True).
      o(0) = New BindableAttribute(True)
      c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(PersonaSecurityPersonaMemberView)), o)
      ' Sort lists these names first in array order, which matches declaration order, and puts any
      ' others after them alphabetically.
      Return c.Sort(f)
   End Function

End Class

End Namespace
