' Wraps one detail entry of a subscription audit statistics record as a business object, with
' typed properties that read and write named values through the base class's Getter and Setter.
' The constructors forward a container, a row, a schema or serialization data to the base, and
' ContainerType ties the object to SubscriptionAuditStatsDetails. PropertyDescriptors returns the
' Bindable(True) properties in the order of its name list.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace SubscriptionInfo

<Serializable()> _
<DescriptionAttribute("Subscription Audit Stats Detail")> _
Public Class SubscriptionAuditStatsDetail
   Inherits BusinessObject
   ''' <summary>
   ''' Shadows the base logger so this class's Debug calls go through its own shared instance.
   ''' </summary>
   Private Shared Shadows ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

   Public Sub New()
      MyBase.New()
   End Sub

   Public Sub New(ByVal Container As BusinessObjectCollection)
      ' Passes Nothing as the row, leaving the object attached to the container with no source
      ' row.
      MyBase.New(Container, Nothing)
   End Sub

   Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
      MyBase.New(Container, Row)
   End Sub

   Public Sub New(ByVal Schema As Schema)
      MyBase.New(Schema)
   End Sub

   Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
   End Sub

   Public Overrides ReadOnly Property ContainerType() As System.Type
      Get
         ' Must name SubscriptionAuditStatsDetails; changing it would tie these objects to another
         ' collection type.
         Return GetType(SubscriptionAuditStatsDetails)
      End Get
   End Property

   Protected Overrides Sub AddTransientPropertiesForSerialization()
      _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
      ' Only the MyBase call does work here; without it the base's transient values would not be
      ' prepared for serialization.
      MyBase.AddTransientPropertiesForSerialization()
   End Sub

   Protected Overrides Sub DeserializeTransientProperties()
      _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
      MyBase.DeserializeTransientProperties()
   End Sub

   <Bindable(True)> _
   Public Overridable ReadOnly Property AddedBy() As String
      Get
         Return CStr(Getter("AddedBy"))
      End Get
   End Property

   <Bindable(True)> _
   Public Overridable ReadOnly Property AddedOn() As Date
      Get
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

   ''' <summary>
   ''' Read-only, so the concurrency value can be read but not assigned through this class.
   ''' </summary>
   <Bindable(True)> _
   Public Overridable ReadOnly Property ConcurrencyId() As Long
      Get
         Return CLng(Getter("ConcurrencyId"))
      End Get
   End Property

   <Bindable(True)> _
   Public Overridable Property Detail1() As String
      Get
         Return CStr(Getter("Detail1"))
      End Get

      Set(ByVal Value As String)
         Setter("Detail1", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property Detail2() As String
      Get
         Return CStr(Getter("Detail2"))
      End Get

      Set(ByVal Value As String)
         Setter("Detail2", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property Paragraph() As String
      Get
         Return CStr(Getter("Paragraph"))
      End Get

      Set(ByVal Value As String)
         Setter("Paragraph", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property StatementDate() As Date
      Get
         Return CDate(Getter("StatementDate"))
      End Get

      Set(ByVal Value As Date)
         Setter("StatementDate", Value)
      End Set
   End Property

   <Bindable(True)> _
   Public Overridable Property SubAuditStatsDetailId() As Long
      Get
         Return CLng(Getter("SubAuditStatsDetailId"))
      End Get

      Set(ByVal Value As Long)
         Setter("SubAuditStatsDetailId", Value)
      End Set
   End Property

   ''' <summary>
   ''' Carries the same name and type as SubscriptionAuditStats.SubAuditStatsId, and the Setter
   ''' makes it assignable here.
   ''' </summary>
   <Bindable(True)> _
   Public Overridable Property SubAuditStatsId() As Long
      Get
         Return CLng(Getter("SubAuditStatsId"))
      End Get

      Set(ByVal Value As Long)
         Setter("SubAuditStatsId", Value)
      End Set
   End Property

   Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
      ' Reads the Bindable(True) properties of the type that App.GetAPITypeForInterface maps for
      ' this class.
      Dim pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(SubscriptionAuditStatsDetail)), {New BindableAttribute(True)})

      Dim propertyNames() As String = {
         "AddedBy", _
         "AddedOn", _
         "ChangedBy", _
         "ChangedOn", _
         "ConcurrencyId", _
         "Detail1", _
         "Detail2", _
         "Paragraph", _
         "StatementDate", _
         "SubAuditStatsDetailId", _
         "SubAuditStatsId"}

      ' Sort takes the name array, so descriptors come back in the order of propertyNames; a new
      ' property also needs a place in that array.
      Return pdc.Sort(propertyNames)
   End Function

End Class
End Namespace
