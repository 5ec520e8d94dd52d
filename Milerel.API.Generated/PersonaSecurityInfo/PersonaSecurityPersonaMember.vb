' Exposes one persona membership record, which pairs a PersonaCode with a UserId inside an
' organization and unit, as a BusinessObject whose fields are read and written by name through the
' inherited Getter and Setter. Instances belong to a PersonaSecurityPersonaMembers collection. The
' constructors forward to the base, and the serialization hooks log and then defer to it.
' PropertyDescriptors returns the bindable properties in a fixed order for data binding.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel


Namespace PersonaSecurityInfo

 ''' <summary>
 ''' Serializable with the SerializationInfo constructor, so a formatter can rebuild the object.
 ''' </summary>
 <Serializable()> _
 <Description("Persona Security Persona Member")> _
Public Class PersonaSecurityPersonaMember
    Inherits BusinessObject

   Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

   Public Sub New()
      MyBase.New()
   End Sub

   Public Sub New(Container As BusinessObjectCollection)
      ' Nothing as the row attaches the object to its collection without existing row data.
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
         Return GetType(PersonaSecurityPersonaMembers)
      End Get
   End Property

   Protected Overrides Sub AddTransientPropertiesForSerialization()
      _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
      ' Logs and then delegates; the base call must stay, because this override adds nothing else.
      MyBase.AddTransientPropertiesForSerialization()
   End Sub

   Protected Overrides Sub DeserializeTransientProperties()
      _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
      MyBase.DeserializeTransientProperties()
   End Sub

#Region "Public Properties"

     <Bindable(True)> _
   Public Overridable Property PersonaCode() As String
       Get
           ' CStr passes Nothing through, so an unset PersonaCode reads as Nothing.
           Return CStr(Getter("PersonaCode"))
       End Get
       Set
           Setter("PersonaCode", Value)
       End Set
   End Property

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

     ''' <summary>
     ''' The audit fields and ConcurrencyId are read-only here, and nothing in this class sets them.
     ''' </summary>
     <Bindable(True)> _
   Public Overridable ReadOnly Property AddedBy() As String
       Get
           Return CStr(Getter("AddedBy"))
       End Get
   End Property

     <Bindable(True)> _
   Public Overridable ReadOnly Property AddedOn() As Date
       Get
           ' CDate of Nothing gives the default Date, midnight on 1 January of year 1.
           Return CDate(Getter("AddedOn"))
       End Get
   End Property

     <Bindable(True)> _
   Public Overridable ReadOnly Property ChangedBy() As String
       Get
           Return CStr(Getter("ChangedBy"))
       End Get
   End Property

     <Bindable(True)> _
   Public Overridable ReadOnly Property ChangedOn() As Date
       Get
           Return CDate(Getter("ChangedOn"))
       End Get
   End Property

     <Bindable(True)> _
   Public Overridable ReadOnly Property ConcurrencyId() As Long
       Get
           Return CLng(Getter("ConcurrencyId"))
       End Get
   End Property

     <Bindable(True)> _
   Public Overridable Property DefaultFlag() As Boolean
       Get
           ' CBool turns Nothing into False, so a member with no stored DefaultFlag reads as not
           ' default.
           Return CBool(Getter("DefaultFlag"))
       End Get
       Set
           Setter("DefaultFlag", Value)
       End Set
   End Property

#End Region

   Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
      Dim c As PropertyDescriptorCollection
      Dim f(10) As String
      Dim o(0) As System.Attribute
      f(0) = "PersonaCode"
      f(1) = "UserId"
      f(2) = "OrganizationId"
      f(3) = "OrganizationUnitId"
      f(4) = "AddedBy"
      f(5) = "AddedOn"
      f(6) = "ChangedBy"
      f(7) = "ChangedOn"
      f(8) = "ConcurrencyId"
      f(9) = "DefaultFlag"
      ' Attribute filter for the type-cache lookup; all ten properties in this class are marked
      ' Bindable(True).
      o(0) = New BindableAttribute(True)
      c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(PersonaSecurityPersonaMember)), o)
      ' Sort puts the listed names first in array order and any other descriptors after them
      ' alphabetically; here the order matches declaration order.
      Return c.Sort(f)
   End Function

End Class

End Namespace
