' Holds phone field settings keyed by a country code as a serializable business object. Every
' value is read and written by name through the base BusinessObject's Getter and Setter, and there
' are no local fields. Prefix, suffix, format, the length limits and an availability flag are
' settable. The audit values (AddedBy, AddedOn, ChangedBy, ChangedOn) and ConcurrencyId are
' read-only. The serialization overrides only trace and defer to the base class, and
' PropertyDescriptors returns the Bindable properties in a fixed order for binding.
Option Strict Off
Option Explicit On
Option Infer On

Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization

Namespace CustomerInfo

    '''<summary>
    ''' Customer Phone Structure 
    ''' </summary>
    <Serializable(), Description("Customer Phone Structure")> _
    Public Class CustomerPhoneStructure
        Inherits BusinessObject

        ''' <summary>
        ''' Shared logger, used only for the Debug traces in the serialization overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the DataRow, so the instance starts attached to the container without
        ''' a row.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' All state comes back through the base class, because this class has no fields of its own
        ''' to restore.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' This property indicates which type of BO-List the BO is contained in. 
        ''' This is necessary for the serialization of the list.
        ''' </summary>
        ''' <value>The Type of the parent BOList</value>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(CustomerPhoneStructures)
            End Get
        End Property


        ''' <summary>
        ''' No transient entries are added, because every property here is held through Getter and
        ''' Setter. The override only traces and calls the base.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            'this should run before the others, so that the serialization fields are correctly populated.

            MyBase.AddTransientPropertiesForSerialization()


        End Sub


        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            'this should run before the others, so that the deserialization fields are correctly populated.
            MyBase.DeserializeTransientProperties()


        End Sub

#Region "Properties"
        ''' <summary>
        ''' Each property passes its own name to Getter and Setter. Renaming a property without
        ''' changing its string would break the link to the stored value.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CountryCode() As String
            Get
                Return CType(Me.Getter("CountryCode"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("CountryCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property FieldName() As String
            Get
                Return CType(Me.Getter("FieldName"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("FieldName", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Prefix() As String
            Get
                Return CType(Me.Getter("Prefix"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("Prefix", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Suffix() As String
            Get
                Return CType(Me.Getter("Suffix"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("Suffix", value)
            End Set
        End Property

        ''' <summary>
        ''' MaxLength and MinLength are Decimal. If Getter returns Nothing, CType yields 0; the same
        ''' conversion gives False for AvailableFlag and the minimum Date for AddedOn and ChangedOn.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property MaxLength() As Decimal
            Get
                Return CType(Me.Getter("MaxLength"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me.Setter("MaxLength", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Format() As String
            Get
                Return CType(Me.Getter("Format"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("Format", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AvailableFlag() As Boolean
            Get
                Return CType(Me.Getter("AvailableFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("AvailableFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' The audit values from here through ConcurrencyId have no setter, so callers of this
        ''' class can only read them.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Me.Getter("AddedBy"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Me.Getter("AddedOn"), Date)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Me.Getter("ChangedBy"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Me.Getter("ChangedOn"), Date)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Me.Getter("ConcurrencyId"), Long)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property MinLength() As Decimal
            Get
                Return CType(Me.Getter("MinLength"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me.Setter("MinLength", value)
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Returns the Bindable(True) properties of the type that App.GetAPITypeForInterface gives
        ''' for this class, sorted by PropertyDescriptorCollection.Sort. The 13 listed names come
        ''' first in array order, and anything else follows in default alphabetical order. The
        ''' listed order matches declaration order, so MinLength comes last, after ConcurrencyId.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim propertyNames(13) As String
            Dim propertyAttributes(0) As Attribute

            propertyNames(0) = "CountryCode"
            propertyNames(1) = "FieldName"
            propertyNames(2) = "Prefix"
            propertyNames(3) = "Suffix"
            propertyNames(4) = "MaxLength"
            propertyNames(5) = "Format"
            propertyNames(6) = "AvailableFlag"
            propertyNames(7) = "AddedBy"
            propertyNames(8) = "AddedOn"
            propertyNames(9) = "ChangedBy"
            propertyNames(10) = "ChangedOn"
            propertyNames(11) = "ConcurrencyId"
            propertyNames(12) = "MinLength"

            propertyAttributes(0) = New System.ComponentModel.BindableAttribute(True)

            Dim pdcoll As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerPhoneStructure)), propertyAttributes)

            Return pdcoll.Sort(propertyNames)
        End Function

    End Class


End Namespace
