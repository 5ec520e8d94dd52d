' Holds one row of address field settings as a business object, with every property read and
' written by column name through the base Getter and Setter. The settings are a record type, field
' name, caption, line and position, delimiter, prefix, screen and label flags, required flag and
' maximum length. It keeps no field-backed state of its own, so its transient-property overrides
' only log and defer to the base. PropertyDescriptors returns the bindable properties in a fixed
' column order.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports TIMSS.Shared
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo
   ''' <summary> 
   ''' CustomerAddressDetailStructure provides a list of attributes with formatting instructions 
   ''' for customer address detail fields. 
   ''' </summary>
   <Serializable(), DescriptionAttribute("Customer Address Detail Structure")> Public Class CustomerAddressDetailStructure
      Inherits BusinessObject

      ''' <summary>
      ''' The shared logger is used only by the two transient-property overrides.
      ''' </summary>
      Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

      Public Sub New()
      End Sub

      Public Sub New(Container As BusinessObjectCollection)
         ' Passes Nothing for the row argument of the two-argument base constructor.
         MyBase.New(Container, Nothing)
      End Sub

      Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
         MyBase.New(Container, Row)
      End Sub

      Public Sub New(Schema As Schema)
         MyBase.New(Schema)
      End Sub

      Public Sub New(info As SerializationInfo, context As StreamingContext)
         ' This is the ISerializable deserialization signature; it forwards info and context
         ' unchanged to the base.
         MyBase.New(info, context)
      End Sub

      Public Overrides ReadOnly Property ContainerType As Type
         Get
            ' Reports CustomerAddressDetailStructures as the collection type for instances of this
            ' class.
            Return (GetType(CustomerAddressDetailStructures))
         End Get
      End Property

      ''' <summary> 
      ''' This override will save transient properties in TransientPropertyList for serialization 
      ''' </summary>
      Protected Overrides Sub AddTransientPropertiesForSerialization()
         _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
         ' No field-backed values exist here, so nothing is added beyond the base entries. Adding
         ' one would need matching code in both this method and DeserializeTransientProperties.
         MyBase.AddTransientPropertiesForSerialization()
      End Sub
      ''' <summary> 
      ''' This override will restore values for transient properties 
      ''' </summary>
      Protected Overrides Sub DeserializeTransientProperties()
         _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
         ' Restores only what the base wrote; there are no extra keys to read.
         MyBase.DeserializeTransientProperties()
      End Sub

     ''' <summary>
     ''' Each property maps to the column of the same name, and the string passed to Getter and
     ''' Setter must match it exactly.
     ''' </summary>
     <Bindable(True)> Public Overridable Property RecordType() As String 
         Get
            Return CType(Getter("RecordType"), String)
         End Get
         Set
            Setter("RecordType", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property FieldName() As String 
         Get
            Return CType(Getter("FieldName"), String)
         End Get
         Set
            Setter("FieldName", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property Caption() As String 
         Get
            Return CType(Getter("Caption"), String)
         End Get
         Set
            Setter("Caption", Value)
         End Set
      End Property
      ''' <summary>
      ''' LineNumber and Position are Integers, so a Nothing from Getter reads as 0 after CType.
      ''' </summary>
      <Bindable(True)> Public Overridable Property LineNumber() As Integer 
         Get
            Return CType(Getter("LineNumber"), Integer)
         End Get
         Set
            Setter("LineNumber", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property Position() As Integer 
         Get
            Return CType(Getter("Position"), Integer)
         End Get
         Set
            Setter("Position", Value)
         End Set
      End Property
      ''' <summary>
      ''' Delimiter and Prefix are Strings, so a Nothing from Getter stays Nothing.
      ''' </summary>
      <Bindable(True)> Public Overridable Property Delimiter() As String 
         Get
            Return CType(Getter("Delimiter"), String)
         End Get
         Set
            Setter("Delimiter", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property Prefix() As String 
         Get
            Return CType(Getter("Prefix"), String)
         End Get
         Set
            Setter("Prefix", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property ScreenFlag() As Boolean 
         Get
            Return CType(Getter("ScreenFlag"), Boolean)
         End Get
         Set
            Setter("ScreenFlag", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property LabelFlag() As Boolean 
         Get
            Return CType(Getter("LabelFlag"), Boolean)
         End Get
         Set
            Setter("LabelFlag", Value)
         End Set
      End Property
      <Bindable(True)> Public Overridable Property RequiredFlag() As Boolean 
         Get
            Return CType(Getter("RequiredFlag"), Boolean)
         End Get
         Set
            Setter("RequiredFlag", Value)
         End Set
      End Property
      ''' <summary>
      ''' Integer-typed; this class only stores the value and enforces no length on any field.
      ''' </summary>
      <Bindable(True)> Public Overridable Property MaxLength() As Integer 
         Get
            Return CType(Getter("MaxLength"), Integer)
         End Get
         Set
            Setter("MaxLength", Value)
         End Set
      End Property
      ''' <summary>
      ''' The audit columns AddedBy through ConcurrencyId have no setter here.
      ''' </summary>
      <Bindable(True)> Public Overridable ReadOnly Property AddedBy() As String 
         Get
            Return CType(Getter("AddedBy"), String)
         End Get
      End Property
      <Bindable(True)> Public Overridable ReadOnly Property AddedOn() As Date 
         Get
            Return CType(Getter("AddedOn"), Date)
         End Get
      End Property
      <Bindable(True)> Public Overridable ReadOnly Property ChangedBy() As String 
         Get
            Return CType(Getter("ChangedBy"), String)
         End Get
      End Property
      <Bindable(True)> Public Overridable ReadOnly Property ChangedOn() As Date 
         Get
            Return CType(Getter("ChangedOn"), Date)
         End Get
      End Property
      <Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId() As Long 
         Get
            Return CType(Getter("ConcurrencyId"), Long)
         End Get
      End Property

      ''' <summary>
      ''' Use this method to get correct data type from CLIENTCALLABLE method
      ''' </summary>
      Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
         Dim pdc As PropertyDescriptorCollection
         ' The upper bound 16 gives 17 slots; assignments below fill indexes 0 through 15.
         Dim ColumnNames(16) As String
         Dim mappingAttributes(0) As Attribute
         ColumnNames(0) = "RecordType"
         ColumnNames(1) = "FieldName"
         ColumnNames(2) = "Caption"
         ColumnNames(3) = "LineNumber"
         ColumnNames(4) = "Position"
         ColumnNames(5) = "Delimiter"
         ColumnNames(6) = "Prefix"
         ColumnNames(7) = "ScreenFlag"
         ColumnNames(8) = "LabelFlag"
         ColumnNames(9) = "RequiredFlag"
         ColumnNames(10) = "MaxLength"
         ColumnNames(11) = "AddedBy"
         ColumnNames(12) = "AddedOn"
         ColumnNames(13) = "ChangedBy"
         ColumnNames(14) = "ChangedOn"
         ColumnNames(15) = "ConcurrencyId"
         mappingAttributes(0) = New BindableAttribute(True)
         ' Descriptors come from the type that App.GetAPITypeForInterface maps this class to,
         ' filtered on Bindable(True).
         pdc =  App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerAddressDetailStructure)), mappingAttributes)
         ' Sort places the listed names first in array order; any other bindable property follows
         ' alphabetically.
         Return pdc.Sort(ColumnNames)
      End Function

   End Class
End Namespace
