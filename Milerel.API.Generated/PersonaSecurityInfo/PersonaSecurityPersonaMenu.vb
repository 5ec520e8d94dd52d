Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel

Namespace PersonaSecurityInfo

 ''' <summary>
 ''' One menu entry shown to a persona. It has the same fields as PersonaSecurityPersonaMenuBase,
 ''' plus OrganizationId and OrganizationUnitId.
 ''' </summary>
 <Serializable()> _
 <Description("Persona Security Persona Menu")> _
Public Class PersonaSecurityPersonaMenu
    Inherits BusinessObject

   ''' <summary>
   ''' One logger shared by every instance; only the two serialization overrides below use it, and
   ''' each writes a debug entry tagged with the instance's BusinessContext.
   ''' </summary>
   Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

   ''' <summary>
   ''' None of the constructors set state of their own: each forwards its arguments to the matching
   ''' BusinessObject constructor, so all field storage and defaults come from the base.
   ''' </summary>
   Public Sub New()
      MyBase.New()
   End Sub

   Public Sub New(Container As BusinessObjectCollection)
      ' Same as the two-argument form with no DataRow passed.
      MyBase.New(Container,Nothing)
   End Sub

   ''' <summary>
   ''' Row is handed to the base unchanged; the property getters below read whatever values the base
   ''' takes from it under the same field names.
   ''' </summary>
   Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
      MyBase.New(Container, Row)
   End Sub

   Public Sub New(Schema As Schema)
      MyBase.New(Schema)
   End Sub

   ''' <summary>
   ''' This is the signature .NET serialization calls when deserializing a type that implements
   ''' ISerializable; it only forwards info and context, so restored values come entirely from the
   ''' base.
   ''' </summary>
   Public Sub New(info As SerializationInfo, context As StreamingContext)
      MyBase.New(info, context)
   End Sub

   Public Overrides ReadOnly Property ContainerType() As System.Type
      Get
         ' Must name the menu collection class that holds these records.
         Return GetType(PersonaSecurityPersonaMenus)
      End Get
   End Property

   Protected Overrides Sub AddTransientPropertiesForSerialization()
      _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
      ' Logs, then defers to the base. Keep the MyBase call so the base still runs.
      MyBase.AddTransientPropertiesForSerialization()
   End Sub

   ''' <summary>
   ''' Counterpart of AddTransientPropertiesForSerialization, run when the object is read back; it
   ''' logs and then lets the base restore its transient data.
   ''' </summary>
   Protected Overrides Sub DeserializeTransientProperties()
      _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
      MyBase.DeserializeTransientProperties()
   End Sub

#Region "Public Properties"

     <Bindable(True)> _
   Public Overridable Property MenuId() As Long
       Get
           ' CLng turns a Nothing value into 0 and throws InvalidCastException on DBNull. The same
           ' applies to ParentMenuId.
           Return CLng(Getter("MenuId"))
       End Get
       Set
           ' Every setter passes its value boxed under a string key, and the getter of the same
           ' property reads back by that key; renaming one key without the other would make the
           ' pair read and write different fields.
           Setter("MenuId", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property PersonaCode() As String
       Get
           ' CStr turns a Nothing stored value into Nothing, so callers of the string properties
           ' must expect Nothing as well as text.
           Return CStr(Getter("PersonaCode"))
       End Get
       Set
           Setter("PersonaCode", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property ParentMenuId() As Long
       Get
           Return CLng(Getter("ParentMenuId"))
       End Get
       Set
           Setter("ParentMenuId", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property ActiveFlag() As Boolean
       Get
           ' CBool maps a Nothing value to False, so an unset flag reads as inactive.
           Return CBool(Getter("ActiveFlag"))
       End Get
       Set
           Setter("ActiveFlag", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property DisplayOrder() As Integer
       Get
           ' A stored value outside the Integer range makes CInt throw OverflowException.
           Return CInt(Getter("DisplayOrder"))
       End Get
       Set
           ' The setter takes an Integer, so values written through it always fit the CInt
           ' conversion in the getter; only values placed in storage by other paths can overflow.
           Setter("DisplayOrder", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property MenuCaption() As String
       Get
           Return CStr(Getter("MenuCaption"))
       End Get
       Set
           Setter("MenuCaption", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property ImageName() As String
       Get
           Return CStr(Getter("ImageName"))
       End Get
       Set
           Setter("ImageName", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property Command() As String
       Get
           Return CStr(Getter("Command"))
       End Get
       Set
           Setter("Command", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property TooltipText() As String
       Get
           Return CStr(Getter("TooltipText"))
       End Get
       Set
           Setter("TooltipText", Value)
       End Set
   End Property

     <Bindable(True)> _
   Public Overridable Property AccesspointCode() As String
       Get
           Return CStr(Getter("AccesspointCode"))
       End Get
       Set
           Setter("AccesspointCode", Value)
       End Set
   End Property

     ''' <summary>
     ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter here, so their
     ''' values can reach the object only through the base, for example from the DataRow or from
     ''' deserialization.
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
           ' CDate maps a Nothing value to the default Date, midnight on 1 January of year 1,
           ' rather than throwing; ChangedOn behaves the same.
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

     ''' <summary>
     ''' Unlike MenuId and ParentMenuId, both organization identifiers are typed as String and go
     ''' through CStr.
     ''' </summary>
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

#End Region

   ''' <summary>
   ''' Shared, so the descriptor list can be built without an instance; it reflects over the API
   ''' type that the application maps to this class, which may differ from this class itself.
   ''' </summary>
   Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
      Dim c As PropertyDescriptorCollection
      Dim f(17) As String
      ' A single attribute serves as the filter, so a property is collected only if it carries
      ' Bindable(True), as every property in the region above does.
      Dim o(0) As System.Attribute
      ' Indices 0 to 14 match PersonaSecurityPersonaMenuBase. The organization fields follow at 15
      ' and 16.
      f(0) = "MenuId"
      f(1) = "PersonaCode"
      f(2) = "ParentMenuId"
      f(3) = "ActiveFlag"
      f(4) = "DisplayOrder"
      f(5) = "MenuCaption"
      f(6) = "ImageName"
      f(7) = "Command"
      f(8) = "TooltipText"
      f(9) = "AccesspointCode"
      f(10) = "AddedBy"
      f(11) = "AddedOn"
      f(12) = "ChangedBy"
      f(13) = "ChangedOn"
      f(14) = "ConcurrencyId"
      f(15) = "OrganizationId"
      f(16) = "OrganizationUnitId"
      ' For example, if the mapped type exposed a further bindable property absent from f, the
      ' sorted result would list MenuId through OrganizationUnitId first and that property after
      ' them.
      o(0) = New BindableAttribute(True)
      ' Only Bindable(True) properties of the mapped API type are collected.
      c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(PersonaSecurityPersonaMenu)), o)
      ' Names in f come first in this order. Unlisted bindable properties follow in default order.
      Return c.Sort(f)
   End Function

End Class

End Namespace
