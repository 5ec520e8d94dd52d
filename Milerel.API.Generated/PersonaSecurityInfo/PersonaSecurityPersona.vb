' Exposes one persona record as a BusinessObject whose fields are stored by name through the
' inherited Getter and Setter, with each getter converting the stored value to the property's
' declared type. The constructors only forward to the base class, which receives a containing
' PersonaSecurityPersonas collection, an optional DataRow, a Schema or serialization data. Both
' serialization hooks write a debug line and then defer to the base. The shared
' PropertyDescriptors function returns the bindable properties in a fixed order for data binding.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel

Namespace PersonaSecurityInfo

 ''' <summary>
 ''' Serializable, together with the SerializationInfo constructor below, lets a formatter rebuild
 ''' an instance; the Description text describes the class through System.ComponentModel.
 ''' </summary>
 <Serializable()> _
 <Description("Persona Security Persona")> _
Public Class PersonaSecurityPersona
    Inherits BusinessObject

   ''' <summary>
   ''' One logger per type, shared by all instances and used only by the two serialization
   ''' overrides.
   ''' </summary>
   Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

   Public Sub New()
      MyBase.New()
   End Sub

   Public Sub New(Container As BusinessObjectCollection)
      ' Passing Nothing as the row attaches the object to the collection with no existing row
      ' data.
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

   ''' <summary>
   ''' Names the collection type that holds these objects.
   ''' </summary>
   Public Overrides ReadOnly Property ContainerType() As System.Type
      Get
         Return GetType(PersonaSecurityPersonas)
      End Get
   End Property

   Protected Overrides Sub AddTransientPropertiesForSerialization()
      _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
      ' The log line comes first and the base call second; this override adds nothing else, so the
      ' base call carries all the work.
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
           ' Conversion happens on read: CStr leaves Nothing as Nothing, so an unset PersonaCode
           ' comes back as Nothing rather than an empty string.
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
   Public Overridable Property ActiveFlag() As Boolean
       Get
           ' If Getter returns Nothing, CBool yields False, so an unset flag reads as inactive.
           Return CBool(Getter("ActiveFlag"))
       End Get
       Set
           Setter("ActiveFlag", Value)
       End Set
   End Property

     ''' <summary>
     ''' AddedBy through ConcurrencyId have no setter, so nothing in this class can change the audit
     ''' and concurrency values.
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
   Public Overridable Property DashboardUrl() As String
       Get
           Return CStr(Getter("DashboardUrl"))
       End Get
       Set
           Setter("DashboardUrl", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property BoDashboardName() As String
       Get
           Return CStr(Getter("BoDashboardName"))
       End Get
       Set
           Setter("BoDashboardName", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property BoDashboardPath() As String
       Get
           Return CStr(Getter("BoDashboardPath"))
       End Get
       Set
           Setter("BoDashboardPath", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property UseSimpleCuscentralFlag() As Boolean
       Get
           Return CBool(Getter("UseSimpleCuscentralFlag"))
       End Get
       Set
           Setter("UseSimpleCuscentralFlag", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property SuppressTaskFlag() As Boolean
       Get
           Return CBool(Getter("SuppressTaskFlag"))
       End Get
       Set
           Setter("SuppressTaskFlag", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property HomePageType() As String
       Get
           Return CStr(Getter("HomePageType"))
       End Get
       Set
           Setter("HomePageType", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property HomePage() As String
       Get
           Return CStr(Getter("HomePage"))
       End Get
       Set
           Setter("HomePage", Value)
       End Set
   End Property

#End Region

   ''' <summary>
   ''' Shared, so it is called on the type rather than on an instance.
   ''' </summary>
   Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
      Dim c As PropertyDescriptorCollection
      Dim f(17) As String
      Dim o(0) As System.Attribute
      f(0) = "PersonaCode"
      f(1) = "PersonaDescription"
      f(2) = "ActiveFlag"
      f(3) = "AddedBy"
      f(4) = "AddedOn"
      f(5) = "ChangedBy"
      f(6) = "ChangedOn"
      f(7) = "ConcurrencyId"
      f(8) = "OrganizationId"
      f(9) = "OrganizationUnitId"
      f(10) = "DashboardUrl"
      f(11) = "BoDashboardName"
      f(12) = "BoDashboardPath"
      f(13) = "UseSimpleCuscentralFlag"
      f(14) = "HomePageType"
      f(15) = "HomePage"
      f(16) = "SuppressTaskFlag"
      ' The single attribute is handed to the type cache as a filter; every property in this class
      ' carries Bindable(True).
      o(0) = New BindableAttribute(True)
      ' The described type is whatever GetAPITypeForInterface returns for this class, which need
      ' not be this class itself.
      c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(PersonaSecurityPersona)), o)
      ' Sort returns a new collection with the named properties first in array order and any
      ' others after them alphabetically; SuppressTaskFlag comes last here even though it is
      ' declared before HomePageType.
      Return c.Sort(f)
   End Function

End Class

End Namespace
